' Describes a movable point marker on a trace and draws and hit-tests it in the graph's coordinate
' space. Paint and TestForCapture both turn a fixed size of five client units into graph units,
' using the ratio of the passed rectangle to Canvass.ClientRectangle, and then scale that by the
' marker-size multiplier, so the drawn size and the grab tolerance match. Canvass must be assigned
' before Enabled is set True for indices 0 to 4, and before Paint or TestForCapture run, since
' each of them reads it. Position starts as NaN, and Paint draws nothing until both coordinates
' are real numbers.
Imports System.ComponentModel

''' <summary>
''' Markers are movable graphical objects associated with a trace.
''' They are used to identify the x (time) and y (power) coordinates of a point
''' within a trace. They can be moved by grabbing and dragging marker
''' or the middle 80% of the vertical line with the mouse.
''' </summary>

<DescriptionAttribute("Markers are movable graphical objects associated with a trace. They are used to identify the x (time) and y (power) coordinates of a point within a trace. They can be moved by grabbing and dragging marker or the middle 80% of the vertical line with the mouse."),
    TypeConverter(GetType(CMarkerConverter))>
Public Class CMarker
    ''' <summary>
    ''' These values match the Index cases in the Enabled setter, which place M1 through M5 at 50%,
    ''' 40%, 60%, 30% and 70% of the graph width.
    ''' </summary>
    Public Const M1 As Integer = 0, M2 As Integer = 1, M3 As Integer = 2, M4 As Integer = 3, M5 As Integer = 4 ' indices into XYGraph._simpleMarkers
    ''' <summary>
    ''' Raised on every Enabled assignment, including repeats of the same value, and it carries the
    ''' position after any repositioning.
    ''' </summary>
    Friend Event EnabledChanged(ByVal mkr As CMarker, ByVal enabled As Boolean, ByVal pos As PointF)

    ''' <summary>
    ''' Always reports the same fixed name; assignments are ignored.
    ''' </summary>
    Friend Property MarkerName() As String
        Get
            Return "Marker1"
        End Get
        Set(ByVal newValue As String)
            'do nothing
        End Set
    End Property
    ''' <summary>
    ''' Graph that owns this marker; its plot-area fields and ClientRectangle feed the Enabled,
    ''' Paint and TestForCapture calculations.
    ''' </summary>
    Friend Canvass As XYGraph
    ''' <summary>
    ''' Position in graph coordinates. Paint uses it without any conversion, so it must already be
    ''' in the same space as the rectangle passed to Paint.
    ''' </summary>
    <Browsable(False)>
    Public Property Position() As PointF
        Get
            Return mkrPos
        End Get
        Set(ByVal Value As PointF)
            mkrPos = Value
        End Set
    End Property
    ''' <summary>
    ''' Scale factors chosen by using the MARKER_SIZE value as an array index, so that value must
    ''' lie from 0 to 4; for example, value 2 gives 1.5.
    ''' </summary>
    Friend markerSizeMultipliers As Single() = New Single() {0.75, 1, 1.5, 2.5, 3.5}
    Friend mkrPos As PointF
    <Browsable(False)>
    Public Overridable Property Index() As Integer
        Get
            Return idx
        End Get
        Set(ByVal newIdx As Integer)
            idx = newIdx
        End Set
    End Property
    ''' <summary>
    ''' Only stored here; nothing in this class reads it.
    ''' </summary>
    <Browsable(False)>
    Public Property Captured() As Boolean
        Get
            Return mkrCaptured
        End Get
        Set(ByVal mSelect As Boolean)
            mkrCaptured = mSelect
        End Set
    End Property

    <DisplayName("Size"), DescriptionAttribute("Determines the size of the marker when drawn."),
        DefaultValue(MARKER_SIZE.Medium)>
    Public Property MarkerSize() As MARKER_SIZE
        Get
            Return mkrSize
        End Get
        Set(ByVal Value As MARKER_SIZE)
            mkrSize = Value
        End Set
    End Property
    <DisplayName("Enabled"), DescriptionAttribute("Determines whether or not the marker is drawn."), DefaultValue(False), Browsable(False)>
    Public Overridable Property Enabled() As Boolean
        Get
            Return mkrEnabled
        End Get
        Set(ByVal newFlag As Boolean)
            mkrEnabled = newFlag
            ' Enabling moves X to a fixed share of the plot width for indices 0 to 4 and keeps Y.
            ' With _grLeft 0 and _grWidth 200, index 1 lands at 80. Other indices, and disabling,
            ' leave the position as it was.
            If newFlag Then
                Select Case Index
                    Case 0
                        mkrPos.X = Canvass._grLeft + Canvass._grWidth * 0.5F
                    Case 1
                        mkrPos.X = Canvass._grLeft + Canvass._grWidth * 0.4F
                    Case 2
                        mkrPos.X = Canvass._grLeft + Canvass._grWidth * 0.6F
                    Case 3
                        mkrPos.X = Canvass._grLeft + Canvass._grWidth * 0.3F
                    Case 4
                        mkrPos.X = Canvass._grLeft + Canvass._grWidth * 0.7F
                End Select
            End If
            RaiseEvent EnabledChanged(Me, mkrEnabled, mkrPos)
        End Set
    End Property
    <DisplayName("Fill"), DescriptionAttribute("Except for X, + and | markers it determines whether the markers are filled, outlined or both. The X, + and | are always drawn"), DefaultValue(FILL_OUTLINE_OPTIONS.FILL_ONLY)>
    Public Property FillAndOutlineMarker() As FILL_OUTLINE_OPTIONS
        Get
            Return mkrFill
        End Get
        Set(ByVal newVal As FILL_OUTLINE_OPTIONS)
            mkrFill = newVal
        End Set
    End Property
    <DisplayName("Outline"), DescriptionAttribute("If an outline is to be drawn, this determines whether the outline will be drawn in black or white."), DefaultValue(False)>
    Public Property OutlineIsBlack() As Boolean
        Get
            Return mkrOutlineIsBlack
        End Get
        Set(ByVal newVal As Boolean)
            mkrOutlineIsBlack = newVal
        End Set
    End Property
    ''' <summary>
    ''' Overridable, so an override decides which branch Paint takes and which case the first Select
    ''' in TestForCapture takes; the later TestForCapture checks read the mkrStyle field directly.
    ''' </summary>
    <DisplayName("Style"), DescriptionAttribute("Sets the style to one of several styles including a vertical line. Vertical lines are very useful with noisy signals."), DefaultValue(MARKER_STYLE.Vertical_Line)>
    Public Overridable Property MarkerStyle() As MARKER_STYLE
        Get
            Return mkrStyle
        End Get
        Set(ByVal newStyle As MARKER_STYLE)
            mkrStyle = newStyle
        End Set
    End Property
    <DisplayName("Color"), Browsable(False), DescriptionAttribute("Sets the color used to draw the marker.")>
    Public Property MarkerColor() As System.Drawing.Color
        Get
            Return mkrColor
        End Get
        Set(ByVal newColor As System.Drawing.Color)
            mkrColor = newColor
        End Set
    End Property
    Private mkrCaptured As Boolean = False
    ''' <summary>
    ''' Capture starts off, fill defaults to fill only and the outline defaults to white, matching
    ''' the DefaultValue attributes.
    ''' </summary>
    Private idx As Integer, mkrEnabled As Boolean,
            mkrSize As MARKER_SIZE, mkrFill As FILL_OUTLINE_OPTIONS = FILL_OUTLINE_OPTIONS.FILL_ONLY,
            mkrOutlineIsBlack As Boolean = False, mkrStyle As MARKER_STYLE, mkrColor As Color

    ''' <summary>
    ''' Draws the marker centred on Position under gr's current transform. rectf is the visible
    ''' graph area in the same units; it is used for scaling and, for the vertical line, for the
    ''' line's extent.
    ''' </summary>
    Friend Overridable Sub Paint(ByVal gr As Graphics, ByVal rectf As RectangleF)
        Dim markerPen As Pen, markerBackgroundPen As Pen, centerBrush As Brush
        Dim markerXmultiplied As Single, markerYmultiplied As Single, szMult As Single = 1
        If Enabled Then
            ' Skips drawing while either coordinate is NaN, which is the state both constructors
            ' set.
            If Not (Single.IsNaN(Position.X) Or Single.IsNaN(Position.Y)) Then
                ' Half-size of the symbol in graph units. A rectangle 100 wide over a client width
                ' of 500 gives 0.2 per unit; times 5 that is 1, and times a multiplier of 1.5 it
                ' is 1.5. Y is derived the same way from the heights, so symbols keep their
                ' on-screen shape when the axes differ in scale.
                szMult = markerSizeMultipliers(MarkerSize)

                ' change in mouse pointer location in chart grid coordinate system.
                markerXmultiplied = (rectf.Width / Canvass.ClientRectangle.Width) * 5 * szMult
                markerYmultiplied = (rectf.Height / Canvass.ClientRectangle.Height) * 5 * szMult

                ' Lines and fills use the marker colour; outlines use black or white according to
                ' OutlineIsBlack.
                markerPen = XYGraph.PixelPen(gr, MarkerColor)
                If OutlineIsBlack = True Then
                    markerBackgroundPen = XYGraph.PixelPen(gr, Color.Black)
                Else
                    markerBackgroundPen = XYGraph.PixelPen(gr, Color.White)
                End If

                ' The brush and both pens are created on every drawing pass and disposed at the
                ' end of it.
                centerBrush = New SolidBrush(MarkerColor)
                Dim cirPeak As RectangleF
                Select Case MarkerStyle
                    Case MARKER_STYLE.X_Marker
                        ' The X and Plus styles ignore the fill setting and are always stroked in
                        ' the marker colour.
                        gr.DrawLine(markerPen, New PointF(Position.X - markerXmultiplied, Position.Y - markerYmultiplied), New PointF(Position.X + markerXmultiplied, Position.Y + markerYmultiplied))
                        gr.DrawLine(markerPen, New PointF(Position.X - markerXmultiplied, Position.Y + markerYmultiplied), New PointF(Position.X + markerXmultiplied, Position.Y - markerYmultiplied))

                    Case MARKER_STYLE.Plus_sign
                        gr.DrawLine(markerPen, New PointF(Position.X, Position.Y - markerYmultiplied), New PointF(Position.X, Position.Y + markerYmultiplied))
                        gr.DrawLine(markerPen, New PointF(Position.X - markerXmultiplied, Position.Y), New PointF(Position.X + markerXmultiplied, Position.Y))

                    Case MARKER_STYLE.Box
                        ' Box and Circle use a square of 2 × half-size centred on Position; fill
                        ' uses the marker colour, and the outline pen draws over the fill.
                        Select Case mkrFill
                            Case FILL_OUTLINE_OPTIONS.FILL_ONLY
                                cirPeak = New RectangleF(Position.X - markerXmultiplied, Position.Y - markerYmultiplied, 2 * markerXmultiplied, 2 * markerYmultiplied)
                                gr.FillRectangle(centerBrush, cirPeak)
                            Case FILL_OUTLINE_OPTIONS.FILL_AND_OUTLINE
                                cirPeak = New RectangleF(Position.X - markerXmultiplied, Position.Y - markerYmultiplied, 2 * markerXmultiplied, 2 * markerYmultiplied)
                                gr.FillRectangle(centerBrush, cirPeak)
                                gr.DrawRectangle(markerBackgroundPen, Position.X - markerXmultiplied, Position.Y - markerYmultiplied, 2 * markerXmultiplied, 2 * markerYmultiplied)
                            Case FILL_OUTLINE_OPTIONS.OUTLINE_ONLY
                                cirPeak = New RectangleF(Position.X - markerXmultiplied, Position.Y - markerYmultiplied, 2 * markerXmultiplied, 2 * markerYmultiplied)
                                gr.DrawRectangle(markerBackgroundPen, Position.X - markerXmultiplied, Position.Y - markerYmultiplied, 2 * markerXmultiplied, 2 * markerYmultiplied)
                        End Select

                    Case MARKER_STYLE.Circle
                        cirPeak = New RectangleF(Position.X - markerXmultiplied, Position.Y - markerYmultiplied, 2 * markerXmultiplied, 2 * markerYmultiplied)
                        Select Case mkrFill
                            Case FILL_OUTLINE_OPTIONS.FILL_ONLY
                                gr.FillEllipse(centerBrush, cirPeak)
                            Case FILL_OUTLINE_OPTIONS.FILL_AND_OUTLINE
                                gr.FillEllipse(centerBrush, cirPeak)
                                gr.DrawEllipse(markerBackgroundPen, cirPeak)
                            Case FILL_OUTLINE_OPTIONS.OUTLINE_ONLY
                                gr.DrawEllipse(markerBackgroundPen, cirPeak)
                        End Select

                    ' Down arrow: the tip is at Position and the five-point body runs from 1.5 to
                    ' 4 half-sizes at greater Y. With Y growing toward rectf.Top, as the vertical
                    ' line's span implies, the body sits above the point and points down at it.
                    Case MARKER_STYLE.Down_arrow
                        Dim arrowPoints(4) As PointF
                        arrowPoints(0) = New PointF(Position.X - markerXmultiplied, Position.Y + 4 * markerYmultiplied)
                        arrowPoints(1) = New PointF(Position.X + markerXmultiplied, Position.Y + 4 * markerYmultiplied)
                        arrowPoints(2) = New PointF(Position.X + markerXmultiplied, Position.Y + 1.5 * markerYmultiplied)
                        arrowPoints(3) = New PointF(Position.X, Position.Y)
                        arrowPoints(4) = New PointF(Position.X - markerXmultiplied, Position.Y + 1.5 * markerYmultiplied)

                        Select Case mkrFill
                            Case FILL_OUTLINE_OPTIONS.FILL_ONLY
                                gr.FillPolygon(centerBrush, arrowPoints)
                            Case FILL_OUTLINE_OPTIONS.FILL_AND_OUTLINE
                                gr.FillPolygon(centerBrush, arrowPoints)
                                gr.DrawPolygon(markerBackgroundPen, arrowPoints)
                            Case FILL_OUTLINE_OPTIONS.OUTLINE_ONLY
                                gr.DrawPolygon(markerBackgroundPen, arrowPoints)
                        End Select

                    ' Up arrow mirrors the down arrow, with its body at smaller Y.
                    Case MARKER_STYLE.Up_arrow
                        Dim arrowPoints(4) As PointF
                        arrowPoints(0) = New PointF(Position.X - markerXmultiplied, Position.Y - 4 * markerYmultiplied)
                        arrowPoints(1) = New PointF(Position.X + markerXmultiplied, Position.Y - 4 * markerYmultiplied)
                        arrowPoints(2) = New PointF(Position.X + markerXmultiplied, Position.Y - 1.5 * markerYmultiplied)
                        arrowPoints(3) = New PointF(Position.X, Position.Y)
                        arrowPoints(4) = New PointF(Position.X - markerXmultiplied, Position.Y - 1.5 * markerYmultiplied)
                        Select Case mkrFill
                            Case FILL_OUTLINE_OPTIONS.FILL_ONLY
                                gr.FillPolygon(centerBrush, arrowPoints)
                            Case FILL_OUTLINE_OPTIONS.FILL_AND_OUTLINE
                                gr.FillPolygon(centerBrush, arrowPoints)
                                gr.DrawPolygon(markerBackgroundPen, arrowPoints)
                            Case FILL_OUTLINE_OPTIONS.OUTLINE_ONLY
                                gr.DrawPolygon(markerBackgroundPen, arrowPoints)
                        End Select

                    Case MARKER_STYLE.Vertical_Line
                        If Not mkrFill Then
                            ' Dash and gap values come from the same 5-unit height conversion as
                            ' the symbols, without the size multiplier.
                            Dim refOffset As Single = (rectf.Height / Canvass.ClientRectangle.Height) * 5
                            Dim gapLines() As Single = New Single() {refOffset, refOffset}
                            markerPen.DashPattern = gapLines
                        End If
                        ' Spans the full height of rectf, from rectf.Top down to rectf.Top −
                        ' rectf.Height, at Position.X; Position.Y is not used.
                        gr.DrawLine(markerPen, New PointF(Position.X, rectf.Top), New PointF(Position.X, rectf.Top - rectf.Height))
                End Select

                If Not IsNothing(centerBrush) Then centerBrush.Dispose()
                If Not IsNothing(markerPen) Then markerPen.Dispose()
                If Not IsNothing(markerBackgroundPen) Then markerBackgroundPen.Dispose()

            End If
        End If
    End Sub
    ''' <summary>
    ''' Hit-test for starting a drag, with mousePt and canvassRect in graph units. traceDelta is
    ''' compared against the symbol's Y tolerance to choose between a steep test and a level test.
    ''' The X test must pass before any Y test runs.
    ''' </summary>
    Friend Overridable Function TestForCapture(ByVal gr As Graphics, ByVal mousePt As PointF, ByVal canvassRect As RectangleF, ByVal traceDelta As Single) As Boolean
        TestForCapture = True
        ' changeInX and changeInY are 5 client units expressed in graph units, as in Paint. X is
        ' captured when Position.X is within changeInX × size multiplier of the mouse: with
        ' changeInX 1 and multiplier 1.5, a mouse at 50 captures a marker anywhere from 48.5 to
        ' 51.5.
        Dim testLimitTop As Single, testLimitBottom As Single,
                    changeInX As Single = canvassRect.Width / Canvass.ClientRectangle.Width * 5,
                    changeInY As Single = canvassRect.Height / Canvass.ClientRectangle.Height * 5

        ' Per-style tolerances in half-size steps, with top reaching toward greater Y and bottom
        ' toward smaller Y. Each arrow reaches only toward its body. The vertical line's 15 and 15
        ' matter only for the steep threshold.
        Select Case MarkerStyle
            Case MARKER_STYLE.Down_arrow
                testLimitBottom = 0 : testLimitTop = 4
            Case MARKER_STYLE.Vertical_Line
                testLimitBottom = 15 : testLimitTop = 15
            Case MARKER_STYLE.Plus_sign
                testLimitBottom = 1 : testLimitTop = 1
            Case MARKER_STYLE.X_Marker
                testLimitBottom = 1 : testLimitTop = 1
            Case MARKER_STYLE.Box
                testLimitBottom = 1 : testLimitTop = 1
            Case MARKER_STYLE.Circle
                testLimitBottom = 1 : testLimitTop = 1
            Case MARKER_STYLE.Up_arrow
                testLimitBottom = 4 : testLimitTop = 0
        End Select

        'If still true the x position is close enough for a capture
        TestForCapture = (Position.X >= mousePt.X - (changeInX * markerSizeMultipliers(mkrSize))) And (Position.X <= mousePt.X + (changeInX * markerSizeMultipliers(mkrSize)))

        ' if trace is steep and x is captured then if mouse pt is within range of the trace return true
        If TestForCapture Then
            ' The steep case applies when traceDelta exceeds the symbol's full Y tolerance. For
            ' example, changeInY 1, multiplier 1 and a box (1 + 1) give a threshold of 2; for the
            ' vertical line the threshold is 30.
            If (traceDelta > ((changeInY * markerSizeMultipliers(mkrSize)) * (testLimitTop + testLimitBottom))) Then
                If mkrStyle = MARKER_STYLE.Vertical_Line Then
                    'For vertical line markers a click almost anywhere will move the marker
                    testLimitBottom = canvassRect.Top - canvassRect.Height + (0.1 * canvassRect.Height)
                    ' For the vertical line, the mouse must be in the middle 80% of the canvas
                    ' height; Top 100 and Height 100 give 10 to 90. Both branches apply this same
                    ' band.
                    testLimitTop = canvassRect.Top - (0.1 * canvassRect.Height)
                Else
                    ' the amount the vertical line marker moves at trace steep points depends on how far the mouse is from the trace
                    testLimitBottom = Position.Y - traceDelta / 2
                    ' For other styles on a steep trace, the mouse may be up to half of traceDelta
                    ' above or below Position.Y, so a steeper trace gives a taller capture zone.
                    testLimitTop = Position.Y + traceDelta / 2
                End If
                TestForCapture = TestForCapture And ((mousePt.Y >= testLimitBottom) And (mousePt.Y <= testLimitTop))
            Else
                'level case
                If mkrStyle = MARKER_STYLE.Vertical_Line Then
                    'For vertical line markers a click almost anywhere will move the marker
                    testLimitBottom = canvassRect.Top - canvassRect.Height + (0.1 * canvassRect.Height)
                    testLimitTop = canvassRect.Top - (0.1 * canvassRect.Height)
                    TestForCapture = TestForCapture And ((mousePt.Y >= testLimitBottom) And (mousePt.Y <= testLimitTop))
                Else
                    ' On a level trace, the mouse must lie from Position.Y − bottom × changeInY ×
                    ' multiplier up to Position.Y + top × changeInY × multiplier. A down arrow
                    ' with changeInY 1 and multiplier 1 accepts Y from Position.Y to Position.Y +
                    ' 4.
                    TestForCapture = TestForCapture And ((Position.Y >= mousePt.Y - (testLimitTop * changeInY * markerSizeMultipliers(mkrSize))) _
                           And (Position.Y <= mousePt.Y + (testLimitBottom * changeInY * markerSizeMultipliers(mkrSize))))
                End If
            End If
        End If
    End Function
    ''' <summary>
    ''' Both constructors leave the marker disabled at a NaN position; this one uses the Medium
    ''' size.
    ''' </summary>
    Public Sub New(ByVal newIdx As Integer, ByVal newStyle As MARKER_STYLE, ByVal newColor As Color)
        mkrPos = New PointF(Single.NaN, Single.NaN)
        idx = newIdx
        mkrEnabled = False
        mkrStyle = newStyle
        mkrColor = newColor
        mkrSize = MARKER_SIZE.Medium
    End Sub
    Public Sub New(ByVal newIdx As Integer, ByVal newStyle As MARKER_STYLE, ByVal newColor As Color, ByVal newSize As MARKER_SIZE)
        mkrPos = New PointF(Single.NaN, Single.NaN)
        idx = newIdx
        mkrEnabled = False
        mkrStyle = newStyle
        mkrColor = newColor
        mkrSize = newSize
    End Sub

End Class
