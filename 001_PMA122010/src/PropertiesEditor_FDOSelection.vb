Imports System.ComponentModel
Imports System.Drawing.Design
Imports System.Windows.Forms.Design
Imports System.Security.Policy

''' <summary>
''' Opens the FDO table selection dialog for the selected CSensorState. MIL sensors get an error
''' message and Nothing.
''' </summary>
Public Class PropertiesEditor_FDOSelection
    Inherits UITypeEditor
    ''' <summary>
    ''' Acts as a property-grid editor whose Modal edit style makes the grid call EditValue, which
    ''' reads the selection from frmMain.pg rather than from context, hands the owning sensor form's
    ''' _snsr to the dialog, and returns the dialog's table name as the property's new value.
    ''' </summary>
    Public Overrides Function GetEditStyle(ByVal context As ITypeDescriptorContext) As UITypeEditorEditStyle
        Return UITypeEditorEditStyle.Modal
    End Function
    Public Overloads Overrides Function EditValue(ByVal context As ITypeDescriptorContext, ByVal provider As IServiceProvider, ByVal value As [Object]) As [Object]
        Dim edSvc As IWindowsFormsEditorService = CType(provider.GetService(GetType(IWindowsFormsEditorService)), IWindowsFormsEditorService)

        If TypeOf frmMain.pg.SelectedObject Is CSensorState Then
            Dim ss As CSensorState = CType(frmMain.pg.SelectedObject, CSensorState)
            If Not ss.Opt_MIL Then
                Dim snsrFrm As frmSensor = ss._sensorParent
                Dim dlgFDO As New dlgFDOSelection
                ' HID_Interface is set before ShowDialog so the dialog has the sensor to work with
                ' while it is open.
                dlgFDO.HID_Interface = snsrFrm._snsr
                ' selectedTableName_SENSOR is returned whichever way the dialog closes.
                dlgFDO.ShowDialog()
                Dim selectedTable As Object = dlgFDO.selectedTableName_SENSOR
                ' The name is read into selectedTable before Dispose releases the dialog.
                dlgFDO.Dispose()
                Return selectedTable
            Else
                MessageBox.Show("Option ""MIL"" does not support saving or recalling freqeuncy dependent offset data", "FDO", MessageBoxButtons.OK, MessageBoxIcon.Error)
                Return Nothing
            End If
        End If
        ' Selections that are not a CSensorState also end up here, returning Nothing without any
        ' message.
        Return Nothing
    End Function
End Class
