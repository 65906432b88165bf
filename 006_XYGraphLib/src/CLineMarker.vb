' Pairs two CHalfLineMarker objects into one line marker with a first and a second position.
' Setting Orientation, Enabled or Color stores the value and then copies it onto both halves, so
' the halves stay in step only through these setters. LeftOrTop and RightOrBottom write straight
' through to each half's position. The constructor builds both halves before anything reads them,
' because every forwarding setter dereferences them.
Imports System
Imports System.Drawing

Public Class CLineMarker
    Private idx As Integer, mkrOrientation As LINE_MARKER_ORIENTATION, mkrEnabled As Boolean, _lineColor As Color
    Friend _firstHalf As CHalfLineMarker, _secondHalf As CHalfLineMarker
    ''' <summary>
    ''' Half-marker indices are Index × IDX_MULT + 1 or + 2, so index 3 gives 3001 and 3002. Index 0
    ''' gives 1 and 2, which CMarker.Enabled places at 40% and 60% of the graph width when enabled.
    ''' Any index of 1 or more gives values above 4, which that setter does not move.
    ''' </summary>
    Friend Const IDX_MULT As Integer = 1000
    Public Property Index() As Integer
        Get
            Return idx
        End Get
        Set(ByVal newIdx As Integer)
            idx = newIdx
        End Set
    End Property
    Public Overridable Property Orientation() As LINE_MARKER_ORIENTATION
        Get
            Return mkrOrientation
        End Get
        Set(ByVal newOrin As LINE_MARKER_ORIENTATION)
            mkrOrientation = newOrin
            _firstHalf.Orientation = newOrin
            _secondHalf.Orientation = newOrin
        End Set
    End Property
    Public Property Enabled() As Boolean
        Get
            Return mkrEnabled
        End Get
        Set(ByVal newFlag As Boolean)
            mkrEnabled = newFlag
            _firstHalf.Enabled = mkrEnabled
            _secondHalf.Enabled = mkrEnabled
        End Set
    End Property

    Public Property Color() As System.Drawing.Color
        Get
            Return _lineColor
        End Get
        Set(ByVal newColor As System.Drawing.Color)
            _lineColor = newColor
            _firstHalf.MarkerColor = _lineColor
            _secondHalf.MarkerColor = _lineColor
        End Set
    End Property

    Public ReadOnly Property Style() As MARKER_STYLE
        Get
            Return MARKER_STYLE.Vertical_Line
        End Get
    End Property

    ''' <summary>
    ''' Signed difference, first minus second: positions 12.5 and 10 give 2.5, and swapped they give
    ''' -2.5.
    ''' </summary>
    Public ReadOnly Property DeltaPosition() As Single
        Get
            Return _firstHalf.Position - _secondHalf.Position
        End Get
    End Property
    Public Property LeftOrTop() As Single
        Get
            Return _firstHalf.Position
        End Get
        Set(ByVal Val As Single)
            _firstHalf.Position = Val
        End Set
    End Property
    Public Property RightOrBottom() As Single
        Get
            Return _secondHalf.Position
        End Get
        Set(ByVal Val As Single)
            _secondHalf.Position = Val
        End Set
    End Property

    Public Sub New(ByVal newIdx As Integer, ByVal newOrien As LINE_MARKER_ORIENTATION)
        idx = newIdx
        _lineColor = Drawing.Color.Red
        mkrOrientation = newOrien
        _firstHalf = New CHalfLineMarker(newIdx * IDX_MULT + 1, MARKER_STYLE.Vertical_Line, _lineColor, newOrien)
        _secondHalf = New CHalfLineMarker(newIdx * IDX_MULT + 2, MARKER_STYLE.Vertical_Line, _lineColor, newOrien)
        mkrEnabled = False
        ' The halves are disabled directly as well; a False value skips CMarker's repositioning
        ' branch, so no Canvass is needed at this point.
        _firstHalf.Enabled = False
        _secondHalf.Enabled = False
    End Sub

End Class
