' Models a draggable horizontal reference line at ReferenceLevel in graph Y units, plus the
' property-grid converter that shows it as an expandable entry. Paint draws a grip at each side of
' the visible area in graph coordinates. It then resets the transform to draw the dashed line
' across the whole client width in device coordinates, and restores the transform afterwards.
' TestForCapture accepts a mouse only near the level and inside one of the two grip bands at the
' left or right edge. Canvass must be set before Enabled is assigned, before Paint and before
' TestForCapture.
Imports System.ComponentModel
Imports System.Drawing.Drawing2D
Imports System.Drawing
Imports System.Globalization

''' <summary>
''' A moveable horizontal line used to create a reference. It can be moved 
''' by grabbing and dragging the handles with the mouse.
''' </summary>
<DescriptionAttribute("A moveable horizontal line used to create a reference. It can be moved by grabbing and dragging the handles with the mouse."),
DisplayName("Horizontal Reference"),
TypeConverterAttribute(GetType(CHorzRefLine))>
Public Class CReferenceLine

    ''' <summary>
    ''' Fixed display name; the setter ignores its value.
    ''' </summary>
    Friend Property MarkerName() As String
        Get
            Return "Reference Line"
        End Get
        Set(value As String)
            'nothing
        End Set
    End Property
    Friend Canvass As XYGraph
    ''' <summary>
    ''' Grip scale factors indexed by the GATE_SIZE value, so that value must be from 0 to 4.
    ''' </summary>
    Friend gripSizeMultipliers As Single() = New Single() {0.75, 1, 1.5, 2.5, 3.5}
    ''' <summary>
    ''' Y position of the line in graph units, read by both Paint and TestForCapture.
    ''' </summary>
    <Browsable(False)>
    Public Property ReferenceLevel() As Single
        Get
            Return refLevel
        End Get
        Set(ByVal Value As Single)
            refLevel = Value
        End Set
    End Property
    Friend Overridable Property Index() As Integer
        Get
            Return idx
        End Get
        Set(ByVal newIdx As Integer)
            idx = newIdx
        End Set
    End Property
    ''' <summary>
    ''' Only stored; nothing in this class reads it.
    ''' </summary>
    <Browsable(False)>
    Public Property Captured() As Boolean
        Get
            Return refLineCaptured
        End Get
        Set(ByVal mSelect As Boolean)
            refLineCaptured = mSelect
        End Set
    End Property

    <DisplayName("Grip size"), DescriptionAttribute("Size of vertical area used to capture and move the line"), DefaultValue(GATE_SIZE.Medium)>
    Public Property GripSize() As GATE_SIZE
        Get
            Return _gripSize
        End Get
        Set(ByVal Value As GATE_SIZE)
            _gripSize = Value
        End Set
    End Property
    <DisplayName("Enabled"), DescriptionAttribute("Determines whether or not the referrecne line is drawn."), DefaultValue(False)>
    Public Property Enabled() As Boolean
        Get
            Return refLineEnabled
        End Get
        Set(ByVal newFlag As Boolean)
            refLineEnabled = newFlag
            ' Every assignment, True or False, moves the line to 55% of the plot height below
            ' _grTop; with _grTop 100 and _grHeight 80, the level becomes 56.
            refLevel = Canvass._grTop - Canvass._grHeight * 0.55F
        End Set
    End Property

    <DisplayName("Color"), DescriptionAttribute("Sets the color used to draw the reference line.")>
    Public Property LineColor() As System.Drawing.Color
        Get
            Return _lineColor
        End Get
        Set(ByVal newColor As System.Drawing.Color)
            _lineColor = newColor
        End Set
    End Property

    ''' <summary>
    ''' Applies to the two grip shapes; the horizontal line itself is always dashed in LineColor.
    ''' </summary>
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
    ''' The level stays at 0 until Enabled is first assigned.
    ''' </summary>
    Private refLineCaptured As Boolean = False, refLevel As Single = 0
    Private idx As Integer, _gripSize As GATE_SIZE, refLineEnabled As Boolean,
        _lineColor As Color, mkrFill As FILL_OUTLINE_OPTIONS = FILL_OUTLINE_OPTIONS.FILL_ONLY, mkrOutlineIsBlack As Boolean = False


    ''' <summary>
    ''' rectf is the visible graph area in the units of gr's current transform. Its Left and Right
    ''' place the grips, and its Top and Height map the level to a client row.
    ''' </summary>
    Friend Overridable Sub Paint(ByVal gr As Graphics, ByVal rectf As RectangleF)
        Dim markerPen As Pen
        Dim centerBrush As Brush
        Dim markerXmultiplied As Single, markerYmultiplied As Single, szMult As Single = 1
        If Enabled Then
            ' Skips all drawing when the level is NaN.
            If Not (Single.IsNaN(ReferenceLevel) Or Single.IsNaN(ReferenceLevel)) Then
                ' Grip half-size in graph units is 5 client units scaled by the rectf-to-client
                ' ratio and by the grip multiplier, computed the same way as CMarker's symbol
                ' size.
                szMult = gripSizeMultipliers(GripSize)

                ' change in mouse pointer location in chart grid coordinate system.
                markerXmultiplied = (rectf.Width / Canvass.ClientRectangle.Width) * 5 * szMult
                markerYmultiplied = (rectf.Height / Canvass.ClientRectangle.Height) * 5 * szMult

                markerPen = New Pen(LineColor, -1)
                centerBrush = New SolidBrush(LineColor)
                'draw the left and right hand arrows which are drawn in the window, not the document coordinate system
                Dim arrowPoints(4) As PointF
                ' Left grip is 6 half-sizes tall at rectf.Left and tapers to 2 half-sizes tall at
                ' 2 half-sizes inward, centred on the level.
                arrowPoints(0) = New PointF(rectf.Left, refLevel - 3 * markerYmultiplied)
                arrowPoints(1) = New PointF(rectf.Left + 2 * markerXmultiplied, refLevel - markerYmultiplied)
                arrowPoints(2) = New PointF(rectf.Left + 2 * markerXmultiplied, refLevel)
                arrowPoints(3) = New PointF(rectf.Left + 2 * markerXmultiplied, refLevel + markerYmultiplied)
                arrowPoints(4) = New PointF(rectf.Left, refLevel + 3 * markerYmultiplied)
                ' The outline pen is black or white according to OutlineIsBlack and is shared by
                ' both grips.
                Dim markerBackgroundPen As Pen
                If OutlineIsBlack = True Then
                    markerBackgroundPen = XYGraph.PixelPen(gr, Color.Black)
                Else
                    markerBackgroundPen = XYGraph.PixelPen(gr, Color.White)
                End If
                Select Case mkrFill
                    Case FILL_OUTLINE_OPTIONS.FILL_ONLY
                        gr.FillPolygon(centerBrush, arrowPoints)
                    Case FILL_OUTLINE_OPTIONS.FILL_AND_OUTLINE
                        gr.FillPolygon(centerBrush, arrowPoints)
                        gr.DrawPolygon(markerBackgroundPen, arrowPoints)
                    Case FILL_OUTLINE_OPTIONS.OUTLINE_ONLY
                        gr.DrawPolygon(markerBackgroundPen, arrowPoints)
                End Select


                ' The right grip reuses the array, with the shape mirrored about rectf.Right.
                arrowPoints(0) = New PointF(rectf.Right, refLevel - 3 * markerYmultiplied)
                arrowPoints(1) = New PointF(rectf.Right - 2 * markerXmultiplied, refLevel - markerYmultiplied)
                arrowPoints(2) = New PointF(rectf.Right - 2 * markerXmultiplied, refLevel)
                arrowPoints(3) = New PointF(rectf.Right - 2 * markerXmultiplied, refLevel + markerYmultiplied)
                arrowPoints(4) = New PointF(rectf.Right, refLevel + 3 * markerYmultiplied)
                Select Case mkrFill
                    Case FILL_OUTLINE_OPTIONS.FILL_ONLY
                        gr.FillPolygon(centerBrush, arrowPoints)
                    Case FILL_OUTLINE_OPTIONS.FILL_AND_OUTLINE
                        gr.FillPolygon(centerBrush, arrowPoints)
                        gr.DrawPolygon(markerBackgroundPen, arrowPoints)
                    Case FILL_OUTLINE_OPTIONS.OUTLINE_ONLY
                        gr.DrawPolygon(markerBackgroundPen, arrowPoints)
                End Select

                ' All three drawing objects are disposed before the transform changes; the line
                ' below makes its own pen.
                markerBackgroundPen.Dispose()
                markerPen.Dispose()
                centerBrush.Dispose()

                ' Saves the graph transform so it can be restored after the device-space line is
                ' drawn; without the restore, later painting on gr would lose the graph mapping.
                Dim gc As Drawing2D.Matrix = gr.Transform
                'draw the horizontal marker which moves with the Y value as the grid is scrolled
                Dim gapLines() As Single = New Single() {5, 5}
                gr.ResetTransform()
                If Enabled Then
                    markerPen = New Pen(LineColor, -1)
                    ' Maps the level to a client row by its fraction down from rectf.Top: Top 100,
                    ' Height 100, level 45 and a client height of 400 give |55/100| × 400 = 220.
                    Dim fullTime As Single = Math.Abs(((rectf.Top - ReferenceLevel) / rectf.Height)) * Canvass.ClientRectangle.Height
                    markerPen.DashPattern = gapLines
                    ' The line spans the full client width, not just rectf, with a fixed 5-on-5
                    ' dash pattern.
                    gr.DrawLine(markerPen, New PointF(Canvass.ClientRectangle.Left, fullTime), New PointF(Canvass.ClientRectangle.Right, fullTime))
                    If Not IsNothing(markerPen) Then markerPen.Dispose()
                End If
                gr.Transform = gc
            End If
        End If
    End Sub
    ''' <summary>
    ''' Hit-test for starting a drag, with mousePt and canvassRect in graph units; the X band is
    ''' checked only when the Y band passes.
    ''' </summary>
    Friend Overridable Function TestForCapture(ByVal gr As Graphics, ByVal mousePt As PointF, ByVal canvassRect As RectangleF, ByVal traceDelta As Single) As Boolean
        TestForCapture = True
        Dim testLimitTop As Single, testLimitBottom As Single, testLimitLeft As Single, testLimitRight As Single,
                    changeInX As Single = canvassRect.Width / Canvass.ClientRectangle.Width * 5,
                    changeInY As Single = canvassRect.Height / Canvass.ClientRectangle.Height * 5

        ' The Y band is the level ± 2 grip half-sizes; with changeInY 1 and multiplier 1, a level
        ' of 50 accepts 48 to 52.
        testLimitBottom = refLevel - 2 * (changeInY * gripSizeMultipliers(_gripSize))
        testLimitTop = refLevel + 2 * (changeInY * gripSizeMultipliers(_gripSize))
        'height is reversed as measured from bottom
        TestForCapture = (mousePt.Y >= testLimitBottom) And (mousePt.Y <= testLimitTop)
        If TestForCapture Then
            ' X must fall in a grip band at either edge. Canvas Left 0, Right 100, changeInX 1 and
            ' multiplier 1 accept X up to 2 or from 98 upward, so clicks in the middle of the line
            ' do not capture it.
            testLimitLeft = canvassRect.Left + (2 * changeInX * gripSizeMultipliers(_gripSize))
            testLimitRight = canvassRect.Right - (2 * changeInX * gripSizeMultipliers(_gripSize))
            TestForCapture = TestForCapture And ((mousePt.X <= testLimitLeft) Or (mousePt.X >= testLimitRight))
        End If
    End Function

    ''' <summary>
    ''' Both constructors leave the line disabled with the level at 0; this one uses the Medium grip
    ''' size.
    ''' </summary>
    Public Sub New(newIdx As Integer, newColor As Color)
        idx = newIdx
        refLineEnabled = False
        _lineColor = newColor
        _gripSize = GATE_SIZE.Medium
    End Sub

    Public Sub New(newIdx As Integer, newColor As Color, newSize As GATE_SIZE)
        idx = newIdx
        refLineEnabled = False
        _lineColor = newColor
        _gripSize = newSize
    End Sub


End Class

''' <summary>
''' Property-grid converter for CReferenceLine that shows the line with an empty text value and maps
''' any string back to a line instead of parsing it.
''' </summary>
Public Class CHorzRefLine
    Inherits ExpandableObjectConverter

    ''' <summary>
    ''' Shared by all converter instances; it holds the line most recently passed to ConvertTo.
    ''' </summary>
    Private Shared lastMarker As CReferenceLine

    Public Overloads Overrides Function CanConvertTo(ByVal context As ITypeDescriptorContext, ByVal destinationType As Type) As Boolean
        ' Claims conversion to CReferenceLine itself, beyond what the base supports.
        If destinationType Is GetType(CReferenceLine) Then
            Return True
        End If
        Return MyBase.CanConvertTo(context, destinationType)
    End Function
    Public Overloads Overrides Function ConvertTo(ByVal context As ITypeDescriptorContext, ByVal culture As CultureInfo, ByVal value As Object, ByVal destinationType As Type) As Object
        If destinationType Is GetType(String) AndAlso TypeOf value Is CReferenceLine Then
            lastMarker = CType(value, CReferenceLine)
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
            ' Any string maps back to the property's current line when the context gives it,
            ' otherwise to the last line displayed. Returns Nothing before the first ConvertTo.
            If context IsNot Nothing AndAlso context.Instance IsNot Nothing AndAlso context.PropertyDescriptor IsNot Nothing Then
                Return context.PropertyDescriptor.GetValue(context.Instance)
            End If
            Return lastMarker
        End If
        Return MyBase.ConvertFrom(context, culture, value)
    End Function


End Class
