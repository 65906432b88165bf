' Marker that always reports the Vertical_Line style and is created with it, with its own
' single-value position and orientation; CLineMarker uses these markers in pairs.
Imports System.Drawing
Imports System
Public Class CHalfLineMarker
    Inherits CMarker

    Public Shadows ReadOnly Property MarkerStyle() As MARKER_STYLE
        Get
            Return MARKER_STYLE.Vertical_Line
        End Get
    End Property
    ''' <summary>
    ''' Shadows hides CMarker.Position only when the object is reached through a CHalfLineMarker
    ''' reference; CMarker's own Paint, TestForCapture and Enabled code still use the inherited
    ''' PointF position.
    ''' </summary>
    Public Shadows Property Position() As Single
        Get
            Return pos
        End Get
        Set(ByVal Value As Single)
            pos = Value
        End Set
    End Property
    Public Property Orientation() As LINE_MARKER_ORIENTATION
        Get
            Return mkrOrientation
        End Get
        Set(ByVal newOri As LINE_MARKER_ORIENTATION)
            mkrOrientation = newOri
        End Set
    End Property
    Private pos As Single, mkrOrientation As LINE_MARKER_ORIENTATION

    Public Sub New(ByVal newIdx As Integer, ByVal newStyle As MARKER_STYLE, ByVal newColor As Color, ByVal newOrien As LINE_MARKER_ORIENTATION)
        MyBase.New(newIdx, newStyle, newColor)
        MyBase.MarkerStyle = MARKER_STYLE.Vertical_Line
        Orientation = newOrien
    End Sub

End Class
