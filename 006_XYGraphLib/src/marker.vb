Imports System.ComponentModel

''' <summary>
''' Represents one half (A or B) of a delta marker.
''' </summary>
<TypeConverter(GetType(COneHalfDeltaExpander))>
Public Class COneHalfDeltaMarker
    Inherits CMarker

    '*********************************************************************************************************
    ' Private members
    '*********************************************************************************************************
    ''' <summary>
    ''' Reference to the parent <see cref="CDeltaMarker"/> container
    ''' </summary>
    Friend ParentDeltaMarker As CDeltaMarker
    '''<summary>Determines which half of the delta marker we represent, 
    ''' "Marker_A" or "Marker_B".<seealso cref="DELTA_MARKER_HALF"/></summary>
    Private mkrHalf As DELTA_MARKER_HALF = DELTA_MARKER_HALF.Marker_A
    ''' <summary>Whether to draw the marker as a delta (triangle) or diamond.<seealso cref="DELTA_MARKER_STYLE"/></summary>
    Private mkrStyle As DELTA_MARKER_STYLE = DELTA_MARKER_STYLE.Diamond
    Private idx As Integer
    Private mkrEnabled As Boolean

    '*********************************************************************************************************
    ' Public Properties
    '*********************************************************************************************************
    Public Property DeltaMarkerHalf() As DELTA_MARKER_HALF
        Get
            Return Me.mkrHalf
        End Get
        Set(ByVal value As DELTA_MARKER_HALF)
            Me.mkrHalf = value
        End Set
    End Property
    ''' <summary>
    ''' Shadows hides the base MarkerStyle rather than overriding it. The base keeps Vertical_Line
    ''' from the constructor, and code holding a CMarker reference reads that base value, not this
    ''' one.
    ''' </summary>
    Public Shadows Property MarkerStyle() As DELTA_MARKER_STYLE
        Get
            Return Me.mkrStyle
        End Get
        Set(ByVal value As DELTA_MARKER_STYLE)
            Me.mkrStyle = value
        End Set
    End Property
    Public Overrides Property Index() As Integer
        Get
            Return Me.idx
        End Get
        Set(ByVal value As Integer)
            Me.idx = value
        End Set
    End Property
    ''' <summary>
    ''' Whether the marker is <c>enabled</c> or not. Actually it is implicity enabled
    ''' or disabled by the parent <see cref="CDeltaMarker.Enabled"/> property. 
    ''' The graph shows a message to the user 
    ''' that touching for instance the marker "A" will also change the "B" and vice versa.
    ''' The initial position of the marker will be 45% (A) and 55% (B) of the 
    ''' graticule width.
    ''' </summary>
    ''' <value>a <c>boolean</c> value. Default is <c>false</c>.</value>
    <DisplayName("Enabled"), _
    Description("Determines whether or not the marker is drawn."), _
    DefaultValue(False)> _
    Public Overrides Property Enabled() As Boolean
        Get
            Return Me.mkrEnabled
        End Get
        Set(ByVal value As Boolean)
            ' save it
            Me.mkrEnabled = value
            ' if enabling us, preposition our position to a reasonable spot
            If value Then
                ' if we are marker "A" first
                If Me.ParentDeltaMarker.Index = 0 Then
                    ' if we are marker "A", put us to the left of center
                    If MyBase.Index = 0 Then
                        ' ParentDeltaMarker must be set before a half is enabled, or this line
                        ' fails on Nothing. The pair with index 0 starts at 45%/55% of the
                        ' graticule width and any other pair at 35%/65%, so two pairs do not start
                        ' on top of each other. Example: _grLeft 50, _grWidth 400 puts A at 230
                        ' and B at 270. Only X is set; Y keeps its previous value.
                        mkrPos.X = Canvass._grLeft + Canvass._grWidth * 0.45F
                    Else
                        ' else we are "B", put us to the right of center
                        mkrPos.X = Canvass._grLeft + Canvass._grWidth * 0.55F
                    End If
                Else
                    ' if we are marker "A", put us to the left of center
                    If MyBase.Index = 0 Then
                        ' Same example for a pair with a non-zero index: A at 50 + 400 × 0.35 =
                        ' 190, B at 50 + 400 × 0.65 = 310.
                        mkrPos.X = Canvass._grLeft + Canvass._grWidth * 0.35F
                    Else
                        ' else we are "B", put us to the right of center
                        mkrPos.X = Canvass._grLeft + Canvass._grWidth * 0.65F
                    End If
                End If
            End If
        End Set
    End Property

    '*********************************************************************************************************
    ' Overriden methods
    '*********************************************************************************************************
    ''' <summary>
    ''' Draws the marker with its parameters.
    ''' </summary>
    Friend Overrides Sub Paint(ByVal gr As System.Drawing.Graphics, ByVal rectf As System.Drawing.RectangleF)
        Dim myPen As Pen
        Dim outlinePen As Pen
        Dim fillBrush As Brush
        Dim HalfXWidth As Single
        Dim HalfYWidth As Single

        Dim sizeRatio As Single = 1
        Dim invert As Single

        ' These exits come before any pen or brush is created, so nothing needs releasing on them.
        If Me.Enabled = False Then Exit Sub

        ' do not paint marker if NaN
        If (Single.IsNaN(Me.Position.X) Or Single.IsNaN(Me.Position.Y)) Then Exit Sub

        ' get our graphic size, in pixels, by converting our marker size enum to a numerical value
        ' for instance, we are three times bigger and the marker is small; our value will be 1.5.
        ' we use this value to stretch our geometries
        sizeRatio = Me.markerSizeMultipliers(CInt(Me.MarkerSize))

        ' Only the sign of the offsets differs between halves. B's shape mirrors A's through
        ' Position, matching the grid note that A sits above the line and B below.
        If Me.DeltaMarkerHalf = DELTA_MARKER_HALF.Marker_A Then
            invert = 1
        Else
            invert = -1
        End If

        ' "round off" the width and height to our current units per pixel ratio.
        HalfXWidth = (rectf.Width / Canvass.ClientRectangle.Width) * 5.0 * sizeRatio * invert
        HalfYWidth = (rectf.Height / Canvass.ClientRectangle.Height) * 5.0 * sizeRatio * invert

        ' create our painting tools
        myPen = New Pen(Me.MarkerColor, -1)

        ' set the default outline color to white in case the selected
        ' color is black (so we can see it)
        If Me.OutlineIsBlack = True Then
            outlinePen = XYGraph.PixelPen(gr, Color.Black)
        Else
            outlinePen = XYGraph.PixelPen(gr, Color.White)
        End If

        fillBrush = New SolidBrush(Me.MarkerColor)

        ' Any other style draws nothing, but the tools below are still released.
        Select Case Me.mkrStyle
            ' draw outline if in geometry mode (so we can see our image)
            Case DELTA_MARKER_STYLE.Diamond
                ' Diamond: tip at Position, far vertex 4 × HalfYWidth away, side vertices halfway
                ' at 2 × HalfYWidth and ±HalfXWidth across.
                Dim myPt(3) As PointF
                myPt(0) = New PointF(Me.Position.X - HalfXWidth, Me.Position.Y + 2.0 * HalfYWidth)
                myPt(1) = New PointF(Me.Position.X, Me.Position.Y + 4.0 * HalfYWidth)
                myPt(2) = New PointF(Me.Position.X + HalfXWidth, Me.Position.Y + 2.0 * HalfYWidth)
                myPt(3) = New PointF(Me.Position.X, Me.Position.Y)
                ' commit our shapes on the graph
                Select Case Me.FillAndOutlineMarker
                    Case FILL_OUTLINE_OPTIONS.FILL_ONLY
                        gr.FillPolygon(fillBrush, myPt)
                    Case FILL_OUTLINE_OPTIONS.FILL_AND_OUTLINE
                        gr.FillPolygon(fillBrush, myPt)
                        gr.DrawPolygon(outlinePen, myPt)
                    Case FILL_OUTLINE_OPTIONS.OUTLINE_ONLY
                        gr.DrawPolygon(outlinePen, myPt)
                End Select
            Case DELTA_MARKER_STYLE.Delta
                Dim myPt(2) As PointF
                ' Triangle: apex at Position, base 3 × HalfYWidth away and 2 × HalfXWidth wide.
                myPt(0) = New PointF(Me.Position.X - HalfXWidth, Me.Position.Y + 3.0 * HalfYWidth)
                myPt(1) = New PointF(Me.Position.X + HalfXWidth, Me.Position.Y + 3.0 * HalfYWidth)
                myPt(2) = New PointF(Me.Position.X, Me.Position.Y)
                ' commit our shapes on the graph
                Select Case Me.FillAndOutlineMarker
                    Case FILL_OUTLINE_OPTIONS.FILL_ONLY
                        gr.FillPolygon(fillBrush, myPt)
                    Case FILL_OUTLINE_OPTIONS.FILL_AND_OUTLINE
                        gr.FillPolygon(fillBrush, myPt)
                        gr.DrawPolygon(outlinePen, myPt)
                    Case FILL_OUTLINE_OPTIONS.OUTLINE_ONLY
                        gr.DrawPolygon(outlinePen, myPt)
                End Select
        End Select

        ' The pens and brush are created on every paint and are released here.
        If Not IsNothing(fillBrush) Then fillBrush.Dispose()
        If Not IsNothing(myPen) Then myPen.Dispose()
        If Not IsNothing(outlinePen) Then outlinePen.Dispose()
    End Sub
    ''' <summary>
    ''' Tests to see if this object was clicked on by the user with the
    ''' left mouse button so it may be, in this case, dragged.
    ''' </summary>
    ''' <returns><c>true</c> if the object should be dragged.</returns>
    Friend Overrides Function TestForCapture(ByVal gr As System.Drawing.Graphics, ByVal mousePt As PointF, _
                                             ByVal canvassRect As RectangleF, ByVal traceDelta As Single) _
            As Boolean
        ' check for a capture
        Dim myRectF As RectangleF

        ' get half the width of our drawing area a pixel
        Dim HalfXWidth As Single = (canvassRect.Width / Canvass.ClientRectangle.Width) * 5.0
        Dim HalfYWidth As Single = (canvassRect.Height / Canvass.ClientRectangle.Height) * 5.0

        ' get the magnitude of the trace delta (the pick distance for clicking on)
        ' multiply by the size ratio to make it bigger for big markers

        ' change formula if the y value exceeds the top of the graph
        ' leave room for the "A" or "B" to be read
        If traceDelta > (HalfYWidth * markerSizeMultipliers(CInt(Me.MarkerSize)) * 4) Then
            ' traceDelta is a total span in world units, split half above and half below the
            ' marker position.
            Dim topY As Single = Me.Position.Y - traceDelta / 2.0
            Dim bottomY As Single = Me.Position.Y + traceDelta / 2.0
            ' the markers "A" and "B" are drawn askew so that they don't
            ' overwrite one another.
            If Me.mkrHalf = DELTA_MARKER_HALF.Marker_A Then
                ' A and B use the same box in this branch.
                myRectF = New RectangleF(Me.Position.X - HalfXWidth * markerSizeMultipliers(CInt(Me.MarkerSize)), _
                                        bottomY, HalfXWidth * markerSizeMultipliers(CInt(Me.MarkerSize)) * 2, _
                                        -(bottomY - topY))
            Else
                myRectF = New RectangleF(Me.Position.X - HalfXWidth * markerSizeMultipliers(CInt(Me.MarkerSize)), _
                                        bottomY, HalfXWidth * markerSizeMultipliers(CInt(Me.MarkerSize)) * 2, _
                                        -(bottomY - topY))
            End If
            ' if we made it this far, then we are drawing a region big enough to
            ' see the "A" or "B"
        Else
            If Me.mkrHalf = DELTA_MARKER_HALF.Marker_A Then
                ' the markers "A" and "B" are drawn askew so that they don't
                ' overwrite one another.
                myRectF = New RectangleF(Me.Position.X - HalfXWidth * markerSizeMultipliers(CInt(Me.MarkerSize)), _
                                            Me.Position.Y + 4.0 * HalfYWidth * markerSizeMultipliers(CInt(Me.MarkerSize)), _
                                            HalfXWidth * markerSizeMultipliers(CInt(Me.MarkerSize)) * 2, _
                                            -4.0 * HalfYWidth * markerSizeMultipliers(CInt(Me.MarkerSize)))
            Else
                ' the markers "A" and "B" are drawn askew so that they don't
                ' overwrite one another.
                myRectF = New RectangleF(Me.Position.X - HalfXWidth * markerSizeMultipliers(CInt(Me.MarkerSize)), _
                                            Me.Position.Y, _
                                            HalfXWidth * markerSizeMultipliers(CInt(Me.MarkerSize)) * 2, _
                                            -4.0 * HalfYWidth * markerSizeMultipliers(CInt(Me.MarkerSize)))
            End If
        End If

        ' check to see if the pt selected is within this rectangle
        TestForCapture = ((mousePt.X >= myRectF.Left) And (mousePt.X <= myRectF.Right) _
                            And (mousePt.Y <= myRectF.Top) And (mousePt.Y >= myRectF.Bottom))
    End Function

    '*********************************************************************************************************
    ' Constructors
    '*********************************************************************************************************
    ''' <summary>Creates a halved delta marker.</summary>
    ''' <param name="newIdx">Which marker index this part of the pair will represent. "0" is 
    ''' the <c>"A"</c> marker and "1" is the <c>"B"</c> marker. This value will affect the default
    ''' location of each marker when they are first enabled.</param>
    ''' <param name="newStyle">Specify the style of the marker, <see cref="DELTA_MARKER_STYLE"/></param>
    ''' <param name="newColor">Marker color</param>
    ''' <param name="newWhichHalf">Which half of the delta marker this object will represent,
    ''' "A" or "B". <see cref="DELTA_MARKER_HALF"/></param>
    ''' <seealso cref="COneHalfDeltaMarker.Index"/>
    Public Sub New(ByVal newIdx As Integer, _
                    ByVal newWhichHalf As DELTA_MARKER_HALF, _
                    ByVal newStyle As DELTA_MARKER_STYLE, _
                    ByVal newColor As System.Drawing.Color)
        ' The base marker always gets Vertical_Line; the diamond or triangle shape comes from
        ' mkrStyle.
        MyBase.New(newIdx, MARKER_STYLE.Vertical_Line, newColor)
        ' CDeltaMarker assigns Index 0 or 1 after construction, which replaces this value.
        Me.idx = newIdx * 100
        Me.mkrStyle = newStyle
        Me.mkrHalf = newWhichHalf
    End Sub

    ''' <summary>Creates a halved delta marker, manually specifying
    ''' marker size.</summary>
    ''' <param name="newIdx">Which marker index this part of the pair will represent. "0" is 
    ''' the <c>"A"</c> marker and "1" is the <c>"B"</c> marker. This value will affect the default
    ''' location of each marker when they are first enabled.</param>
    ''' <param name="newStyle">Specify the style of the marker, <see cref="DELTA_MARKER_STYLE"/></param>
    ''' <param name="newColor">Marker color</param>
    ''' <param name="newWhichHalf">Which half of the delta marker this object will represent,
    ''' "A" or "B". <see cref="DELTA_MARKER_HALF"/></param>
    ''' <seealso cref="COneHalfDeltaMarker.MarkerSize"/>
    ''' <param name="newSize">The override size of the marker</param>
    Public Sub New(ByVal newIdx As Integer, _
                    ByVal newWhichHalf As DELTA_MARKER_HALF, _
                    ByVal newStyle As DELTA_MARKER_STYLE, _
                    ByVal newColor As System.Drawing.Color, _
                    ByVal newSize As MARKER_SIZE)
        MyBase.New(newIdx, MARKER_STYLE.Vertical_Line, newColor, newSize)
        Me.mkrStyle = newStyle
        Me.mkrHalf = newWhichHalf
    End Sub

End Class


<TypeConverter(GetType(CDeltaExpander)), _
DisplayName("Delta marker"), _
Description("Delta markers are a pair (A and B) of markers used to make relative measurements. " & _
    "The measurement is B-A. The individual markers are moved by grabbing and dragging with the mouse.")> _
Public Class CDeltaMarker
    ''' <summary>
    ''' B is drawn in A's colour scaled by this ratio, e.g. (200, 100, 50) at 0.6 gives (120, 60,
    ''' 30). Color.FromArgb throws if a scaled component falls outside 0–255, so ratios above 1 can
    ''' fail for bright colours and negative ratios fail for any non-zero component. A change takes
    ''' effect only at the next MarkerColor assignment.
    ''' </summary>
    Public COLOR_RATIO As Single = 0.6
    Public idx As Integer
    Friend Event EnabledChanged(ByVal mkr As CDeltaMarker, ByVal enabled As Boolean)
    ''' <summary>
    ''' Slot 0 is always A and slot 1 always B. MarkerA, MarkerB, the move properties and the
    ''' setters below rely on this.
    ''' </summary>
    Public _deltaMarkers(1) As COneHalfDeltaMarker
    Public Const DMA As Integer = 0, DMB As Integer = 1
    Private mkrStyle As DELTA_MARKER_STYLE = DELTA_MARKER_STYLE.Diamond
    Private mkrSize As MARKER_SIZE = MARKER_SIZE.Medium
    Private mkrColor As System.Drawing.Color
    Private mkrEnabled As Boolean = False


    '*********************************************************************************************************
    ' Public methods and properties
    '*********************************************************************************************************
    ''' <summary>
    ''' Gets or sets the index of this marker. Used by the collection to find this item.
    ''' </summary>
    ''' <value>any unique <c>integer</c> value.</value>
    Friend Property Index() As Integer
        Get
            Return Me.idx
        End Get
        Set(ByVal value As Integer)
            Me.idx = value
        End Set
    End Property
    ''' <summary>
    ''' Whether to draw the marker in diamond style or "delta" style.
    ''' </summary>
    ''' <value>
    ''' <list> <listitem><description>
    ''' <see cref="DELTA_MARKER_STYLE"/>
    ''' </description></listitem></list>
    ''' </value>
    <DisplayName("Style"), _
     Description("Sets the style to diamond or delta (triangle). " & _
     "The ""A"" part is drawn above the line, the ""B"" part is drawn below the line."), _
     DefaultValue(DELTA_MARKER_STYLE.Diamond)> _
     Public Property MarkerStyle() As DELTA_MARKER_STYLE
        Get
            Return Me.mkrStyle
        End Get
        Set(ByVal value As DELTA_MARKER_STYLE)
            Me.mkrStyle = value
            ' The pair pushes style, size and colour into both halves. A half changed directly
            ' keeps its own value until the pair property is set again.
            Me._deltaMarkers(0).MarkerStyle = Me.mkrStyle
            Me._deltaMarkers(1).MarkerStyle = Me.mkrStyle
        End Set
    End Property
    '''---------------------------------------------------------------------------------------------------------------------------
    ''' <summary>
    ''' How the marker is drawn.
    ''' <seealso cref="MARKER_SIZE"/>
    ''' </summary>
    ''' <value><list><listitem><description><see cref="MARKER_SIZE"/></description></listitem></list>
    ''' Default is <c>Medium</c>.</value>
    ''' <remarks>see <seealso cref="MARKER_SIZE"/></remarks>
    <DisplayName("Size"), _
    Description("Determines the size of the marker when drawn."), _
    DefaultValue(MARKER_SIZE.Medium)> _
    Public Property MarkerSize() As MARKER_SIZE
        Get
            Return Me.mkrSize
        End Get
        Set(ByVal value As MARKER_SIZE)
            Me.mkrSize = value
            Me._deltaMarkers(0).MarkerSize = Me.mkrSize
            Me._deltaMarkers(1).MarkerSize = Me.mkrSize
        End Set
    End Property
    ''' <summary>
    ''' The color used to draw the marker.
    ''' </summary>
    ''' <value>any valid color value</value>
    <DisplayName("Color"), _
    Description("Sets the color used to draw the marker.")> _
    Public Property MarkerColor() As System.Drawing.Color
        Get
            Return Me.mkrColor
        End Get
        Set(ByVal value As System.Drawing.Color)
            Me.mkrColor = value
            ' A takes the colour as given and B gets the dimmed copy. FromArgb with three
            ' components gives an opaque colour, so any alpha in the chosen colour is not carried
            ' to B.
            Me._deltaMarkers(0).MarkerColor = Me.mkrColor
            'half bright brush
            Me._deltaMarkers(1).MarkerColor = System.Drawing.Color.FromArgb( _
                                                    Me.mkrColor.R * COLOR_RATIO, _
                                                    Me.mkrColor.G * COLOR_RATIO, _
                                                    Me.mkrColor.B * COLOR_RATIO)
        End Set
    End Property
    ''' <summary>
    ''' Whether the marker is <c>enabled</c> or not. Calling <b>Enabled</b> will cause the markers "A" and "B"
    ''' to disable (or enable). The graph shows a message to the user 
    ''' that touching for instance the marker "A" will also change the "B" and vice versa.
    ''' The initial position of the marker "A" will be 45% (A) and 55% (B) of the 
    ''' graticule width.
    ''' </summary>
    ''' <value>a <c>boolean</c> value. Default is <c>false</c>.</value>
    <DisplayName("Enabled"), _
    Description("Determines whether or not the marker is drawn."), _
    DefaultValue(False)> _
    Public Property Enabled() As Boolean
        Get
            Return Me.mkrEnabled
        End Get
        Set(ByVal value As Boolean)
            ' The halves are enabled, and so repositioned, before EnabledChanged is raised, so
            ' handlers see the new positions. Setting True again, even when already enabled, moves
            ' both markers back to their starting spots.
            Me.mkrEnabled = value
            Me._deltaMarkers(0).Enabled = Me.mkrEnabled
            Me._deltaMarkers(1).Enabled = Me.mkrEnabled
            RaiseEvent EnabledChanged(Me, value)
        End Set
    End Property

    ''' <summary>Gets the (A) part of the delta marker</summary>
    Friend ReadOnly Property MarkerA() As COneHalfDeltaMarker
        Get
            Return Me._deltaMarkers(0)
        End Get
    End Property
    ''' <summary>Gets the (B) part of the delta marker</summary>
    Friend ReadOnly Property MarkerB() As COneHalfDeltaMarker
        Get
            Return Me._deltaMarkers(1)
        End Get
    End Property
    ''' <summary>(Not usable, for use with CustomPropertyGrid only.)
    ''' Causes the "A" marker to set it's position to that
    ''' of the "B" marker</summary>
    <Browsable(False)> _
    Public Overloads Property MoveAtoB() As String
        Get
            ' The getter text is what the grid shows. Assigning any value to the property,
            ' whatever its content, performs the move.
            Return "Click to move A to B"
        End Get
        Set(ByVal value As String)
            ' carry out the command
            Me._deltaMarkers(0).Position = Me._deltaMarkers(1).Position
        End Set
    End Property
    ''' <summary>(Not usable, for use with CustomPropertyGrid only.)
    ''' Causes the "B" marker to set it's position to that
    ''' of the "A" marker</summary>
    <Browsable(False)> _
    Public Overloads Property MoveBtoA() As String
        Get
            Return "Click to move B to A"
        End Get
        Set(ByVal value As String)
            ' carry out the command
            Me._deltaMarkers(1).Position = Me._deltaMarkers(0).Position
        End Set
    End Property

    '*********************************************************************************************************
    ' Constructors
    '*********************************************************************************************************
    ''' <summary>
    ''' Creates a new delta marker pair using defaults.
    ''' </summary>
    ''' <param name="newIdx">Index of the delta marker</param>
    ''' <param name="newColor">Color of the marker</param>
    ''' <remarks>the default size is normal</remarks>
    Public Sub New(ByVal newIdx As Integer, _
                    ByVal newColor As System.Drawing.Color)
        ' The fields are filled before the halves are built, because the halves are constructed
        ' from them.
        Me.mkrColor = newColor
        ' B gets the dimmed colour here the same way the MarkerColor setter derives it.
        Me._deltaMarkers(0) = New COneHalfDeltaMarker(0, DELTA_MARKER_HALF.Marker_A, _
                                                    Me.mkrStyle, Me.mkrColor, Me.mkrSize)
        Me._deltaMarkers(0).Index = 0
        Me._deltaMarkers(1) = New COneHalfDeltaMarker(1, DELTA_MARKER_HALF.Marker_B, _
                                                    Me.mkrStyle, _
                                                    System.Drawing.Color.FromArgb( _
                                                        Me.mkrColor.R * COLOR_RATIO, _
                                                        Me.mkrColor.G * COLOR_RATIO, _
                                                        Me.mkrColor.B * COLOR_RATIO), _
                                                    Me.mkrSize)
        Me._deltaMarkers(1).Index = 1
        ' set the parent marker references of each half of the delta
        Me._deltaMarkers(0).ParentDeltaMarker = Me
        Me._deltaMarkers(1).ParentDeltaMarker = Me
    End Sub
    ''' <summary>
    ''' Creates a new delta marker pair, manually specifying options.
    ''' </summary>
    ''' <param name="newIdx">Index of the delta marker</param>
    ''' <param name="newColor">Color of the marker</param>
    ''' <param name="newStyle">diamond or standard</param>
    Public Sub New(ByVal newIdx As Integer, _
                    ByVal newStyle As DELTA_MARKER_STYLE, _
                    ByVal newColor As System.Drawing.Color)
        Me.mkrStyle = newStyle
        Me.mkrColor = newColor
        Me._deltaMarkers(0) = New COneHalfDeltaMarker(0, DELTA_MARKER_HALF.Marker_A, _
                                                    Me.mkrStyle, Me.mkrColor, Me.mkrSize)
        Me._deltaMarkers(0).Index = 0
        Me._deltaMarkers(1) = New COneHalfDeltaMarker(1, DELTA_MARKER_HALF.Marker_B, _
                                                    Me.mkrStyle, _
                                                    System.Drawing.Color.FromArgb( _
                                                        Me.mkrColor.R * COLOR_RATIO, _
                                                        Me.mkrColor.G * COLOR_RATIO, _
                                                        Me.mkrColor.B * COLOR_RATIO), _
                                                    Me.mkrSize)
        Me._deltaMarkers(1).Index = 1
        ' set the parent marker references of each half of the delta
        Me._deltaMarkers(0).ParentDeltaMarker = Me
        Me._deltaMarkers(1).ParentDeltaMarker = Me
    End Sub
    ''' <summary>
    ''' Creates a new delta marker pair, manually specifying options.
    ''' </summary>
    ''' <param name="newIdx">Index of the delta marker</param>
    ''' <param name="newStyle">diamond or standard</param>
    ''' <param name="newColor">Color of the marker</param>
    ''' <param name="newSize">The override size of the marker</param>
    Public Sub New(ByVal newIdx As Integer, _
                ByVal newStyle As DELTA_MARKER_STYLE, _
                ByVal newColor As System.Drawing.Color, _
                ByVal newSize As MARKER_SIZE)
        ' Size must also be set before the halves read it.
        Me.mkrStyle = newStyle
        Me.mkrSize = newSize
        Me.mkrColor = newColor
        Me._deltaMarkers(0) = New COneHalfDeltaMarker(0, DELTA_MARKER_HALF.Marker_A, _
                                                    Me.mkrStyle, Me.mkrColor, Me.mkrSize)
        Me._deltaMarkers(0).Index = 0
        Me._deltaMarkers(1) = New COneHalfDeltaMarker(1, DELTA_MARKER_HALF.Marker_B, _
                                                    Me.mkrStyle, _
                                                    System.Drawing.Color.FromArgb( _
                                                        Me.mkrColor.R * COLOR_RATIO, _
                                                        Me.mkrColor.G * COLOR_RATIO, _
                                                        Me.mkrColor.B * COLOR_RATIO), _
                                                    Me.mkrSize)
        Me._deltaMarkers(1).Index = 1
        ' set the parent marker references of each half of the delta
        Me._deltaMarkers(0).ParentDeltaMarker = Me
        Me._deltaMarkers(1).ParentDeltaMarker = Me
    End Sub
End Class


'-------------------------------------------------------------------------------------------------------------------------
' Class used to modify the properties grid of a delta marker half, or "A" or "B"marker
'-------------------------------------------------------------------------------------------------------------------------
Public Class COneHalfDeltaExpander : Inherits ExpandableObjectConverter

    '*********************************************************************************************************
    ' Private members
    '*********************************************************************************************************
    Private Shared lastMarker As COneHalfDeltaMarker

    '*********************************************************************************************************
    ' Overridden methods
    '*********************************************************************************************************
    Public Overrides Function CanConvertTo(ByVal context As ITypeDescriptorContext, ByVal destinationType As Type) As Boolean
        If destinationType Is GetType(COneHalfDeltaMarker) Then Return True
        Return MyBase.CanConvertTo(context, destinationType)
    End Function

    Public Overrides Function ConvertTo(ByVal context As ITypeDescriptorContext, _
            ByVal culture As System.Globalization.CultureInfo, ByVal value As Object, _
            ByVal destinationType As Type) As Object
        ' Returning an empty string leaves the grid's text cell blank beside the expandable node.
        ' The marker is kept in a Shared field, so one slot serves every instance of this
        ' converter.
        If destinationType Is GetType(String) AndAlso TypeOf value Is COneHalfDeltaMarker Then
            lastMarker = DirectCast(value, COneHalfDeltaMarker)
            Return ""
        End If
        Return MyBase.ConvertTo(context, culture, value, destinationType)
    End Function

    Public Overrides Function CanConvertFrom(ByVal context As ITypeDescriptorContext, ByVal sourceType As Type) As Boolean
        ' Accepting strings lets the grid commit a text edit, which ConvertFrom then maps back to
        ' the remembered marker.
        If sourceType Is GetType(String) Then Return True
        Return MyBase.CanConvertFrom(context, sourceType)
    End Function

    Public Overrides Function ConvertFrom(ByVal context As ITypeDescriptorContext, _
       ByVal culture As System.Globalization.CultureInfo, ByVal value As Object) As Object
        If TypeOf value Is String Then
            ' Any string converts back to the marker currently held by the property being edited,
            ' whatever the text says. Without a grid context it falls back to the marker last
            ' passed to ConvertTo, and before any ConvertTo call it returns Nothing.
            If context IsNot Nothing AndAlso context.PropertyDescriptor IsNot Nothing _
                    AndAlso context.Instance IsNot Nothing Then
                Return context.PropertyDescriptor.GetValue(context.Instance)
            End If
            Return lastMarker
        End If
        Return MyBase.ConvertFrom(context, culture, value)
    End Function
End Class

'-------------------------------------------------------------------------------------------------------------------------
' Class used to modify the properties grid of the marker object model
'-------------------------------------------------------------------------------------------------------------------------
Public Class CDeltaExpander : Inherits ExpandableObjectConverter

    '*********************************************************************************************************
    ' Private members
    '*********************************************************************************************************
    Private Shared lastMarker As CDeltaMarker

    '*********************************************************************************************************
    ' Overridden methods
    '*********************************************************************************************************
    Public Overrides Function CanConvertTo(ByVal context As ITypeDescriptorContext, ByVal destinationType As Type) As Boolean
        If destinationType Is GetType(CDeltaMarker) Then Return True
        Return MyBase.CanConvertTo(context, destinationType)
    End Function

    Public Overrides Function ConvertTo(ByVal context As ITypeDescriptorContext, _
            ByVal culture As System.Globalization.CultureInfo, ByVal value As Object, _
            ByVal destinationType As Type) As Object
        ' Same scheme as COneHalfDeltaExpander: blank text, and the last pair shown is kept in a
        ' Shared field.
        If destinationType Is GetType(String) AndAlso TypeOf value Is CDeltaMarker Then
            lastMarker = DirectCast(value, CDeltaMarker)
            Return ""
        End If
        Return MyBase.ConvertTo(context, culture, value, destinationType)
    End Function

    Public Overrides Function CanConvertFrom(ByVal context As ITypeDescriptorContext, ByVal sourceType As Type) As Boolean
        If sourceType Is GetType(String) Then Return True
        Return MyBase.CanConvertFrom(context, sourceType)
    End Function

    Public Overrides Function ConvertFrom(ByVal context As ITypeDescriptorContext, _
       ByVal culture As System.Globalization.CultureInfo, ByVal value As Object) As Object
        If TypeOf value Is String Then
            ' Returns the pair held by the edited property regardless of the string. Without a grid
            ' context it falls back to the last pair passed to ConvertTo, or Nothing if there was none yet.
            If context IsNot Nothing AndAlso context.PropertyDescriptor IsNot Nothing _
                    AndAlso context.Instance IsNot Nothing Then
                Return context.PropertyDescriptor.GetValue(context.Instance)
            End If
            Return lastMarker
        End If
        Return MyBase.ConvertFrom(context, culture, value)
    End Function
End Class
