''' <summary>
''' Analog gauge of the meter window. Angles are in degrees as GDI+ counts them: 0 points right
''' and the sweep turns clockwise, so a start of 180 and a sweep of 180 give the upper half
''' circle. Every radius is measured in pixels from Center. MinValue lies at BaseArcStart and
''' MaxValue at BaseArcStart + BaseArcSweep.
''' The caps (texts) and ranges (coloured bands) are kept in arrays. Cap_Idx and Range_Idx pick
''' the entry that the single CapText, CapPosition, RangeColor, RangeEnabled ... properties read
''' and write.
''' </summary>
Public Class UGauge
    Inherits Control

#Region "Constants"

    ''' <summary>
    ''' The constructor never resizes the per-index arrays, and the literal arrays below list five
    ''' entries each, so Cap_Idx must stay below NUM_CAPS when CapText or CapPosition is used. The
    ''' byte type alone would allow up to 255.
    ''' </summary>
    Private Const NUM_CAPS As Integer = 5
    ''' <summary>
    ''' Range_Idx must stay below NUM_RANGES in the same way, because the single-entry range
    ''' properties index the arrays directly.
    ''' </summary>
    Private Const NUM_RANGES As Integer = 5

#End Region

#Region "Vars"

    ''' <summary>
    ''' The Value setter keeps this within MinValue..MaxValue. Moving MinValue or MaxValue later
    ''' does not re-clamp it, but ValueToAngle clamps again when the needle is drawn, so the needle
    ''' never leaves the arc.
    ''' </summary>
    Private _value As Single = 0
    Private _minValue As Single = 0
    Private _maxValue As Single = 100
    ''' <summary>
    ''' With the default radii (base arc 80, numbers 95) and this centre, everything drawn spans
    ''' roughly 5..195 pixels on each axis.
    ''' </summary>
    Private _center As Point = New Point(100, 100)

    Private _baseArcColor As Color = Color.Gray
    Private _baseArcRadius As Integer = 80
    Private _baseArcStart As Integer = 180
    ''' <summary>
    ''' GDI+ accepts a negative sweep, and ValueToAngle then maps rising values counter-clockwise.
    ''' Ranges, scale lines and the needle all follow, because each angle comes from ValueToAngle.
    ''' </summary>
    Private _baseArcSweep As Integer = 180
    Private _baseArcWidth As Integer = 1

    Private _capIdx As Byte = 0
    Private _capColors As Color() = {Color.Black, Color.Black, Color.Black, Color.Black, Color.Black}
    ''' <summary>
    ''' Every entry starts as (0,0), the top-left corner of the client area. Caps are placed
    ''' absolutely, not relative to Center.
    ''' </summary>
    Private _capsPosition As Point() = New Point(NUM_CAPS - 1) {}
    ''' <summary>
    ''' Empty strings are skipped by the paint loop, so no cap appears until its text is set.
    ''' </summary>
    Private _capsText As String() = {"", "", "", "", ""}

    Private _rangeIdx As Byte = 0
    Private _rangesColor As Color() = {Color.Red, Color.Red, Color.Red, Color.Red, Color.Red}
    ''' <summary>
    ''' All entries start False, so no range band is drawn until RangeEnabled is set for that index.
    ''' </summary>
    Private _rangesEnabled As Boolean() = New Boolean(NUM_RANGES - 1) {}
    Private _rangesStartValue As Single() = New Single(NUM_RANGES - 1) {}
    Private _rangesEndValue As Single() = New Single(NUM_RANGES - 1) {}
    ''' <summary>
    ''' With an outer radius of 80, a default band is 10 pixels thick. It lies just inside the base
    ''' arc and under the major scale lines, which span the same 70..80.
    ''' </summary>
    Private _rangesInnerRadius As Integer() = {70, 70, 70, 70, 70}
    Private _rangesOuterRadius As Integer() = {80, 80, 80, 80, 80}

    Private _scaleLinesInterColor As Color = Color.Black
    Private _scaleLinesInterInnerRadius As Integer = 73
    Private _scaleLinesInterOuterRadius As Integer = 80
    Private _scaleLinesInterWidth As Integer = 1
    Private _scaleLinesMajorColor As Color = Color.Black
    Private _scaleLinesMajorInnerRadius As Integer = 70
    Private _scaleLinesMajorOuterRadius As Integer = 80
    ''' <summary>
    ''' Over the default 0..100, a step of 10 gives 11 major lines, at 0, 10, …, 100.
    ''' </summary>
    Private _scaleLinesMajorStepValue As Single = 10
    Private _scaleLinesMajorWidth As Integer = 1
    Private _scaleLinesMinorColor As Color = Color.Gray
    Private _scaleLinesMinorInnerRadius As Integer = 75
    Private _scaleLinesMinorNumOf As Integer = 9
    Private _scaleLinesMinorOuterRadius As Integer = 80
    Private _scaleLinesMinorWidth As Integer = 1

    Private _scaleNumbersColor As Color = Color.Black
    Private _scaleNumbersFormat As String = Nothing
    Private _scaleNumbersRadius As Integer = 95
    Private _scaleNumbersRotation As Integer = 0
    Private _scaleNumbersStartScaleLine As Integer = 0
    Private _scaleNumbersStepScaleLines As Integer = 1

    ''' <summary>
    ''' At paint time the fill is found by passing this member's name to Color.FromName, so the
    ''' member names act as colour names.
    ''' </summary>
    Private _needleColor1 As NeedleColorEnum = NeedleColorEnum.Gray
    Private _needleColor2 As Color = Color.DimGray
    Private _needleRadius As Integer = 80
    Private _needleType As Byte = 0
    Private _needleWidth As Integer = 2

#End Region

#Region "CTor"

    ''' <summary>
    ''' ResizeRedraw matters because every shape is placed by fixed pixel radii from Center.
    ''' UserPaint with AllPaintingInWmPaint and OptimizedDoubleBuffer draws each frame off-screen in
    ''' a single pass.
    ''' </summary>
    Public Sub New()
        Me.DoubleBuffered = True
        SetStyle(ControlStyles.UserPaint Or ControlStyles.ResizeRedraw _
        Or ControlStyles.AllPaintingInWmPaint Or ControlStyles.OptimizedDoubleBuffer, True)
        ' UpdateStyles applies the styles just set to the control.
        UpdateStyles()
    End Sub

#End Region

#Region "Value and scale"

    ''' <summary>
    ''' The needle position. Values outside MinValue..MaxValue are clamped, so -Infinity shows
    ''' as MinValue.
    ''' </summary>
    Public Property Value() As Single
        Get
            Return _value
        End Get
        Set(ByVal Value As Single)
            ' Worked example with 0..100: 150 becomes 100 and -5 becomes 0. If MinValue exceeds
            ' MaxValue, the second test wins. With Min 50 and Max 10, setting 30 first becomes 50,
            ' then 10.
            If Value < _minValue Then Value = _minValue
            If Value > _maxValue Then Value = _maxValue
            _value = Value
            ' Every setter that changes what is drawn calls Invalidate, which queues a repaint
            ' rather than drawing at once.
            Invalidate()
        End Set
    End Property

    Public Property MinValue() As Single
        Get
            Return _minValue
        End Get
        Set(ByVal Value As Single)
            ' MinValue is not checked against MaxValue. When they are equal, ValueToAngle pins
            ' everything to BaseArcStart, and no scale lines are drawn.
            _minValue = Value
            Invalidate()
        End Set
    End Property

    Public Property MaxValue() As Single
        Get
            Return _maxValue
        End Get
        Set(ByVal Value As Single)
            ' As with MinValue, the current Value is not re-clamped here.
            _maxValue = Value
            Invalidate()
        End Set
    End Property

    ''' <summary>
    ''' The pivot of the needle and the centre of every arc, in client pixels.
    ''' </summary>
    Public Property Center() As Point
        Get
            Return _center
        End Get
        Set(ByVal Value As Point)
            _center = Value
            Invalidate()
        End Set
    End Property

#End Region

#Region "Base arc"

    Public Property BaseArcColor() As Color
        Get
            Return _baseArcColor
        End Get
        Set(ByVal Value As Color)
            _baseArcColor = Value
            Invalidate()
        End Set
    End Property

    Public Property BaseArcRadius() As Integer
        Get
            Return _baseArcRadius
        End Get
        Set(ByVal Value As Integer)
            ' A radius of zero or less skips the base arc in UGauge_Paint.
            _baseArcRadius = Value
            Invalidate()
        End Set
    End Property

    Public Property BaseArcStart() As Integer
        Get
            Return _baseArcStart
        End Get
        Set(ByVal Value As Integer)
            _baseArcStart = Value
            Invalidate()
        End Set
    End Property

    Public Property BaseArcSweep() As Integer
        Get
            Return _baseArcSweep
        End Get
        Set(ByVal Value As Integer)
            _baseArcSweep = Value
            Invalidate()
        End Set
    End Property

    Public Property BaseArcWidth() As Integer
        Get
            Return _baseArcWidth
        End Get
        Set(ByVal Value As Integer)
            _baseArcWidth = Value
            Invalidate()
        End Set
    End Property

#End Region

#Region "Caps"

    ''' <summary>
    ''' Selects the cap that CapText and CapPosition read and write.
    ''' </summary>
    Public Property Cap_Idx() As Byte
        Get
            Return _capIdx
        End Get
        Set(ByVal Value As Byte)
            ' No Invalidate here, because the index only picks which entry the single-entry
            ' properties address; it changes nothing that is drawn.
            _capIdx = Value
        End Set
    End Property

    Public Property CapColors() As Color()
        Get
            ' The array itself is returned, so editing its elements changes the gauge directly. No
            ' repaint is queued until something else calls Invalidate.
            Return _capColors
        End Get
        Set(ByVal Value As Color())
            ' The paint loop runs over _capsText.Length and indexes this array by the same i. This
            ' array and CapsPosition must therefore be at least as long as CapsText.
            _capColors = Value
            Invalidate()
        End Set
    End Property

    Public Property CapsPosition() As Point()
        Get
            Return _capsPosition
        End Get
        Set(ByVal Value As Point())
            _capsPosition = Value
            Invalidate()
        End Set
    End Property

    Public Property CapsText() As String()
        Get
            Return _capsText
        End Get
        Set(ByVal Value As String())
            ' The length of this array sets how many caps UGauge_Paint visits.
            _capsText = Value
            Invalidate()
        End Set
    End Property

    Public Property CapPosition() As Point
        Get
            Return _capsPosition(_capIdx)
        End Get
        Set(ByVal Value As Point)
            _capsPosition(_capIdx) = Value
            Invalidate()
        End Set
    End Property

    Public Property CapText() As String
        Get
            Return _capsText(_capIdx)
        End Get
        Set(ByVal Value As String)
            _capsText(_capIdx) = Value
            Invalidate()
        End Set
    End Property

#End Region

#Region "Ranges"

    ''' <summary>
    ''' Selects the range that RangeColor, RangeEnabled, RangeStartValue, RangeEndValue,
    ''' RangeInnerRadius and RangeOuterRadius read and write.
    ''' </summary>
    Public Property Range_Idx() As Byte
        Get
            Return _rangeIdx
        End Get
        Set(ByVal Value As Byte)
            ' Like Cap_Idx, this setter only moves the selection, so no repaint is queued.
            _rangeIdx = Value
        End Set
    End Property

    Public Property RangesColor() As Color()
        Get
            Return _rangesColor
        End Get
        Set(ByVal Value As Color())
            _rangesColor = Value
            Invalidate()
        End Set
    End Property

    Public Property RangesEnabled() As Boolean()
        Get
            Return _rangesEnabled
        End Get
        Set(ByVal Value As Boolean())
            ' The range loop in UGauge_Paint takes its count from this array. The colour, start,
            ' end and radius arrays are indexed by the same i, so they must be at least as long.
            _rangesEnabled = Value
            Invalidate()
        End Set
    End Property

    Public Property RangesStartValue() As Single()
        Get
            Return _rangesStartValue
        End Get
        Set(ByVal Value As Single())
            ' A start above the end is allowed. The band is then traced with a negative sweep and
            ' covers the same span.
            _rangesStartValue = Value
            Invalidate()
        End Set
    End Property

    Public Property RangesEndValue() As Single()
        Get
            Return _rangesEndValue
        End Get
        Set(ByVal Value As Single())
            _rangesEndValue = Value
            Invalidate()
        End Set
    End Property

    Public Property RangesInnerRadius() As Integer()
        Get
            Return _rangesInnerRadius
        End Get
        Set(ByVal Value As Integer())
            _rangesInnerRadius = Value
            Invalidate()
        End Set
    End Property

    Public Property RangesOuterRadius() As Integer()
        Get
            Return _rangesOuterRadius
        End Get
        Set(ByVal Value As Integer())
            _rangesOuterRadius = Value
            Invalidate()
        End Set
    End Property

    Public Property RangeColor() As Color
        Get
            Return _rangesColor(_rangeIdx)
        End Get
        Set(ByVal Value As Color)
            _rangesColor(_rangeIdx) = Value
            Invalidate()
        End Set
    End Property

    Public Property RangeEnabled() As Boolean
        Get
            Return _rangesEnabled(_rangeIdx)
        End Get
        Set(ByVal Value As Boolean)
            _rangesEnabled(_rangeIdx) = Value
            Invalidate()
        End Set
    End Property

    Public Property RangeStartValue() As Single
        Get
            Return _rangesStartValue(_rangeIdx)
        End Get
        Set(ByVal Value As Single)
            _rangesStartValue(_rangeIdx) = Value
            Invalidate()
        End Set
    End Property

    Public Property RangeEndValue() As Single
        Get
            Return _rangesEndValue(_rangeIdx)
        End Get
        Set(ByVal Value As Single)
            _rangesEndValue(_rangeIdx) = Value
            Invalidate()
        End Set
    End Property

    Public Property RangeInnerRadius() As Integer
        Get
            Return _rangesInnerRadius(_rangeIdx)
        End Get
        Set(ByVal Value As Integer)
            ' Zero or less turns the band into a pie wedge reaching the centre instead of a ring
            ' segment.
            _rangesInnerRadius(_rangeIdx) = Value
            Invalidate()
        End Set
    End Property

    Public Property RangeOuterRadius() As Integer
        Get
            Return _rangesOuterRadius(_rangeIdx)
        End Get
        Set(ByVal Value As Integer)
            ' Zero or less hides the band entirely, even when it is enabled.
            _rangesOuterRadius(_rangeIdx) = Value
            Invalidate()
        End Set
    End Property

#End Region

#Region "Scale lines"

    ''' <summary>
    ''' The inter line marks the half-way point between two major lines.
    ''' </summary>
    Public Property ScaleLinesInterColor() As Color
        Get
            Return _scaleLinesInterColor
        End Get
        Set(ByVal Value As Color)
            _scaleLinesInterColor = Value
            Invalidate()
        End Set
    End Property

    Public Property ScaleLinesInterInnerRadius() As Integer
        Get
            Return _scaleLinesInterInnerRadius
        End Get
        Set(ByVal Value As Integer)
            _scaleLinesInterInnerRadius = Value
            Invalidate()
        End Set
    End Property

    Public Property ScaleLinesInterOuterRadius() As Integer
        Get
            Return _scaleLinesInterOuterRadius
        End Get
        Set(ByVal Value As Integer)
            _scaleLinesInterOuterRadius = Value
            Invalidate()
        End Set
    End Property

    Public Property ScaleLinesInterWidth() As Integer
        Get
            Return _scaleLinesInterWidth
        End Get
        Set(ByVal Value As Integer)
            _scaleLinesInterWidth = Value
            Invalidate()
        End Set
    End Property

    Public Property ScaleLinesMajorColor() As Color
        Get
            Return _scaleLinesMajorColor
        End Get
        Set(ByVal Value As Color)
            _scaleLinesMajorColor = Value
            Invalidate()
        End Set
    End Property

    Public Property ScaleLinesMajorInnerRadius() As Integer
        Get
            Return _scaleLinesMajorInnerRadius
        End Get
        Set(ByVal Value As Integer)
            _scaleLinesMajorInnerRadius = Value
            Invalidate()
        End Set
    End Property

    Public Property ScaleLinesMajorOuterRadius() As Integer
        Get
            Return _scaleLinesMajorOuterRadius
        End Get
        Set(ByVal Value As Integer)
            _scaleLinesMajorOuterRadius = Value
            Invalidate()
        End Set
    End Property

    ''' <summary>
    ''' Major lines start at MinValue and repeat every this many units up to MaxValue.
    ''' </summary>
    Public Property ScaleLinesMajorStepValue() As Single
        Get
            Return _scaleLinesMajorStepValue
        End Get
        Set(ByVal Value As Single)
            ' Zero or less turns off every major, inter and minor line and every scale number.
            _scaleLinesMajorStepValue = Value
            Invalidate()
        End Set
    End Property

    Public Property ScaleLinesMajorWidth() As Integer
        Get
            Return _scaleLinesMajorWidth
        End Get
        Set(ByVal Value As Integer)
            _scaleLinesMajorWidth = Value
            Invalidate()
        End Set
    End Property

    Public Property ScaleLinesMinorColor() As Color
        Get
            Return _scaleLinesMinorColor
        End Get
        Set(ByVal Value As Color)
            _scaleLinesMinorColor = Value
            Invalidate()
        End Set
    End Property

    Public Property ScaleLinesMinorInnerRadius() As Integer
        Get
            Return _scaleLinesMinorInnerRadius
        End Get
        Set(ByVal Value As Integer)
            _scaleLinesMinorInnerRadius = Value
            Invalidate()
        End Set
    End Property

    ''' <summary>
    ''' Minor lines between two major lines. 9 splits each major step into 10 parts; the middle
    ''' one is drawn as the inter line.
    ''' </summary>
    Public Property ScaleLinesMinorNumOf() As Integer
        Get
            Return _scaleLinesMinorNumOf
        End Get
        Set(ByVal Value As Integer)
            ' The inter line is drawn separately at the half-way point. When NumOf is odd, the
            ' minor that would land there, j = (NumOf + 1) / 2, is skipped. When NumOf is even,
            ' such as 4 giving fractions 1/5..4/5, no minor lands there and none is skipped. A
            ' value of 0 leaves only major and inter lines.
            _scaleLinesMinorNumOf = Value
            Invalidate()
        End Set
    End Property

    Public Property ScaleLinesMinorOuterRadius() As Integer
        Get
            Return _scaleLinesMinorOuterRadius
        End Get
        Set(ByVal Value As Integer)
            _scaleLinesMinorOuterRadius = Value
            Invalidate()
        End Set
    End Property

    Public Property ScaleLinesMinorWidth() As Integer
        Get
            Return _scaleLinesMinorWidth
        End Get
        Set(ByVal Value As Integer)
            _scaleLinesMinorWidth = Value
            Invalidate()
        End Set
    End Property

#End Region

#Region "Scale numbers"

    Public Property ScaleNumbersColor() As Color
        Get
            Return _scaleNumbersColor
        End Get
        Set(ByVal Value As Color)
            _scaleNumbersColor = Value
            Invalidate()
        End Set
    End Property

    ''' <summary>
    ''' Format string for Single.ToString; Nothing gives the general format.
    ''' </summary>
    Public Property ScaleNumbersFormat() As String
        Get
            Return _scaleNumbersFormat
        End Get
        Set(ByVal Value As String)
            _scaleNumbersFormat = Value
            Invalidate()
        End Set
    End Property

    Public Property ScaleNumbersRadius() As Integer
        Get
            Return _scaleNumbersRadius
        End Get
        Set(ByVal Value As Integer)
            _scaleNumbersRadius = Value
            Invalidate()
        End Set
    End Property

    ''' <summary>
    ''' Degrees each number is turned about its own centre; 0 keeps the numbers upright.
    ''' </summary>
    Public Property ScaleNumbersRotation() As Integer
        Get
            Return _scaleNumbersRotation
        End Get
        Set(ByVal Value As Integer)
            ' The rotation turns each number about its own anchor point, where it meets
            ' ScaleNumbersRadius, and is reset before the next number is drawn.
            _scaleNumbersRotation = Value
            Invalidate()
        End Set
    End Property

    ''' <summary>
    ''' Index of the first major line that gets a number (0 = the MinValue line).
    ''' </summary>
    Public Property ScaleNumbersStartScaleLine() As Integer
        Get
            Return _scaleNumbersStartScaleLine
        End Get
        Set(ByVal Value As Integer)
            ' Negative indices act like 0 for the first label, because of the Mod test in
            ' UGauge_Paint. An index above the last major line leaves the scale without numbers.
            _scaleNumbersStartScaleLine = Value
            Invalidate()
        End Set
    End Property

    ''' <summary>
    ''' A number on every this many major lines from ScaleNumbersStartScaleLine on.
    ''' </summary>
    Public Property ScaleNumbersStepScaleLines() As Integer
        Get
            Return _scaleNumbersStepScaleLines
        End Get
        Set(ByVal Value As Integer)
            ' Values below 1 are treated as 1 when painting.
            _scaleNumbersStepScaleLines = Value
            Invalidate()
        End Set
    End Property

#End Region

#Region "Needle"

    ''' <summary>
    ''' Fill colour of needle type 0.
    ''' </summary>
    Public Property NeedleColor1() As NeedleColorEnum
        Get
            Return _needleColor1
        End Get
        Set(ByVal Value As NeedleColorEnum)
            _needleColor1 = Value
            Invalidate()
        End Set
    End Property

    ''' <summary>
    ''' Edge and hub colour of needle type 0; the line colour of any other type.
    ''' </summary>
    Public Property NeedleColor2() As Color
        Get
            Return _needleColor2
        End Get
        Set(ByVal Value As Color)
            _needleColor2 = Value
            Invalidate()
        End Set
    End Property

    Public Property NeedleRadius() As Integer
        Get
            Return _needleRadius
        End Get
        Set(ByVal Value As Integer)
            _needleRadius = Value
            Invalidate()
        End Set
    End Property

    ''' <summary>
    ''' 0 draws a tapered needle with a hub; any other value a plain line.
    ''' </summary>
    Public Property NeedleType() As Byte
        Get
            Return _needleType
        End Get
        Set(ByVal Value As Byte)
            _needleType = Value
            Invalidate()
        End Set
    End Property

    Public Property NeedleWidth() As Integer
        Get
            Return _needleWidth
        End Get
        Set(ByVal Value As Integer)
            ' For type 0, the needle is not stroked at this width. Instead, width + 2 becomes the
            ' half-width of the triangle base and the hub radius.
            _needleWidth = Value
            Invalidate()
        End Set
    End Property

#End Region

#Region "Drawing"

    ''' <summary>
    ''' The angle in degrees of a scale value, clamped to the ends of the base arc.
    ''' </summary>
    Private Function ValueToAngle(ByVal v As Single) As Single
        ' Clamping here means ranges and scale values outside the scale are pinned to the arc
        ' ends.
        If v < _minValue Then v = _minValue
        If v > _maxValue Then v = _maxValue
        ' This guard avoids a zero division when the scale has no span.
        If _maxValue = _minValue Then Return _baseArcStart
        ' Linear map. With 0..100, start 180 and sweep 180, v = 25 gives 180 + 0.25 × 180 = 225
        ' degrees, up and to the left of Center, since screen y grows downward.
        Return CSng(_baseArcStart + (v - _minValue) / (_maxValue - _minValue) * _baseArcSweep)
    End Function

    Private Function PointAt(ByVal radius As Single, ByVal angle As Single) As PointF
        ' Degrees are converted to radians for Math.Cos and Math.Sin. Because screen y points
        ' down, a positive sin moves the point down, so angles turn clockwise just as DrawArc
        ' measures them. Example: Center (100,100), radius 80, angle 270 gives (100, 20), straight
        ' above.
        Dim rad As Double = angle * Math.PI / 180.0
        Return New PointF(CSng(_center.X + radius * Math.Cos(rad)), CSng(_center.Y + radius * Math.Sin(rad)))
    End Function

    Private Function ArcRect(ByVal radius As Integer) As Rectangle
        ' DrawArc and AddArc take the bounding square of the circle. For radius 80 about
        ' (100,100), that is (20, 20, 160, 160).
        Return New Rectangle(_center.X - radius, _center.Y - radius, 2 * radius, 2 * radius)
    End Function

    Private Sub DrawScaleLine(ByVal g As Graphics, ByVal v As Single, ByVal clr As Color, ByVal width As Integer, ByVal inner As Integer, ByVal outer As Integer)
        Dim a As Single = ValueToAngle(v)
        ' A new pen is made and disposed for every line, so no GDI object outlives the call.
        Using p As New Pen(clr, width)
            g.DrawLine(p, PointAt(inner, a), PointAt(outer, a))
        End Using
    End Sub

    Private Sub UGauge_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles Me.Paint
        Dim g As Graphics = e.Graphics
        ' Anti-aliasing smooths the arcs and slanted scale lines.
        g.SmoothingMode = Drawing2D.SmoothingMode.AntiAlias

        ' Ranges first, so the scale lines and the needle are drawn over them.
        For i As Integer = 0 To _rangesEnabled.Length - 1
            If _rangesEnabled(i) Then
                Dim a1 As Single = ValueToAngle(_rangesStartValue(i))
                Dim a2 As Single = ValueToAngle(_rangesEndValue(i))
                ' Equal angles occur when both ends clamp to the same arc end, for example a range
                ' lying wholly above MaxValue, and nothing is drawn.
                If a2 <> a1 AndAlso _rangesOuterRadius(i) > 0 Then
                    Using path As New Drawing2D.GraphicsPath(), br As New SolidBrush(_rangesColor(i))
                        ' The outer arc runs from a1 to a2, then the inner arc runs back from a2
                        ' to a1. The outline thus travels around the ring segment once.
                        path.AddArc(ArcRect(_rangesOuterRadius(i)), a1, a2 - a1)
                        If _rangesInnerRadius(i) > 0 Then
                            path.AddArc(ArcRect(_rangesInnerRadius(i)), a2, a1 - a2)
                        Else
                            ' Both points of PointAt(0, …) are Center. The segment has zero length
                            ' but joins the outer arc to the centre, giving a wedge.
                            path.AddLine(PointAt(0, a2), PointAt(0, a1))
                        End If
                        ' CloseFigure joins the end of the inner arc, or of the centre point, back
                        ' to the start of the outer arc.
                        path.CloseFigure()
                        g.FillPath(br, path)
                    End Using
                End If
            End If
        Next

        ' The base arc is stroked after the bands, so it stays visible over them.
        If _baseArcRadius > 0 Then
            Using p As New Pen(_baseArcColor, _baseArcWidth)
                g.DrawArc(p, ArcRect(_baseArcRadius), _baseArcStart, _baseArcSweep)
            End Using
        End If

        ' Major lines at MinValue + k * step. Each step holds the inter line half-way and the
        ' minor lines at the other fractions 1 / (NumOf + 1).
        If _scaleLinesMajorStepValue > 0 AndAlso _maxValue > _minValue Then
            ' Max keeps the later Mod from dividing by zero or by a negative step.
            Dim numbersStep As Integer = Math.Max(1, _scaleNumbersStepScaleLines)
            ' The 0.0001 lets a quotient a hair under a whole number still count. With 0..100 and
            ' step 10, this gives 10, so k runs over 11 lines. A range of 0..95 gives 9, and the
            ' last major line sits at 90.
            Dim majorCount As Integer = CInt(Math.Floor((_maxValue - _minValue) / _scaleLinesMajorStepValue + 0.0001))
            Using br As New SolidBrush(_scaleNumbersColor)
                For k As Integer = 0 To majorCount
                    ' Each major value is computed from MinValue directly rather than by adding
                    ' the step repeatedly, so rounding does not build up along the scale.
                    Dim major As Single = _minValue + k * _scaleLinesMajorStepValue
                    DrawScaleLine(g, major, _scaleLinesMajorColor, _scaleLinesMajorWidth, _scaleLinesMajorInnerRadius, _scaleLinesMajorOuterRadius)

                    ' This test keeps the last major line, at or just below MaxValue, from
                    ' sprouting an inter line beyond the scale.
                    If major + _scaleLinesMajorStepValue / 2 <= _maxValue Then
                        DrawScaleLine(g, major + _scaleLinesMajorStepValue / 2, _scaleLinesInterColor, _scaleLinesInterWidth, _scaleLinesInterInnerRadius, _scaleLinesInterOuterRadius)
                    End If
                    For j As Integer = 1 To _scaleLinesMinorNumOf
                        ' With major 20, step 10 and NumOf 9, the minors fall at 21 through 29.
                        Dim minor As Single = major + j * _scaleLinesMajorStepValue / (_scaleLinesMinorNumOf + 1)
                        ' At j = 5, 2 × 5 equals 9 + 1, so 25 is skipped, because the inter line
                        ' already marks it.
                        If 2 * j <> _scaleLinesMinorNumOf + 1 AndAlso minor <= _maxValue Then
                            DrawScaleLine(g, minor, _scaleLinesMinorColor, _scaleLinesMinorWidth, _scaleLinesMinorInnerRadius, _scaleLinesMinorOuterRadius)
                        End If
                    Next

                    If k >= _scaleNumbersStartScaleLine AndAlso (k - _scaleNumbersStartScaleLine) Mod numbersStep = 0 Then
                        Dim txt As String = major.ToString(_scaleNumbersFormat)
                        ' The measured size is used below to centre the text on its anchor point.
                        Dim sz As SizeF = g.MeasureString(txt, Me.Font)
                        Dim pt As PointF = PointAt(_scaleNumbersRadius, ValueToAngle(major))
                        ' Saving and restoring the graphics state stops the translate and rotate
                        ' from carrying over to the next number, the caps or the needle.
                        Dim state As Drawing2D.GraphicsState = g.Save()
                        g.TranslateTransform(pt.X, pt.Y)
                        g.RotateTransform(_scaleNumbersRotation)
                        ' Drawing at minus half the size from the moved origin centres the text on
                        ' the point where ScaleNumbersRadius meets the line's angle.
                        g.DrawString(txt, Me.Font, br, -sz.Width / 2, -sz.Height / 2)
                        g.Restore(state)
                    End If
                Next
            End Using
        End If

        For i As Integer = 0 To _capsText.Length - 1
            If Not String.IsNullOrEmpty(_capsText(i)) Then
                Using br As New SolidBrush(_capColors(i))
                    ' The cap text's top-left corner is placed at its point, with no centring.
                    g.DrawString(_capsText(i), Me.Font, br, _capsPosition(i))
                End Using
            End If
        Next

        ' The needle uses the same value-to-angle map as the scale, so it lines up with the scale
        ' lines for any arc start or sweep.
        Dim angle As Single = ValueToAngle(_value)
        Dim tip As PointF = PointAt(_needleRadius, angle)
        If _needleType = 0 Then
            ' A narrow triangle from the hub to the tip, with a short tail behind the pivot.
            Dim half As Single = _needleWidth + 2
            ' The points run tip, left side, tail, right side. With the default width 2, half is
            ' 4: the sides lie 4 pixels either side of Center, and the tail lies 12 pixels behind
            ' it.
            Dim needle As PointF() = {tip, PointAt(half, angle + 90), PointAt(half * 3, angle + 180), PointAt(half, angle - 90)}
            Using br As New SolidBrush(Color.FromName(_needleColor1.ToString())), p As New Pen(_needleColor2), hub As New SolidBrush(_needleColor2)
                ' The polygon is filled first, then outlined in NeedleColor2, so the edge stays on
                ' top of the fill.
                g.FillPolygon(br, needle)
                g.DrawPolygon(p, needle)
                ' The hub is drawn last, covering the pivot where the two side points meet.
                g.FillEllipse(hub, _center.X - half, _center.Y - half, 2 * half, 2 * half)
            End Using
        Else
            Using p As New Pen(_needleColor2, _needleWidth)
                ' A plain line from Center to the tip at NeedleRadius, stroked at NeedleWidth.
                g.DrawLine(p, New PointF(_center.X, _center.Y), tip)
            End Using
        End If
    End Sub

#End Region

End Class
