' Opens the frmSaveRecall dialog from the main property grid for a real sensor state, handing it
' the sensor form's _snsr and the state before loading its register data. The grid gets the
' dialog's ResultString on OK. It gets Nothing on cancel or when the MIL option is set, and -1
' when the selected object is not a CSensorState.
Imports System.ComponentModel
Imports System.Drawing.Design
Imports System.Windows.Forms.Design
Public Class PropertiesEditor_SaveRecall
    Inherits UITypeEditor

    Public Overrides Function GetEditStyle(ByVal context As ITypeDescriptorContext) As UITypeEditorEditStyle
        Return UITypeEditorEditStyle.Modal
    End Function
    Public Overloads Overrides Function EditValue(ByVal context As ITypeDescriptorContext, ByVal provider As IServiceProvider, ByVal value As [Object]) As [Object]
        Dim edSvc As IWindowsFormsEditorService = CType(provider.GetService(GetType(IWindowsFormsEditorService)), IWindowsFormsEditorService)

        If TypeOf frmMain.pg.SelectedObject Is CSensorState Then
            Dim ss As CSensorState = CType(frmMain.pg.SelectedObject, CSensorState)
            If Not ss.Opt_MIL Then
                Dim snsrFrm As frmSensor = ss._sensorParent
                Using dlgSaveRecall As New frmSaveRecall
                dlgSaveRecall.SENSOR = snsrFrm._snsr
                dlgSaveRecall.STATE = ss
                dlgSaveRecall.InitRegisterData()
                ' A catalogue that could not be read closes (disposes) the dialog before it shows.
                If Not dlgSaveRecall.IsDisposed AndAlso dlgSaveRecall.ShowDialog() = DialogResult.OK Then
                    ' ResultString is read before the Using block disposes the dialog on return.
                    Return dlgSaveRecall.ResultString()
                Else
                    Return Nothing
                End If
                End Using
            Else
                MessageBox.Show("Option ""MIL"" does not support Save/Recall State functions", "Save/Recall", MessageBoxButtons.OK, MessageBoxIcon.Error)
                Return Nothing
            End If
        End If
        ' -1 is returned only when the selected object is not a CSensorState.
        Return -1
    End Function
End Class
