' Lets the property grid open the frequency dependent offset (FDO) function of a real sensor by
' clicking its menu item on the sensor form, or shows an error when the MIL option is set. Every
' path returns Nothing.
Imports System.ComponentModel
Imports System.Drawing.Design
Imports System.Windows.Forms.Design
Imports System.Security.Policy

Public Class PropertiesEditor_FDO
    Inherits UITypeEditor

    Public Overrides Function GetEditStyle(ByVal context As ITypeDescriptorContext) As UITypeEditorEditStyle
        Return UITypeEditorEditStyle.Modal
    End Function
    Public Overloads Overrides Function EditValue(ByVal context As ITypeDescriptorContext, ByVal provider As IServiceProvider, ByVal value As [Object]) As [Object]
        Dim edSvc As IWindowsFormsEditorService = CType(provider.GetService(GetType(IWindowsFormsEditorService)), IWindowsFormsEditorService)

        If TypeOf frmMain.pg.SelectedObject Is CSensorState Then
            Dim ss As CSensorState = CType(frmMain.pg.SelectedObject, CSensorState)
            If Not ss.Opt_MIL Then
                ' PerformClick runs the menu item's own handler, so the FDO work happens in the
                ' sensor form, not in this editor.
                ss._sensorParent.FreqeuncyDependentOffsetFDOToolStripMenuItem.PerformClick()
            Else
                MessageBox.Show("Option ""MIL"" does not support saving or recalling freqeuncy dependent offset data", "FDO", MessageBoxButtons.OK, MessageBoxIcon.Error)
                Return Nothing
            End If
        End If
        Return Nothing
    End Function
End Class
