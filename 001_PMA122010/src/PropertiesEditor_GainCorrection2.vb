' Gives the property grid a modal editor button whose edit shows no UI and always returns 0.0,
' whatever the incoming value.
Imports System.ComponentModel
Imports System.Drawing.Design
Imports System.Windows.Forms.Design
Imports System.Security.Policy

Public Class PropertiesEditor_GainCorrection2
    Inherits UITypeEditor

    Public Overrides Function GetEditStyle(ByVal context As ITypeDescriptorContext) As UITypeEditorEditStyle
        Return UITypeEditorEditStyle.Modal
    End Function
    Public Overloads Overrides Function EditValue(ByVal context As ITypeDescriptorContext, ByVal provider As IServiceProvider, ByVal value As [Object]) As [Object]
        Dim edSvc As IWindowsFormsEditorService = CType(provider.GetService(GetType(IWindowsFormsEditorService)), IWindowsFormsEditorService)

        ' The boxed Double 0.0 is returned for every selected object and every input.
        Return 0.0
    End Function
End Class
