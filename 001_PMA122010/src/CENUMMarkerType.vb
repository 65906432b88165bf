' Converts between UStripChart.MARKER_STYLE values and the display strings in _markerTypes, so a
' property grid can show and accept marker names. Each name's array index is taken as the enum's
' integer value, so the array order and the enum's integer values must match.
Imports System.ComponentModel

Public Class CENUMMarkerType : Inherits ExpandableObjectConverter

    Friend Shared _markerTypes() As String = New String() {"X Marker",
                                                       "Open Rectangle",
                                                       "Filled Rectangle"}

    Public Overrides Function CanConvertTo(context As ITypeDescriptorContext, destinationType As Type) As Boolean
        If (destinationType Is GetType(UStripChart.MARKER_STYLE)) Then
            Return True
        Else
            Return MyBase.CanConvertTo(context, destinationType)
        End If
    End Function

    Public Overrides Function GetStandardValuesSupported(context As ITypeDescriptorContext) As Boolean
        Return True
    End Function

    Public Overrides Function GetStandardValues(context As ITypeDescriptorContext) As StandardValuesCollection
        Return New StandardValuesCollection(_markerTypes)
    End Function

    Public Overrides Function ConvertTo(context As ITypeDescriptorContext, culture As Globalization.CultureInfo, value As Object, destinationType As Type) As Object
        If (TypeOf value Is UStripChart.MARKER_STYLE) Then
            ' An enum value outside 0 to 2 has no entry in the array, and the indexing throws.
            Return _markerTypes(CInt(value))
        Else
            Return MyBase.ConvertTo(context, culture, value, destinationType)
        End If
    End Function

    Public Overrides Function CanConvertFrom(context As ITypeDescriptorContext, sourceType As Type) As Boolean
        If (sourceType.Equals(GetType(String))) Then
            Return True
        Else
            Return MyBase.CanConvertFrom(context, sourceType)
        End If
    End Function

    Public Overrides Function ConvertFrom(context As ITypeDescriptorContext, culture As Globalization.CultureInfo, value As Object) As Object
        ' Matching is exact after trimming, case included: " Open Rectangle " gives index 1, which
        ' is cast to MARKER_STYLE, while any other text goes to the base converter.
        If ((TypeOf value Is String) AndAlso _markerTypes.Contains(CStr(value).Trim)) Then
            Return CType(Array.IndexOf(_markerTypes, CStr(value).Trim), UStripChart.MARKER_STYLE)
        Else
            Return MyBase.ConvertFrom(context, culture, value)
        End If
    End Function

End Class
