' Draws and hit-tests a horizontal trigger marker on an XYGraph: two arrow-shaped grips at the
' left and right edges of the plot area, plus a dashed line across the whole client area at the
' trigger level. The owning graph must assign Canvass before Enabled is set or Paint and
' TestForCapture are called, because all three read its sizes. Paint and TestForCapture size the
' grips from the same 5-pixel base scaled by gripSizeMultipliers, so the area that can be grabbed
' matches what is drawn. Clearing Captured after it was True raises TriggerValueFinalized with the
' current level.
Option Strict On
Imports System.ComponentModel

<Description("Trigger"),
 TypeConverter(GetType(CTriggerLineConverter))>
Public Class CTriggerLine

#Region "ENUMs and Internal Variables"
    ''' <summary>
    ''' Raised only by the Captured setter, when True is replaced by False, and it carries the level
    ''' at that moment.
    ''' </summary>
    Public Event TriggerValueFinalized(ByVal value As Single)

    Friend Canvass As XYGraph
    ''' <summary>
    ''' Scales the 5-pixel grip base; the integer value of GripSize is used directly as the index,
    ''' so it must lie between 0 and 4.
    ''' </summary>
    Friend gripSizeMultipliers() As Single = {0.75, 1.0, 1.5, 2.5, 3.5}
#End Region

#Region "Exposed Properties"
    ''' <summary>
    ''' Always reports "Trigger"; assignments are ignored.
    ''' </summary>
    Friend Property MarkerName() As String
        Get
            Return "Trigger"
        End Get
        Set(ByVal value As String)

        End Set
    End Property

    ''' <summary>
    ''' Level in the graph's plotting coordinates, the same units as the rectangle passed to Paint,
    ''' not pixels.
    ''' </summary>
    Private trigLineLevel As Single
    <Browsable(False)>
    Public Property TriggerLevel() As Single
        Get
            Return trigLineLevel
        End Get
        Set(ByVal Value As Single)
            trigLineLevel = Value
        End Set
    End Property

    Private idx As Integer
    Friend Overridable Property Index() As Integer
        Get
            Return idx
        End Get
        Set(ByVal Value As Integer)
            idx = Value
        End Set
    End Property

    Private trigLineCaptured As Boolean = False
    <Browsable(False)>
    Public Property Captured() As Boolean
        Get
            Return trigLineCaptured
        End Get
        Set(ByVal Value As Boolean)
            ' Fires only on a True-to-False transition, so repeated False assignments raise
            ' nothing; the event runs while the flag is still True.
            If Not Value And trigLineCaptured Then
                RaiseEvent TriggerValueFinalized(trigLineLevel)
            End If
            trigLineCaptured = Value
        End Set
    End Property

    Private _gripSize As GATE_SIZE
    Public Property GripSize() As GATE_SIZE
        Get
            Return _gripSize
        End Get
        Set(ByVal newSize As GATE_SIZE)
            _gripSize = newSize
        End Set
    End Property

    Private trigLineEnabled As Boolean
    Public Property Enabled() As Boolean
        Get
            Return trigLineEnabled
        End Get
        Set(ByVal Value As Boolean)
            trigLineEnabled = Value
            ' Every assignment, True or False, discards the previous level and sets it to _grTop
            ' minus 60% of _grHeight; e.g. _grTop 100 and _grHeight 50 give 70. Throws if Canvass
            ' has not been assigned yet.
            trigLineLevel = Canvass._grTop - (Canvass._grHeight * 0.6F)
        End Set
    End Property

    Private _lineColor As Color
    Public Property LineColor() As Color
        Get
            Return _lineColor
        End Get
        Set(ByVal newColor As Color)
            _lineColor = newColor
        End Set
    End Property

    ''' <summary>
    ''' Paint's Select Case handles only the three listed options; any other value leaves the grips
    ''' undrawn while the dashed line still appears.
    ''' </summary>
    Private mkrFill As FILL_OUTLINE_OPTIONS = FILL_OUTLINE_OPTIONS.FILL_ONLY
    <DisplayName("Fill"),
     Description("Except for X, + and | markers it determines whether the markers are filled, outlined or both. The X, + and | are always drawn"),
     DefaultValue(1)>
    Public Property FillAndOutlineMarker() As FILL_OUTLINE_OPTIONS
        Get
            Return mkrFill
        End Get
        Set(ByVal Value As FILL_OUTLINE_OPTIONS)
            mkrFill = Value
        End Set
    End Property

    Private mkrOutlineIsBlack As Boolean = False
    <DisplayName("Outline"),
     Description("If an outline is to be drawn, this determines whether the outline will be drawn in black or white."),
     DefaultValue(False)>
    Public Property OutlineIsBlack() As Boolean
        Get
            Return mkrOutlineIsBlack
        End Get
        Set(ByVal Value As Boolean)
            mkrOutlineIsBlack = Value
        End Set
    End Property
#End Region

#Region "Public support functions"
    Friend Overridable Sub Paint(ByVal gr As Graphics, ByVal rectf As RectangleF)
        Dim trigPen As Pen
        Dim trigBrush As Brush
        Dim gripWidth As Single, gripHeight As Single
        Dim gripWidthMultiplier As Single = 1
        Dim outlinePen As Pen
        Dim xform As Drawing2D.Matrix
        Dim arrowheadHeight As Single
        Dim dashPattern() As Single = {5, 5}  'dash = 5 pixels, space = 5 pixels
        ' While disabled nothing is drawn, not even the dashed line.
        If Enabled Then
            'Let's test to see whether we have a valid value
            If Single.IsNaN(TriggerLevel) Or Single.IsNaN(TriggerLevel) Then
                Exit Sub
            End If
            'Implement grip size
            gripWidthMultiplier = gripSizeMultipliers(CInt(GripSize))
            gripWidth = (CSng(rectf.Width / Canvass.ClientRectangle.Width * 5.0 * gripWidthMultiplier))
            gripHeight = (CSng(rectf.Height / Canvass.ClientRectangle.Height * 5.0 * gripWidthMultiplier))
            'Draw trace
            trigPen = New Pen(LineColor, -1)
            trigBrush = New SolidBrush(LineColor)
            Dim polyPoints(4) As PointF
            ' Five points trace an arrow: a band 2 * gripHeight tall running from the left edge to
            ' 3 * gripWidth, then narrowing to a tip at 4 * gripWidth on the trigger level.
            polyPoints(0) = New PointF(rectf.Left, trigLineLevel - gripHeight)
            polyPoints(1) = New PointF(rectf.Left + 3 * gripWidth, trigLineLevel - gripHeight)
            polyPoints(2) = New PointF(rectf.Left + 4 * gripWidth, trigLineLevel)
            polyPoints(3) = New PointF(rectf.Left + 3 * gripWidth, trigLineLevel + gripHeight)
            polyPoints(4) = New PointF(rectf.Left, trigLineLevel + gripHeight)
            ' The outline colour is used only by the two outline cases below.
            If OutlineIsBlack Then
                outlinePen = XYGraph.PixelPen(gr, Color.Black)
            Else
                outlinePen = XYGraph.PixelPen(gr, Color.White)
            End If
            'Paint the fill and outline on the left-hand side
            Select Case mkrFill
                Case FILL_OUTLINE_OPTIONS.FILL_ONLY
                    gr.FillPolygon(trigBrush, polyPoints)
                Case FILL_OUTLINE_OPTIONS.FILL_AND_OUTLINE
                    gr.FillPolygon(trigBrush, polyPoints)
                    gr.DrawPolygon(outlinePen, polyPoints)
                Case FILL_OUTLINE_OPTIONS.OUTLINE_ONLY
                    gr.DrawPolygon(outlinePen, polyPoints)
            End Select
            'paint the fill and outline on the right-hand side
            polyPoints(0) = New PointF(rectf.Right, trigLineLevel - gripHeight)
            polyPoints(1) = New PointF(rectf.Right - 3 * gripWidth, trigLineLevel - gripHeight)
            polyPoints(2) = New PointF(rectf.Right - 4 * gripWidth, trigLineLevel)
            polyPoints(3) = New PointF(rectf.Right - 3 * gripWidth, trigLineLevel + gripHeight)
            polyPoints(4) = New PointF(rectf.Right, trigLineLevel + gripHeight)
            Select Case mkrFill
                Case FILL_OUTLINE_OPTIONS.FILL_ONLY
                    gr.FillPolygon(trigBrush, polyPoints)
                Case FILL_OUTLINE_OPTIONS.FILL_AND_OUTLINE
                    gr.FillPolygon(trigBrush, polyPoints)
                    gr.DrawPolygon(outlinePen, polyPoints)
                Case FILL_OUTLINE_OPTIONS.OUTLINE_ONLY
                    gr.DrawPolygon(outlinePen, polyPoints)
            End Select

            outlinePen.Dispose()
            trigPen.Dispose()
            trigBrush.Dispose()

            'Now let's draw the trigger line
            xform = gr.Transform
            gr.ResetTransform()
            If Enabled Then
                trigPen = New Pen(LineColor, -1)
                ' Converts the level to a pixel row from its fraction of rectf's height below the
                ' top; e.g. Top 10, level 4, Height 20 and client height 300 give 0.3 * 300 = 90
                ' px.
                arrowheadHeight = Math.Abs(((rectf.Top - TriggerLevel) / rectf.Height)) * Canvass.ClientRectangle.Height
                trigPen.DashPattern = dashPattern
                ' Spans the full client width rather than just rectf, so the line also crosses the
                ' margins.
                gr.DrawLine(trigPen, New PointF(Canvass.ClientRectangle.Left, arrowheadHeight), New PointF(Canvass.ClientRectangle.Right, arrowheadHeight))
                If Not IsNothing(trigPen) Then trigPen.Dispose()
            End If
            gr.Transform = xform
        End If
    End Sub

    ''' <summary>
    ''' True when mousePt lies inside either grip's box: strictly within 4 * gripWidth * multiplier
    ''' of the left or right edge, and strictly within gripHeight * multiplier above or below the
    ''' level. It uses Paint's sizing, so canvassRect must be the rectangle Paint received for the
    ''' two to agree.
    ''' </summary>
    Friend Overridable Function TestForCapture(ByVal gr As Graphics, ByVal mousePt As PointF, ByVal canvassRect As RectangleF, ByVal traceDelta As Single) As Boolean
        TestForCapture = True
        Dim gripWidth As Single = CSng(canvassRect.Width / Canvass.ClientRectangle.Width * 5.0)
        Dim gripHeight As Single = CSng(canvassRect.Height / Canvass.ClientRectangle.Height * 5.0)
        'First go for the horizontal coordinates
        TestForCapture = ((mousePt.X < (canvassRect.Left + (4.0F * gripWidth * gripSizeMultipliers(CInt(_gripSize))))) And (mousePt.X > canvassRect.Left))
        TestForCapture = TestForCapture Or ((mousePt.X > (canvassRect.Right - 4.0F * gripWidth * gripSizeMultipliers(CInt(_gripSize)))) And (mousePt.X < canvassRect.Right))
        'Now go for the vertical coordinate
        If TestForCapture Then
            TestForCapture = TestForCapture And (mousePt.Y > (trigLineLevel - gripHeight * gripSizeMultipliers(CInt(_gripSize))))
            TestForCapture = TestForCapture And (mousePt.Y < (trigLineLevel + gripHeight * gripSizeMultipliers(CInt(_gripSize))))
        End If

    End Function
#End Region

#Region "Constructors"
    ''' <summary>
    ''' Starts disabled at level 0 with Medium grips; Canvass is left unset.
    ''' </summary>
    Public Sub New(ByVal newIdx As Integer, ByVal newColor As Color)
        trigLineLevel = 0
        idx = newIdx
        trigLineEnabled = False
        _lineColor = newColor
        _gripSize = GATE_SIZE.Medium
    End Sub

    ''' <summary>
    ''' Same as the other constructor, but with a chosen grip size.
    ''' </summary>
    Public Sub New(ByVal newIdx As Integer, ByVal newColor As Color, ByVal newSize As GATE_SIZE)
        trigLineLevel = 0
        idx = newIdx
        trigLineEnabled = False
        _lineColor = newColor
        _gripSize = newSize
    End Sub
#End Region

End Class
