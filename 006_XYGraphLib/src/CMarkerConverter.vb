' Lets a property grid show a CMarker as an expandable entry with an empty text value. ConvertTo
' remembers the last marker it rendered, in a field shared by all converter instances. ConvertFrom
' maps any string back to a marker instead of parsing it, so editing the text never creates or
' replaces a marker.
Imports System.ComponentModel
Imports System.Globalization

Public Class CMarkerConverter
    Inherits ExpandableObjectConverter

    ''' <summary>
    ''' Shared across every grid and property; it holds whichever marker was shown last and is
    ''' Nothing until the first ConvertTo.
    ''' </summary>
    Private Shared lastMarker As CMarker

    Public Overloads Overrides Function CanConvertTo(ByVal context As ITypeDescriptorContext, ByVal destinationType As Type) As Boolean
        ' Claims conversion to CMarker itself, beyond what the base supports.
        If destinationType Is GetType(CMarker) Then
            Return True
        End If
        Return MyBase.CanConvertTo(context, destinationType)
    End Function
    Public Overloads Overrides Function ConvertTo(ByVal context As ITypeDescriptorContext, ByVal culture As CultureInfo, ByVal value As Object, ByVal destinationType As Type) As Object
        If destinationType Is GetType(String) AndAlso TypeOf value Is CMarker Then
            lastMarker = CType(value, CMarker)
            Return ""
        End If
        Return MyBase.ConvertTo(context, culture, value, destinationType)
    End Function
    Public Overloads Overrides Function CanConvertFrom(ByVal context As ITypeDescriptorContext, ByVal sourceType As Type) As Boolean
        If sourceType Is GetType(String) Then
            Return True
        End If
        Return MyBase.CanConvertFrom(context, sourceType)
    End Function
    Public Overloads Overrides Function ConvertFrom(ByVal context As ITypeDescriptorContext, ByVal culture As CultureInfo, ByVal value As Object) As Object
        If TypeOf value Is String Then
            ' Any string maps back to the marker currently held by the edited property. Without
            ' a property context it falls back to the last marker displayed.
            If context IsNot Nothing AndAlso context.PropertyDescriptor IsNot Nothing AndAlso context.Instance IsNot Nothing Then
                Return context.PropertyDescriptor.GetValue(context.Instance)
            End If
            Return lastMarker
        End If
        Return MyBase.ConvertFrom(context, culture, value)
    End Function
End Class
