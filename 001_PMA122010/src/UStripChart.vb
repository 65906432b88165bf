Option Explicit On
Option Strict On
Imports System.Math
Imports System.ComponentModel
Imports System.Windows.Forms
Imports XYGraphLib
Imports System.Threading
Imports System.Drawing.Drawing2D
Imports System.Drawing.Printing
Imports System.Timers
Imports PESW
Imports PESW.Utility


<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class UStripChart
    Inherits System.Windows.Forms.UserControl
    Implements IStripChart

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    Friend WithEvents mnuShowMarkers1 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuMarkersColor1 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuMarkersStyle1 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuMarkersStyleX1 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuMarkersStyleOpen1 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuMarkersStyleFilled1 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem7 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents mnuShowMarkers2 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuMarkersColor2 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuMarkersStyle2 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuMarkersStyleX2 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuMarkersStyleOpen2 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuMarkersStyleFilled2 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem9 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents mnuShowMarkers3 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuMarkersColor3 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuMarkersStyle3 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuMarkersStyleX3 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuMarkersStyleOpen3 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuMarkersStyleFilled3 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem5 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents PrintWindowToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem10 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents mnuSave As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuOpen As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents SaveFileDialog1 As System.Windows.Forms.SaveFileDialog
    Friend WithEvents OpenFileDialog1 As System.Windows.Forms.OpenFileDialog
    Friend WithEvents lblCursorValue As System.Windows.Forms.Label
    Friend WithEvents SaveImageToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents UseDefaultPrintColorsToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents TextColorToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ShowHideSidePanelToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem1 As System.Windows.Forms.ToolStripSeparator

#Region " Defaults "
    Public Event SelectedTraceChanged As SelectedTraceChangedEventHandler
    Public Event SetToDefaults As SetToDefaultsEventHandler


#End Region

#Region " Inherited properties and values from IStripChart"
    'Interface to top level dialog box
    ''' <summary>
    ''' The leading space separates the arrow from the text it follows.
    ''' </summary>
    Private Const strDownArrow = " ▼"

#End Region

#Region "Variables and Properties"
    ''' <summary>
    ''' Stopwatch reads a monotonic counter, so elapsed times are unaffected by changes to the
    ''' system clock, unlike values taken from Date.Now.
    ''' </summary>
    Private _sw As Stopwatch
    ''' <summary>
    ''' ChangeGraphDimensions flags refreshGraph during change. Changing graph dimensions should not generate new data.
    ''' </summary>
    Private _changingGraphDimensions As Boolean

    ''' <summary>
    ''' Variable used to test for mouse movement
    ''' </summary>
    Private _lastMousePosition As PointF

    ' grid
    '2017_02_20 Four CTrace objects will be created to hold the markers for the four traces. The globals below are for creating the default set of markers for the first edit form. They are in no way used in form plotting and such code.
#Region "Marker settings for first four traces"
#End Region

    'trace

    '2017_02_20 Four CTrace objects will be created to hold parameters for the four traces. The globals below are for creating the default set of CTraces for the first edit form. They are in no way used in form plotting and such code.
#Region "Trace settings for first four traces"
    'Trace 1
    'Trace 2
    'Trace 3
    'Trace 4
#End Region

    'plot

    ' WHich in ManagedPlot.vb is where grid is drawn. If <true> then drawn after traces are drawn


    ' This variable is used as a flag when the chart is dropped into a GARNOTIXAmplifierTest.
    ' When it is dropped into a GARNOTIXAmplifierNFTEST it needs to default to being docked.
    ' When this variable is set to true, the chart is docked within the form in which it is dropped.
    ' When this variable is set to false, the chart behaves like its original self and can be expanded, docked, minized to its own control box.
    Private _maximizeMeasurementData As Boolean
    ''' <summary>
    ''' Held as Object, so with Option Strict On it must be cast explicitly (CType or DirectCast)
    ''' before any member of the parent can be used.
    ''' </summary>
    Private _originalMDIParent As Object

    Private _MeasurementValue As Double

    ' Option to preserve the preferred size of Userstripchart.

#End Region

#Region " Constants"
    ''' <summary>
    ''' The F suffix makes these defaults Single. With left -10 and width 20 the default window runs
    ''' from x = -10 to x = 10. Top 10 with height 20 likewise covers the 20 units below 10, down to
    ''' -10.
    ''' </summary>
    Private Const GRAPH_DEFAULT_LEFT = -10.0F
    Private Const GRAPH_DEFAULT_TOP = 10.0F
    Private Const GRAPH_DEFAULT_WIDTH = 20.0F
    Private Const GRAPH_DEFAULT_HEIGHT = 20.0F

    ''' <summary>
    ''' This is a position in a list of spans, not a span itself. It is valid only while that list
    ''' has at least five entries (indexes 0 to 4).
    ''' </summary>
    Private Const DEFAULT_SPAN_INDEX = 4
    Private Const DEFAULT_SCOLLING_INDEX As Integer = 0
    Private Const MIN_SPAN As Single = 1.0F
    Private Const MAX_SPAN As Single = 36000.0F
    Private Const PAUSE_AUTO_SCROLL_MESSAGE As String = "Pause Auto-Scroll"
    Private Const RESUME_AUTO_SCROLL_MESSAGE As String = "Resume Auto-Scroll"
#End Region

#Region " MOUSE ZOOMING"
    ' mouse for zooming
    Private Const ZOOM_FACTOR As Single = 2.5F
#End Region


#Region " TOAST MESSAGE "
    ''' <summary>
    ''' HideCaret calls accumulate, so the caret stays hidden until ShowCaret has been called once
    ''' for each hide.
    ''' </summary>
    Private Declare Function HideCaret Lib "user32" Alias "HideCaret" (ByVal hwnd As Integer) As Integer

#End Region

#Region " ZOOM Link and Sync "
    ''' <summary>
    ''' Raise occurs <list type="bullet">
    ''' <item> Upon change of zoom from any source. After zoom has changed.</item>
    ''' <item> When syncing or linking panels. </item>
    ''' </list>
    ''' A new zoom change has occured
    ''' </summary>
    ''' <remarks></remarks>
    Public Event ZoomChange As ZoomChangeEventHandler
#End Region

End Class
