' Exposes an XYGraph's grid, trace, dimension, legend, gate, trigger and marker settings through
' one object with property-grid attributes, where Category, DisplayName and Description label each
' entry and Browsable(False) keeps it out of the grid. Nearly every accessor forwards to the graph
' passed to the constructor or to its _gate, _trigLevel, _simpleMarkers, _deltaMarkers and
' _refLevel members, so reads return the graph's current values. A few accessors add work: the
' Trace setter copies its array, the GridColor setter repaints, and GridLineStyle folds three
' graph flags into one enum.
Option Strict On
Option Explicit On

Imports System.ComponentModel

Public Class XYGraph_Properties

	''' <summary>
	''' Explicit values 0 to 2; NONE is 0, so an unset GRID_LINE_STYLE reads as no grid.
	''' </summary>
	Public Enum GRID_LINE_STYLE As Integer
		NONE = 0
		DASHED = 1
		SOLID = 2
	End Enum


	''' <summary>
	''' Every accessor dereferences this graph, so it must be non-Nothing before any property is
	''' read or written; here it is assigned only in the constructor.
	''' </summary>
	Friend MyParent As XYGraph

	''' <summary>
	''' Friend, so only code inside this library can create the wrapper and bind it to a graph.
	''' </summary>
	Friend Sub New(ByVal parent As XYGraph)
		MyParent = parent
	End Sub

	'GRID PROPERTIES
	'======================================================================================
	Private ReadOnly dBackColor As Color = Color.Black
	<Category("Grid"), DisplayName("Background color"), Description("Sets or gets the grid background color")> _
	Public Property BackColor() As Color
		Get
			' Background color lives on the graph control itself; unlike GridColor, the setter
			' does not call Refresh.
			Return MyParent.BackColor
		End Get
		Set(ByVal value As Color)
			MyParent.BackColor = value
		End Set
	End Property

	<Category("Appearance - General"), DisplayName("Trace color"), Description("Sets or gets the trace color")> _
	Public Property TraceColor() As Color
		Get
			Return MyParent.TraceColor
		End Get
		Set(ByVal value As Color)
			MyParent.TraceColor = value
		End Set
	End Property

	<Category("Grid"), DisplayName("Grid color"), Description("Sets or gets the grid color")> _
	Public Property GridColor() As Color
		Get
			Return MyParent.GridColor
		End Get
		Set(ByVal value As Color)
			MyParent.GridColor = value
			' Forces an immediate repaint so the new grid color shows at once instead of waiting
			' for the next paint.
			MyParent.Refresh()
		End Set
	End Property


	' Get or set the trace, must be an array of PointF
	'----------------------------------------------------------------------
	<Category("Trace"), Description("Sets or gets the current trace as an array of PointF"), Browsable(False)> _
	Public Property Trace() As PointF()
		Get
			' Returns whatever array the graph holds; no copy is made on this side.
			Return MyParent.Trace
		End Get
		Set(ByVal value As PointF())

			' Clone copies the array, and because PointF is a structure the points themselves are
			' copied, so later edits to the caller's array do not change the graph's trace; a
			' Nothing value throws NullReferenceException at Clone.
			MyParent.Trace = CType(value.Clone(), PointF())

		End Set
	End Property

	<Category("Trace"), Description("Sets or gets the current trace length"), Browsable(False)> _
	Public ReadOnly Property TraceLength() As Integer
		Get
			Return MyParent.TraceLength
		End Get
	End Property

	''' <summary>
	''' DefaultValue only tells the designer which value needs no serialization and what Reset
	''' restores; it does not itself set GraphLeft. Per the display names the horizontal axis is in
	''' seconds and the vertical axis in dBm.
	''' </summary>
	<Category("Graph Dimensions"), Description("Sets or gets the left side of the graph"), DisplayName("Graph Left (seconds)"), DefaultValue(CSng(0)), Browsable(False)> _
	Public Property GraphLeft() As Single
		Get
			Return MyParent.GraphLeft
		End Get
		Set(ByVal value As Single)

			MyParent.GraphLeft = value

		End Set
	End Property


	' Get or set the top of the graph
	'----------------------------------------------------------------------

	<Category("Grid"), Description("Sets or gets the top of the graph"), DisplayName("Grid Top (dBm)"), DefaultValue(CSng(20))> _
	Public Property GraphTop() As Single
		Get
			Return MyParent.GraphTop
		End Get
		Set(ByVal value As Single)

			' The top is forwarded unchecked, so any value, including one that puts the top below
			' the bottom, reaches the graph as given.
			MyParent.GraphTop = value

		End Set
	End Property


	' Get or set the width of the graph
	'----------------------------------------------------------------------
	<Category("Graph Dimensions"), Description("Sets or gets the width of the graph"), DisplayName("Graph Width (seconds)"), DefaultValue(CSng(0.25)), Browsable(False)> _
	Public Property GraphWidth() As Single
		Get
			Return MyParent.GraphWidth
		End Get
		Set(ByVal value As Single)

			' No range check here: a zero or negative width reaches the graph as given.
			MyParent.GraphWidth = value

		End Set
	End Property


	' Get or set the height of the graph
	'----------------------------------------------------------------------
	<Category("Grid"), Description("Sets or gets the height of the graph"), DisplayName("Grid Height (dB)"), DefaultValue(CSng(100))> _
	Public Property GraphHeight() As Single
		Get
			Return MyParent.GraphHeight
		End Get
		Set(ByVal value As Single)

			MyParent.GraphHeight = value

		End Set
	End Property


	' Get the bottom of the grid, read only
	'----------------------------------------------------------------------

	<Category("Graph Dimensions"), Description("Reports the bottom of the grid, read only"), DisplayName("Graph Bottom (dBm)"), Browsable(False)> _
	Public ReadOnly Property GraphBottom() As Single
		Get
			' No setter: the graph supplies the bottom, so it is only reported here.
			Return MyParent.GraphBottom
		End Get
	End Property

	' Get the right side of the grid, read only
	'----------------------------------------------------------------------

	<Category("Graph Dimensions"), Description("Reports the right side of the grid, read only"), DisplayName("Graph Right (seconds)"), Browsable(False)> _
	Public ReadOnly Property GraphRight() As Single
		Get
			Return MyParent.GraphRight
		End Get
	End Property

	' Get or set the number of horizontal divisions
	'----------------------------------------------------------------------
	<Category("Grid"), Description("Sets or gets the number of horizontal divisions"), DisplayName("Horizontal divisions"), DefaultValue(10)> _
	Public Property HorizontalDivisions() As Integer
		Get
			Return MyParent.HorizontalDivisions
		End Get
		Set(ByVal value As Integer)
			' The count is forwarded unchecked, so zero or negative values reach the graph as
			' given.
			MyParent.HorizontalDivisions = value
		End Set
	End Property


	' Get or set the number of vertical divisions
	'----------------------------------------------------------------------
	<Category("Grid"), Description("Sets or gets the number of vertical divisions"), DisplayName("Vertical divisions"), DefaultValue(10)> _
	Public Property VerticalDivisions() As Integer
		Get
			Return MyParent.VerticalDivisions
		End Get
		Set(ByVal value As Integer)
			MyParent.VerticalDivisions = value
		End Set
	End Property

	' Determines whether the horizontal lines will be drawn
	'----------------------------------------------------------------------
	<Category("Grid"), Description("Defines whether the horizontal lines will be drawn"), DisplayName("Show horizontal lines"), DefaultValue(True), Browsable(False)> _
	Public Property ShowHorizontalLines() As Boolean
		Get
			Return MyParent.ShowHorizontalLines
		End Get
		Set(ByVal value As Boolean)
			MyParent.ShowHorizontalLines = value
		End Set
	End Property

	' Determines whether the vertical lines will be drawn
	'----------------------------------------------------------------------
	<Category("Grid"), Description("Defines whether the vertical lines will be drawn"), DisplayName("Show vertical lines"), DefaultValue(True), Browsable(False)> _
	Public Property ShowVerticalLines() As Boolean
		Get
			Return MyParent.ShowVerticalLines
		End Get
		Set(ByVal value As Boolean)
			MyParent.ShowVerticalLines = value
		End Set
	End Property

	' Get or set the grid line style
	'----------------------------------------------------------------------
	<Category("Grid"), Description("Determines whether the grid will be drawn as dashed or solid lines"), DisplayName("Grid line style"), DefaultValue(GRID_LINE_STYLE.DASHED)> _
	Public Property GridLineStyle() As GRID_LINE_STYLE
		Get
			' Only the vertical-line flag decides NONE, so with vertical lines on and horizontal
			' lines off the getter still reports DASHED or SOLID from DashedGridLines.
			If MyParent.ShowVerticalLines = False Then
				Return GRID_LINE_STYLE.NONE
			End If
			If MyParent.DashedGridLines = True Then
				Return GRID_LINE_STYLE.DASHED
			End If
			Return GRID_LINE_STYLE.SOLID
		End Get
		Set(ByVal value As GRID_LINE_STYLE)
			' NONE clears both line flags and the dashed flag; any other value shows both line
			' sets and sets dashed only for DASHED, e.g. SOLID gives ShowVerticalLines True,
			' ShowHorizontalLines True, DashedGridLines False, which the getter reads back as
			' SOLID.
			If (value = GRID_LINE_STYLE.NONE) Then
				MyParent.ShowVerticalLines = False
				MyParent.ShowHorizontalLines = False
				MyParent.DashedGridLines = False
			Else
				MyParent.ShowVerticalLines = True
				MyParent.ShowHorizontalLines = True
				MyParent.DashedGridLines = (value = GRID_LINE_STYLE.DASHED)
			End If
		End Set
	End Property


	' GATE PROPERTIES
	'======================================================================================
	<Category("Gate"), Description("Sets the main (left) gate color"), DisplayName("Left gate color"), Browsable(False)> _
	Public Property GateColor() As Color
		Get
			' The getter reads straight from the gate object, whereas the setter goes through the
			' graph's own GateColor property rather than the gate.
			Return MyParent._gate.GateColor
		End Get
		Set(ByVal value As Color)
			MyParent.GateColor = value

		End Set
	End Property

	<Category("Gate"), Description("Sets the secondary (right) gate color"), DisplayName("Right gate color"), Browsable(False)> _
	Public ReadOnly Property SecondaryGateColor() As Color
		Get
			' Read-only here: the right gate's color is taken from its side object and cannot be
			' set through this wrapper.
			Return MyParent._gate.RightGate.SideColor
		End Get
	End Property


	' Legend PROPERTIES
	'======================================================================================

	<Browsable(False), Category("Appearance - General"), Description("Legend can be located in any of the four corners or turned off."), DisplayName("Legend location")> _
	Public Property LegendPosition() As LEGEND
		Get
			Return MyParent.LegendPosition
		End Get
		Set(ByVal value As LEGEND)
			MyParent.LegendPosition = value
		End Set
	End Property

	<Category("Appearance - General"), Description("Legend text color"), DisplayName("Text color")> _
	Public Property LegendTextColor() As Color
		Get
			Return MyParent.LegendTextColor
		End Get
		Set(ByVal value As Color)
			MyParent.LegendTextColor = value
		End Set
	End Property

	<Category("Appearance - General"), Description("Legend font (Microsoft Sans Serif, 8.25pt)"), DisplayName("Font")> _
	Public Property LegendFont() As Font
		Get
			Return MyParent.LegendFont
		End Get
		Set(ByVal value As Font)
			MyParent.LegendFont = value
		End Set
	End Property

	' Draw order
	'----------------------------------------------------------------------
	<Category("Appearance - General"), Description("This sets the draw order of graphical elements (trace, grid, markers, etc.) The last elements are drawn on top."), DisplayName("Draw order"), DefaultValue(DRAW_ORDER_BOTTOM_TOP.Grid_Markers_Trace)> _
	Public Property DrawOrder() As DRAW_ORDER_BOTTOM_TOP

		Get
			' Forwarded as-is; per the description, the element named last in the member is drawn
			' on top, e.g. Grid_Markers_Trace puts the trace above markers and grid.
			Return MyParent.DrawOrder
		End Get
		Set(ByVal value As DRAW_ORDER_BOTTOM_TOP)
			MyParent.DrawOrder = value
		End Set
	End Property


	' Gates PROPERTIES
	'======================================================================================

	' Get or set the gate enable state 
	'----------------------------------------------------------------------
	<Category("Gate"), Description("Determines whether or not the gate is drawn"), DisplayName("Gate on"), DefaultValue(False), Browsable(False)> _
	Public Property GateEnabled() As Boolean
		Get
			' Reads and writes the gate object's Enabled flag directly rather than through a graph
			' property.
			Return MyParent._gate.Enabled
		End Get
		Set(ByVal value As Boolean)
			MyParent._gate.Enabled = value
		End Set
	End Property


	' TRIGGER PROPERTIES
	'======================================================================================

	' Trigger Level PROPERTIES
	'======================================================================================
	' Get or set the trigger level enable state
	'----------------------------------------------------------------------
	<Category("Trigger"), Description("Enables or disables the gate (false)"), DisplayName("Trigger level on"), DefaultValue(False), Browsable(False)> _
	Public Property TriggerLevelEnabled() As Boolean
		Get
			Return MyParent._trigLevel.Enabled
		End Get
		Set(ByVal value As Boolean)
			' Like the gate, the trigger level's Enabled flag is set on the object itself, with no
			' repaint requested here.
			MyParent._trigLevel.Enabled = value
		End Set
	End Property

	' Get or set the global trigger level color
	'----------------------------------------------------------------------
	<Category("Trigger"), Description("Sets the color of the trigger line and grips"), DisplayName("Trigger color"), Browsable(False)> _
	Public Property TriggerColor() As Color
		Get
			Return MyParent._trigLevel.LineColor
		End Get
		Set(ByVal value As Color)
			' One color for the whole trigger level object, read from and stored in its LineColor.
			MyParent._trigLevel.LineColor = value
		End Set
	End Property


	Friend markers() As CMarker

	' Markers
	'----------------------------------------------------------------------
	<Category("Markers"), DisplayName("Makrer #1"), Browsable(False)> _
	Public Property Marker1() As CMarker
		Get
			' Marker1 to Marker5 map to slots 0 to 4 of the graph's _simpleMarkers, which must
			' therefore hold at least five elements or IndexOutOfRangeException is thrown; each
			' setter replaces its slot's content with the given value, Nothing included.
			Return MyParent._simpleMarkers(0)
		End Get
		Set(ByVal value As CMarker)
			MyParent._simpleMarkers(0) = value
		End Set
	End Property

	' Markers
	'----------------------------------------------------------------------
	<Category("Markers"), DisplayName("Makrer #2"), Browsable(False)> _
	Public Property Marker2() As CMarker
		Get
			Return MyParent._simpleMarkers(1)
		End Get
		Set(ByVal value As CMarker)
			MyParent._simpleMarkers(1) = value
		End Set
	End Property
	' Markers
	'----------------------------------------------------------------------
	<Category("Markers"), DisplayName("Makrer #3"), Browsable(False)> _
	Public Property Marker3() As CMarker
		Get
			Return MyParent._simpleMarkers(2)
		End Get
		Set(ByVal value As CMarker)
			MyParent._simpleMarkers(2) = value
		End Set
	End Property

	' Markers
	'----------------------------------------------------------------------
	<Category("Markers"), DisplayName("Makrer #4"), Browsable(False)> _
	Public Property Marker4() As CMarker
		Get
			Return MyParent._simpleMarkers(3)
		End Get
		Set(ByVal value As CMarker)
			MyParent._simpleMarkers(3) = value
		End Set
	End Property

	' Markers
	'----------------------------------------------------------------------
	<Category("Markers"), DisplayName("Makrer #5"), Browsable(False)> _
	Public Property Marker5() As CMarker
		Get
			Return MyParent._simpleMarkers(4)
		End Get
		Set(ByVal value As CMarker)
			MyParent._simpleMarkers(4) = value
		End Set
	End Property

	' Reference level
	'----------------------------------------------------------------------
	<Category("Markers"), Browsable(False)> _
	Public Property ReferenceLine() As CReferenceLine
		Get
			' Gives direct access to the graph's reference line; assigning replaces it in the
			' graph.
			Return MyParent._refLevel
		End Get
		Set(ByVal value As CReferenceLine)
			'Should not use the reference line in the application
			MyParent._refLevel = value
		End Set
	End Property


	' Delta Markers
	'----------------------------------------------------------------------
	<Category("Delta Markers"), DisplayName("Delta Marker #1"), Browsable(False)> _
	Public Property DeltaMarker1() As CDeltaMarker
		Get
			' Delta markers 1 and 2 use slots 0 and 1 of _deltaMarkers, so that array needs at
			' least two elements.
			Return MyParent._deltaMarkers(0)
		End Get
		Set(ByVal value As CDeltaMarker)
			MyParent._deltaMarkers(0) = value
		End Set
	End Property

	' Delta Markers
	'----------------------------------------------------------------------
	<Category("Delta Markers"), DisplayName("Delta Marker #2"), Browsable(False)> _
	Public Property DeltaMarker2() As CDeltaMarker
		Get
			Return MyParent._deltaMarkers(1)
		End Get
		Set(ByVal value As CDeltaMarker)
			MyParent._deltaMarkers(1) = value
		End Set
	End Property
End Class
