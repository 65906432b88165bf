Imports System
Imports System.Drawing.Drawing2D
Imports System.Drawing.Printing
Imports System.ComponentModel
Imports System.Windows.Forms
Imports System.Windows.Forms.Form
Imports System.Windows.Forms.UserControl
Imports System.Windows.Forms.PropertyGrid

Public Class XYGraph

    Public Const MAX_EXPECTED_SCREEN_SIZE As Single = 20000.0 'maximum pixels wide or high expected on a display
    Public Const MIN_TRACE_LEN As Integer = 10
    Public Const MAX_TRACE_LEN As Integer = 20000
    Public Const DEFAULT_TRACE_LEN As Integer = 500
    Public Const MATH_RES_SAFETY_MARGIN As Single = 100000.0 'used to increase/decrease max/min values

    Private GATE_CURSOR As Cursor = Cursors.SizeWE
    ''' <summary>
    ''' These are positive lower bounds so that the scale factors in Paint never divide by zero.
    ''' </summary>
    Public Const MIN_WIDTH As Single = 2.802597E-36F
    Public Const MIN_HEIGHT As Single = 2.802597E-36F
    Public Const MAX_X As Single = Single.MaxValue
    Public Const MIN_X As Single = Single.MinValue
    Public Const MAX_Y As Single = Single.MaxValue
    Public Const MIN_Y As Single = Single.MinValue
    Public Const MAX_DIVS As Integer = 40 'maximum number of divisions allowed
    Public Const MIN_DIVS As Integer = 2 'minimum number of divisions allowed
    Public Const DASH_LENGTH_IN_PIXELS As Integer = 2
    Public Const DASH_OFF_ON_RATIO As Integer = 2
    Public Const DEFAULT_GRAPH_LEFT As Single = 0.0
    Public Const DEFAULT_GRAPH_TOP As Single = 20.0
    Public Const DEFAULT_GRAPH_WIDTH As Single = 0.01
    Public Const DEFAULT_GRAPH_HEIGHT As Single = 80.0
    Public Const DEFAULT_HORZ_DIVS As Integer = 10
    Public Const DEFAULT_VERT_DIVS As Integer = 8
    Public Const DEFAULT_MKR_SIZE As MARKER_SIZE = MARKER_SIZE.Medium
    Public Const MINIMUM_ZOOM As Integer = 1
    Public Const MAXIMUM_ZOOM As Integer = 128
    Public Const MINIMUM_INDEX_SPAN As Integer = 5

    Friend ReadOnly Property _grRight() As Single
        Get
            Return _grLeft + _grWidth
        End Get
    End Property

    Friend ReadOnly Property _grBottom() As Single
        Get
            Return _grTop + _grHeight
        End Get
    End Property

    Friend ReadOnly Property _zoomRight() As Single
        Get
            Return _zoomLeft + _zoomWidth
        End Get
    End Property

    Friend ReadOnly Property _zoomBottom() As Single
        Get
            Return _zoomTop + _zoomHeight
        End Get
    End Property

    'Boundary local variables
    Friend _trace() As PointF = {New PointF(0.0F, 0.0F)}
    Friend _refTrace() As PointF = {New PointF(0.0F, 0.0F)}
    Private _traceLength As Integer = DEFAULT_TRACE_LEN
    Private _blnDrawTrace As Boolean = True
    Private _blnGenerateNoiseTrace As Boolean = True
    Private _trColor As Color = Color.Aqua

    'Data points local variables
    Friend _trLeft As Single
    Friend _trSpan As Single
    Friend _trRight As Single

    'Graph local variables
    Friend _grColor As Color = System.Drawing.Color.Gray
    Friend _grLeft As Single = DEFAULT_GRAPH_LEFT
    Friend _grTop As Single = DEFAULT_GRAPH_TOP
    Friend _grWidth As Single = DEFAULT_GRAPH_WIDTH
    Friend _grHeight As Single = DEFAULT_GRAPH_HEIGHT

    Friend _grHorzDivs As Integer = DEFAULT_HORZ_DIVS
    Friend _grVertDivs As Integer = DEFAULT_VERT_DIVS

    Private _grDashedGridLines As Boolean = True
    Friend _grBackColor As Color = Color.Black
    Friend _grHorzGridLinesEnabled As Boolean = True
    Friend _grVertGridLinesEnabled As Boolean = True

    Friend ZoomReset As Boolean = True
    ''' <summary>
    ''' A value of 1 means not zoomed. Paint and MouseDown test for exactly that.
    ''' </summary>
    Friend _horzZoomFactor As UInteger = 1 '>= 1
    Friend _vertZoomFactor As UInteger = 1 '>= 1
    Friend _zoomCenter As PointF = New PointF(0.0F, 0.0F)
    Friend _zoomLeft As Single
    Friend _zoomTop As Single
    Friend _zoomWidth As Single
    Friend _zoomHeight As Single
    Friend _blnPanning As Boolean = False
    Friend _panningRef As Integer = 0
    Friend _panningZoomCenterRef As Single = 0.0

    Private _blnTraceOnTop As Boolean = False
    Private _blnMarkersOnTopOfTrace As Boolean = False

    Private _gateEnabled As Boolean = False
    Private _gateLeft As Single = 0.0
    Private _gateRight As Single = 1.0
    Private _gateAveragePower As Single = 0.0
    Private _gateLineColor As Color = Color.Cyan
    Private _gateFillColor As Color = Color.Cyan
    Private _gateGripSize As GRIP_SIZE = GRIP_SIZE.Small
    ''' <summary>
    ''' These are multiples of DEFAULT_GRAPH_WIDTH (0.01, 0.015, 0.0225 and 0.03) used as fractions
    ''' of the graph width, not as seconds.
    ''' </summary>
    Private _gateGripSizes() As Single = {DEFAULT_GRAPH_WIDTH, DEFAULT_GRAPH_WIDTH * 1.5, DEFAULT_GRAPH_WIDTH * 2.25, DEFAULT_GRAPH_WIDTH * 3}

    Private _legendPos As LEGEND = LEGEND.Off
    Private _legendColor As Color = Color.LightSalmon
    Friend _legendFont As Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25F)

    ''' <summary>
    ''' This is a one-element array because Graphics.TransformPoints takes an array. It holds the
    ''' last pointer position after conversion to world units.
    ''' </summary>
    Private _mousePos() As PointF = New PointF(0) {}
    Private _closestMousePosIdx As Integer
    Private _updateCursorPosition As Boolean = False
    Private _cursorStyle As MARKER_STYLE
    Private _cursorSize As MARKER_SIZE

    Public _propObj As New XYGraph_Properties(Me)
    Public pg As PropertyGrid

    Private _lineMkrDefaultColors() As Color = {Color.Red, Color.Green, Color.MediumBlue, Color.Yellow, Color.White}
    Private _lineMarkers(2) As CMarker

    Friend Delegate Sub BackgroundColorchangeEventHandler(sender As Object, newColor As Color)
    Friend Event BackgroundColorchange As BackgroundColorchangeEventHandler

    Friend Delegate Sub ValueChangedEventHandler(sender As Object, newLevel As Single)
    Friend Event ValueChanged As ValueChangedEventHandler

    Friend Delegate Sub ExtentChangedEventHandler(sender As Object, maxValue As Single, minValue As Single)
    Friend Event ExtentChanged As ExtentChangedEventHandler

    Friend Delegate Sub EnableChangedEventHandler(sender As Object, enabled As Boolean)
    Friend Event EnableChanged As EnableChangedEventHandler

    Friend Delegate Sub TriggerLevelFinalizedEventHandler(trigLvl As Single)
    Friend Event TriggerLevelFinalized As TriggerLevelFinalizedEventHandler

    Friend Delegate Sub TriggerRefChangedEventHandler(name As TRIGGER_REF_UPDATE_ITEMS, value As Single)
    Friend Event TriggerRefChanged As TriggerRefChangedEventHandler

    Friend Delegate Sub MarkerStateChangedEventHandler(mkr As CMarker, enabled As Boolean, pos As PointF)
    Friend Event MarkerStateChanged As MarkerStateChangedEventHandler

    Friend Delegate Sub MarkerChangedEventHandler(itme As MARKER_UPDATE_ITEMS, value As PointF)
    Friend Event MarkerChanged As MarkerChangedEventHandler


    'Markers
    Private _simpleMkrDefaultColors() As Color = {Color.ForestGreen, Color.DarkMagenta, Color.DodgerBlue, Color.Plum, Color.Gray}
    Private _simpleMkrDefaultStyles() As MARKER_STYLE = {MARKER_STYLE.Down_arrow, MARKER_STYLE.Down_arrow, MARKER_STYLE.Circle, MARKER_STYLE.Up_arrow, MARKER_STYLE.Box}
    Private _simpleMkrDefaultSizes() As MARKER_SIZE = {MARKER_SIZE.Medium, MARKER_SIZE.Medium, MARKER_SIZE.Large, MARKER_SIZE.Medium, MARKER_SIZE.Medium}
    ''' <summary>
    ''' The index passed to each marker (0 to 4) is what MouseMove maps to MARKER_1 through
    ''' MARKER_5.
    ''' </summary>
    Private WithEvents mk1 As New CMarker(0, _simpleMkrDefaultStyles(0), _simpleMkrDefaultColors(0), _simpleMkrDefaultSizes(0))
    Private WithEvents mk2 As New CMarker(1, _simpleMkrDefaultStyles(1), _simpleMkrDefaultColors(1), _simpleMkrDefaultSizes(1))
    Private WithEvents mk3 As New CMarker(2, _simpleMkrDefaultStyles(2), _simpleMkrDefaultColors(2), _simpleMkrDefaultSizes(2))
    Private WithEvents mk4 As New CMarker(3, _simpleMkrDefaultStyles(3), _simpleMkrDefaultColors(3), _simpleMkrDefaultSizes(3))
    Private WithEvents mk5 As New CMarker(4, _simpleMkrDefaultStyles(4), _simpleMkrDefaultColors(4), _simpleMkrDefaultSizes(4))
    ''' <summary>
    ''' This must stay declared after mk1..mk5. Field initializers run in declaration order, so an
    ''' earlier declaration would fill the array with Nothing. The array holds the same objects that
    ''' the WithEvents handlers see.
    ''' </summary>
    Public _simpleMarkers() As CMarker = {mk1, mk2, mk3, mk4, mk5}

    Friend Event DMarkerEnabledChanged(dmkr As CDeltaMarker, enabled As Boolean)
    Friend Event DMarkerChanged(dmkr As CDeltaMarker)

    Friend WithEvents deltaMk1 As New CDeltaMarker(0, DELTA_MARKER_STYLE.Diamond, Color.CadetBlue, MARKER_SIZE.Medium)
    Friend WithEvents deltaMk2 As New CDeltaMarker(1, DELTA_MARKER_STYLE.Diamond, Color.DarkMagenta, MARKER_SIZE.Medium)
    ''' <summary>
    ''' This follows deltaMk1 and deltaMk2 for the same initializer-order reason.
    ''' </summary>
    Public _deltaMarkers() As CDeltaMarker = {deltaMk1, deltaMk2}

    Friend Event GateChanged(gate As CGate)
    Friend Event GateEnabledChanged(gate As CGate, enabled As Boolean)
    Public WithEvents _gate As New CGate(1, Color.Red)
    Public WithEvents _trigLevel As New CTriggerLine(1, Color.DarkGoldenrod)
    Public _refLevel As New CReferenceLine(1, Color.Green)

    Friend Display As XYGraph_Display

    Public Event NewData(val As Single, gatedMeasurement As Boolean)

    Dim doneOnce As Boolean
    Dim _drawOrder As DRAW_ORDER_BOTTOM_TOP = DRAW_ORDER_BOTTOM_TOP.Grid_Markers_Trace
    Dim blnNewTraceRecieved As Boolean = False
    Dim blnNewGatePosition As Boolean = False
    Dim cntr As Integer = 0
    Dim _blnGenerateFirstTrace As Boolean = True
    Dim mouseRef As PointF
    Dim _gateActive As ACTIVE_GATE = ACTIVE_GATE.NONE

    ''' <summary>
    ''' Calculates the average power of the trace (or of the gated part of the trace) and raises NewData with it
    ''' </summary>
    ''' <remarks></remarks>
    Public Sub ReturnMeasuredValue()

        ' The loops below declare their own local cntr, so this field only counts how many times
        ' the method has been called.
        cntr += 1
        Dim pwr As Single = 0
        Dim cnt As Integer

        If _gate.Enabled Then
            Dim x1, x2 As Single

            ' The two gate edges can be dragged past each other, so they are put in order here
            ' before the inclusive X-range test.
            If _gate.LeftGate.Position.X < _gate.RightGate.Position.X Then
                x1 = _gate.LeftGate.Position.X
                x2 = _gate.RightGate.Position.X
            Else
                x1 = _gate.RightGate.Position.X
                x2 = _gate.LeftGate.Position.X
            End If

            ' Samples are selected by their X value, not by index, so every sample whose X lies
            ' between the edges counts, both edges included.
            For cntr As Integer = _trace.GetLowerBound(0) To _trace.GetUpperBound(0)
                If ((x1 <= _trace(cntr).X) And (x2 >= _trace(cntr).X)) Then
                    cnt += 1
                    pwr += dBm2mW(_trace(cntr).Y)
                End If
            Next
            ' Powers are averaged in linear mW and converted back to dBm, because dB values cannot
            ' be averaged directly. For example, 0 dBm and -10 dBm give 1 mW and 0.1 mW, a mean of
            ' 0.55 mW, which is -2.6 dBm, not -5 dBm.
            pwr = pwr / cnt
            pwr = mW2dBm(pwr)

            _gate.GatePower = pwr
            RaiseEvent NewData(pwr, True)
        Else
            For cntr As Integer = _trace.GetLowerBound(0) To _trace.GetUpperBound(0)
                pwr += dBm2mW(_trace(cntr).Y)
            Next
            pwr = pwr / _trace.GetLength(0)
            pwr = mW2dBm(pwr)

            RaiseEvent NewData(pwr, False)
        End If

    End Sub

#Region "---- Setting Properties ----"

    ''' <summary>
    ''' Sets or gets the trace color
    ''' </summary>
    ''' <value>   
    ''' Standard Color objects
    ''' </value>
    ''' <remarks></remarks>
    <Category("Trace"), Description("Sets or gets the trace color")> _
    Public Property TraceColor() As Color
        Get
            Return _trColor
        End Get
        Set(ByVal Value As Color)
            _trColor = Value
            MyBase.Refresh()
        End Set
    End Property

    ''' <summary>
    ''' Color used to draw the grid vertical and horizontal lines 
    ''' </summary>
    ''' <value>Standard color values</value>
    ''' <remarks>The grid color is used to draw both the horizontal and vertical lines that make up the grid.</remarks>
    <Category("Grid"), DisplayName("Grid color"), Description("Color used to draw the grid vertical and horizontal lines")> _
    Public Property GridColor() As Color
        Get
            Return _grColor
        End Get
        Set(ByVal value As Color)
            _grColor = value
            Me.Refresh()
        End Set
    End Property

    ''' <summary>
    ''' Sets or gets the current trace
    ''' </summary>
    ''' <value> Array of PointF values </value>
    ''' <remarks>Only an array of PointF values can be used to return the current trace to the user.  
    ''' Conversely, only an array of PointF values can be set as the new trace to plot to the screen.  
    ''' To reduce the effort required to generate such traces, a function GenerateNoiseTrace is provided.  
    ''' This method returns an array of PointF values that represents noise and can be used to populate 
    ''' the trace at startup or to test the graphing functionality</remarks>
    <Category("Trace"), Description("Sets or gets the current trace as an array of PointF")> _
    Public Property Trace() As PointF()
        Get
            Return _trace
        End Get
        Set(ByVal value As PointF())

            ' The array is cloned so that a caller reusing its buffer does not change the plotted
            ' data. PointF is a structure, so the clone copies every point.
            _trace = CType(value.Clone, PointF())
            _traceLength = _trace.GetUpperBound(0)

            ' The first trace places the markers at fixed fractions of the upper bound. For upper
            ' bound 500 these are indices 250, 167, 125, 100 and 83, and 200, 143, 111 and 91 for
            ' the delta markers. CInt rounds half to even. An empty array here throws.
            If doneOnce = False Then
                'Initialize markers
                Me._simpleMarkers(0).Position = _trace(CInt(_trace.GetUpperBound(0) / 2))
                Me._simpleMarkers(1).Position = _trace(CInt(_trace.GetUpperBound(0) / 3))
                Me._simpleMarkers(2).Position = _trace(CInt(_trace.GetUpperBound(0) / 4))
                Me._simpleMarkers(3).Position = _trace(CInt(_trace.GetUpperBound(0) / 5))
                Me._simpleMarkers(4).Position = _trace(CInt(_trace.GetUpperBound(0) / 6))
                Me._deltaMarkers(0).MarkerA.Position = _trace(CInt(_trace.GetUpperBound(0) / 2.5))
                Me._deltaMarkers(0).MarkerB.Position = _trace(CInt(_trace.GetUpperBound(0) / 3.5))
                Me._deltaMarkers(1).MarkerA.Position = _trace(CInt(_trace.GetUpperBound(0) / 4.5))
                Me._deltaMarkers(1).MarkerB.Position = _trace(CInt(_trace.GetUpperBound(0) / 5.5))
                doneOnce = True
            Else

                'Make sure markers are on trace
                For Each estMkr As CMarker In _simpleMarkers
                    Dim pos As PointF = New PointF
                    pos = estMkr.Position
                    estMkr.Position = ClosestPoint(pos)
                Next
                For Each estMkr As CDeltaMarker In _deltaMarkers
                    Dim pos As PointF = New PointF
                    pos = estMkr.MarkerA.Position
                    estMkr.MarkerA.Position = ClosestPoint(pos)
                    pos = estMkr.MarkerB.Position
                    estMkr.MarkerB.Position = ClosestPoint(pos)
                Next

            End If

            ' Refresh paints synchronously, which also measures the new trace if
            ' blnNewTraceRecieved is already set.
            Me.Refresh()

        End Set
    End Property

    ''' <summary>
    ''' Gets the current trace length.
    ''' </summary>
    ''' <value>Read only value. Trace length is determined by the object creating the trace and setting this control's properties.</value>
    ''' <remarks>This control uses the Trace length property to determine how to move new data into the data array Trace that it displays.</remarks>
    <Category("Trace"), Description("Gets the current trace length")> _
    Public ReadOnly Property TraceLength() As Integer
        Get
            Return _trace.Length
        End Get
    End Property

    ''' <summary>
    ''' Sets or gets the left side of the graph
    ''' </summary>
    ''' <value>Float value representing the left side of the graph in seconds</value>
    ''' <remarks>Setting the left side of the graph implicitly changes the right side of the graph using the graph width property.  Since the left
    ''' side is in seconds the usual expected measured value is 0 seconds. 
    ''' <para>The value setting used in this property just changes the frame of reference and the user will need to make corrections in the
    ''' associated software in order for the measurement to be in the context the user expects.</para>
    ''' </remarks>
    <Category("Graph Dimemsions"), DisplayName("Left (sec)"), Description("Left side of the graph in seconds")> _
    Public Property GraphLeft() As Single
        Get
            Return _grLeft
        End Get
        Set(ByVal Value As Single)
            ' Every finite Single passes this test. NaN and the infinities fail it, so those
            ' values are ignored.
            If Value >= Single.MinValue And Value <= Single.MaxValue Then
                _grLeft = Value
                ' A new left edge may leave the gate outside the graph, so it is pulled back in.
                CheckGatePosition()
                If IsNothing(Display) = False Then Display.Invalidate()
                Me.Refresh()
            End If
        End Set
    End Property

    ''' <summary>
    ''' Sets or gets the top side of the graph
    ''' </summary>
    ''' <value>Float value representing the top of the graph in dBm</value>
    ''' <remarks>The 
    ''' <para>The value setting used in this property just changes the frame of reference and the user will need to make corrections in the
    ''' associated software in order for the measurement to be in the context the user expects.</para>
    ''' </remarks>
    <Category("Graph Dimemsions"), DisplayName("Top (dBm)"), Description("Top of the graph in dBm")> _
    Public Property GraphTop() As Single
        Get
            Return _grTop
        End Get
        Set(ByVal Value As Single)
            If Value >= Single.MinValue And Value <= Single.MaxValue Then
                _grTop = Value
                If IsNothing(Display) = False Then Display.Invalidate()
                Me.Refresh()
            End If
        End Set
    End Property

    ''' <summary>
    ''' Sets or gets the width side of the graph
    ''' </summary>
    ''' <value>Float value representing the width of the graph in seconds</value>
    ''' <remarks>
    ''' <para>By setting the width of the graph, the user sets the resolution and limit bandwidth 
    ''' of his measurement. The smaller the width of the graph is, the higher the resolution 
    ''' and the longer the measurement will take. Conversely, the higher the width of the graph is, 
    ''' the lower the resolution and shorter the sweep will take.</para>
    ''' </remarks>
    <Category("Graph Dimemsions"), DisplayName("Width (sec)"), Description("Width of the graph in seconds")> _
    Public Property GraphWidth() As Single
        Get
            Return _grWidth
        End Get
        Set(ByVal Value As Single)
            ' The upper limit keeps _grLeft + width within Single range.
            If Value >= MIN_WIDTH And Value <= Single.MaxValue - _grLeft Then
                _grWidth = Value
                If IsNothing(Display) = False Then Display.Invalidate()
                CheckGatePosition()
                Me.Refresh()
            End If
        End Set
    End Property

    ''' <summary>
    ''' Sets or gets the height of the graph
    ''' </summary>
    ''' <value>Float value representing the height of the graph measured in dB</value>
    ''' <remarks>
    ''' To this graph the height is the same as the power span displayed by the graph. The property is loosely equivalent
    ''' to the span of a typical spectrum analyzer.
    ''' </remarks>
    <Category("Graph Dimemsions"), DisplayName("Height (dB)"), Description("Height of the graph in dB")> _
    Public Property GraphHeight() As Single
        Get
            Return _grHeight
        End Get
        Set(ByVal Value As Single)
            If Value >= MIN_HEIGHT And Value <= Single.MaxValue - (_grTop - _grHeight) Then
                _grHeight = Value
                If IsNothing(Display) = False Then Display.Invalidate()
                Me.Refresh()
            End If
        End Set
    End Property

    ''' <summary>
    ''' Gets the bottom of the graph
    ''' </summary>
    ''' <value>A read only float value representing the bottom of the graph in power (dB or dBm)</value>
    ''' <remarks>To get the bottom of the graph, the user needs to know the top and the height of the graph.
    ''' For consistency, the top and height are used to calculate the bottom. This keeps the central settings={top, left, width and height}
    ''' within the class in Graph.vb
    ''' </remarks>
    <Category("Graph Dimemsions"), DisplayName("Bottom (dBm)"), Description("Bottom of the graph in dBm, read only value")> _
    Public ReadOnly Property GraphBottom() As Single
        Get
            ' Top is the highest power, so the bottom lies below it. For example, the default top
            ' of 20 dBm with a height of 80 dB gives -60 dBm.
            Return _grTop - _grHeight
        End Get
    End Property

    ''' <summary>
    ''' Gets the right side of the graph
    ''' </summary>
    ''' <value>A read only float value representing the right side of the graph in seconds</value>
    ''' <remarks>To get the right of the graph, the user needs to know the left and the width of the graph.
    ''' For consistency, the left and width are used to calculate the right. This keeps the central settings
    ''' within the class in Graph.vb
    ''' </remarks>
    <Category("Graph Dimemsions"), DisplayName("Right (sec)"), Description("Right side of the graph in seconds, read only value")> _
    Public ReadOnly Property GraphRight() As Single
        Get
            Return _grLeft + _grWidth
        End Get
    End Property

    ''' <summary>
    ''' Sets or gets the horizontal divisions in the grid
    ''' </summary>
    ''' <value>Integer value representing the number of horizontal divisions to use in the grid</value>
    ''' <remarks>Setting the number of horizontal divisions automatically draws a grid. Gets can be used
    ''' to test the default value for a newly created device.</remarks>
    <Category("Graph Dimemsions"), DisplayName("Horizontal divisions"), Description("Sets or gets the number of horizontal divisions")> _
    Public Property HorizontalDivisions() As Integer
        Get
            Return _grHorzDivs
        End Get
        Set(ByVal Value As Integer)
            ' Out-of-range division counts are ignored without any error.
            If Value >= MIN_DIVS And Value <= MAX_DIVS Then
                _grHorzDivs = Value
                If IsNothing(Display) = False Then Display.Invalidate()
                Me.Refresh()
            End If
        End Set
    End Property

    ''' <summary>
    ''' Sets or gets the vertical divisions in the grid
    ''' </summary>
    ''' <value>Integer value representing the number of vertical divisions to use in the grid</value>
    ''' <remarks>Setting the number of vertical divisions automatically draws a grid. Gets can be used
    ''' to test the default value for a newly created device.</remarks>
    <Category("Graph Dimemsions"), DisplayName("Vertical divisions"), Description("Sets or gets the number of vertical divisions")> _
    Public Property VerticalDivisions() As Integer
        Get
            Return _grVertDivs
        End Get
        Set(ByVal Value As Integer)
            If Value >= MIN_DIVS And Value <= MAX_DIVS Then
                _grVertDivs = Value
                If IsNothing(Display) = False Then Display.Invalidate()
                Me.Refresh()
            End If
        End Set
    End Property

    ''' <summary>
    ''' Defines whether the horizontal lines will be drawn
    ''' </summary>
    ''' <value>Boolean value which defines whether the horizontal lines will be drawn or not (in which case they will not be visible)</value>
    ''' <remarks>The color used to drae the horizontal lines is defined by the LineColor property. The same color is used to draw the vertical
    ''' lines.</remarks>
    <Category("Grid"), DisplayName("Show horizontal grid lines"), Description("Defines whether the horizontal lines will be drawn")> _
    Public Property ShowHorizontalLines() As Boolean
        Get
            Return _grHorzGridLinesEnabled
        End Get
        Set(ByVal Value As Boolean)
            _grHorzGridLinesEnabled = Value
            If IsNothing(Display) = False Then Display.Invalidate()
            Me.Refresh()
        End Set
    End Property

    ''' <summary>
    ''' Defines whether the vertical lines will be drawn
    ''' </summary>
    ''' <value>Boolean value which defines whether the vertical lines will be drawn or not (in which case they will not be visible)</value>
    ''' <remarks>The color used to draw the vertical lines is defined by the LineColor property. The same color is used to draw the horizontal
    ''' lines.</remarks>
    <Category("Grid"), DisplayName("Show vertical grid lines"), Description("Defines whether the vertical lines will be drawn")> _
    Public Property ShowVerticalLines() As Boolean
        Get
            Return _grVertGridLinesEnabled
        End Get
        Set(ByVal Value As Boolean)
            _grVertGridLinesEnabled = Value
            If IsNothing(Display) = False Then Display.Invalidate()
            Me.Refresh()
        End Set
    End Property

    <Category("Grid"), DisplayName("Set draw order"), Description("Defines the order in which graphical elements are to be drawn. Last drawn items will be on top.")> _
    Public Property DrawOrder() As DRAW_ORDER_BOTTOM_TOP
        Get
            Return _drawOrder
        End Get
        Set(ByVal Value As DRAW_ORDER_BOTTOM_TOP)
            _drawOrder = Value
        End Set
    End Property

    ''' <summary>
    ''' Determines whether the vertical and horizontal gridlines will be drawn as dashed lines or solid lines.
    ''' </summary>
    ''' <value>Boolean ""true"" will cause dashed lines to bue used.</value>
    ''' <remarks>The DashedGridLines property is set to "true" to use dashed lines to draw the grid.</remarks>
    <Category("Grid"), DisplayName("Grid line style"), Description("Determines whether the grid will be drawn as dashed or solid lines (false)")> _
    Public Property DashedGridLines() As Boolean
        Get
            Return _grDashedGridLines
        End Get
        Set(ByVal Value As Boolean)
            _grDashedGridLines = Value
            Me.Refresh()
        End Set
    End Property

    ''' <summary>
    ''' Sets gate fill color 
    ''' </summary>
    ''' <value>
    ''' "Color.Green" for example, will cause the gate color to be set to green.  Standard .NET colors can be used.
    ''' </value>
    ''' <remarks></remarks>
    <Category("Gate"), DisplayName("Gate color"), Description("Sets gate fill color (green)")> _
    Public Property GateColor() As Color
        Get
            Return _gate.GateColor
        End Get
        Set(ByVal Value As Color)
            _gate.GateColor = Value
            Me.Refresh()
        End Set
    End Property

    ''' <summary>
    ''' Sets the position (location) of the legend  
    ''' </summary>
    ''' <value>
    ''' "LEGEND.Upper_left" for example will cause the legend to be displayed in the upper left hand corner. 
    ''' LEGEND.Off
    ''' LEGEND.Upper_left
    ''' LEGEND.Upper_right
    ''' LEGEND.Lower_left
    ''' LEGEND.Lower_right
    ''' </value>
    ''' <remarks></remarks>
    <Category("Legend"), DisplayName("Legend position"), Description("Legend position (upper left)")> _
    Public Property LegendPosition() As LEGEND
        Get
            Return _legendPos
        End Get
        Set(ByVal Value As LEGEND)
            _legendPos = Value
            Me.Refresh()
        End Set
    End Property

    ''' <summary>
    ''' Sets the legend text color
    ''' </summary>
    ''' <value>
    ''' Standard Color types can be used.  Color.Black for example will cause the legend text color
    ''' to be set to black.
    ''' </value>
    ''' <remarks></remarks>
    <Category("Legend"), DisplayName("Legend test color"), Description("Legend text color (black)")> _
    Public Property LegendTextColor() As Color
        Get
            Return _legendColor
        End Get
        Set(ByVal Value As Color)
            _legendColor = Value
            If IsNothing(Display) = False Then Display.Invalidate()
            Me.Refresh()
        End Set
    End Property

    ''' <summary>
    ''' Sets the legend font
    ''' </summary>
    ''' <value>
    ''' The size and name of the font must be set.  Standard Font types can be used.
    ''' </value>
    ''' <remarks></remarks>
    <Category("Legend"), DisplayName("Legend font"), Description("Legend font (Microsoft Sans Serif, 8.25pt)")> _
    Public Property LegendFont() As System.Drawing.Font
        Get
            Return _legendFont
        End Get
        Set(ByVal Value As System.Drawing.Font)
            ' The control owns _legendFont and disposes it here, so a Font previously returned by
            ' the getter is disposed after a set. Only the name and size are copied, so style is
            ' dropped. The control's own Font also follows the new font.
            _legendFont.Dispose()
            _legendFont = New Font(Value.Name, Value.Size)
            Me.Font = _legendFont
            If IsNothing(Display) = False Then Display.Invalidate()
            Me.Refresh()
        End Set
    End Property

    ''' <summary>
    ''' Enables or disables the gate.
    ''' </summary>
    ''' <value>
    ''' Boolean true to enable, false to disable
    ''' </value>
    ''' <remarks>
    ''' </remarks>
    <Category("Gate"), DisplayName("Gate enabled"), Description("Enabled or disables the gate (false)")> _
    Public Property GateEnabled() As Boolean
        Get
            Return _gateEnabled
        End Get
        Set(ByVal Value As Boolean)
            _gateEnabled = Value
            ' Enabling recomputes the gate power. Disabling sets it to NaN.
            CalculateGateAveragePower()
            Me.Refresh()
        End Set
    End Property

    ''' <summary>
    ''' Allows the user to set the gate left position. 
    ''' </summary>
    ''' <value>
    ''' Set value must be less than the right value or property will not change.
    ''' </value>
    ''' <remarks></remarks>
    <Category("Gate"), Description("Leftmost side of gate (0.0)")> _
    Public Property GateLeft() As Single
        Get
            Return _gateLeft
        End Get
        Set(ByVal Value As Single)
            ' An equal value is rejected, so the gate always keeps a positive width.
            If Value < _gateRight Then
                _gateLeft = Value
                CalculateGateAveragePower()
                Me.Refresh()
            End If
        End Set
    End Property

    ''' <summary>
    ''' Allows the user to set the gate right position. 
    ''' </summary>
    ''' <value>
    ''' Set value must be greater than the left value or property will not change.
    ''' </value>
    ''' <remarks></remarks>
    <Category("Gate"), Description("Rightmost side of gate (0.0)")> _
    Public Property GateRight() As Single
        Get
            Return _gateRight
        End Get
        Set(ByVal Value As Single)
            If Value > _gateLeft Then
                _gateRight = Value
                CalculateGateAveragePower()
                Me.Refresh()
            End If
        End Set
    End Property

    ''' <summary>
    ''' Gets the gate average power after summing up all of the trace elements between the left and right sides of the gate, inclusive. 
    ''' </summary>
    ''' <value>
    ''' Average power in dBm of all trace elements from the left of the gate to the right side of the gate, inclusive.
    ''' </value>
    ''' <remarks></remarks>
    <Category("Gate"), Description("Average power between left and right side inclusive (0.0)")> _
    Public ReadOnly Property GateAveragePower() As Single
        Get
            ' Each read recomputes the power and may swap the gate edges.
            CalculateGateAveragePower()
            Return _gateAveragePower
        End Get
    End Property

    ''' <summary>
    ''' Sets the grip size of the gate pips. 
    ''' </summary>
    ''' <value>
    ''' The enumeration type GRIP_SIZE can be of help if the user has no preference of actual size.
    ''' </value>
    ''' <remarks></remarks>
    <Category("Gate"), Description("Size of grip for moving gate (MEDIUM)")> _
    Public Property GateGripSize() As GRIP_SIZE
        Get
            Return _gateGripSize
        End Get
        Set(ByVal value As GRIP_SIZE)
            _gateGripSize = value
            Me.Refresh()
        End Set
    End Property

    ''' <summary>
    ''' Sets whether the mouse location is tracked or not
    ''' </summary>
    ''' <value>
    ''' Boolean true enables mouse tracking. False disables mouse tracking. Defaults to false.
    ''' </value>
    ''' <remarks></remarks>
    <Category("Cursor"), Description("Indicates whether the cursor postion is tracked and updated")> _
    Public Property UpdateCursorePosition() As Boolean
        Get
            Return _updateCursorPosition
        End Get
        Set(ByVal Value As Boolean)
            _updateCursorPosition = Value
        End Set
    End Property

    ''' <summary>
    ''' Sets the cursor style when movning around in the graph.
    ''' </summary>
    ''' <value>
    ''' Sets style of the cursor using the MARKER_STYLE values.
    ''' </value>
    ''' <remarks></remarks>
    <Category("Cursor"), Description("Sets the style of the cursor")> _
    Public Property CursorStyle() As MARKER_STYLE
        Get
            Return _cursorStyle
        End Get
        Set(ByVal Value As MARKER_STYLE)
            _cursorStyle = Value
        End Set
    End Property

#End Region

    Private Sub CheckGatePosition()
        Dim leftInside As Boolean = _gateLeft >= _grLeft And _gateLeft <= _grLeft + _grWidth
        Dim rightInside As Boolean = _gateRight >= _grLeft And _gateRight <= _grLeft + _grWidth

        ' If either gate edge is outside the graph, the edges are rebuilt as fractions of the
        ' width. For a 0.01 s width starting at 0, 5% is 0.0005 s and 3% is 0.0003 s.
        If Not (leftInside And rightInside) Then
            ' If only the right edge is outside, it goes to 97%, and the left edge is capped at
            ' 95%.
            If leftInside And Not rightInside Then
                If _gateLeft >= _grLeft + _grWidth - _grWidth * 0.05 Then
                    _gateLeft = CSng(_grLeft + _grWidth - _grWidth * 0.05)
                End If
                _gateRight = CSng(_grLeft + _grWidth - _grWidth * 0.03)
            ElseIf Not leftInside And rightInside Then
                If _gateRight <= _grLeft + _grWidth * 0.05 Then
                    _gateRight = CSng(_grLeft + _grWidth * 0.05)
                End If
                _gateLeft = CSng(_grLeft + _grWidth * 0.03)
            ElseIf Not leftInside And Not rightInside Then
                ' When both edges are outside, the assignments that take effect are the last two,
                ' which put the gate at 3% and 97% of the width.
                _gateRight = CSng(_grLeft + _grWidth * 0.05)
                _gateLeft = CSng(_grLeft + _grWidth * 0.03)
                _gateLeft = CSng(_grLeft + _grWidth - _grWidth * 0.05)
                _gateRight = CSng(_grLeft + _grWidth - _grWidth * 0.03)
                _gateLeft = CSng(_grLeft + _grWidth * 0.03)
                _gateRight = CSng(_grLeft + _grWidth - _grWidth * 0.03)
            End If
        End If
    End Sub

    ''' <summary>
    ''' This reads _gateEnabled, _gateLeft and _gateRight, not the CGate held in _gate that
    ''' ReturnMeasuredValue measures. The two sets of values are independent.
    ''' </summary>
    Private Sub CalculateGateAveragePower()
        Dim leftIdx, rightIdx As Integer
        Dim sum As Single = 0

        If _gateEnabled Then
            ' The swap is written back to the fields, so just reading GateAveragePower can reorder
            ' GateLeft and GateRight.
            If _gateLeft >= _gateRight Then
                Dim tmp As Single = _gateLeft
                _gateLeft = _gateRight
                _gateRight = tmp
            End If

            ' This assumes _traceLength samples spread evenly across the graph width. For example,
            ' with left 0, width 0.01 s and 500 samples, a gate edge at 0.002 s maps to index 100.
            ' The index is clamped to one below the upper bound so that at least one sample
            ' remains to its right.
            leftIdx = CInt((_gateLeft - _grLeft) / _grWidth * _traceLength)
            If leftIdx < _trace.GetLowerBound(0) Then
                leftIdx = _trace.GetLowerBound(0)
            ElseIf leftIdx > _trace.GetUpperBound(0) - 1 Then
                leftIdx = _trace.GetUpperBound(0) - 1
            End If

            ' The right index is kept within the array and forced above leftIdx, so the average
            ' always covers at least two samples.
            rightIdx = CInt((_gateRight - _grLeft) / _grWidth * _traceLength)
            If rightIdx > _trace.GetUpperBound(0) Then
                rightIdx = _trace.GetUpperBound(0)
            ElseIf rightIdx <= leftIdx Then
                rightIdx = leftIdx + 1
            End If

            ' If the indices still fail this test, _gateAveragePower keeps its previous value. The
            ' divisor counts both end samples.
            If leftIdx < rightIdx Then
                For idx As Integer = leftIdx To rightIdx
                    sum += dBm2mW(_trace(idx).Y)
                Next
                _gateAveragePower = mW2dBm(sum / (rightIdx - leftIdx + 1))
            End If
        Else
            ' NaN marks "no gate power". The legend shows gate power only while the gate is
            ' enabled.
            _gateAveragePower = Single.NaN
        End If
    End Sub

    Private Sub DrawGrid(ByVal gr As Graphics)
        Dim gridPen As New Pen(_grColor, 0.1F)
        Dim dashDivisor As Single = 2
        Dim dashHeight As Single = Me.Height / dashDivisor
        Dim dashWidth As Single = Me.Width / dashDivisor
        ' The grid is drawn in pixels with the caller's transform removed. The saved transform is
        ' restored at the end, so drawing that follows still uses world units.
        Dim savedTransform As Matrix = gr.Transform

        gr.ResetTransform()

        If _grDashedGridLines Then
            gridPen.DashStyle = DashStyle.Dot
            ' The dash entries are in pen widths. ClientRectangle.Height / (Height / 2) is about
            ' 2, so the pattern is roughly {2, 4}, off twice as long as on.
            gridPen.DashPattern = New Single() {Me.ClientRectangle.Height / dashHeight, 2 * Me.ClientRectangle.Height / dashHeight}
        Else
            gridPen.DashStyle = DashStyle.Solid
        End If

        If _grVertGridLinesEnabled Then
            ' Vertical lines come from the horizontal division count. Only the inner lines are
            ' drawn. For example, 728 px with 10 divisions gives a 72.8 px step and 9 lines.
            Dim xStep As Single = CSng(Me.ClientRectangle.Width) / CSng(_grHorzDivs)
            Dim x As Single
            For i As Integer = 1 To _grHorzDivs - 1
                x = Me.ClientRectangle.Left + i * xStep
                gr.DrawLine(gridPen, New PointF(x, Me.ClientRectangle.Top), New PointF(x, Me.ClientRectangle.Top + Me.ClientRectangle.Height))
            Next
        End If

        If _grDashedGridLines Then
            ' The pattern is recomputed from the width for the horizontal lines, which gives the
            ' same ratio.
            gridPen.DashPattern = New Single() {Me.ClientRectangle.Width / dashWidth, 2 * Me.ClientRectangle.Width / dashWidth}
        Else
            gridPen.DashStyle = DashStyle.Solid
        End If

        If _grHorzGridLinesEnabled Then
            Dim yStep As Single = CSng(Me.ClientRectangle.Height) / CSng(_grVertDivs)
            Dim y As Single
            For i As Integer = 1 To _grVertDivs - 1
                y = Me.ClientRectangle.Top + i * yStep
                gr.DrawLine(gridPen, New PointF(Me.ClientRectangle.Left, y), New PointF(Me.ClientRectangle.Left + Me.ClientRectangle.Width, y))
            Next
        End If

        gridPen.Dispose()
        gr.Transform = savedTransform
    End Sub

    ''' <summary>
    ''' For example, -30 dBm is 0.001 mW and 0 dBm is 1 mW.
    ''' </summary>
    Private Function dBm2mW(ByVal dBm As Double) As Double
        Return Math.Pow(10, dBm / 10)
    End Function

    ''' <summary>
    ''' Math.Log10 returns -Infinity for 0 and NaN for a negative value.
    ''' </summary>
    Private Function mW2dBm(ByVal mW As Double) As Double
        Return 10 * Math.Log10(mW)
    End Function

    ''' <summary>
    ''' This clamps to the first or last trace X, not to the graph edges.
    ''' </summary>
    Private Sub LimitGateRightAndLeft()
        If _gateLeft < _grLeft Then
            _gateLeft = _trace(_trace.GetLowerBound(0)).X
        End If
        If _gateRight > _grLeft + _grWidth Then
            _gateRight = _trace(_trace.GetUpperBound(0)).X
        End If
    End Sub

    Private Sub DrawGate(ByVal gr As Graphics)
        If _gate.Enabled Then
            _gate.RightGate.Paint(gr, New RectangleF(_grLeft, _grTop, _grWidth, _grHeight))
            _gate.LeftGate.Paint(gr, New RectangleF(_grLeft, _grTop, _grWidth, _grHeight))
            ' GateChanged is raised on every paint while the gate is enabled, not only when the
            ' gate moves.
            RaiseEvent GateChanged(_gate)
        End If
    End Sub

    Private Sub DrawLegend(ByVal gr As Graphics)
        Dim legendBrush As Brush
        Dim legendText() As String
        Dim maxWidth, maxHeight As Single
        Dim textOrigin As PointF

        If _legendPos <> 0 Then
            legendBrush = New SolidBrush(_legendColor)
            Dim textSize As SizeF = New Size(0, 0)
            Dim lineCount As Integer = 0

            ' Slots 2 and 5 are never filled. Gate lines appear only while the gate is enabled,
            ' and the cursor line only when cursor tracking is on. Unfilled slots are skipped, not
            ' drawn as blank lines.
            legendText = New String(9) {}
            legendText(0) = "Top: " & _grTop.ToString("F3") & " dBm"
            legendText(1) = "Bottom: " & (_grTop - _grHeight).ToString("F3") & " dBm"
            ' Seconds are shown as milliseconds.
            legendText(3) = "Start: " & (_grLeft * 1000.0).ToString("F3") & " ms"
            legendText(4) = "Stop: " & ((_grLeft + _grWidth) * 1000.0).ToString("F3") & " ms"

            If _gateEnabled Then
                legendText(6) = "Gate Left: " & (_gateLeft * 1000.0).ToString("F3") & " ms"
                legendText(7) = "Gate Right: " & (_gateRight * 1000.0).ToString("F3") & " ms"
                legendText(8) = "Gate Power: " & _gateAveragePower.ToString("F3") & " dBm"
            End If

            If _updateCursorPosition Then
                legendText(9) = "Cursor: " & (_mousePos(0).X * 1000.0).ToString("F3") & " ms, " & _mousePos(0).Y.ToString("F3") & " dBm"
            End If

            For i As Integer = 0 To 9
                If Not IsNothing(legendText(i)) AndAlso legendText(i).Length > 0 Then
                    textSize = gr.MeasureString(legendText(i), _legendFont)
                    maxWidth = IIf(maxWidth < textSize.Width, textSize.Width, maxWidth)
                    maxHeight = IIf(maxHeight < textSize.Height, textSize.Height, maxHeight)
                End If
            Next

            ' Only filled slots are counted, so bottom-anchored legends sit flush with the bottom
            ' edge.
            For i As Integer = 0 To 9
                If Not IsNothing(legendText(i)) Then
                    lineCount += 1
                End If
            Next

            If _legendPos = LEGEND.Upper_left Then
                textOrigin = New PointF(0, 0)
            ElseIf _legendPos = LEGEND.Upper_right Then
                ' Multiplying by 1.1 leaves a margin of 10% of the widest line from the right
                ' edge.
                textOrigin = New PointF(CSng(Me.ClientRectangle.Width - maxWidth * 1.1), 0)
            ElseIf _legendPos = LEGEND.Lower_left Then
                textOrigin = New PointF(0, CSng(Me.ClientRectangle.Top + Me.ClientRectangle.Height - (lineCount + 0.01) * maxHeight))
            ElseIf _legendPos = LEGEND.Lower_right Then
                textOrigin = New PointF(CSng(Me.ClientRectangle.Width - maxWidth * 1.1), CSng(Me.ClientRectangle.Top + Me.ClientRectangle.Height - (lineCount + 0.01) * maxHeight))
            End If

            For i As Integer = 0 To 9
                If Not IsNothing(legendText(i)) AndAlso legendText(i).Length > 0 Then
                    gr.DrawString(legendText(i), _legendFont, legendBrush, textOrigin)
                    textOrigin.Y = textOrigin.Y + maxHeight
                End If
            Next

            legendBrush.Dispose()
        End If
    End Sub

    ''' <summary>
    ''' This replaces _trace and _traceLength directly, without snapping markers or repainting. The
    ''' array has numPts + 1 points, with X running from _grLeft to _grLeft + _grWidth in steps of
    ''' _grWidth / numPts.
    ''' </summary>
    Public Function GenerateNoiseTrace(ByVal numPts As Integer, ByVal avgNoisePwr As Single, ByVal noisePwrRng As Single) As PointF()
        _traceLength = numPts
        Dim xStep As Single = _grWidth / _traceLength
        ' A clock-seeded Random created twice in quick succession on .NET Framework can repeat the
        ' same sequence.
        Dim noiseGen As New Random()
        Dim avgPwrMw, minPwrMw, pwrSpanMw As Double
        ' noisePwrRng is the max/min ratio in dB. Samples are uniform in mW between minPwrMw and
        ' pwrRatio * minPwrMw, and minPwrMw is chosen so that the mean equals avgNoisePwr. For
        ' example, -50 dBm with a 10 dB range gives ratio 10 and a minimum of 2e-5 / 11, about
        ' 1.82e-6 mW (-57.4 dBm). The maximum is about 1.82e-5 mW (-47.4 dBm), and the mean is
        ' 1e-5 mW (-50 dBm).
        Dim pwrRatio As Double = Math.Pow(10, noisePwrRng / 10)
        Dim sample As Double = 0

        _trace = New PointF(_traceLength) {}

        avgPwrMw = dBm2mW(avgNoisePwr)
        minPwrMw = 2 * avgPwrMw / (pwrRatio + 1)
        pwrSpanMw = pwrRatio * minPwrMw - minPwrMw

        For i As Integer = _trace.GetLowerBound(0) To _trace.GetUpperBound(0)
            _trace(i).X = _grLeft + xStep * i
            sample = minPwrMw + pwrSpanMw * noiseGen.NextDouble()
            _trace(i).Y = CSng(10 * Math.Log10(sample))
        Next

        Return _trace
    End Function

    ''' <summary>
    ''' The zoom width is the full trace span divided by the factor. For example, a span of 0.01 s
    ''' at factor 4 gives 0.0025 s. _zoomLeft is not recomputed here.
    ''' </summary>
    Friend Property HorizontalZoomFactor() As Integer
        Get
            Return CInt(_horzZoomFactor)
        End Get
        Set(ByVal value As Integer)
            If value >= MINIMUM_ZOOM And value <= MAXIMUM_ZOOM Then
                _horzZoomFactor = CUInt(value)
                _zoomWidth = _trSpan / CSng(_horzZoomFactor)
            End If
        End Set
    End Property

    ''' <summary>
    ''' This stores only the centre. Paint uses _zoomLeft, which only panning in MouseMove
    ''' recomputes from the centre.
    ''' </summary>
    Friend Property HorizontalZoomCenter() As Single
        Get
            Return _zoomCenter.X
        End Get
        Set(ByVal value As Single)
            _zoomCenter.X = value
        End Set
    End Property

    Public Sub SetTrace(ByVal _lclTrace() As PointF)
        ' The flag is set before the Trace assignment, so the paint triggered inside that setter
        ' calls ReturnMeasuredValue and raises NewData.
        blnNewTraceRecieved = True
        Trace = _lclTrace

        ' Zoom resets only when the first or last X changes. This runs after the setter's repaint,
        ' so the reset shows on the following paint.
        If _trLeft <> _lclTrace(0).X Or _trRight <> _lclTrace(_lclTrace.GetUpperBound(0)).X Then
            _trLeft = _lclTrace(0).X
            _trRight = _lclTrace(_lclTrace.GetUpperBound(0)).X
            _trSpan = _trRight - _trLeft
            ZoomReset = True
            _horzZoomFactor = 1
            _vertZoomFactor = 1
        End If
    End Sub

    Private Sub DrawSimpleMarkers(ByVal gr As Graphics)
        For idx As Integer = _simpleMarkers.GetLowerBound(0) To _simpleMarkers.GetUpperBound(0)
            If _simpleMarkers(idx).Enabled Then
                _simpleMarkers(idx).Paint(gr, New RectangleF(_grLeft, _grTop, _grWidth, _grHeight))
                ' MarkerChanged and DMarkerChanged are raised on every paint for each enabled
                ' marker.
                RaiseEvent MarkerChanged(CType(idx, MARKER_UPDATE_ITEMS), _simpleMarkers(idx).Position)
            End If
        Next

        For idx As Integer = _deltaMarkers.GetLowerBound(0) To _deltaMarkers.GetUpperBound(0)
            If _deltaMarkers(idx).Enabled Then
                _deltaMarkers(idx).MarkerA.Paint(gr, New RectangleF(_grLeft, _grTop, _grWidth, _grHeight))
                _deltaMarkers(idx).MarkerB.Paint(gr, New RectangleF(_grLeft, _grTop, _grWidth, _grHeight))
                RaiseEvent DMarkerChanged(_deltaMarkers(idx))
            End If
        Next
    End Sub

    Private Sub DrawLineMarkers(ByVal gr As Graphics)
        If _trigLevel.Enabled Then
            _trigLevel.Paint(gr, New RectangleF(_grLeft, _grTop, _grWidth, -_grHeight))
            RaiseEvent TriggerRefChanged(TRIGGER_REF_UPDATE_ITEMS.TRIGGER, _trigLevel.TriggerLevel)
        End If

        If _refLevel.Enabled Then
            _refLevel.Paint(gr, New RectangleF(_grLeft, _grTop, _grWidth, -_grHeight))
            RaiseEvent TriggerRefChanged(TRIGGER_REF_UPDATE_ITEMS.REF_LEVEL, _refLevel.ReferenceLevel)
        End If
    End Sub

    Private Sub DrawTraces(ByVal gr As Graphics)
        ' The width is near zero, so the trace stays a hairline.
        Dim tracePen As New Pen(_trColor, 0.00001F)
        tracePen.DashStyle = DashStyle.Solid

        If Not IsNothing(_trace) Then
            ' DrawLines needs at least two points. They are drawn in pixels, as the grid is: Mono's
            ' libgdiplus widens a thin pen under this uneven scale into a band across steep parts.
            If _blnDrawTrace AndAlso _trace.Length > 1 Then
                DrawLinesInPixels(gr, tracePen, CType(_trace.Clone(), PointF()))
            End If

            ' The measurement runs only after a new trace or a gate move, not on every repaint.
            If blnNewTraceRecieved Or blnNewGatePosition Then
                ReturnMeasuredValue()
                blnNewTraceRecieved = False
                blnNewGatePosition = False
            End If

            tracePen.Dispose()
        End If
    End Sub

    Private Function ClosestPointInTrace(ByVal gr As Graphics, ByVal mousePos() As PointF) As PointF
        Dim closest As PointF
        Dim worldPos() As PointF = CType(mousePos.Clone(), PointF())

        ' Same world-to-pixel mapping as Paint, applied in reverse to the copied mouse point. This
        ' changes gr's transform.
        gr.ScaleTransform((Me.ClientRectangle.Width - 1) / _grWidth, -(Me.ClientRectangle.Height - 1) / _grHeight)
        gr.TranslateTransform(-_grLeft, -_grTop, MatrixOrder.Prepend)
        DeviceToWorld(gr, worldPos)

        ' This returns a default PointF when the point lies outside the trace's X range, and it
        ' expects ascending X. Ties go to the right-hand sample.
        If Not (worldPos(0).X < _trace(0).X) AndAlso Not (worldPos(0).X > _trace(_trace.GetUpperBound(0)).X) Then
            For idx As Long = _trace.GetLowerBound(0) To _trace.GetUpperBound(0) - 1
                If worldPos(0).X >= _trace(idx).X And worldPos(0).X <= _trace(idx + 1).X Then
                    closest = CType(IIf(Math.Abs(worldPos(0).X - _trace(idx).X) < Math.Abs(worldPos(0).X - _trace(idx + 1).X), _trace(idx), _trace(idx + 1)), PointF)
                    Exit For
                End If
            Next
        End If

        Return closest
    End Function

    Private Function ActiveRegion(ByVal gr As Graphics, ByRef mousePos() As PointF) As ACTIVE_GATE
        ' GRIP_SIZE indexes _gateGripSizes. The grip half-width is that fraction times _grWidth.
        ' For example, 0.01 of a 0.01 s graph is 0.0001 s, about 7 px on a 728 px client.
        Dim gripSize As Single = _gateGripSizes(_gateGripSize)
        Dim activeGate As ACTIVE_GATE = ACTIVE_GATE.NONE

        gr.ScaleTransform((Me.ClientRectangle.Width - 1) / _grWidth, -(Me.ClientRectangle.Height - 1) / _grHeight)
        gr.TranslateTransform(-_grLeft, -_grTop, MatrixOrder.Prepend)
        ' mousePos is passed ByRef and converted in place, so the caller's array holds world units
        ' afterwards.
        DeviceToWorld(gr, mousePos)

        If _gateEnabled Then
            ' The left edge is tested first, so where the two grip zones overlap the left edge
            ' wins.
            If mousePos(0).X >= _gateLeft - _grWidth * gripSize AndAlso mousePos(0).X < _gateLeft + _grWidth * gripSize Then
                Return ACTIVE_GATE.LEFT_GATE
            End If
            If CBool(Not activeGate) AndAlso mousePos(0).X >= _gateRight - _grWidth * gripSize AndAlso mousePos(0).X < _gateRight + _grWidth * gripSize Then
                Return ACTIVE_GATE.RIGHT_GATE
            End If
        End If

        Return ACTIVE_GATE.NONE
    End Function

    Private Function NewGatePosition(ByVal gr As Graphics, ByRef mousePos() As PointF) As PointF
        Dim gripSize As Single = _gateGripSizes(_gateGripSize)
        Dim newPos As PointF
        Dim activeGate As ACTIVE_GATE = ACTIVE_GATE.NONE
        ' This is the world width of one pixel. For example, 0.01 s over 728 px is about 1.37e-5
        ' s.
        Dim pixelWidth As Single = _grWidth / Me.ClientRectangle.Width

        gr.ScaleTransform((Me.ClientRectangle.Width - 1) / _grWidth, -(Me.ClientRectangle.Height - 1) / _grHeight)
        gr.TranslateTransform(-_grLeft, -_grTop, MatrixOrder.Prepend)
        DeviceToWorld(gr, mousePos)

        If _gateActive = ACTIVE_GATE.LEFT_GATE Then
            If mousePos(0).X >= _gateLeft - _grWidth * gripSize AndAlso mousePos(0).X < _gateLeft + _grWidth * gripSize Then
                ' Dragging the left edge to within 5 px of the right edge pushes the right edge
                ' ahead of it, unless the right edge is already within 1 px of the graph's right
                ' side.
                If mousePos(0).X > _gateRight - 5 * pixelWidth AndAlso _gateRight <= _grLeft + _grWidth - pixelWidth Then
                    _gateRight = mousePos(0).X + 5 * pixelWidth
                End If
                newPos = mousePos(0)
            End If
        ElseIf _gateActive = ACTIVE_GATE.RIGHT_GATE Then
            If CBool(Not activeGate) AndAlso mousePos(0).X >= _gateRight - _grWidth * gripSize Then
                ' The same rule applies in mirror form to the right edge pushing the left edge,
                ' which is held 1 px from the graph's left side.
                If mousePos(0).X < _gateLeft + 5 * pixelWidth AndAlso _gateLeft >= _grLeft + pixelWidth Then
                    _gateLeft = mousePos(0).X - 5 * pixelWidth
                End If
                newPos = mousePos(0)
            End If
        Else
            newPos = mousePos(0)
        End If

        ' This is a default PointF when the active edge's grip test fails.
        Return newPos
    End Function

    Private Sub NewMousePos(ByVal gr As Graphics, ByRef mousePos() As PointF)
        gr.ScaleTransform((Me.ClientRectangle.Width - 1) / _grWidth, -(Me.ClientRectangle.Height - 1) / _grHeight)
        gr.TranslateTransform(-_grLeft, -_grTop, MatrixOrder.Prepend)
        DeviceToWorld(gr, mousePos)
    End Sub

    ''' <summary>
    ''' A pen one pixel wide both ways for outlines drawn in gr's world units: its transform undoes
    ''' the world scale (Mono's libgdiplus widens a thinner pen under the graph's uneven scale into a
    ''' band across the plot).
    ''' </summary>
    Friend Shared Function PixelPen(ByVal gr As Graphics, ByVal color As Color) As Pen
        Dim scale() As Single = gr.Transform.Elements
        PixelPen = New Pen(color, 1)
        PixelPen.ScaleTransform(1 / Math.Abs(scale(0)), 1 / Math.Abs(scale(3)))
    End Function

    ''' <summary>
    ''' Draws lines through points given in gr's world units, in pixels (gr's transform is applied to
    ''' the points, which it changes, and restored after).
    ''' </summary>
    Friend Shared Sub DrawLinesInPixels(ByVal gr As Graphics, ByVal pn As Pen, ByVal points() As PointF)
        Dim savedTransform As Matrix = gr.Transform
        savedTransform.TransformPoints(points)
        gr.ResetTransform()
        gr.DrawLines(pn, points)
        gr.Transform = savedTransform
    End Sub

    ''' <summary>
    ''' Pixels to world units through the inverse of gr's world transform (the page transform is the
    ''' identity here). Mono's Graphics.TransformPoints leaves points unchanged between these spaces.
    ''' </summary>
    Private Shared Sub DeviceToWorld(ByVal gr As Graphics, ByVal pts() As PointF)
        Using m As Matrix = gr.Transform
            m.Invert()
            m.TransformPoints(pts)
        End Using
    End Sub

    ''' <summary>
    ''' This is a linear scan that stops at the first sample that is closer than its successor. That
    ''' gives the nearest sample only when X values ascend, and on a tie it takes the later sample.
    ''' If the loop runs to completion, idx ends at the upper bound, so points beyond the end snap
    ''' to the last sample. A one-point trace returns that point. An empty or missing trace returns
    ''' a default PointF and leaves _closestMousePosIdx unchanged.
    ''' </summary>
    Friend Function ClosestPoint(ByRef pt As PointF) As PointF
        Dim closest As PointF

        If Not IsNothing(_trace) AndAlso _trace.Length > 0 Then
            Dim idx As Integer
            For idx = _trace.GetLowerBound(0) To _trace.GetUpperBound(0) - 1
                If Math.Abs(pt.X - _trace(idx).X) < Math.Abs(pt.X - _trace(idx + 1).X) Then
                    Exit For
                End If
            Next
            ' MouseDown reads the matching index from this field right after calling this method.
            _closestMousePosIdx = idx
            closest = _trace(idx)
        End If

        Return closest
    End Function

    ''' <summary>
    ''' This uses the same scan as ClosestPoint but returns only the index, and 0 when there is no
    ''' trace.
    ''' </summary>
    Friend Function IndexOfClosestPoint(ByRef pt As PointF) As Integer
        If Not IsNothing(_trace) AndAlso _trace.Length > 0 Then
            Dim idx As Integer
            For idx = _trace.GetLowerBound(0) To _trace.GetUpperBound(0) - 1
                If Math.Abs(pt.X - _trace(idx).X) < Math.Abs(pt.X - _trace(idx + 1).X) Then
                    Exit For
                End If
            Next
            Return idx
        Else
            Return 0
        End If
    End Function

    Private Sub XYGraph_FontChanged(ByVal sender As Object, ByVal e As System.EventArgs)
        Me.Refresh()
    End Sub

    Private Sub XYGraph_BackColorChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.BackColorChanged
        Dim bg As Color = Me.BackColor
        ' This is a weighted brightness, with weights summing to 1, checked against 140 of 255.
        ' Black gives 0 and white gives 255. CInt turns the Byte products into Integer arithmetic,
        ' so 255 * 255 does not overflow a Byte.
        Dim isLight As Boolean = Math.Sqrt(CInt(bg.R) * bg.R * 0.241 + CInt(bg.G) * bg.G * 0.691 + CInt(bg.B) * bg.B * 0.068) > 140

        For Each mkr As CMarker In _simpleMarkers
            mkr.OutlineIsBlack = isLight
        Next
        For Each dmkr As CDeltaMarker In _deltaMarkers
            dmkr.MarkerA.OutlineIsBlack = isLight
            dmkr.MarkerB.OutlineIsBlack = isLight
        Next
        _trigLevel.OutlineIsBlack = isLight
        _refLevel.OutlineIsBlack = isLight
        _gate.OutlineIsBlack = isLight

        If IsNothing(Display) = False Then Display.BackColor = Me.BackColor
    End Sub

    ''' <summary>
    ''' Capture priority is simple markers, then delta A and B, then the left and right gate, then
    ''' the trigger, then the reference, then panning. At most one item is captured per click.
    ''' </summary>
    Private Sub XYGraph_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Me.MouseDown
        Dim gr As Graphics = Me.CreateGraphics()
        Dim graphRect As New RectangleF(_grLeft, _grTop, _grWidth, _grHeight)
        Dim localMax, localMin, localSpan As Single
        Dim captured As Boolean = False

        _mousePos(0).X = e.X
        _mousePos(0).Y = e.Y

        gr.ScaleTransform((Me.ClientRectangle.Width - 1) / _grWidth, -(Me.ClientRectangle.Height - 1) / _grHeight)
        gr.TranslateTransform(-_grLeft, -_grTop, MatrixOrder.Prepend)
        DeviceToWorld(gr, _mousePos)

        ClosestPoint(_mousePos(0))
        Dim closestIdx As Integer = _closestMousePosIdx

        localMax = -1.0E+9F
        localMin = 1.0E+9F
        ' localSpan is the Y range over the samples within 5 of the closest one, clipped to the
        ' array. It is passed to every capture test.
        For idx As Integer = closestIdx - 5 To closestIdx + 5
            If idx <= _trace.GetUpperBound(0) And idx >= _trace.GetLowerBound(0) Then
                If _trace(idx).Y > localMax Then
                    localMax = _trace(idx).Y
                End If
                If _trace(idx).Y < localMin Then
                    localMin = _trace(idx).Y
                End If
            End If
        Next
        localSpan = Math.Abs(localMax - localMin)

        For Each mkr As CMarker In _simpleMarkers
            ' Captures are cleared before testing, so a capture left over from an earlier click
            ' cannot persist.
            mkr.Captured = False
            If mkr.Enabled Then
                mkr.Captured = mkr.TestForCapture(gr, _mousePos(0), graphRect, localSpan)
                If mkr.Captured Then
                    captured = True
                    RaiseEvent MarkerChanged(CType(mkr.Index, MARKER_UPDATE_ITEMS), mkr.mkrPos)
                    Exit For
                End If
            End If
        Next

        If Not captured Then
            For Each dmkr As CDeltaMarker In _deltaMarkers
                dmkr.MarkerA.Captured = False
                dmkr.MarkerB.Captured = False
                If dmkr.Enabled Then
                    dmkr.MarkerA.Captured = dmkr.MarkerA.TestForCapture(gr, _mousePos(0), graphRect, localSpan)
                    If dmkr.MarkerA.Captured Then
                        captured = True
                        RaiseEvent DMarkerChanged(dmkr)
                        Exit For
                    End If
                    dmkr.MarkerB.Captured = dmkr.MarkerB.TestForCapture(gr, _mousePos(0), graphRect, localSpan)
                    If dmkr.MarkerB.Captured Then
                        captured = True
                        Exit For
                    End If
                End If
            Next
        End If

        If Not captured AndAlso _gate.Enabled Then
            _gate.LeftGate.Captured = _gate.LeftGate.TestForCapture(gr, _mousePos(0), graphRect, localSpan)
            If _gate.LeftGate.Captured Then
                captured = True
            Else
                _gate.RightGate.Captured = _gate.RightGate.TestForCapture(gr, _mousePos(0), graphRect, localSpan)
                If _gate.RightGate.Captured Then
                    captured = True
                End If
            End If
            If _gate.LeftGate.Captured Or _gate.RightGate.Captured Then
                ' This flag makes the next paint remeasure and raise NewData.
                blnNewGatePosition = True
                RaiseEvent GateChanged(_gate)
            End If
        End If

        If Not captured AndAlso _trigLevel.Enabled Then
            _trigLevel.Captured = _trigLevel.TestForCapture(gr, _mousePos(0), graphRect, localSpan)
            captured = _trigLevel.Captured
        End If

        If Not captured AndAlso _refLevel.Enabled Then
            _refLevel.Captured = _refLevel.TestForCapture(gr, _mousePos(0), graphRect, localSpan)
            captured = _refLevel.Captured
        End If

        ' Panning starts only when zoomed and nothing else took the click. The press pixel and the
        ' centre at press time are the reference for the whole drag.
        If Not captured AndAlso _horzZoomFactor > 1 Then
            _blnPanning = True
            _panningRef = e.X
            _panningZoomCenterRef = CSng(_zoomLeft + _zoomWidth / 2.0)
            captured = True
        End If

        Me.Refresh()
        gr.Dispose()
    End Sub

    Private Sub XYGraph_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Me.MouseUp
        For Each mkr As CMarker In _simpleMarkers
            If mkr.Captured Then
                RaiseEvent MarkerChanged(CType(mkr.Index, MARKER_UPDATE_ITEMS), mkr.mkrPos)
                mkr.Captured = False
            End If
        Next

        For Each dmkr As CDeltaMarker In _deltaMarkers
            If dmkr._deltaMarkers(0).Captured Or dmkr._deltaMarkers(1).Captured Then
                RaiseEvent DMarkerChanged(dmkr)
            End If
            dmkr.MarkerA.Captured = False
            dmkr.MarkerB.Captured = False
        Next

        ' Releasing a gate edge also forces a remeasure on the next paint.
        If _gate.LeftGate.Captured Or _gate.RightGate.Captured Then
            blnNewGatePosition = True
            RaiseEvent GateChanged(_gate)
        End If

        _gate.LeftGate.Captured = False
        _gate.RightGate.Captured = False
        _trigLevel.Captured = False
        _refLevel.Captured = False
        _blnPanning = False
    End Sub

    ''' <summary>
    ''' This runs on every mouse move, even with nothing captured. Each call converts the pointer to
    ''' world units, scans the trace and repaints.
    ''' </summary>
    Private Sub XYGraph_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Me.MouseMove
        Static blnMoveStarted As Boolean = False
        Static blnMoveDone As Boolean = False
        Dim gr As Graphics
        Dim closest As PointF

        gr = Me.CreateGraphics()
        _mousePos(0).X = e.X
        _mousePos(0).Y = e.Y
        NewMousePos(gr, _mousePos)
        closest = ClosestPoint(_mousePos(0))

        For Each mkr As CMarker In _simpleMarkers
            If mkr.Captured Then
                mkr.Position = closest
                Select Case mkr.Index
                    Case 0
                        RaiseEvent MarkerChanged(MARKER_UPDATE_ITEMS.MARKER_1, mkr.mkrPos)
                    Case 1
                        RaiseEvent MarkerChanged(MARKER_UPDATE_ITEMS.MARKER_2, mkr.mkrPos)
                    Case 2
                        RaiseEvent MarkerChanged(MARKER_UPDATE_ITEMS.MARKER_3, mkr.mkrPos)
                    Case 3
                        RaiseEvent MarkerChanged(MARKER_UPDATE_ITEMS.MARKER_4, mkr.mkrPos)
                    Case 4
                        RaiseEvent MarkerChanged(MARKER_UPDATE_ITEMS.MARKER_5, mkr.mkrPos)
                End Select
                Exit For
            End If
        Next

        For Each dmkr As CDeltaMarker In _deltaMarkers
            If dmkr.MarkerA.Captured Then
                ' Delta markers snap to the nearest trace sample, not to the raw pointer position.
                dmkr.MarkerA.Position = closest
                RaiseEvent DMarkerChanged(dmkr)
                Exit For
            End If
            If dmkr.MarkerB.Captured Then
                dmkr.MarkerB.Position = closest
                RaiseEvent DMarkerChanged(dmkr)
                Exit For
            End If
        Next

        If _gate.LeftGate.Captured Then
            _gate.LeftGate.Position = closest
            blnNewGatePosition = True
            RaiseEvent GateChanged(_gate)
        ElseIf _gate.RightGate.Captured Then
            _gate.RightGate.Position = closest
            blnNewGatePosition = True
            RaiseEvent GateChanged(_gate)
        End If

        If _trigLevel.Captured Then
            ' The trigger and reference lines are kept within the current bottom and top of the
            ' graph.
            If _mousePos(0).Y < GraphBottom Then
                _trigLevel.TriggerLevel = GraphBottom
            ElseIf _mousePos(0).Y > GraphTop Then
                _trigLevel.TriggerLevel = GraphTop
            Else
                _trigLevel.TriggerLevel = _mousePos(0).Y
            End If
        End If

        If _refLevel.Captured Then
            If _mousePos(0).Y < GraphBottom Then
                _refLevel.ReferenceLevel = GraphBottom
            ElseIf _mousePos(0).Y > GraphTop Then
                _refLevel.ReferenceLevel = GraphTop
            Else
                _refLevel.ReferenceLevel = _mousePos(0).Y
            End If
        End If

        If _blnPanning Then
            ' Dragging right moves the window left. For example, on a 728 px client with a zoom
            ' width of 0.0025 s, a 72.8 px drag moves the centre by -0.00025 s. The centre is then
            ' clamped so that the window stays inside the trace's X range.
            _zoomCenter.X = _panningZoomCenterRef - CSng(e.X - _panningRef) / CSng(Me.ClientRectangle.Width) * _zoomWidth
            If _zoomCenter.X < _trace(_trace.GetLowerBound(0)).X + _zoomWidth / 2.0 Then
                _zoomCenter.X = CSng(_trace(_trace.GetLowerBound(0)).X + _zoomWidth / 2.0)
            ElseIf _zoomCenter.X > _trace(_trace.GetUpperBound(0)).X - _zoomWidth / 2.0 Then
                _zoomCenter.X = CSng(_trace(_trace.GetUpperBound(0)).X - _zoomWidth / 2.0)
            End If
            ' Paint copies _zoomLeft into _grLeft, so the panned view appears on the next paint.
            _zoomLeft = CSng(_zoomCenter.X - _zoomWidth / 2.0)
        End If

        Me.Refresh()
        gr.Dispose()
    End Sub

    Private Sub XYGraph_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles Me.Paint
        Dim gr As Graphics = e.Graphics

        ' Every paint overwrites _grLeft and _grWidth. When zoomed they take the zoom window.
        ' Otherwise, once the trace has at least two points, they span the trace's first to last
        ' X. So values set through GraphLeft or GraphWidth last only until the next paint.
        If _horzZoomFactor <> 1 Then
            _grWidth = _zoomWidth
            _grLeft = _zoomLeft
        ElseIf _trace.Length > 1 Then
            _grLeft = _trace(_trace.GetLowerBound(0)).X
            _grWidth = _trace(_trace.GetUpperBound(0)).X - _trace(_trace.GetLowerBound(0)).X
        End If

        ' Maps world units (seconds, dBm) to pixels. The translate is prepended, so it is applied
        ' before the scale: x_px = (x - _grLeft) * (W - 1) / _grWidth and y_px = -(y - _grTop) *
        ' (H - 1) / _grHeight. For example, with a 728 x 475 client, left 0, width 0.01, top 20
        ' and height 80, the point (0.005 s, -20 dBm) lands at (363.5, 237).
        gr.ScaleTransform((Me.ClientRectangle.Width - 1) / _grWidth, -(Me.ClientRectangle.Height - 1) / _grHeight)
        gr.TranslateTransform(-_grLeft, -_grTop, MatrixOrder.Prepend)

        ' Items drawn later appear on top. The gate always follows the markers within a group.
        Select Case _drawOrder
            Case DRAW_ORDER_BOTTOM_TOP.Grid_Markers_Trace
                DrawGrid(gr)
                DrawLineMarkers(gr)
                DrawSimpleMarkers(gr)
                DrawGate(gr)
                DrawTraces(gr)
            Case DRAW_ORDER_BOTTOM_TOP.Grid_Trace_Markers
                DrawGrid(gr)
                DrawTraces(gr)
                DrawLineMarkers(gr)
                DrawSimpleMarkers(gr)
                DrawGate(gr)
            Case DRAW_ORDER_BOTTOM_TOP.Markers_Grid_Trace
                DrawLineMarkers(gr)
                DrawSimpleMarkers(gr)
                DrawGate(gr)
                DrawGrid(gr)
                DrawTraces(gr)
            Case DRAW_ORDER_BOTTOM_TOP.Markers_Trace_Grid
                DrawLineMarkers(gr)
                DrawSimpleMarkers(gr)
                DrawGate(gr)
                DrawTraces(gr)
                DrawGrid(gr)
            Case DRAW_ORDER_BOTTOM_TOP.Trace_Grid_Makers
                DrawTraces(gr)
                DrawGrid(gr)
                DrawLineMarkers(gr)
                DrawSimpleMarkers(gr)
                DrawGate(gr)
            Case DRAW_ORDER_BOTTOM_TOP.Trace_Makers_Grid
                DrawTraces(gr)
                DrawLineMarkers(gr)
                DrawSimpleMarkers(gr)
                DrawGate(gr)
                DrawGrid(gr)
        End Select

        ' The legend is laid out in pixels, so the world transform is cleared first.
        gr.ResetTransform()
        DrawLegend(gr)
    End Sub

    Private Sub XYGraph_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        ' Setting BackColor raises BackColorChanged when the value differs, which sets the outline
        ' colors for a dark background.
        Me.BackColor = Color.Black
        ' ResizeRedraw repaints with a new scale after a resize. DoubleBuffered limits flicker
        ' from the repaint on every mouse move.
        Me.ResizeRedraw = True
        Me.DoubleBuffered = True

        For Each mkr As CMarker In _simpleMarkers
            mkr.Canvass = Me
        Next
        For Each dmkr As CDeltaMarker In _deltaMarkers
            dmkr.MarkerA.Canvass = Me
            dmkr.MarkerB.Canvass = Me
        Next
        _gate.Canvass = Me
        _trigLevel.Canvass = Me
        _refLevel.Canvass = Me

        ' The legend is forced off at load, whatever value was set before.
        _legendPos = LEGEND.Off
        _deltaMarkers(0).Index = 0
        _deltaMarkers(1).Index = 1
    End Sub

    Private Sub mk1_EnabledChanged(ByVal mkr As CMarker, ByVal isEnabled As Boolean, ByVal pos As PointF) Handles mk1.EnabledChanged, mk2.EnabledChanged, mk3.EnabledChanged, mk4.EnabledChanged, mk5.EnabledChanged
        RaiseEvent MarkerStateChanged(mkr, isEnabled, pos)
    End Sub

    Private Sub dmk1_EnabledChanged(ByVal mkr As CDeltaMarker, ByVal isEnabled As Boolean) Handles deltaMk1.EnabledChanged, deltaMk2.EnabledChanged
        RaiseEvent DMarkerEnabledChanged(mkr, isEnabled)
    End Sub

    Private Sub _gate_GateEnabledChanged(ByVal gate As CGate, ByVal value As Boolean) Handles _gate.GateEnabledChanged
        RaiseEvent GateEnabledChanged(gate, value)
    End Sub

    Private Sub _trigLevel_TriggerValueFinalized(ByVal value As Single) Handles _trigLevel.TriggerValueFinalized
        RaiseEvent TriggerLevelFinalized(value)
    End Sub

End Class
