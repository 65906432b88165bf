' Lets a property grid edit a Double gain through a modal dialog: GetEditStyle reports Modal, and
' EditValue preloads frmSetGain2 with the current value, shows it, then returns the dialog's
' Value.
Imports System.Drawing.Design
Imports System.ComponentModel
Public Class GainCorrection2PropertyEditor
    Inherits UITypeEditor
    Public Overrides Function GetEditStyle(ByVal context As System.ComponentModel.ITypeDescriptorContext) As System.Drawing.Design.UITypeEditorEditStyle
        Return UITypeEditorEditStyle.Modal
    End Function

    Public Overrides Function EditValue(ByVal context As ITypeDescriptorContext, ByVal provider As IServiceProvider, ByVal value As Object) As Object
        Dim service As System.Windows.Forms.Design.IWindowsFormsEditorService = DirectCast(provider.GetService(GetType(System.Windows.Forms.Design.IWindowsFormsEditorService)), System.Windows.Forms.Design.IWindowsFormsEditorService)

        ' Create an instance of the UI editor, passing in the variable to be edited
        Using Val2Editor As New frmSetGain2
        ' Values that are not Double are not copied in, so the dialog starts from its own default.
        If TypeOf value Is Double Then
            Val2Editor.Value = value
        End If
        If Not IsNothing(service) Then
            service.ShowDialog(Val2Editor)
        End If
        ' The dialog's Value is returned even if the dialog was cancelled or never shown, because
        ' the ShowDialog result is ignored.
        Return Val2Editor.Value
        End Using
    End Function

End Class
