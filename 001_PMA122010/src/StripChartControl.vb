' Exposes the settings of a UStripChart strip-chart control as one property object that a property
' grid can edit, with each property reading or writing the owning control's fields, menu items and
' up-down controls. Setters usually apply a change by calling PerformClick on the matching
' context-menu item, so the menu's own Click handler does the work, then persist it with
' SaveSettings and often repaint with Refresh. A selected-trace field picks which of the four
' numbered per-trace field groups the "Trace && Data Markers" properties address, and changing it
' raises SelectedTraceChanged. The numbered per-trace properties carry Browsable(False), so a
' property grid hides them and only code can reach them. The object must be built with its parent
' control, because every accessor dereferences that reference.
Imports System.Drawing.Printing
Imports System.ComponentModel
Imports System.ComponentModel.Design


Public Class StripChartControl
#Region "Class Attributes and Enums"
    ''' <summary>
    ''' Owning chart control that every property reads and writes. Only the constructor that takes a
    ''' parent assigns it, so that constructor must run before any property is used.
    ''' </summary>
    Private parentControl As UStripChart
    ''' <summary>
    ''' Selection used by every Sel* property. Its numeric value also serves directly as the index
    ''' into parentControl._traces, so it must stay below that collection's count wherever it is
    ''' used to index it.
    ''' </summary>
    Private _selectedTrace As TRACES = TRACES.TRACE_1
    Private _scrollingMode As UStripChart.SCROLLING_CMDS = UStripChart.SCROLLING_CMDS.CMD_AUTO_SCROLLING
    ''' <summary>
    ''' Signature for SelectedTraceChanged; the argument is the newly stored selection, not the
    ''' previous one.
    ''' </summary>
    Public Delegate Sub SelectedTraceChangedEventHandler(ByVal selTrace As TRACES)
    ''' <summary>
    ''' Raised by the SelTrace setter on every assignment, including one that repeats the trace
    ''' already selected.
    ''' </summary>
    Public Event SelectedTraceChanged As SelectedTraceChangedEventHandler


#End Region

#Region "Strip Chart Enums"
    ''' <summary>
    ''' Members are numbered implicitly from 0 to 5 in the order listed.
    ''' </summary>
    Public Enum V_RES
        _0_2_dB
        _0_5_dB
        _1_dB
        _2_dB
        _5_dB
        _10_dB
    End Enum
    ''' <summary>
    ''' Numbered 0 to 2 in the order listed, so the DefaultValue(0) on CtlDrawMode denotes
    ''' ANTI_ALIAS. CtlDrawMode maps each member to one GDI+ SmoothingMode.
    ''' </summary>
    Public Enum TraceDrawMode
        ANTI_ALIAS
        FAST
        HIGH_QUALITY
    End Enum
    ''' <summary>
    ''' Autoscrolling is 0 and Paused is 1. DataDisplay passes these numbers straight to and from
    ''' cboScrolling.SelectedIndex, so the combo box's first two items must stay in this order.
    ''' </summary>
    Public Enum TraceDataDisplay
        Autoscrolling
        Paused
    End Enum

#End Region

#Region "Class General Properties"


    '***************************************************************************************
    '* General (Non-Categorized) Properties
    '***************************************************************************************

    <Category("General"), Browsable(True), DisplayName("Background Color"), [ReadOnly](False), DefaultValue(False), Description("Sets background color of the display span of the display grid (1 second to 10 hours)")>
    Public Property CtlBackGroundColor() As Color
        Get
            ' Reads the graph picture box rather than the user control. The setter keeps both
            ' colours equal, so either would agree unless something else changes one of them.
            Return parentControl.pbGraph.BackColor
        End Get
        Set(ByVal value As Color)
            ' The menu item's image is updated first, then both back colours, then SaveSettings
            ' persists the change, and Refresh repaints last so that the new colour is drawn.
            parentControl.BackgroundColorToolStripMenuItem.Image = ColorSwatchImage(value)
            parentControl.BackColor = value
            parentControl.pbGraph.BackColor = value
            parentControl.SaveSettings()
            parentControl.Refresh()
        End Set
    End Property

    <Category("General"), Browsable(True), DisplayName("Text Color"), [ReadOnly](False), DefaultValue(False), Description("Sets color of the text")>
    Public Property CtlForeGroundColor() As Color
        Get
            ' The text colour is the user control's own ForeColor, with no separate field.
            Return parentControl.ForeColor
        End Get
        Set(ByVal value As Color)
            ' Same order as the background colour: menu image, colour, SaveSettings, Refresh.
            parentControl.TextColorToolStripMenuItem.Image = ColorSwatchImage(value)
            parentControl.ForeColor = value
            parentControl.SaveSettings()
            parentControl.Refresh()
        End Set
    End Property

    <Category("General"), Browsable(True), DisplayName("Defaults"), [ReadOnly](False), DefaultValue(False), Description("Set display to default state")>
    Public Property SetToDefaults() As Boolean
        Get
            ' Always reports True, whatever has happened, so a property grid always shows the same
            ' value.
            Return True
        End Get
        Set(ByVal value As Boolean)
            ' The assigned value is not read, so assigning either True or False through the grid
            ' asks the parent to raise its set-to-defaults event.
            parentControl.RaiseSetToDefaultsEvent()
        End Set
    End Property

#End Region

#Region "Grid Properties"

    <Category("Grid"), Browsable(True), DisplayName("Grid Color"), [ReadOnly](False), DefaultValue(False), Description("Sets the color of the grid")> _
    Public Property CtlGridColor() As Color
        Get
            ' The grid colour is held in a parent field rather than in a control, so writing it
            ' causes no repaint by itself.
            Return parentControl._gridColor
        End Get
        Set(ByVal value As Color)
            parentControl.GridColorToolStripMenuItem.Image = ColorSwatchImage(value)
            ' Because only the field changes, the Refresh below is what makes the new grid colour
            ' appear.
            parentControl._gridColor = value
            parentControl.SaveSettings()
            parentControl.Refresh()
        End Set
    End Property

    <Category("Grid"), Browsable(True), DisplayName("Show Grid"), [ReadOnly](False), DefaultValue(False), Description("Sets wither the grid is visible")> _
     Public Property CtlGridVisible() As Boolean
        Get
            Return parentControl._showGrid
        End Get
        Set(ByVal value As Boolean)
            ' The field alone does not repaint, so Refresh follows after the save.
            parentControl._showGrid = value
            parentControl.SaveSettings()
            parentControl.Refresh()
        End Set
    End Property

    <Category("Grid"), Browsable(True), DisplayName("Grid On Top"), [ReadOnly](False), DefaultValue(False), Description("Sets wither the grid is drawn on top (last) of or beneath the trace (first)")> _
    Public Property CtlGridOnTop() As Boolean
        Get
            Return parentControl._drawGridLast
        End Get
        Set(ByVal value As Boolean)
            ' The parent's field name reads as drawing the grid last when True; the setter only
            ' stores it, persists it and repaints.
            parentControl._drawGridLast = value
            parentControl.SaveSettings()
            parentControl.Refresh()
        End Set
    End Property

#End Region

#Region "General and Trace"

    <Category("General"), Browsable(True), DisplayName("Draw mode"), [ReadOnly](False), DefaultValue(0), Description("Sets the draw (smoothing) mode")> _
     Public Property CtlDrawMode() As TraceDrawMode
        Get
            ' Maps the parent's SmoothingMode back to this enum. Any mode not listed, such as
            ' SmoothingMode.None or SmoothingMode.Default, is reported as ANTI_ALIAS, the same as
            ' the Case Else branch.
            Select Case parentControl._smoothing
                Case Drawing2D.SmoothingMode.AntiAlias
                    Return TraceDrawMode.ANTI_ALIAS
                Case Drawing2D.SmoothingMode.HighSpeed
                    Return TraceDrawMode.FAST
                Case Drawing2D.SmoothingMode.HighQuality
                    Return TraceDrawMode.HIGH_QUALITY
                Case Else
                    Return TraceDrawMode.ANTI_ALIAS
            End Select

        End Get
        Set(ByVal value As TraceDrawMode)
            ' The setter never writes _smoothing itself; it clicks the matching menu item so that
            ' the menu's Click handler applies the mode.
            Select Case value
                Case TraceDrawMode.FAST
                    parentControl.FastToolStripMenuItem.PerformClick()
                Case TraceDrawMode.ANTI_ALIAS
                    parentControl.AntiAliasToolStripMenuItem.PerformClick()
                Case TraceDrawMode.HIGH_QUALITY
                    parentControl.HighQualityToolStripMenuItem.PerformClick()
            End Select

            ' Persisted after the click, so whatever state the Click handler left is what gets
            ' saved.
            parentControl.SaveSettings()
        End Set
    End Property

    <Category("Trace && Data Markers"), Browsable(True), DisplayName("* Selected Trace"), Description("Selects the trace to which other properties apply")>
    Public Property SelTrace() As TRACES

        Get
            ' Assigning to the property name sets the getter's return value, a Visual Basic idiom.
            SelTrace = _selectedTrace

        End Get
        Set(ByVal value As TRACES)

            ' Stored before the event is raised, so handlers that read SelTrace or any Sel*
            ' property already see the new trace.
            _selectedTrace = value
            RaiseEvent SelectedTraceChanged(_selectedTrace)

        End Set

    End Property

    <Category("Trace && Data Markers"), Browsable(True), DisplayName("Device SN#"), Description("Gets the serial number of sensor associated with the selected Trace ")>
    Public ReadOnly Property SelTraceSN() As String

        Get
            ' Returns an empty string unless a trace entry exists at the selected index. For
            ' example, with two entries GetUpperBound(0) is 1, so a selection whose value is 2 or
            ' 3 gives "".
            SelTraceSN = ""
            If Not IsNothing(parentControl._traces) Then
                If parentControl._traces.GetUpperBound(0) >= _selectedTrace Then
                    SelTraceSN = parentControl._traces(_selectedTrace)._SN
                End If
            End If
        End Get

    End Property

    <Category("Trace && Data Markers"), Browsable(True), DisplayName("Trace Color"), Description("Gets the color of the selected Trace ")> _
    Public Property SelTraceColor() As Color

        Get
            ' Each of the four TRACES members maps to its own numbered colour field. A value
            ' outside them falls through the Select, and the getter then returns the default Color
            ' value.
            Select Case _selectedTrace
                Case TRACES.TRACE_1
                    Return parentControl._traceColor1
                Case TRACES.TRACE_2
                    Return parentControl._traceColor2
                Case TRACES.TRACE_3
                    Return parentControl._traceColor3
                Case TRACES.TRACE_4
                    Return parentControl._traceColor4
            End Select
        End Get
        Set(ByVal value As Color)
            ' Writes the parent's per-trace colour field, which is the value SaveSettings
            ' persists. Only the trace 1 branch also updates its menu item image.
            Select Case _selectedTrace
                Case TRACES.TRACE_1
                    parentControl._traceColor1 = value
                    parentControl.mnuColorTrace1.Image = ColorSwatchImage(value)
                Case TRACES.TRACE_2
                    parentControl._traceColor2 = value
                Case TRACES.TRACE_3
                    parentControl._traceColor3 = value
                Case TRACES.TRACE_4
                    parentControl._traceColor4 = value
            End Select

            parentControl.SaveSettings()

            ' The live trace object is updated only when _traces has an element at the selected
            ' index. For example, a Count of 2 accepts only selections whose values are 0 or 1.
            ' This test, unlike the serial-number getter, assumes _traces is not Nothing.
            If parentControl._traces.Count > _selectedTrace Then parentControl._traces(_selectedTrace)._traceColor = value

            ' Saved again after the live trace object has been updated.
            parentControl.SaveSettings()
        End Set
    End Property

    <Category("Trace && Data Markers"), Browsable(True), DisplayName("Trace Visible"), Description("Determines if the selected Trace is visible")> _
    Public Property SelTraceVisible() As Boolean

        Get
            ' Same per-trace mapping as the colour getter, but with an explicit fallback below.
            Select Case _selectedTrace
                Case TRACES.TRACE_1
                    Return parentControl._traceVisible1
                Case TRACES.TRACE_2
                    Return parentControl._traceVisible2
                Case TRACES.TRACE_3
                    Return parentControl._traceVisible3
                Case TRACES.TRACE_4
                    Return parentControl._traceVisible4
            End Select

            ' Reached only when the selection matches none of the four cases; it then reports
            ' trace 1's visibility.
            Return parentControl._traceVisible1
        End Get
        Set(ByVal value As Boolean)

            ' Visibility is changed through the selected trace's mnuShowTraceN Click handler. The
            ' passed value is not consulted here, so the resulting state depends on that handler.
            Select Case _selectedTrace
                Case TRACES.TRACE_1
                    parentControl.mnuShowTrace1.PerformClick()
                Case TRACES.TRACE_2
                    parentControl.mnuShowTrace2.PerformClick()
                Case TRACES.TRACE_3
                    parentControl.mnuShowTrace3.PerformClick()
                Case TRACES.TRACE_4
                    parentControl.mnuShowTrace4.PerformClick()
            End Select

            parentControl.SaveSettings()
        End Set
    End Property

    <Category("Trace && Data Markers"), Browsable(True), DisplayName("Data Markers color"), Description("Determines data marker color for the selected trace")> _
    Public Property SelTraceMarkerColor() As Color

        Get
            ' A selection outside the four cases falls through and returns the default Color
            ' value.
            Select Case _selectedTrace
                Case TRACES.TRACE_1
                    Return parentControl._markerColor1
                Case TRACES.TRACE_2
                    Return parentControl._markerColor2
                Case TRACES.TRACE_3
                    Return parentControl._markerColor3
                Case TRACES.TRACE_4
                    Return parentControl._markerColor4
            End Select
        End Get

        Set(ByVal value As Color)

            ' Stores the marker colour in the parent's numbered field; only the trace 1 branch
            ' also refreshes a menu image.
            Select Case _selectedTrace
                Case TRACES.TRACE_1
                    parentControl.mnuMarkersColor1.Image = ColorSwatchImage(value)
                    parentControl._markerColor1 = value
                Case TRACES.TRACE_2
                    parentControl._markerColor2 = value
                Case TRACES.TRACE_3
                    parentControl._markerColor3 = value
                Case TRACES.TRACE_4
                    parentControl._markerColor4 = value
            End Select

            parentControl.SaveSettings()

            ' Copies the colour into the live trace object when one exists at the selected index,
            ' using the same Count test as SelTraceColor, and then saves again.
            If parentControl._traces.Count > _selectedTrace Then parentControl._traces(_selectedTrace)._markerColor = value
            parentControl.SaveSettings()

        End Set

    End Property

    <Category("Trace && Data Markers"), Browsable(True), DisplayName("Data Markers Visible"), Description("Determines if the data markers are visible for the selected Trace")> _
     Public Property SelTraceMarkerVisible() As Boolean
        Get
            ' Reads the parent's per-trace marker visibility flag; an unmatched selection falls
            ' back to trace 1.
            Select Case _selectedTrace
                Case TRACES.TRACE_1
                    Return parentControl._markerVisible1
                Case TRACES.TRACE_2
                    Return parentControl._markerVisible2
                Case TRACES.TRACE_3
                    Return parentControl._markerVisible3
                Case TRACES.TRACE_4
                    Return parentControl._markerVisible4
            End Select
            Return parentControl._markerVisible1
        End Get
        Set(ByVal value As Boolean)
            ' Applied by clicking the selected trace's mnuShowMarkersN item; the passed value is
            ' not consulted, so that item's Click handler decides the new state.
            Select Case _selectedTrace
                Case TRACES.TRACE_1
                    parentControl.mnuShowMarkers1.PerformClick()
                Case TRACES.TRACE_2
                    parentControl.mnuShowMarkers2.PerformClick()
                Case TRACES.TRACE_3
                    parentControl.mnuShowMarkers3.PerformClick()
                Case TRACES.TRACE_4
                    parentControl.mnuShowMarkers4.PerformClick()
            End Select
            parentControl.SaveSettings()
        End Set
    End Property

    <Category("Trace && Data Markers"), Browsable(True), DisplayName("Data Markers Style"), Description("Determines the data marker style for the selected Trace")> _
    Public Property SelTraceMarkerStyle() As UStripChart.MARKER_STYLE

        Get
            ' Returns the stored style for the selected trace, or trace 1's style if the selection
            ' matches none of the four cases.
            Select Case _selectedTrace
                Case TRACES.TRACE_1
                    Return parentControl._markerStyle1
                Case TRACES.TRACE_2
                    Return parentControl._markerStyle2
                Case TRACES.TRACE_3
                    Return parentControl._markerStyle3
                Case TRACES.TRACE_4
                    Return parentControl._markerStyle4
            End Select
            Return parentControl._markerStyle1
        End Get
        Set(ByVal value As UStripChart.MARKER_STYLE)
            ' For the selected trace, the setter clicks the menu item that matches the style and
            ' then calls SetMarkerStyle with the one-based trace number. For example, TRACE_3 with
            ' FILLED_RECT clicks mnuMarkersStyleFilled3 and then calls SetMarkerStyle(3,
            ' FILLED_RECT).
            Select Case _selectedTrace
                Case TRACES.TRACE_1
                    ' A style other than the three listed clicks no menu item but still reaches
                    ' SetMarkerStyle below.
                    Select Case value
                        Case UStripChart.MARKER_STYLE.X_MKR
                            parentControl.mnuMarkersStyleX1.PerformClick()
                        Case UStripChart.MARKER_STYLE.FILLED_RECT
                            parentControl.mnuMarkersStyleFilled1.PerformClick()
                        Case UStripChart.MARKER_STYLE.OPEN_RECT
                            parentControl.mnuMarkersStyleOpen1.PerformClick()
                    End Select
                    parentControl.SetMarkerStyle(1, value)
                Case TRACES.TRACE_2
                    Select Case value
                        Case UStripChart.MARKER_STYLE.X_MKR
                            parentControl.mnuMarkersStyleX2.PerformClick()
                        Case UStripChart.MARKER_STYLE.FILLED_RECT
                            parentControl.mnuMarkersStyleFilled2.PerformClick()
                        Case UStripChart.MARKER_STYLE.OPEN_RECT
                            parentControl.mnuMarkersStyleOpen2.PerformClick()
                    End Select
                    parentControl.SetMarkerStyle(2, value)
                Case TRACES.TRACE_3
                    Select Case value
                        Case UStripChart.MARKER_STYLE.X_MKR
                            parentControl.mnuMarkersStyleX3.PerformClick()
                        Case UStripChart.MARKER_STYLE.FILLED_RECT
                            parentControl.mnuMarkersStyleFilled3.PerformClick()
                        Case UStripChart.MARKER_STYLE.OPEN_RECT
                            parentControl.mnuMarkersStyleOpen3.PerformClick()
                    End Select
                    parentControl.SetMarkerStyle(3, value)
                Case TRACES.TRACE_4
                    Select Case value
                        Case UStripChart.MARKER_STYLE.X_MKR
                            parentControl.mnuMarkersStyleX4.PerformClick()
                        Case UStripChart.MARKER_STYLE.FILLED_RECT
                            parentControl.mnuMarkersStyleFilled4.PerformClick()
                        Case UStripChart.MARKER_STYLE.OPEN_RECT
                            parentControl.mnuMarkersStyleOpen4.PerformClick()
                    End Select
                    parentControl.SetMarkerStyle(4, value)
            End Select

            ' One save after both the menu click and SetMarkerStyle, so it captures their combined
            ' effect.
            parentControl.SaveSettings()
        End Set
    End Property

#End Region

#Region "Trace 1 Properties"
    'Trace 1
    <Category("Trace 1"), Browsable(False), DisplayName("Marker Color"), Description("Sets the color of markers 1")> _
    Public Property CtlMarkerColor1() As Color
        Get
            ' Trace 1 marker colour, hidden from the property grid; code can still use it
            ' alongside SelTraceMarkerColor.
            Return parentControl._markerColor1
        End Get
        Set(ByVal value As Color)
            ' Writes the field and saves first, then updates the live trace 1 object if it exists,
            ' repaints, and saves again.
            parentControl._markerColor1 = value
            parentControl.SaveSettings()
            ' Count > 0 ensures at least one entry exists before indexing with TRACE_1.
            If parentControl._traces.Count > 0 Then parentControl._traces(TRACES.TRACE_1)._markerColor = value
            parentControl.Refresh()
            parentControl.SaveSettings()
        End Set
    End Property

    <Category("Trace 1"), Browsable(False), DisplayName("Marker Visible"), [ReadOnly](False), DefaultValue(False), Description("Sets the visibility of markers 1")> _
     Public Property CtlShowMarker1() As Boolean
        Get
            ' Hidden from the grid; returns the parent's stored flag for trace 1's markers.
            Return parentControl._markerVisible1
        End Get
        Set(ByVal value As Boolean)
            ' Unlike CtlShowMarker2 to CtlShowMarker4, this setter stores the value directly
            ' rather than clicking a menu item, so the value passed is the value applied.
            parentControl._markerVisible1 = value
            ' Also pushed into the live trace 1 object so the next paint uses it, guarded by Count
            ' > 0.
            If parentControl._traces.Count > 0 Then parentControl._traces(TRACES.TRACE_1)._markerVisible = value
            parentControl.Refresh()
            parentControl.SaveSettings()
        End Set
    End Property

    <Category("Trace 1"), Browsable(False), DisplayName("Marker Style"), Description("Sets the style of marker 1")> _
    Public Property CtlMarkerStyle1() As UStripChart.MARKER_STYLE
        Get
            ' Hidden from the grid; returns the parent's stored style for trace 1.
            Return parentControl._markerStyle1
        End Get
        Set(ByVal value As UStripChart.MARKER_STYLE)
            ' Same click-then-SetMarkerStyle sequence as the TRACE_1 branch of
            ' SelTraceMarkerStyle.
            Select Case value
                Case UStripChart.MARKER_STYLE.X_MKR
                    parentControl.mnuMarkersStyleX1.PerformClick()
                Case UStripChart.MARKER_STYLE.FILLED_RECT
                    parentControl.mnuMarkersStyleFilled1.PerformClick()
                Case UStripChart.MARKER_STYLE.OPEN_RECT
                    parentControl.mnuMarkersStyleOpen1.PerformClick()
            End Select
            parentControl.SetMarkerStyle(1, value)

            parentControl.SaveSettings()
        End Set
    End Property
    'End Trace 1
#End Region

#Region "Trace 2 Properties"
    'trace 2
    <Category("Trace 2"), Browsable(False), DisplayName("Marker Color"), Description("Sets the color of marker 2")> _
    Public Property CtlMarkerColor2() As Color
        Get
            ' Hidden from the grid; returns the parent's stored marker colour for trace 2.
            Return parentControl._markerColor2
        End Get
        Set(ByVal value As Color)
            ' No Refresh follows here, so the new colour appears on the next repaint.
            parentControl._markerColor2 = value
            parentControl.SaveSettings()
            ' Count > 1 ensures a second entry exists before indexing with TRACE_2.
            If parentControl._traces.Count > 1 Then parentControl._traces(TRACES.TRACE_2)._markerColor = value
            parentControl.SaveSettings()
        End Set
    End Property

    <Category("Trace 2"), Browsable(False), DisplayName("Marker Visible"), [ReadOnly](False), DefaultValue(False), Description("Sets the visibility of marker 2")> _
     Public Property CtlShowMarker2() As Boolean
        Get
            ' Hidden from the grid; returns the parent's stored flag for trace 2's markers.
            Return parentControl._markerVisible2
        End Get
        Set(ByVal value As Boolean)
            ' Applied through the menu item's Click handler; the value passed is not read.
            parentControl.mnuShowMarkers2.PerformClick()
            parentControl.SaveSettings()
        End Set
    End Property

    <Category("Trace 2"), Browsable(False), DisplayName("Marker Style"), Description("Sets the style of marker 2")> _
    Public Property CtlMarkerStyle2() As UStripChart.MARKER_STYLE
        Get
            ' Hidden from the grid; returns the parent's stored style for trace 2.
            Return parentControl._markerStyle2
        End Get
        Set(ByVal value As UStripChart.MARKER_STYLE)
            ' The menu item is clicked first and SetMarkerStyle(2, value) then applies the style,
            ' as in SelTraceMarkerStyle.
            Select Case value
                Case UStripChart.MARKER_STYLE.X_MKR
                    parentControl.mnuMarkersStyleX2.PerformClick()
                Case UStripChart.MARKER_STYLE.FILLED_RECT
                    parentControl.mnuMarkersStyleFilled2.PerformClick()
                Case UStripChart.MARKER_STYLE.OPEN_RECT
                    parentControl.mnuMarkersStyleOpen2.PerformClick()
            End Select
            parentControl.SetMarkerStyle(2, value)

            parentControl.SaveSettings()
        End Set
    End Property
    'End trace 2
#End Region

#Region "Trace 3 Properties"
    'trace 3
    <Category("Trace 3"), Browsable(False), DisplayName("Marker Color"), Description("Sets the color of marker 3")> _
    Public Property CtlMarkerColor3() As Color
        Get
            ' Hidden from the grid; returns the parent's stored marker colour for trace 3.
            Return parentControl._markerColor3
        End Get
        Set(ByVal value As Color)
            parentControl._markerColor3 = value
            parentControl.SaveSettings()
            ' Count > 2 ensures a third entry exists before indexing with TRACE_3.
            If parentControl._traces.Count > 2 Then parentControl._traces(TRACES.TRACE_3)._markerColor = value
            parentControl.SaveSettings()
        End Set
    End Property

    <Category("Trace 3"), Browsable(False), DisplayName("Marker Visible"), [ReadOnly](False), DefaultValue(False), Description("Sets the visibility of marker 3")> _
     Public Property CtlShowMarker3() As Boolean
        Get
            ' Hidden from the grid; returns the parent's stored flag for trace 3's markers.
            Return parentControl._markerVisible3
        End Get
        Set(ByVal value As Boolean)
            ' Applied through mnuShowMarkers3's Click handler without reading the value.
            parentControl.mnuShowMarkers3.PerformClick()
            parentControl.SaveSettings()
        End Set
    End Property

    <Category("Trace 3"), Browsable(False), DisplayName("Marker Style"), Description("Sets the style of marker 3")> _
     Public Property CtlMarkerStyle3() As UStripChart.MARKER_STYLE
        Get
            ' Hidden from the grid; returns the parent's stored style for trace 3.
            Return parentControl._markerStyle3
        End Get
        Set(ByVal value As UStripChart.MARKER_STYLE)
            ' The menu click comes before SetMarkerStyle(3, value), and SaveSettings runs after
            ' both.
            Select Case value
                Case UStripChart.MARKER_STYLE.X_MKR
                    parentControl.mnuMarkersStyleX3.PerformClick()
                Case UStripChart.MARKER_STYLE.FILLED_RECT
                    parentControl.mnuMarkersStyleFilled3.PerformClick()
                Case UStripChart.MARKER_STYLE.OPEN_RECT
                    parentControl.mnuMarkersStyleOpen3.PerformClick()
            End Select
            parentControl.SetMarkerStyle(3, value)

            parentControl.SaveSettings()
            parentControl.SaveSettings()
        End Set
    End Property
    'End trace 3
#End Region

#Region "Trace 4 Properties"
    'Trace 4
    <Category("Trace 4"), Browsable(False), DisplayName("Marker Color"), Description("Sets the color of marker 4")> _
    Public Property CtlMarkerColor4() As Color
        Get
            ' Hidden from the grid; returns the parent's stored marker colour for trace 4.
            Return parentControl._markerColor4
        End Get
        Set(ByVal value As Color)
            parentControl._markerColor4 = value
            parentControl.SaveSettings()
            ' Count > 3 ensures a fourth entry exists before indexing with TRACE_4.
            If parentControl._traces.Count > 3 Then parentControl._traces(TRACES.TRACE_4)._markerColor = value
            parentControl.SaveSettings()
        End Set
    End Property

    <Category("Trace 4"), Browsable(False), DisplayName("Marker Visible"), [ReadOnly](False), DefaultValue(False), Description("Sets the visibility of marker 4")> _
    Public Property CtlShowMarker4() As Boolean
        Get
            ' Hidden from the grid; returns the parent's stored flag for trace 4's markers.
            Return parentControl._markerVisible4
        End Get
        Set(ByVal value As Boolean)
            ' Applied through mnuShowMarkers4's Click handler without reading the value.
            parentControl.mnuShowMarkers4.PerformClick()
            parentControl.SaveSettings()
        End Set
    End Property

    <Category("Trace 4"), Browsable(False), DisplayName("Marker Style"), Description("Sets the style of marker 4")> _
    Public Property CtlMarkerStyle4() As UStripChart.MARKER_STYLE
        Get
            ' Hidden from the grid; returns the parent's stored style for trace 4.
            Return parentControl._markerStyle4
        End Get
        Set(ByVal value As UStripChart.MARKER_STYLE)
            ' The menu click comes before SetMarkerStyle(4, value), and SaveSettings runs after
            ' both.
            Select Case value
                Case UStripChart.MARKER_STYLE.X_MKR
                    parentControl.mnuMarkersStyleX4.PerformClick()
                Case UStripChart.MARKER_STYLE.FILLED_RECT
                    parentControl.mnuMarkersStyleFilled4.PerformClick()
                Case UStripChart.MARKER_STYLE.OPEN_RECT
                    parentControl.mnuMarkersStyleOpen4.PerformClick()
            End Select
            parentControl.SetMarkerStyle(4, value)

            parentControl.SaveSettings()
        End Set
    End Property

#End Region

#Region "Trace1 General Properties"
    <Category("Trace 1"), Browsable(False), DisplayName("Device SN#"), Description("Gets the serial number of the sensor associated with Trace 1")> _
    Public ReadOnly Property CtlTraceSN1() As String
        Get
            ' Same guard as SelTraceSN, fixed on TRACE_1: empty when _traces is Nothing or has no
            ' element at that index.
            CtlTraceSN1 = ""
            If Not IsNothing(parentControl._traces) Then
                If parentControl._traces.GetUpperBound(0) >= TRACES.TRACE_1 Then
                    CtlTraceSN1 = parentControl._traces(TRACES.TRACE_1)._SN
                End If

            End If

        End Get
    End Property

    <Category("Trace 1"), Browsable(False), DisplayName("Trace Color"), Description("Sets the color of the trace 1")> _
    Public Property CtlTraceColor1() As Color
        Get
            ' Hidden from the grid; returns the parent's stored colour for trace 1.
            Return parentControl._traceColor1
        End Get
        Set(ByVal value As Color)
            ' Saved before the live trace object is updated, and no Refresh follows, so the change
            ' shows on the next repaint.
            parentControl._traceColor1 = value
            parentControl.SaveSettings()
            If parentControl._traces.Count > 0 Then
                parentControl._traces(TRACES.TRACE_1)._traceColor = value
            End If
        End Set
    End Property

    <Category("Trace 1"), Browsable(False), DisplayName("Trace Visible"), [ReadOnly](False), DefaultValue(False), Description("Sets the visibility of the trace 1")> _
     Public Property CtlShowTrace1() As Boolean
        Get
            ' Hidden from the grid; returns the parent's stored visibility flag for trace 1.
            Return parentControl._traceVisible1
        End Get
        Set(ByVal value As Boolean)
            ' Clicks the menu item, then also copies the passed value into the live trace 1 object
            ' when one exists, and repaints before saving.
            parentControl.mnuShowTrace1.PerformClick()
            If parentControl._traces.Count > 0 Then parentControl._traces(TRACES.TRACE_1)._traceVisible = value
            parentControl.Refresh()
            parentControl.SaveSettings()
        End Set
    End Property

#End Region

#Region "Trace 2 General Properties"
    'Trace 2
    <Category("Trace 2"), Browsable(False), DisplayName("Device SN#"), Description("Gets the serial number of the sensor associated with Trace 2")> _
    Public ReadOnly Property CtlTraceSN2() As String
        Get
            ' Empty unless _traces exists and has an element at TRACE_2.
            CtlTraceSN2 = ""
            If Not IsNothing(parentControl._traces) Then
                If parentControl._traces.GetUpperBound(0) >= TRACES.TRACE_2 Then
                    CtlTraceSN2 = parentControl._traces(TRACES.TRACE_2)._SN
                End If
            End If

        End Get
    End Property

    <Category("Trace 2"), Browsable(False), DisplayName("Trace Color"), Description("Sets the color of the trace 2")> _
    Public Property CtlTraceColor2() As Color
        Get
            ' Hidden from the grid; returns the parent's stored colour for trace 2.
            Return parentControl._traceColor2
        End Get
        Set(ByVal value As Color)
            ' Field first, then SaveSettings, then the live trace object when at least two entries
            ' exist.
            parentControl._traceColor2 = value
            parentControl.SaveSettings()
            If parentControl._traces.Count > 1 Then
                parentControl._traces(TRACES.TRACE_2)._traceColor = value
            End If
        End Set
    End Property

    <Category("Trace 2"), Browsable(False), DisplayName("Trace Visible"), [ReadOnly](False), DefaultValue(False), Description("Sets the visibility of the trace 2")> _
     Public Property CtlShowTrace2() As Boolean
        Get
            ' Hidden from the grid; returns the parent's stored visibility flag for trace 2.
            Return parentControl._traceVisible2
        End Get
        Set(ByVal value As Boolean)
            ' The change is made entirely by the mnuShowTrace2 Click handler.
            parentControl.mnuShowTrace2.PerformClick()

        End Set
    End Property
    'End trace2
#End Region

#Region "Trace 3 General Properties"
    'Trace 3
    <Category("Trace 3"), Browsable(False), DisplayName("Device SN#"), Description("Gets the serial number of the sensor associated with Trace 3")> _
    Public ReadOnly Property CtlTraceSN3() As String
        Get
            ' Empty unless _traces exists and has an element at TRACE_3.
            CtlTraceSN3 = ""
            If Not IsNothing(parentControl._traces) Then
                If parentControl._traces.GetUpperBound(0) >= TRACES.TRACE_3 Then
                    CtlTraceSN3 = parentControl._traces(TRACES.TRACE_3)._SN
                End If

            End If

        End Get
    End Property

    <Category("Trace 3"), Browsable(False), DisplayName("Trace Color"), Description("Sets the color of the trace 3")> _
    Public Property CtlTraceColor3() As Color
        Get
            ' Hidden from the grid; returns the parent's stored colour for trace 3.
            Return parentControl._traceColor3
        End Get
        Set(ByVal value As Color)
            ' Field first, then SaveSettings, then the live trace object when at least three
            ' entries exist.
            parentControl._traceColor3 = value
            parentControl.SaveSettings()
            If parentControl._traces.Count > 2 Then
                parentControl._traces(TRACES.TRACE_3)._traceColor = value
            End If
        End Set
    End Property

    <Category("Trace 3"), Browsable(False), DisplayName("Trace Visible"), [ReadOnly](False), DefaultValue(False), Description("Sets the visibility of the trace 3")> _
     Public Property CtlShowTrace3() As Boolean
        Get
            ' Hidden from the grid; returns the parent's stored visibility flag for trace 3.
            Return parentControl._traceVisible3
        End Get
        Set(ByVal value As Boolean)
            ' The mnuShowTrace3 Click handler applies the change, and SaveSettings persists the
            ' result.
            parentControl.mnuShowTrace3.PerformClick()
            parentControl.SaveSettings()
        End Set
    End Property
    'End trace3
#End Region

#Region "Trace 4 General Properties"
    'Trace 4
    <Category("Trace 4"), Browsable(False), DisplayName("Device SN#"), Description("Gets the serial number of the sensor associated with Trace 4")> _
    Public ReadOnly Property CtlTraceSN4() As String
        Get
            ' Empty unless _traces exists and has an element at TRACE_4.
            CtlTraceSN4 = ""
            If Not IsNothing(parentControl._traces) Then
                If parentControl._traces.GetUpperBound(0) >= TRACES.TRACE_4 Then
                    CtlTraceSN4 = parentControl._traces(TRACES.TRACE_4)._SN
                End If

            End If
            parentControl.SaveSettings()
        End Get
    End Property

    <Category("Trace 4"), Browsable(False), DisplayName("Trace Color"), Description("Sets the color of the trace 4")> _
    Public Property CtlTraceColor4() As Color
        Get
            ' Hidden from the grid; returns the parent's stored colour for trace 4.
            Return parentControl._traceColor4
        End Get
        Set(ByVal value As Color)
            ' Here the live trace object is updated before SaveSettings, the reverse of the order
            ' used for traces 1 to 3.
            parentControl._traceColor4 = value
            If parentControl._traces.Count > 3 Then
                parentControl._traces(TRACES.TRACE_4)._traceColor = value
            End If
            parentControl.SaveSettings()
        End Set
    End Property

    <Category("Trace 4"), Browsable(False), DisplayName("Trace Visible"), [ReadOnly](False), DefaultValue(False), Description("Sets the visibility of the trace 4")> _
     Public Property CtlShowTrace4() As Boolean
        Get
            ' Hidden from the grid; returns the parent's stored visibility flag for trace 4.
            Return parentControl._traceVisible4
        End Get
        Set(ByVal value As Boolean)
            ' The mnuShowTrace4 Click handler applies the change, and SaveSettings persists the
            ' result.
            parentControl.mnuShowTrace4.PerformClick()
            parentControl.SaveSettings()
        End Set
    End Property
    'End trace4
#End Region

#Region "Graph Layout"
    ''' <summary>
    ''' The span is exchanged as display text; the getter asks the parent for the current text, and
    ''' CSpanList is attached as the property's type converter.
    ''' </summary>
    <TypeConverter(GetType(CSpanList)), Category("Layout"), Browsable(False), DisplayName("Span"), [ReadOnly](False), Description("Sets horizontal span (time) of the display")> _
    Public Property CtlSpan() As String
        Get
            Return parentControl.CurrentSpanString()
        End Get
        Set(ByVal value As String)
            ' Only these eleven exact strings are recognised; each clicks its span menu item. For
            ' example, "3 min" clicks mnu3min, while "2 min" matches nothing and changes no span,
            ' although SaveSettings still runs.
            Select Case value
                Case "1 sec"
                    parentControl.mnu1sec.PerformClick()
                Case "3 sec"
                    parentControl.mnu3sec.PerformClick()
                Case "10 sec"
                    parentControl.mnu10sec.PerformClick()
                Case "30 sec"
                    parentControl.mnu30sec.PerformClick()
                Case "1 min"
                    parentControl.mnu1min.PerformClick()
                Case "3 min"
                    parentControl.mnu3min.PerformClick()
                Case "10 min"
                    parentControl.mnu10min.PerformClick()
                Case "30 min"
                    parentControl.mnu30min.PerformClick()
                Case "1 hr"
                    parentControl.mnu1hr.PerformClick()
                Case "3 hr"
                    parentControl.mnu3hr.PerformClick()
                Case "10 hr"
                    parentControl.mnu10hr.PerformClick()
            End Select
            parentControl.SaveSettings()
        End Set
    End Property

    <Category("Layout"), Browsable(False), DisplayName("Reference level (dBm)"), [ReadOnly](False), Description("Sets value of the top of the display grid (reference level)")> _
    Public Property CtlRefLevel() As Single
        Get
            ' Reads the reference level straight from the parent's udRefLevel control, so the
            ' control holds the only copy.
            Return parentControl.udRefLevel.Value
        End Get
        Set(ByVal value As Single)
            ' Assigning the control's Value lets the control's own change handling run before the
            ' explicit Refresh and save.
            parentControl.udRefLevel.Value = value
            parentControl.Refresh()
            parentControl.SaveSettings()
        End Set
    End Property

    <TypeConverter(GetType(CVertResList)), Category("Layout"), Browsable(False), DisplayName("Vertical Resolution (dB/div)"), [ReadOnly](False), Description("Sets the vertical resolution")> _
     Public Property CtlVertResolution() As String
        Get
            ' Maps the parent's udHeightN value to an entry of CVertResList._vertRes: 2 gives
            ' entry 0, 5 gives entry 1, and so on up to 100, which gives entry 5. Any other value,
            ' such as 30, is returned as its plain number text, "30".
            Select Case parentControl.udHeightN.Value
                Case 2
                    Return CVertResList._vertRes(0)
                Case 5
                    Return CVertResList._vertRes(1)
                Case 10
                    Return CVertResList._vertRes(2)
                Case 20
                    Return CVertResList._vertRes(3)
                Case 50
                    Return CVertResList._vertRes(4)
                Case 100
                    Return CVertResList._vertRes(5)
                Case Else
                    Return CStr(parentControl.udHeightN.Value)
            End Select

        End Get
        Set(ByVal value As String)
            ' Only these six exact strings are acted on; each clicks its dB/div menu item. Any
            ' other text clicks nothing but still saves and refreshes.
            Select Case value
                Case "0.2 dB/div"
                    parentControl.mnu_2dBdiv.PerformClick()
                Case "0.5 dB/div"
                    parentControl.mnu_5dBdiv.PerformClick()
                Case "1.0 dB/div"
                    parentControl.mnu1dBdiv.PerformClick()
                Case "2.0 dB/div"
                    parentControl.mnu2dBdiv.PerformClick()
                Case "5.0 dB/div"
                    parentControl.mnu5dBdiv.PerformClick()
                Case "10.0 dB/div"
                    parentControl.mnu10dBdiv.PerformClick()
            End Select
            parentControl.SaveSettings()
            parentControl.Refresh()
        End Set
    End Property
#End Region

#Region " Strip Chart Data Capturing/Retrieval"

    <Category("General"), Browsable(False), DisplayName("Data Display"), [ReadOnly](False), DefaultValue(False), Description("Causes the display to scroll, pause or clears the data")> _
     Public Property DataDisplay() As TraceDataDisplay
        Get
            ' The combo box index is returned as the enum, so index 0 reads as Autoscrolling and 1
            ' as Paused. With no item selected the index is -1, which has no named member.
            Return parentControl.cboScrolling.SelectedIndex
        End Get
        Set(ByVal value As TraceDataDisplay)
            ' Writes the enum's number as the index, so the combo box must hold at least as many
            ' items as the value being set.
            parentControl.cboScrolling.SelectedIndex = value
            parentControl.SaveSettings()
        End Set
    End Property
#End Region

    ''' <summary>
    ''' The parent is taken as a UserControl and stored in a UStripChart field, so the argument must
    ''' actually be a UStripChart for the conversion to succeed.
    ''' </summary>
    Sub New(ByVal prnt As System.Windows.Forms.UserControl)
        parentControl = prnt
    End Sub

    ''' <summary>
    ''' Friend, so only code in the same assembly can call it; it assigns no parent control itself.
    ''' </summary>
    Friend Sub New()
        If Not IsNothing(parentControl) Then
            parentControl._traceColor1 = Color.Blue
            parentControl._traceVisible1 = True
        End If

    End Sub


End Class
