''' <summary>
''' Provides a modal property-grid editor that opens a frmSetTimeDate dialog for the CSensorState
''' selected in frmMain.pg and returns the dialog's DateTimeString when the user confirms.
''' Measurements on the sensor's parent are paused while the dialog is shown and resumed afterwards
''' only if they had been running. Cancelling, or the MIL option, yields Nothing, and the dialog is
''' disposed on every exit path.
''' </summary>
Public Class SensorClockPropertyEditor : Inherits System.Drawing.Design.UITypeEditor
    Overrides Function GetEditStyle(ByVal context As _
        System.ComponentModel.ITypeDescriptorContext) As _
        System.Drawing.Design.UITypeEditorEditStyle
        ' Modal makes the property grid show an ellipsis button whose click calls EditValue.
        Return System.Drawing.Design.UITypeEditorEditStyle.Modal
    End Function
    Overrides Function EditValue(ByVal context As _
    System.ComponentModel.ITypeDescriptorContext, ByVal provider _
    As System.IServiceProvider, ByVal value As Object) As Object
        Dim srv As System.Windows.Forms.Design.IWindowsFormsEditorService
        Dim mydlg As frmSetTimeDate
        srv = provider.GetService( _
        GetType(System.Windows.Forms.Design.IWindowsFormsEditorService))
        mydlg = New frmSetTimeDate
        Try
        ' The grid's current selection, not the context's instance, decides the target; any other
        ' type returns the incoming value unchanged.
        If Not TypeOf frmMain.pg.SelectedObject Is CSensorState Then Return value
        With CType(frmMain.pg.SelectedObject, CSensorState)
            If .Opt_MIL Then
                MessageBox.Show("Option ""MIL"" does not support time/date functions", "Set Time & Date", MessageBoxButtons.OK, System.Windows.Forms.MessageBoxIcon.Error)
                Return Nothing
            End If
            With .Parent
                ' Measurements stay paused while the dialog is open and resume after it
                ' closes if they were running.
                Dim wasRunning As Boolean = .PauseMeasurements()
                mydlg.comm = ._snsr
                ' Without the editor service no dialog appears, DialogResult keeps its default of
                ' None, and the method returns Nothing.
                If Not IsNothing(srv) Then
                    srv.ShowDialog(mydlg)
                End If
                If wasRunning Then .ResumeMeasurements()
            End With
        End With
        If mydlg.DialogResult = DialogResult.OK Then
            Return mydlg.DateTimeString
        End If
        Return Nothing
        Finally
            ' The Finally block disposes the dialog even after the early returns above.
            mydlg.Dispose()
        End Try
    End Function
End Class
