Option Strict On
Option Explicit On
Option Infer Off

Imports System
Imports System.Drawing.Drawing2D
Imports System.Runtime.Serialization.Formatters.Binary
Imports System.Timers
Imports System.Threading
Imports DevComponents.DotNetBar
Imports Newtonsoft.Json

Partial Public Class UStripChart
    Inherits System.Windows.Forms.UserControl
    Implements IStripChart

    'Required by the Windows Form Designer

    ''' <summary>
    ''' These defaults are instance fields, not constants, so the fields below copy them while the
    ''' object is being built. Changing one after construction does not alter a field already set
    ''' from it. Keep these above every field whose initializer reads them, because field
    ''' initializers run in declaration order.
    ''' </summary>
    Public DEFAULT_GRAPH_GRID_COLOR As Color = Color.DimGray
    Public DEFAULT_GRAPH_BACKGROUND_COLOR As Color = Color.Black
    Public DEFAULT_SHOW_GRID As Boolean = True
    Public DEFAULT_DRAW_GRID_LAST As Boolean = True
    Public DEFAULT_TEXT_COLOR As Color = Color.DarkSalmon
    Public DEFAULT_TRACE_COLOR As Color = Color.Yellow
    Public DEFAULT_SHOW_TRACE As Boolean = True
    Public DEFAULT_SHOW_MARKERS As Boolean = False
    Public DEFAULT_MARKER_STYLE As MARKER_STYLE = MARKER_STYLE.X_MKR
    Public DEFAULT_GRAPH_MARKER_COLOR As Color = Color.White
    Public DEFAULT_TR1_COLOR As Color = Color.Yellow
    Public DEFAULT_TR1_VISIBLE As Boolean = True
    Public DEFAULT_TR1_MKR_VISIBLE As Boolean = False
    Public DEFAULT_TR1_MKR_STYLE As MARKER_STYLE = MARKER_STYLE.OPEN_RECT
    Public DEFAULT_TR1_MKR_COLOR As Color = Color.Gold
    Public DEFAULT_TR2_COLOR As Color = Color.LimeGreen
    Public DEFAULT_TR2_VISIBLE As Boolean = True
    Public DEFAULT_TR2_MKR_VISIBLE As Boolean = False
    Public DEFAULT_TR2_MKR_STYLE As MARKER_STYLE = MARKER_STYLE.OPEN_RECT
    Public DEFAULT_TR2_MKR_COLOR As Color = Color.LawnGreen
    Public DEFAULT_TR3_COLOR As Color = Color.DeepSkyBlue
    Public DEFAULT_TR3_VISIBLE As Boolean = True
    Public DEFAULT_TR3_MKR_VISIBLE As Boolean = False
    Public DEFAULT_TR3_MKR_STYLE As MARKER_STYLE = MARKER_STYLE.OPEN_RECT
    Public DEFAULT_TR3_MKR_COLOR As Color = Color.Turquoise
    Public DEFAULT_TR4_COLOR As Color = Color.Fuchsia
    Public DEFAULT_TR4_VISIBLE As Boolean = True
    Public DEFAULT_TR4_MKR_VISIBLE As Boolean = False
    Public DEFAULT_TR4_MKR_STYLE As MARKER_STYLE = MARKER_STYLE.OPEN_RECT
    Public DEFAULT_TR4_MKR_COLOR As Color = Color.Plum
    Public DEFAULT_STRIP_CHART_SIDE_PANEL_EXPANDED As Boolean = False
    Public DEFAULT_STRIP_CHART_APPEARANCE_SETTINGS_EXPANDED As Boolean = False
    Public DEFAULT_STRIP_CHART_PRINT_AND_FILE_EXPANDED As Boolean = False
    ''' <summary>
    ''' Lock object. Keep it private and never reassign it, so every lock on it uses the same
    ''' instance.
    ''' </summary>
    Private objSLClear As New Object()
    ''' <summary>
    ''' Field initializers run before the body of New, so Me is handed over here before
    ''' InitializeComponent has created the designer components.
    ''' </summary>
    Public WithEvents ControlInterface As StripChartControl = New StripChartControl(Me)
    ''' <summary>
    ''' The left and top come from GRAPH_DEFAULT_LEFT (-10) and GRAPH_DEFAULT_TOP (10). The width of
    ''' 20 matches the starting value of udWidthN.
    ''' </summary>
    Private _graphDimensions As New RectangleF(New PointF(GRAPH_DEFAULT_LEFT, GRAPH_DEFAULT_TOP), New SizeF(20, 20))
    ''' <summary>
    ''' Starts as an empty array rather than Nothing, so Length is 0 and loops over it simply run
    ''' zero times.
    ''' </summary>
    Friend _traces() As CTrace = {}
    ''' <summary>
    ''' Empty arrays for the same reason as _traces.
    ''' </summary>
    Private _xtrace() As PointF = {}, _trace() As PointF = {}
    Private _traceAvailable As Boolean = False

    ''' <summary>
    ''' Points spacing is automatically adjusted to keep the width of the
    ''' trace constant.
    ''' </summary>
    Friend _fixWidth As Boolean = True
    ''' <summary>
    ''' First point is recorded at self-repeating points.
    ''' </summary>
    Private _fixStart As Boolean = False

    ''' <summary>
    ''' Holds width between points when setting '_fixWidth' to true.
    ''' </summary>
    Private _graphFixedWidth As Single = 20.0!
    ''' <summary>
    ''' Holds start time when setting '_fixStart' to true.
    ''' </summary>
    Private _graphFixedStart As Single = GRAPH_DEFAULT_LEFT

    Private _mouseOverGraph As Boolean = False
    ''' <summary>
    ''' Spans in seconds, in ascending order from 1 second to 36000, which equals MAX_SPAN (10
    ''' hours).
    ''' </summary>
    Friend _standardSpans() As Integer = New Integer() {1, 3, 10, 30, 60, 180, 600, 1800, 3600, 10800, 36000}
    Friend _standardResolution() As Single = New Single() {0.1, 0.2, 0.5, 1, 2, 5, 10}

    ''' <summary>
    ''' This reads DEFAULT_GRAPH_GRID_COLOR, so it depends on that field being declared above it.
    ''' </summary>
    Private __gridColor As Color = DEFAULT_GRAPH_GRID_COLOR
    Friend _showMarkers As Boolean = DEFAULT_SHOW_MARKERS
    Friend _markerColor As Color = DEFAULT_GRAPH_MARKER_COLOR
    Friend _markerStyle As MARKER_STYLE = DEFAULT_MARKER_STYLE
    Private __markerVisible1 As Boolean = DEFAULT_SHOW_MARKERS
    Private __markerColor1 As Color = DEFAULT_GRAPH_MARKER_COLOR
    Friend __markerStyle1 As MARKER_STYLE = DEFAULT_MARKER_STYLE
    Private __markerVisible2 As Boolean = DEFAULT_SHOW_MARKERS
    Friend __markerColor2 As Color = DEFAULT_GRAPH_MARKER_COLOR
    Friend __markerStyle2 As MARKER_STYLE = DEFAULT_MARKER_STYLE
    Private __markerVisible3 As Boolean = DEFAULT_SHOW_MARKERS
    Private __markerColor3 As Color = DEFAULT_GRAPH_MARKER_COLOR
    Friend __markerStyle3 As MARKER_STYLE = DEFAULT_MARKER_STYLE
    Private __markerVisible4 As Boolean = DEFAULT_SHOW_MARKERS
    Private __markerColor4 As Color = DEFAULT_GRAPH_MARKER_COLOR
    Friend __markerStyle4 As MARKER_STYLE = DEFAULT_MARKER_STYLE

    Friend _traceColor As Color = DEFAULT_TRACE_COLOR
    Friend _showTrace As Boolean = DEFAULT_SHOW_TRACE
    Friend _traceLineStyle As Drawing2D.DashStyle = Drawing2D.DashStyle.Solid
    Private __traceColor1 As Color = Color.Yellow
    Private __traceVisible1 As Boolean = DEFAULT_SHOW_TRACE
    Friend _traceLineStyle1 As Drawing2D.DashStyle = Drawing2D.DashStyle.Solid
    Private __traceColor2 As Color = Color.Red
    Friend _traceVisible2 As Boolean = DEFAULT_SHOW_TRACE
    Friend _traceLineStyle2 As Drawing2D.DashStyle = Drawing2D.DashStyle.Solid
    Private __traceColor3 As Color = Color.Green
    Friend _traceVisible3 As Boolean = DEFAULT_SHOW_TRACE
    Friend _traceLineStyle3 As Drawing2D.DashStyle = Drawing2D.DashStyle.Solid
    Private __traceColor4 As Color = Color.Magenta
    Friend _traceVisible4 As Boolean = DEFAULT_SHOW_TRACE
    Friend _traceLineStyle4 As Drawing2D.DashStyle = Drawing2D.DashStyle.Solid

    Friend _showGrid As Boolean = DEFAULT_SHOW_GRID
    Friend _drawGridLast As Boolean = DEFAULT_DRAW_GRID_LAST
    Friend _smoothing As SmoothingMode = SmoothingMode.AntiAlias

    Private _mouseScrollRefX As Integer = -1
    Private blnTimeSet As Boolean = False
    Private _startTime As Date = Date.MinValue
    ''' <summary>
    ''' A System.Timers.Timer raises Elapsed on a thread-pool thread unless a SynchronizingObject is
    ''' set, so its handler must marshal any control access to the UI thread. The 200 ms interval
    ''' gives five ticks per second. It stays disabled until it is started.
    ''' </summary>
    Private WithEvents _GUIUpdateTimer As New Timers.Timer(200)
    Private _measurementUnits As PowerUnits = PowerUnits.PWR_DBM
    Private _title As String = "Unnamed Strip Chart"
    Private _optPreferredSize As Size = New Size(600, 400)


    ''' <summary>
    ''' Object to lock in paint functionality.
    ''' </summary>
    Private slPaintObject As New Object

    ''' <summary>
    ''' User-selectable numeric value to hold the left bound of the graph (past).
    ''' </summary>
    Private WithEvents udLeftN As New CNumeric(GRAPH_DEFAULT_LEFT, -3600, MAX_SPAN)

    ''' <summary>
    ''' User-selectable numeric value to hold the top bound of the graph.
    ''' </summary>
    Private WithEvents udTopN As New CNumeric(20, -10000, 10000)

    ''' <summary>
    ''' User-selectable numeric value to hold the width of the graph (future).
    ''' </summary>
    Friend WithEvents udWidthN As New CNumeric(20, -3600, MAX_SPAN)
    ''' <summary>
    ''' This reads udWidthN, so it must stay below that declaration. It starts at 20.
    ''' </summary>
    Friend prevWidthN As Integer = CInt(udWidthN.Value)


    ''' <summary>
    ''' User-selectable numeric value to hold the height of the graph.
    ''' </summary>
    Friend WithEvents udHeightN As New CNumeric(100, -10000, 10000)


    ''' <summary>
    ''' User-selectable boolean value, determines whether or not to associate
    ''' the current value of the dBm level to the far side of the graph (future).
    ''' </summary>
    Private WithEvents chkFixWidthN As New CBooleanCtl(True)

    ''' <summary>
    ''' User-selectable boolean value, determines whether or not to associate
    ''' the first value recorded by the graph to the left end of the
    ''' strip chart(past).
    ''' </summary>
    Private WithEvents chkFixStartN As New CBooleanCtl(False)

    Private _enteringExitingPanAndZoomMode As Boolean = False
    Private _panAndZoomMode As Boolean = False

    Private _toastDuration As Integer = 3000

    Friend supressSaveSettings As Boolean = False


    Private _paintCounts As Integer = 0

    Private FILE_TYPE_NAME_1 As String = "PMA-12 Strip Chart"
    Private FILE_TYPE_VERSION_1 As String = "1.0"

    Public Sub New()
        ' This call is required by the designer.
        InitializeComponent()
    End Sub

    'UserControl overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' The Finally ensures the base class still disposes even if disposing the components
        ' throws.
        Try
            ' When disposing is False, the call comes from finalization, and other managed objects
            ' must not be touched.
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

End Class
