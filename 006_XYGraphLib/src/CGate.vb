' Defines a two-sided gate overlay for an XYGraph plot and a property-grid converter for it. CGate
' owns exactly two CGateSide objects, index 0 for the left side and 1 for the right, and pushes
' its canvas, colours, fill mode and outline choice down to both. Each side paints itself as two
' pentagon tabs on the top and bottom edges of the plot with a dashed vertical line between them,
' and hit-tests a point against those tabs. A side's Canvass must be assigned before its Enabled
' is set, because that setter reads the canvas plot geometry. CGateConverter hands the last CGate
' it turned into text back when the grid converts any string.
Imports System.Drawing.Drawing2D
Imports System.ComponentModel

<Description("Gate"),
TypeConverter(GetType(CGateConverter))> _
Public Class CGateSide
    Friend Canvass As XYGraph

    Private _gateSide As GATE_SIDE
    Private sidePos As PointF
    Private idx As Integer
    Private sideCaptured As Boolean = False
    Private sideSize As GATE_SIZE
    Private sideEnabled As Boolean
    Private sideFill As Boolean = True   'Determines if marker is filled - default to True for consistency with earlier releases
    Private _sideColor As Color
    Private mkrFill As FILL_OUTLINE_OPTIONS = FILL_OUTLINE_OPTIONS.FILL_ONLY
    Private mkrOutlineIsBlack As Boolean = False     'Determines if the marker's outline is white or black

    ''' <summary>
    ''' Scale factors for the marker size, indexed by the integer value of a GATE_SIZE. Paint and
    ''' TestForCapture both use them, so the drawn tabs and the capture area stay the same size.
    ''' </summary>
    Friend markerSizeMultipliers() As Single = {0.75, 1.0, 1.5, 2.5, 3.5}

    Friend Property MarkerName() As String       'Markers might be drawn or not so this is a dummy property only
        Get
            Return "Gate"
        End Get
        Set(value As String)

        End Set
    End Property

    Public Property GateSide() As GATE_SIDE        'Is this a Left or a Right gate
        Get
            Return _gateSide
        End Get
        Set(ByVal Value As GATE_SIDE)
            _gateSide = Value
        End Set
    End Property

    <Browsable(False)>
    Public Property Position As PointF
        Get
            Return sidePos
        End Get
        Set(ByVal Value As PointF)
            sidePos = Value
        End Set
    End Property

    Friend Overridable Property Index As Integer
        Get
            Return idx
        End Get
        Set(ByVal Value As Integer)
            idx = Value
        End Set
    End Property

    <Browsable(False)>
    Public Property Captured() As Boolean
        Get
            Return sideCaptured
        End Get
        Set(ByVal Value As Boolean)
            sideCaptured = Value
        End Set
    End Property

    Public Property MarkerSize() As GATE_SIZE
        Get
            Return sideSize
        End Get
        Set(ByVal Value As GATE_SIZE)
            sideSize = Value
        End Set
    End Property

    ''' <summary>
    ''' Setting this, either to True or to False, moves the side horizontally to a quarter of the
    ''' plot width for the left side, or three quarters for any other side. Y is left alone. Canvass
    ''' must already be set.
    ''' </summary>
    Public Property Enabled() As Boolean
        Get
            Return sideEnabled
        End Get
        Set(ByVal Value As Boolean)
            sideEnabled = Value
            Select Case _gateSide
                Case GATE_SIDE.Left_side
                    sidePos.X = Canvass._grLeft + Canvass._grWidth * 0.25!
                Case Else
                    sidePos.X = Canvass._grLeft + Canvass._grWidth * 0.75!
            End Select
        End Set
    End Property

    Public Property FillMarker As Boolean      'Determines if marker is filled - default to True for consistency with earlier releases
        Get
            Return sideFill
        End Get
        Set(Value As Boolean)
            sideFill = Value
        End Set
    End Property

    Public Property SideColor As Color
        Get
            Return _sideColor
        End Get
        Set(Value As Color)
            _sideColor = Value
        End Set
    End Property

    <DisplayName("Fill"),
   Description("Except for X, + and | markers it determines whether the markers are filled, outlined or both. The X, + and | are always drawn"),
   DefaultValue(FILL_OUTLINE_OPTIONS.FILL_ONLY)>
    Public Property FillAndOutlineMarker As FILL_OUTLINE_OPTIONS
        Get
            Return mkrFill
        End Get
        Set(ByVal Value As FILL_OUTLINE_OPTIONS)
            mkrFill = Value
        End Set
    End Property

    <DisplayName("Outline"),
     Description("If an outline is to be drawn, this determines whether the outline will be drawn in black or white."),
     DefaultValue(False)>
    Public Property OutlineIsBlack As Boolean
        Get
            Return mkrOutlineIsBlack
        End Get
        Set(ByVal Value As Boolean)
            mkrOutlineIsBlack = Value
        End Set
    End Property

    ''' <summary>
    ''' Draws only when enabled and when both position coordinates are numbers, so a side built with
    ''' NaN coordinates stays hidden until positioned. rectf is in graph units with Top as the upper
    ''' edge and smaller Y values going down the plot. One tab hangs down from Top and one rises
    ''' from Top - Height, each pointing into the plot.
    ''' </summary>
    Friend Overridable Sub Paint(ByVal gr As Graphics, ByVal rectf As RectangleF)
        Dim markerSizeFactor As Single = 1, mkrWidth As Single, mkrHeight As Single

        If Enabled = False Then
            Exit Sub
        End If

        'Exit if the position isn't valid
        If Single.IsNaN(Position.X) = True Or Single.IsNaN(Position.Y) = True Then
            Exit Sub
        End If

        ' The GATE_SIZE value indexes markerSizeMultipliers, so any value outside 0 to 4 would be
        ' out of range.
        markerSizeFactor = markerSizeMultipliers(MarkerSize)

        ' The ratio of graph units to client pixels turns a 5-pixel base into graph units. For
        ' example, with a width of 100 units over 500 pixels and a multiplier of 1.5, the
        ' half-width is 0.2 * 5 * 1.5 = 1.5 units.
        mkrWidth = rectf.Width / Canvass.ClientRectangle.Width * 5.0 * markerSizeFactor
        mkrHeight = rectf.Height / Canvass.ClientRectangle.Height * 5.0 * markerSizeFactor
        Dim pn As New Pen(SideColor)
        pn.Width = 0.0
        Dim markerPen As Pen
        If OutlineIsBlack = True Then
            markerPen = XYGraph.PixelPen(gr, Color.Black)
        Else
            markerPen = XYGraph.PixelPen(gr, Color.White)
        End If
        Dim markerBrush As Brush = New SolidBrush(SideColor)

        ' Five points: the two base corners on the edge, two shoulders at 2.5 marker heights, and
        ' the tip at 4 marker heights on the side's X.
        Dim ptf(4) As PointF
        ptf(0) = New PointF(sidePos.X - mkrWidth, rectf.Top)
        ptf(1) = New PointF(sidePos.X + mkrWidth, rectf.Top)
        ptf(2) = New PointF(sidePos.X + mkrWidth, rectf.Top - 2.5 * mkrHeight)
        ptf(3) = New PointF(sidePos.X, rectf.Top - 4.0 * mkrHeight)
        ptf(4) = New PointF(sidePos.X - mkrWidth, rectf.Top - 2.5 * mkrHeight)
        ' Any FILL_OUTLINE_OPTIONS value other than these three draws nothing for the tab.
        Select Case FillAndOutlineMarker
            Case FILL_OUTLINE_OPTIONS.FILL_ONLY
                gr.FillPolygon(markerBrush, ptf)
            Case FILL_OUTLINE_OPTIONS.FILL_AND_OUTLINE
                gr.FillPolygon(markerBrush, ptf)
                gr.DrawPolygon(markerPen, ptf)
            Case FILL_OUTLINE_OPTIONS.OUTLINE_ONLY
                gr.DrawPolygon(markerPen, ptf)
        End Select

        ' The same tab mirrored on the lower edge, so offsets are added to Top - Height instead of
        ' subtracted from Top.
        ptf(0) = New PointF(sidePos.X - mkrWidth, rectf.Top - rectf.Height)
        ptf(1) = New PointF(sidePos.X + mkrWidth, rectf.Top - rectf.Height)
        ptf(2) = New PointF(sidePos.X + mkrWidth, rectf.Top - rectf.Height + 2.5 * mkrHeight)
        ptf(3) = New PointF(sidePos.X, rectf.Top - rectf.Height + 4.0 * mkrHeight)
        ptf(4) = New PointF(sidePos.X - mkrWidth, rectf.Top - rectf.Height + 2.5 * mkrHeight)
        Select Case FillAndOutlineMarker
            Case FILL_OUTLINE_OPTIONS.FILL_ONLY
                gr.FillPolygon(markerBrush, ptf)
            Case FILL_OUTLINE_OPTIONS.FILL_AND_OUTLINE
                gr.FillPolygon(markerBrush, ptf)
                gr.DrawPolygon(markerPen, ptf)
            Case FILL_OUTLINE_OPTIONS.OUTLINE_ONLY
                gr.DrawPolygon(markerPen, ptf)
        End Select

        ' The dash pattern uses one base length derived from the height ratio: dash, gap,
        ' double-length dash, gap.
        Dim mdl As Single = rectf.Height / Canvass.ClientRectangle.Height * 5.0
        Dim dp() As Single = {mdl, mdl, (mdl + mdl), mdl}
        pn.DashPattern = dp
        ' Drawn in pixels: Mono's libgdiplus widens a thin vertical line under the graph's uneven
        ' scale into a band across the whole plot.
        XYGraph.DrawLinesInPixels(gr, pn, {New PointF(sidePos.X, rectf.Top), New PointF(sidePos.X, rectf.Top - rectf.Height)})

        ' Releases the brush and both pens created above, once drawing is finished.
        If IsNothing(markerBrush) = False Then markerBrush.Dispose()
        If IsNothing(pn) = False Then pn.Dispose()
        If IsNothing(markerPen) = False Then markerPen.Dispose()
    End Sub

    ''' <summary>
    ''' Returns True when tracePt lies within one scaled half-width of the side's X and within reach
    ''' of either tab. The vertical limits sit 4 marker heights in from each edge, matching the tab
    ''' tips drawn by Paint. Enabled is not checked here.
    ''' </summary>
    Friend Overridable Function TestForCapture(ByVal gr As Graphics, ByVal tracePt As PointF, ByVal canvassRect As RectangleF, ByVal traceDelta As Single) As Boolean
        Dim isCaptured As Boolean = True        'Set Captured to true if the line is captured

        Dim mkrWidth As Single = canvassRect.Width / Canvass.ClientRectangle.Width * 5.0
        Dim mkrHeight As Single = canvassRect.Height / Canvass.ClientRectangle.Height * 5.0

        isCaptured = (Position.X >= tracePt.X - mkrWidth * markerSizeMultipliers(sideSize)) And (Position.X <= tracePt.X + mkrWidth * markerSizeMultipliers(sideSize))

        If isCaptured = True Then
            ' Above the top tab's tip counts as a hit. Otherwise the point may still be below the
            ' bottom tab's tip.
            isCaptured = (tracePt.Y > canvassRect.Top - mkrHeight * markerSizeMultipliers(sideSize) * 4)

            If isCaptured = False Then
                isCaptured = (tracePt.Y < canvassRect.Top - canvassRect.Height + mkrHeight * markerSizeMultipliers(sideSize) * 4)
            End If

        End If

        Return isCaptured
    End Function

    ''' <summary>
    ''' The position starts as NaN so Paint draws nothing yet. An index of 0 makes a left side and
    ''' any other index a right side.
    ''' </summary>
    Public Sub New(ByVal newIdx As Integer, ByVal newColor As Color)
        sidePos = New PointF(Single.NaN, Single.NaN)
        idx = newIdx
        sideEnabled = False
        _sideColor = newColor
        sideSize = GATE_SIZE.Medium
        _gateSide = IIf(idx = 0, GATE_SIDE.Left_side, GATE_SIDE.Right_Side)
    End Sub

    Public Sub New(ByVal newIdx As Integer, ByVal newColor As Color, ByVal newSize As GATE_SIZE)
        sidePos = New PointF(Single.NaN, Single.NaN)
        idx = newIdx
        sideEnabled = False
        _sideColor = newColor
        sideSize = newSize
        _gateSide = IIf(idx = 0, GATE_SIDE.Left_side, GATE_SIDE.Right_Side)
    End Sub
End Class

''' <summary>
''' A gate made of a left and a right CGateSide that share one canvas and outline setting. The right
''' side uses a darkened version of the gate colour.
''' </summary>
Public Class CGate
    Private _gateSides() As CGateSide
    Private _canvass As XYGraph
    Private _gatePower As Single = 0.0
    Private _enabled As Boolean

    Private mkrFill As FILL_OUTLINE_OPTIONS = FILL_OUTLINE_OPTIONS.FILL_ONLY
    Private mkrOutlineIsBlack As Boolean = False     'Determines if the marker's outline is white or black

    Private _gateColor As Color = Color.Red
    ''' <summary>
    ''' Initial dark colour for the default red. Each channel above 64 loses 64, so red (255,0,0)
    ''' becomes (191,0,0). GateColor recomputes it on every set.
    ''' </summary>
    Private _darkGateColor As Color = Color.FromArgb(IIf(_gateColor.R > 64, _gateColor.R - 64, _gateColor.R),
                                                     IIf(_gateColor.G > 64, _gateColor.G - 64, _gateColor.G),
                                                     IIf(_gateColor.B > 64, _gateColor.B - 64, _gateColor.B))

    Friend Event GateEnabledChanged(ByVal gate As CGate, ByVal value As Boolean)

    ''' <summary>
    ''' Forwards the canvas to both sides. This needs _gateSides to be allocated, which every
    ''' constructor does first.
    ''' </summary>
    Friend Property Canvass() As XYGraph
        Get
            Return _canvass
        End Get
        Set(newCanvass As XYGraph)
            _canvass = newCanvass
            _gateSides(0).Canvass = _canvass
            _gateSides(1).Canvass = _canvass
        End Set
    End Property

    Public Property GatePower As Single
        Get
            Return _gatePower
        End Get
        Set(ByVal value As Single)
            _gatePower = value
        End Set
    End Property

    Public ReadOnly Property LeftGate() As CGateSide
        Get
            Return _gateSides(0)
        End Get
    End Property

    Public ReadOnly Property RightGate() As CGateSide
        Get
            Return _gateSides(1)
        End Get
    End Property

    Public Property Enabled() As Boolean
        Get
            Return _enabled
        End Get
        Set(ByVal value As Boolean)
            _enabled = value
            ' Both sides are set to Enabled = True whatever value is assigned. Because of the
            ' CGateSide setter, this also snaps them to the 25% and 75% positions, so Canvass must
            ' be set first. Listeners then receive the new value.
            _gateSides(0).Enabled = True
            _gateSides(1).Enabled = True
            RaiseEvent GateEnabledChanged(Me, value)
        End Set
    End Property

    <DisplayName("Fill"),
   Description("Except for X, + and | markers it determines whether the markers are filled, outlined or both. The X, + and | are always drawn"),
   DefaultValue(FILL_OUTLINE_OPTIONS.FILL_ONLY)>
    Public Property FillAndOutlineMarker As FILL_OUTLINE_OPTIONS
        Get
            ' The getter reports only the left side's mode. The setter writes the same mode to
            ' both sides.
            Return _gateSides(0).FillAndOutlineMarker
        End Get
        Set(ByVal Value As FILL_OUTLINE_OPTIONS)
            _gateSides(0).FillAndOutlineMarker = Value
            _gateSides(1).FillAndOutlineMarker = Value
        End Set
    End Property

    <DisplayName("Outline"),
     Description("If an outline is to be drawn, this determines whether the outline will be drawn in black or white."),
     DefaultValue(False)>
    Public Property OutlineIsBlack As Boolean
        Get
            Return mkrOutlineIsBlack
        End Get
        Set(ByVal Value As Boolean)
            mkrOutlineIsBlack = Value
            _gateSides(0).OutlineIsBlack = Value
            _gateSides(1).OutlineIsBlack = Value
        End Set
    End Property

    ''' <summary>
    ''' Lowers each RGB channel by 64 where it exceeds 64 and leaves smaller channels unchanged. For
    ''' example, (100, 50, 200) becomes (36, 50, 136). The result is opaque because FromArgb with
    ''' three arguments sets alpha to 255.
    ''' </summary>
    Private Function DarkenGateColor() As Color
        Return Color.FromArgb(CInt(IIf(_gateColor.R > 64, _gateColor.R - 64, _gateColor.R)) _
                           , CInt(IIf(_gateColor.G > 64, _gateColor.G - 64, _gateColor.G)) _
                           , CInt(IIf(_gateColor.B > 64, _gateColor.B - 64, _gateColor.B)))
    End Function

    Public Property GateColor As Color
        Get
            Return _gateColor
        End Get
        Set(ByVal value As Color)
            ' The left side takes the chosen colour and the right side takes the darkened one, so
            ' the two can be told apart on the plot.
            _gateColor = value
            _darkGateColor = DarkenGateColor()
            _gateSides(0).SideColor = _gateColor
            _gateSides(1).SideColor = _darkGateColor
        End Set
    End Property

    ''' <summary>
    ''' Both sides are placed at (0,0) instead of NaN, so they are paintable once enabled. GateColor
    ''' is assigned last so it overrides the colours passed to the side constructors.
    ''' </summary>
    Public Sub New(ByVal newIdx As Integer, ByVal newColor As Color)
        ReDim _gateSides(1)
        _gateSides(0) = New CGateSide(0, newColor)
        _gateSides(0).Position = New PointF(0, 0)
        _gateSides(1) = New CGateSide(1, newColor)
        _gateSides(1).Position = New PointF(0, 0)
        GateColor = newColor
    End Sub

    Public Sub New(ByVal newIdx As Integer, ByVal newStyle As DELTA_MARKER_STYLE, ByVal newColor As Color)
        ReDim _gateSides(1)
        _gateSides(0) = New CGateSide(0, newColor)
        _gateSides(0).Position = New PointF(0, 0)
        _gateSides(1) = New CGateSide(1, newColor)
        _gateSides(1).Position = New PointF(0, 0)
        GateColor = newColor
    End Sub

    Public Sub New(ByVal newIdx As Integer, ByVal newStyle As DELTA_MARKER_STYLE, ByVal newColor As Color, ByVal newSize As GATE_SIZE)
        ReDim _gateSides(1)
        ' The LightBlue and Red given here are replaced straight away by the GateColor assignment
        ' below.
        _gateSides(0) = New CGateSide(0, Color.LightBlue, newSize)
        _gateSides(0).Position = New PointF(0, 0)
        _gateSides(1) = New CGateSide(1, Color.Red, newSize)
        _gateSides(1).Position = New PointF(0, 0)
        GateColor = newColor
    End Sub
End Class

Public Class CGateConverter
    Inherits ExpandableObjectConverter
    ''' <summary>
    ''' Shared by every converter instance, so it holds whichever gate was last converted to a
    ''' string anywhere.
    ''' </summary>
    Private Shared lastGate As CGate
    Public Overrides Function CanConvertTo(ByVal context As ITypeDescriptorContext, ByVal destinationType As Type) As Boolean
        If destinationType Is GetType(CGate) Then Return True
        Return MyBase.CanConvertTo(context, destinationType)
    End Function

    ''' <summary>
    ''' Turning a CGate into text remembers that gate and returns an empty string, so the grid row
    ''' shows no summary text but stays expandable through ExpandableObjectConverter.
    ''' </summary>
    Public Overrides Function ConvertTo(ByVal context As ITypeDescriptorContext, ByVal culture As System.Globalization.CultureInfo, ByVal value As Object, ByVal destinationType As System.Type) As Object
        If destinationType Is GetType(System.String) AndAlso TypeOf value Is CGate Then
            lastGate = CType(value, CGate)
            Return ""
        Else
            Return MyBase.ConvertTo(context, culture, value, destinationType)
        End If
    End Function

    Public Overrides Function CanConvertFrom(ByVal context As ITypeDescriptorContext, ByVal sourceType As Type) As Boolean
        If sourceType Is GetType(String) Then Return True
        Return MyBase.CanConvertFrom(context, sourceType)
    End Function

    ''' <summary>
    ''' Any string converts back to the gate remembered by ConvertTo, or to Nothing if none has been
    ''' converted yet. The text itself is never parsed.
    ''' </summary>
    Public Overrides Function ConvertFrom(ByVal context As ITypeDescriptorContext, ByVal culture As System.Globalization.CultureInfo, ByVal value As Object) As Object
        If TypeOf value Is String Then
            Return lastGate
        Else
            Return MyBase.ConvertFrom(context, culture, value)
        End If
    End Function

End Class
