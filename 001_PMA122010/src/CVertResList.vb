' Type converter that makes a property grid offer the six vertical-resolution strings in _vertRes
' as a fixed drop-down list.
Imports System.ComponentModel

Public Class CVertResList
    Inherits StringConverter

    Friend Shared _vertRes() As String = {"0.2 dB/div", "0.5 dB/div", "1.0 dB/div", "2.0 dB/div", "5.0 dB/div", "10.0 dB/div"}
    Public Overloads Overrides Function GetStandardValuesSupported(ByVal context As ITypeDescriptorContext) As Boolean
        Return True
    End Function

    Public Overloads Overrides Function GetStandardValues(ByVal context As ITypeDescriptorContext) As StandardValuesCollection
        Return New StandardValuesCollection(_vertRes)
    End Function

    ''' <summary>
    ''' True limits the property to the listed strings, so free text is not accepted.
    ''' </summary>
    Public Overloads Overrides Function GetStandardValuesExclusive(ByVal context As ITypeDescriptorContext) As Boolean
        Return True
    End Function
End Class
