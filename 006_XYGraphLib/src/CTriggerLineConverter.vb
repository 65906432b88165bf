' Lets a property grid show a CTriggerLine as an expandable entry whose own text is empty.
' ConvertTo renders the line as an empty string and remembers it in a Shared field. ConvertFrom
' turns any string back into a line, preferring the edited property's current value and falling
' back to the remembered one.
Imports System.ComponentModel

Public Class CTriggerLineConverter
    Inherits ExpandableObjectConverter
    ''' <summary>
    ''' Shared by every converter instance, so it holds whichever line was last rendered to text
    ''' anywhere; it is Nothing until ConvertTo has run once.
    ''' </summary>
    Private Shared lastTriggerLine As CTriggerLine

    Public Sub New()
    End Sub
    Public Overrides Function CanConvertTo(ByVal context As ITypeDescriptorContext, ByVal destinationType As Type) As Boolean
        If (destinationType Is GetType(CTriggerLine)) Then
            Return True
        End If
        Return MyBase.CanConvertTo(context, destinationType)
    End Function 'CanConvertTo
    Public Overrides Function ConvertTo(ByVal context As ITypeDescriptorContext, ByVal culture As System.Globalization.CultureInfo, ByVal value As Object, ByVal destinationType As Type) As Object
        ' Only string output for a CTriggerLine is handled here; the empty text leaves the grid's
        ' value column blank beside the expandable sub-properties.
        If destinationType Is GetType(System.String) AndAlso TypeOf value Is CTriggerLine Then
            lastTriggerLine = DirectCast(value, CTriggerLine)
            Return ""
        Else
            Return MyBase.ConvertTo(context, culture, value, destinationType)
        End If
    End Function 'ConvertTo
    Public Overrides Function CanConvertFrom(ByVal context As ITypeDescriptorContext, ByVal sourceType As Type) As Boolean
        If sourceType Is GetType(String) Then
            Return True
        End If
        Return MyBase.CanConvertFrom(context, sourceType)
    End Function 'CanConvertFrom
    Public Overrides Function ConvertFrom(ByVal context As ITypeDescriptorContext, ByVal culture As System.Globalization.CultureInfo, ByVal value As Object) As Object
        If TypeOf value Is String Then
            ' Any text maps back to the line held by the edited property, whatever its content, so editing
            ' the text never changes the object. Without a context the last remembered line is used.
            If context IsNot Nothing AndAlso context.Instance IsNot Nothing AndAlso context.PropertyDescriptor IsNot Nothing Then
                Return context.PropertyDescriptor.GetValue(context.Instance)
            End If
            Return lastTriggerLine
        End If
        Return MyBase.ConvertFrom(context, culture, value)
    End Function 'ConvertFrom
End Class 'TypeConverter
