' Partial piece of the strip-chart user control that handles setup, appearance settings, zooming
' and panning, axis labels and clipboard copy. On Load it wires the numeric boxes to
' GraphDefinitionChanged, then reads colors, styles and visibility flags from My.Settings into
' private fields while supressSaveSettings blocks SaveSettings. Each appearance menu handler later
' changes one of those fields, calls SaveSettings to write them all back, and refreshes the parent
' form's pgAppearance grid. The visible time window is udLeftN plus udWidthN; ZoomIn, ZoomOut,
' ZoomSpan and the mouse wheel keep it consistent by holding the window's center and clamping the
' left edge at zero. The control's own Paint draws value labels to the right of pbGraph and time
' labels below it from udRefLevel, udHeightN and udWidthN, and several handlers cast Me.Parent to
' frmStripChart, so the control expects to sit directly on that form.
Partial Public Class UStripChart
    Inherits UserControl
    Implements IStripChart

    ''' <summary>
    ''' Runs once when the control loads. The handlers are attached here rather than with Handles
    ''' clauses, so edits to left, top, width or height all go to GraphDefinitionChanged.
    ''' </summary>
    Private Sub UStripChart_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        AddHandler udLeftN.ValueChanged, AddressOf GraphDefinitionChanged
        AddHandler udTopN.ValueChanged, AddressOf GraphDefinitionChanged
        AddHandler udWidthN.ValueChanged, AddressOf GraphDefinitionChanged
        AddHandler udHeightN.ValueChanged, AddressOf GraphDefinitionChanged
        AddHandler chkFixWidthN.ValueChanged, AddressOf chkFixWidth_CheckedChanged
        AddHandler chkFixStartN.ValueChanged, AddressOf chkFixStart_CheckedChanged

        Me.SetStyle(System.Windows.Forms.ControlStyles.OptimizedDoubleBuffer, True) 'needs to be initialized here and not in New().  this was the cause of the mouse cursor disapearing bug
        ' Starts the scrolling selector on its first entry; DefaultsToolStripMenuItem_Click
        ' restores the same index.
        cboScrolling.SelectedIndex = 0

        ' The starting window width is the fifth entry of _standardSpans (index 4). Because the
        ' handlers were attached just above, this assignment already reaches
        ' GraphDefinitionChanged.
        udWidthN.Value = CDec(_standardSpans(4))

        'things you might want to initialize in code
        'in case you want to set them once and then use the same settings again next time the app runs
        _gridColor = My.Settings.STRIP_CHART_GRID_COLOR
        _markerColor = My.Settings.STRIP_CHART_MARKER_COLOR
        _markerStyle = My.Settings.STRIP_CHART_MARKER_TYPE
        _traceColor = My.Settings.STRIP_CHART_TRACE_COLOR
        _showGrid = My.Settings.STRIP_CHART_SHOW_GRID
        _showMarkers = My.Settings.STRIP_CHART_SHOW_MARKERS
        _drawGridLast = My.Settings.STRIP_CHART_GRID_ON_TOP

        supressSaveSettings = True 'menu check buttons raise their click event when .Checked is set true from code!

        ' The menu swatch, the control and pbGraph all get the saved background color, so they
        ' match from the first paint.
        BackgroundColorToolStripMenuItem.Image = Globals.ColorSwatchImage(My.Settings.STRIP_CHART_BACKGROUND)
        Me.BackColor = My.Settings.STRIP_CHART_BACKGROUND
        pbGraph.BackColor = My.Settings.STRIP_CHART_BACKGROUND


        ControlInterface.CtlForeGroundColor = My.Settings.STRIP_CHART_TEXT_COLOR

        ' AutoReset makes the GUI update timer fire again and again rather than once.
        _GUIUpdateTimer.AutoReset = True
        _GUIUpdateTimer.Enabled = True

        With My.Settings
            _markerColor1 = .STRIP_CHART_MARKER1_COLOR
            _markerColor2 = .STRIP_CHART_MARKER2_COLOR
            _markerColor3 = .STRIP_CHART_MARKER3_COLOR
            _markerColor4 = .STRIP_CHART_MARKER4_COLOR

            ' The trace 1 marker type is stored in settings as text and converted with CInt here;
            ' SaveSettings turns it back with CStr. The other three marker types are assigned as
            ' they are.
            _markerStyle1 = CInt(.STRIP_CHART_MARKER1_TYPE)
            _markerStyle2 = .STRIP_CHART_MARKER2_TYPE
            _markerStyle3 = .STRIP_CHART_MARKER3_TYPE
            _markerStyle4 = .STRIP_CHART_MARKER4_TYPE

            _markerVisible1 = .STRIP_CHART_MARKER1_VISIBLE
            _markerVisible2 = .STRIP_CHART_MARKER2_VISIBLE
            _markerVisible3 = .STRIP_CHART_MARKER3_VISIBLE
            _markerVisible4 = .STRIP_CHART_MARKER4_VISIBLE

            _traceColor1 = .STRIP_CHART_TRACE1_COLOR
            _traceColor2 = .STRIP_CHART_TRACE2_COLOR
            _traceColor3 = .STRIP_CHART_TRACE3_COLOR
            _traceColor4 = .STRIP_CHART_TRACE4_COLOR

            ' Trace line styles are converted with CInt on load and written back unconverted by
            ' SaveSettings.
            _traceLineStyle1 = CInt(.STRIP_CHART_TRACE1_STYLE)
            _traceLineStyle2 = CInt(.STRIP_CHART_TRACE2_STYLE)
            _traceLineStyle3 = CInt(.STRIP_CHART_TRACE3_STYLE)
            _traceLineStyle4 = CInt(.STRIP_CHART_TRACE4_STYLE)

            _traceVisible1 = .STRIP_CHART_TRACE1_VISIBLE
            _traceVisible2 = .STRIP_CHART_TRACE2_VISIBLE
            _traceVisible3 = .STRIP_CHART_TRACE3_VISIBLE
            _traceVisible4 = .STRIP_CHART_TRACE4_VISIBLE

            Me.ForeColor = .STRIP_CHART_TEXT_COLOR
        End With

        supressSaveSettings = False 'restore saving settings to xml to allow pgaAppearance save to disk

        ' ResizeRedraw invalidates the whole control on every resize, so the axis labels, which
        ' are placed from pbGraph's size and position, are redrawn in their new places.
        Me.ResizeRedraw = True
    End Sub

    ''' <summary>
    ''' Returns the chart to an empty state. Trace generation stops, the timer and stopwatch
    ''' references are released, the start time goes back to Date.MinValue and the trace list is
    ''' dropped, so the next paint of pbGraph shows no data.
    ''' </summary>
    Private Sub btnReset_Click(sender As Object, e As EventArgs)
        'this event prevents frmStripChart_Close from using the stale 
        'slider bar values when the app close event fires.
        chkGenerateData.Checked = False 'stop the GenerateTraces from executing.  if we don-t do this the slider bars won move when the user tries.

        ' The timer is disabled before its reference is dropped so it raises no further ticks.
        If Not IsNothing(_tmr) Then
            _tmr.Enabled = False
            _tmr = Nothing
        End If

        If Not IsNothing(_sw) Then
            _sw.Stop()
            _sw = Nothing
        End If

        _startTime = Date.MinValue

        _traces = Nothing
        _traceAvailable = False

        pbGraph.Refresh()
    End Sub

    ''' <summary>
    ''' _enteringExitingPanAndZoomMode is True only while chkFixStartN is being checked. Any
    ''' chkFixStart_CheckedChanged call raised by that change can therefore see that a mode switch
    ''' is under way. _panAndZoomMode is still False during that handler and is set only afterwards.
    ''' </summary>
    Private Sub EnterZoomAndPanMode()
        'make the user think they have entered a special mode
        'they are really editing the strip chart by zooming in to a smaller segment of the overall line
        _enteringExitingPanAndZoomMode = True
        _toastDuration = 1000
        chkFixStartN.Checked = True

        _panAndZoomMode = True

        _enteringExitingPanAndZoomMode = False
    End Sub

    ''' <summary>
    ''' Friend wrapper that puts the chart into pan-and-zoom mode.
    ''' </summary>
    Friend Sub Paused()
        EnterZoomAndPanMode()
    End Sub

    Private Sub ExitZoomAndPanMode()
    End Sub

    Private Sub ComboBox1_SelectedValueChanged(sender As Object, e As EventArgs)
    End Sub

    Private Sub btnPauseOrAutoScroll_Click(sender As Object, e As EventArgs)
    End Sub

    ''' <summary>
    ''' Cancelling the dialog leaves everything unchanged. On OK the color goes through
    ''' ControlInterface, then all settings are saved and the parent's pgAppearance grid is
    ''' refreshed to show the new value.
    ''' </summary>
    Private Sub BackgroundColorToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles BackgroundColorToolStripMenuItem.Click
        If dlgColor.ShowDialog = Windows.Forms.DialogResult.OK Then
            ControlInterface.CtlBackGroundColor = dlgColor.Color
            SaveSettings()
            CType(Me.Parent, frmStripChart).pgAppearance.Refresh()
        End If
    End Sub

    Private Sub GridColorToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles GridColorToolStripMenuItem.Click
        If dlgColor.ShowDialog = Windows.Forms.DialogResult.OK Then
            _gridColor = dlgColor.Color
            SaveSettings()
            CType(Me.Parent, frmStripChart).pgAppearance.Refresh()
        End If
    End Sub

    ''' <summary>
    ''' Reads the item's Checked state as it stands when the click handler runs rather than toggling
    ''' a field itself, so _showGrid follows the menu check mark.
    ''' </summary>
    Private Sub GridVisibleToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles GridVisibleToolStripMenuItem.Click
        _showGrid = GridVisibleToolStripMenuItem.Checked
        SaveSettings()
        CType(Me.Parent, frmStripChart).pgAppearance.Refresh()
    End Sub

    ''' <summary>
    ''' Writes every appearance field, plus the expanded state of three panels on the parent
    ''' frmStripChart, to My.Settings and saves to disk. It returns at once while
    ''' supressSaveSettings is True, which Load uses so that values are not written back before they
    ''' are all read in. The parent must be a frmStripChart; CType throws for any other parent type.
    ''' </summary>
    Friend Sub SaveSettings()
        If supressSaveSettings Then Exit Sub

        With My.Settings
            ' The background is read back from pbGraph rather than from a field, so whatever last
            ' set pbGraph.BackColor is what gets stored.
            .STRIP_CHART_BACKGROUND = pbGraph.BackColor
            .STRIP_CHART_TEXT_COLOR = Me.ForeColor
            .STRIP_CHART_GRID_COLOR = _gridColor

            .STRIP_CHART_GRID_ON_TOP = _drawGridLast
            .STRIP_CHART_MARKER_COLOR = _markerColor
            .STRIP_CHART_MARKER_TYPE = _markerStyle

            .STRIP_CHART_SHOW_GRID = _showGrid
            .STRIP_CHART_SHOW_MARKERS = _showMarkers
            .STRIP_CHART_TRACE_COLOR = _traceColor
            .STRIP_CHART_TRACE_SMOOTHING = _smoothing

            .STRIP_CHART_MARKER1_COLOR = _markerColor1
            .STRIP_CHART_MARKER2_COLOR = _markerColor2
            .STRIP_CHART_MARKER3_COLOR = _markerColor3
            .STRIP_CHART_MARKER4_COLOR = _markerColor4

            .STRIP_CHART_MARKER1_VISIBLE = _markerVisible1
            .STRIP_CHART_MARKER2_VISIBLE = _markerVisible2
            .STRIP_CHART_MARKER3_VISIBLE = _markerVisible3
            .STRIP_CHART_MARKER4_VISIBLE = _markerVisible4

            ' Mirrors the load side: the marker 1 type is saved as text and the other three as
            ' they are.
            .STRIP_CHART_MARKER1_TYPE = CStr(_markerStyle1)
            .STRIP_CHART_MARKER2_TYPE = _markerStyle2
            .STRIP_CHART_MARKER3_TYPE = _markerStyle3
            .STRIP_CHART_MARKER4_TYPE = _markerStyle4

            .STRIP_CHART_TRACE1_COLOR = _traceColor1
            .STRIP_CHART_TRACE2_COLOR = _traceColor2
            .STRIP_CHART_TRACE3_COLOR = _traceColor3
            .STRIP_CHART_TRACE4_COLOR = _traceColor4

            .STRIP_CHART_TRACE1_STYLE = _traceLineStyle1
            .STRIP_CHART_TRACE2_STYLE = _traceLineStyle2
            .STRIP_CHART_TRACE3_STYLE = _traceLineStyle3
            .STRIP_CHART_TRACE4_STYLE = _traceLineStyle4

            .STRIP_CHART_TRACE1_VISIBLE = _traceVisible1
            .STRIP_CHART_TRACE2_VISIBLE = _traceVisible2
            .STRIP_CHART_TRACE3_VISIBLE = _traceVisible3
            .STRIP_CHART_TRACE4_VISIBLE = _traceVisible4

            ' The panel states come from the parent form's controls, so any change to them must
            ' happen before this call to be stored.
            .STRIP_CHART_SIDE_PANEL_EXPANDED = CType(Me.Parent, frmStripChart).ExpandableSplitter1.Expanded
            .STRIP_CHART_APPEARANCE_SETTINGS_EXPANDED = CType(Me.Parent, frmStripChart).expnlAppearance.Expanded
            .STRIP_CHART_PRINT_AND_FILE_EXPANDED = CType(Me.Parent, frmStripChart).ExpandablePanel2.Expanded
            My.Settings.Save()
        End With
    End Sub

    ''' <summary>
    ''' Lets other code reset to defaults through the same click handler a user triggers, so both
    ''' paths run identical code.
    ''' </summary>
    Friend Sub ClickTheDefaultToolStripMenuItem()
        Me.DefaultsToolStripMenuItem.PerformClick()
    End Sub

    ''' <summary>
    ''' Resets all appearance fields, per-trace settings and menu check marks to the DEFAULT_
    ''' constants, then saves once at the end. For each of the four trace slots the shared fields
    ''' are always reset. The matching _traces entry changes only if the list is long enough; with
    ''' two traces, for example, only _traces(0) and _traces(1) are updated.
    ''' </summary>
    Private Sub DefaultsToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles DefaultsToolStripMenuItem.Click
        ControlInterface.CtlBackGroundColor = DEFAULT_GRAPH_BACKGROUND_COLOR
        _gridColor = DEFAULT_GRAPH_GRID_COLOR
        _drawGridLast = DEFAULT_DRAW_GRID_LAST

        _traceColor1 = DEFAULT_TR1_COLOR
        _traceVisible1 = DEFAULT_SHOW_TRACE
        mnuShowTrace1.Checked = DEFAULT_TR1_VISIBLE
        _markerVisible1 = DEFAULT_TR1_MKR_VISIBLE
        _markerColor1 = DEFAULT_TR1_MKR_COLOR
        _markerStyle1 = DEFAULT_TR1_MKR_STYLE
        mnuShowMarkers1.Checked = DEFAULT_TR1_MKR_VISIBLE
        If _traces.Count > 0 Then
            _traces(0)._traceColor = DEFAULT_TR1_COLOR
            _traces(0)._traceVisible = DEFAULT_TR1_VISIBLE
            _traces(0)._markerColor = DEFAULT_TR1_MKR_COLOR
            _traces(0)._markerStyle = DEFAULT_TR1_MKR_STYLE
            _traces(0)._markerVisible = DEFAULT_TR1_MKR_VISIBLE
        End If

        _traceColor2 = DEFAULT_TR2_COLOR
        _traceVisible2 = DEFAULT_SHOW_TRACE
        mnuShowTrace2.Checked = DEFAULT_TR2_VISIBLE
        _markerVisible2 = DEFAULT_TR2_MKR_VISIBLE
        _markerColor2 = DEFAULT_TR2_MKR_COLOR
        _markerStyle2 = DEFAULT_TR2_MKR_STYLE
        mnuShowMarkers2.Checked = True
        If _traces.Count > 1 Then
            _traces(1)._traceColor = DEFAULT_TR2_COLOR
            _traces(1)._traceVisible = DEFAULT_TR2_VISIBLE
            _traces(1)._markerColor = DEFAULT_TR2_MKR_COLOR
            _traces(1)._markerStyle = DEFAULT_TR2_MKR_STYLE
            _traces(1)._markerVisible = DEFAULT_TR2_MKR_VISIBLE
        End If

        _traceColor3 = DEFAULT_TR3_COLOR
        _traceVisible3 = DEFAULT_SHOW_TRACE
        mnuShowTrace3.Checked = DEFAULT_TR3_VISIBLE
        _markerVisible3 = DEFAULT_TR3_MKR_VISIBLE
        _markerColor3 = DEFAULT_TR3_MKR_COLOR
        _markerStyle3 = DEFAULT_TR3_MKR_STYLE
        mnuShowMarkers3.Checked = True
        If _traces.Count > 2 Then
            _traces(2)._traceColor = DEFAULT_TR3_COLOR
            _traces(2)._traceVisible = DEFAULT_TR3_VISIBLE
            _traces(2)._markerColor = DEFAULT_TR3_MKR_COLOR
            _traces(2)._markerStyle = DEFAULT_TR3_MKR_STYLE
            _traces(2)._markerVisible = DEFAULT_TR3_MKR_VISIBLE
        End If

        _traceColor4 = DEFAULT_TR4_COLOR
        _traceVisible4 = DEFAULT_SHOW_TRACE
        mnuShowTrace4.Checked = DEFAULT_TR4_VISIBLE
        _markerVisible4 = DEFAULT_TR4_MKR_VISIBLE
        _markerColor4 = DEFAULT_TR4_MKR_COLOR
        _markerStyle4 = DEFAULT_TR4_MKR_STYLE
        mnuShowMarkers4.Checked = True
        If _traces.Count > 3 Then
            _traces(3)._traceColor = DEFAULT_TR4_COLOR
            _traces(3)._traceVisible = DEFAULT_TR4_VISIBLE
            _traces(3)._markerColor = DEFAULT_TR4_MKR_COLOR
            _traces(3)._markerStyle = DEFAULT_TR4_MKR_STYLE
            _traces(3)._markerVisible = DEFAULT_TR4_MKR_VISIBLE
        End If


        Me.ForeColor = DEFAULT_TEXT_COLOR

        _showTrace = DEFAULT_SHOW_TRACE 'always TRUE unless the user wants to remove the trace from the graph
        _traceColor = DEFAULT_TRACE_COLOR

        GridVisibleToolStripMenuItem.Checked = DEFAULT_SHOW_GRID
        _showGrid = DEFAULT_SHOW_GRID
        _showMarkers = DEFAULT_SHOW_MARKERS
        _markerStyle = DEFAULT_MARKER_STYLE
        _drawGridLast = DEFAULT_DRAW_GRID_LAST

        ' PerformClick runs each menu item's own click handler. Anti-aliasing, the 10 dB per
        ' division scale and the 10 second span are therefore applied through their usual code
        ' paths rather than by setting fields here.
        AntiAliasToolStripMenuItem.PerformClick()
        pbGraph.Refresh()

        ' The reference level is set before the dB-per-division item is clicked, so it is already
        ' in place when that handler runs.
        udRefLevel.Value = 20
        mnu10dBdiv.PerformClick()

        _mnu10sec.PerformClick()
        cboScrolling.SelectedIndex = 0

        ' The three panel states are set on the parent before SaveSettings, which reads them back
        ' from the same controls.
        CType(Me.Parent, frmStripChart).ExpandableSplitter1.Expanded = DEFAULT_STRIP_CHART_SIDE_PANEL_EXPANDED
        CType(Me.Parent, frmStripChart).expnlAppearance.Expanded = DEFAULT_STRIP_CHART_APPEARANCE_SETTINGS_EXPANDED
        CType(Me.Parent, frmStripChart).ExpandablePanel2.Expanded = DEFAULT_STRIP_CHART_PRINT_AND_FILE_EXPANDED

        SaveSettings()
        CType(Me.Parent, frmStripChart).pgAppearance.Refresh()
    End Sub

    ''' <summary>
    ''' Sets only the shared marker color; the four per-trace marker colors are separate fields.
    ''' </summary>
    Private Sub MarkerColorToolStripMenuItem_Click(sender As Object, e As EventArgs)
        If dlgColor.ShowDialog = Windows.Forms.DialogResult.OK Then
            _markerColor = dlgColor.Color
            SaveSettings()
            CType(Me.Parent, frmStripChart).pgAppearance.Refresh()
        End If
    End Sub

    ''' <summary>
    ''' Narrows the window by ZOOM_FACTOR around its current center. The span is clamped between 1
    ''' and MAX_SPAN and the left edge at 0. Example: left 100 and width 60 give a center of 130; if
    ''' the new span comes out at 30, the left becomes 130 - 15 = 115.
    ''' </summary>
    Private Sub ZoomIn()
        Dim tmpCenter As Single = udLeftN.Value + udWidthN.Value * 0.5
        Dim tmpLeft As Single = 0.0

        Dim tmpSpan As Single = udWidthN.Value / ZOOM_FACTOR
        If tmpSpan < 1.0 Then
            tmpSpan = 1.0
        ElseIf tmpSpan > MAX_SPAN Then
            tmpSpan = MAX_SPAN
        End If

        If tmpCenter - tmpSpan * 0.5 < 0 Then
            tmpLeft = 0.0
        Else
            tmpLeft = tmpCenter - tmpSpan * 0.5
        End If

        ' Width is written before left, so the left computed for the new span is applied after the
        ' span itself. Each assignment reaches GraphDefinitionChanged through the handlers wired
        ' in Load.
        udWidthN.Value = CDec(tmpSpan)
        udLeftN.Value = CDec(tmpLeft)
    End Sub

    ''' <summary>
    ''' Same as ZoomIn but widens the span by ZOOM_FACTOR. Example: left 10 and width 60 give a
    ''' center of 40. If the new span is 120, then 40 - 60 is negative, so the left is pinned at 0
    ''' and the window covers 0 to 120, moving its center to 60.
    ''' </summary>
    Private Sub ZoomOut()
        Dim tmpCenter As Single = udLeftN.Value + udWidthN.Value * 0.5
        Dim tmpLeft As Single = 0.0

        Dim tmpSpan As Single = udWidthN.Value * ZOOM_FACTOR
        If tmpSpan < 1.0 Then
            tmpSpan = 1.0
        ElseIf tmpSpan > MAX_SPAN Then
            tmpSpan = MAX_SPAN
        End If

        If tmpCenter - tmpSpan * 0.5 < 0 Then
            tmpLeft = 0.0
        Else
            tmpLeft = tmpCenter - tmpSpan * 0.5
        End If

        udWidthN.Value = CDec(tmpSpan)
        udLeftN.Value = CDec(tmpLeft)
    End Sub

    ''' <summary>
    ''' Re-centers the window after the width has changed by some other route, using
    ''' udWidthN.PrevVal as the old width. Example: PrevVal 60 and left 100 give a center of 130, so
    ''' a new width of 30 gives left 115; a new width of 400 would give -70, so the left is pinned
    ''' at 0. PrevVal is then updated, so a second call with no further width change does nothing.
    ''' </summary>
    Private Sub ZoomSpan()
        'if zoom has changed keep the center where it used to be
        If udWidthN.PrevVal <> udWidthN.Value Then
            Dim oldSpan As Single = udWidthN.PrevVal
            Dim oldCenter As Single = udLeftN.Value + oldSpan * 0.5
            Dim newLeft As Single = 0.0
            If oldCenter - udWidthN.Value * 0.5 < 0 Then
                newLeft = 0.0
            Else
                newLeft = oldCenter - udWidthN.Value * 0.5
            End If
            udWidthN.PrevVal = udWidthN.Value
            If udLeftN.Value <> newLeft Then udLeftN.Value = newLeft
        End If
    End Sub


    ''' <summary>
    ''' Besides the shared trace color, the mouse-position label takes the same color so its readout
    ''' matches the trace.
    ''' </summary>
    Private Sub Trace1ColorToolStripMenuItem_Click(sender As Object, e As EventArgs)
        If dlgColor.ShowDialog = Windows.Forms.DialogResult.OK Then
            _traceColor = dlgColor.Color
            lblMousePos.ForeColor = dlgColor.Color
            SaveSettings()
            CType(Me.Parent, frmStripChart).pgAppearance.Refresh()
        End If
    End Sub

    Private Sub GridOnTopToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles GridOnTopToolStripMenuItem.Click
        _drawGridLast = GridOnTopToolStripMenuItem.Checked
        SaveSettings()
        CType(Me.Parent, frmStripChart).pgAppearance.Refresh()
    End Sub

    ''' <summary>
    ''' A left click without Ctrl starts a drag. Mouse capture keeps mouse events coming to pbGraph
    ''' even when the pointer leaves it, and _mouseScrollRefX stores the starting X. A Ctrl+left
    ''' click and other buttons do nothing here.
    ''' </summary>
    Private Sub pbGraph_MouseDown(sender As Object, e As MouseEventArgs) Handles pbGraph.MouseDown
        'zoom in on pan at new center point on future roll-ups
        'set the center of the future zoom
        If e.Button = Windows.Forms.MouseButtons.Left Then
            If My.Computer.Keyboard.CtrlKeyDown Then
            Else
                'begin a drag event
                'if mouse moves far enough fire the zoom changed event
                pbGraph.Capture = True
                _mouseScrollRefX = e.X
            End If
        End If
    End Sub

    Private Sub pbGraph_MouseUp(sender As Object, e As MouseEventArgs) Handles pbGraph.MouseUp
        ' In pan-and-zoom mode capture is kept after the button is released; otherwise releasing
        ' the button ends the drag begun in MouseDown.
        If _panAndZoomMode Then Exit Sub
        pbGraph.Capture = False
    End Sub

    ''' <summary>
    ''' Steps the span through the items of cmnuSpan, taking the checked item as the current span.
    ''' Wheel toward the user picks the next item and away picks the previous one; clicking that
    ''' item applies its span, and ZoomChange passes on its Tag. The ends of the list are limits:
    ''' with the last item checked, zooming in finds nothing to click.
    ''' </summary>
    Private Sub pbGraph_MouseWheel(sender As Object, e As MouseEventArgs) Handles pbGraph.MouseWheel
        Dim SpanLeft As Decimal = udLeftN.Value
        Dim Span As Decimal = udWidthN.Value

        ' Converts the mouse position to a time on the chart. An e.X of 300 in a 600-pixel graph
        ' gives 0.5; with left 100 and span 60, the point under the cursor is 100 + 0.5 * 60 =
        ' 130.
        Dim CurrentCoorX As Single = e.X / pbGraph.ClientRectangle.Width
        Dim CurrentPointX As Single = SpanLeft + CurrentCoorX * Span

        If e.Delta < -1 Then 'mouse wheel moved towards the user, zoom in
            Dim CurrentItem As ToolStripMenuItem = Nothing
            Dim tmrNewCmnuZoomSpanItem As ToolStripMenuItem = Nothing

            ' Non-menu entries such as separators are skipped in both searches. If no item is
            ' checked, CurrentItem stays Nothing and no new span is chosen.
            For Each mnu In cmnuSpan.Items
                'find the first ToolStripMenuItem that is checked
                If IsNothing(CurrentItem) Then
                    If TypeOf mnu Is ToolStripMenuItem Then
                        If CType(mnu, ToolStripMenuItem).Checked = True Then
                            CurrentItem = mnu
                        End If
                    End If
                Else
                    'now find the next ToolStripMenuItem
                    If TypeOf mnu Is ToolStripMenuItem Then
                        tmrNewCmnuZoomSpanItem = CType(mnu, ToolStripMenuItem)
                        Exit For
                    End If
                End If
            Next

            If Not IsNothing(tmrNewCmnuZoomSpanItem) Then
                tmrNewCmnuZoomSpanItem.PerformClick()
                RaiseEvent ZoomChange(tmrNewCmnuZoomSpanItem.Tag)
            End If

            ' In pan-and-zoom mode the window is centered on the point that was under the mouse;
            ' for example, 130 with a new span of 30 gives left 115. The cursor is then moved to
            ' the middle of pbGraph so it stays over that same point.
            If _panAndZoomMode Then
                udLeftN.Value = CSng(CurrentPointX - 0.5 * udWidthN.Value)
                '15-07-2010
                pbGraph.Cursor = New Cursor(Cursor.Current.Handle)
                Cursor.Position = pbGraph.PointToScreen(New System.Drawing.Point(pbGraph.ClientRectangle.Width / 2, pbGraph.ClientRectangle.Height / 2))
            End If

            Me.Refresh()
        ElseIf e.Delta > 1 Then 'mouse wheel moved away fromm the user, zoom out.
            Dim tmrNewCmnuZoomSpanItem As ToolStripMenuItem = Nothing
            'step through all the items on cmnuZoomSpan in order until we find one that is checked and
            'set the next one in the list to CHECKED
            Dim PreviousItem As ToolStripMenuItem = Nothing

            ' PreviousItem trails one menu item behind the loop, so when the checked item is
            ' reached it holds the item before it. With the first item checked it stays Nothing
            ' and nothing changes. With no item checked the loop runs to the end, and PreviousItem
            ' is the last menu item.
            For Each mnu In cmnuSpan.Items
                'now find the next ToolStripMenuItem
                If TypeOf mnu Is ToolStripMenuItem Then
                    If CType(mnu, ToolStripMenuItem).Checked Then
                        Exit For
                    Else
                        PreviousItem = CType(mnu, ToolStripMenuItem)
                    End If
                End If
            Next
            tmrNewCmnuZoomSpanItem = PreviousItem
            If Not IsNothing(tmrNewCmnuZoomSpanItem) Then
                tmrNewCmnuZoomSpanItem.PerformClick()
                RaiseEvent ZoomChange(tmrNewCmnuZoomSpanItem.Tag)

                If _panAndZoomMode Then
                    udLeftN.Value = CSng(CurrentPointX - 0.5 * udWidthN.Value)
                    '15-07-2010
                    pbGraph.Cursor = New Cursor(Cursor.Current.Handle)
                    Cursor.Position = pbGraph.PointToScreen(New System.Drawing.Point(pbGraph.ClientRectangle.Width / 2, pbGraph.ClientRectangle.Height / 2))

                End If
                Me.Refresh()
            End If
        End If

    End Sub

    ''' <summary>
    ''' Draws the axis labels on the control around pbGraph: eleven value labels down its right side
    ''' and eleven time labels along its bottom edge.
    ''' </summary>
    Private Sub UStripChart_Paint(sender As Object, e As PaintEventArgs) Handles Me.Paint

        Dim AxisLabelLeft As Integer = pbGraph.Left + pbGraph.Width
        Dim AxisLabelTop As Integer = pbGraph.Top
        Dim tmp As Single
        Dim VertIncr As Single = pbGraph.Height / 10.0

        Dim AxisLabelLeft_X As Integer = pbGraph.Left
        Dim AxisLabelLeft_Y As Integer = pbGraph.Top + pbGraph.Height

        Dim HorizIncr_X As Single
        Dim HorizIncr As Single = pbGraph.Width / 10.0
        Dim interval As Single 'must be sinle.  we need a real and if you use .Left+.Width you are still dividing pixels
        'by real interval values which is only accurate enough to produce non repeating decimals says 2 digits thereafter
        Dim units As String
        Dim _bgb As New SolidBrush(Me.ForeColor)
        Application.DoEvents()

        Dim TxtToWrite As String
        Dim tmp1 As SizeF

        ' The vertical labels run from udRefLevel at the top downward in tenths of udHeightN.
        ' Example: reference 20 and height 100 give 20, 10, 0 and so on down to -70, with -80 at
        ' the bottom.
        TxtToWrite = udRefLevel.Value.ToString("##0.0##")

        'starting label text
        e.Graphics.DrawString(TxtToWrite, Me.Font, _bgb, New Point(AxisLabelLeft, AxisLabelTop))

        ' The height of a sample string centers each middle label on its tenth line and lifts the
        ' last label so it sits inside the graph's bottom edge.
        tmp1 = e.Graphics.MeasureString("000.000", Me.Font)

        tmp = AxisLabelTop + VertIncr - tmp1.Height / 2.0
        For I As Integer = 1 To 9
            Dim yAxisValue As Single
            yAxisValue = udRefLevel.Value - (I * (udHeightN.Value / 10.0))
            TxtToWrite = yAxisValue.ToString("##0.0##")
            e.Graphics.DrawString(TxtToWrite, Me.Font, _bgb, New Point(AxisLabelLeft, tmp))
            tmp = tmp + VertIncr
        Next
        'Ending label text
        Dim endValue As Single = udRefLevel.Value - udHeightN.Value
        TxtToWrite = endValue.ToString("##0.0##")
        e.Graphics.DrawString(TxtToWrite, Me.Font, _bgb, New Point(AxisLabelLeft, pbGraph.Top + pbGraph.Height - tmp1.Height))


        ' Widths of 600 or more are labeled in minutes and smaller ones in seconds. A width of 60
        ' gives -60s, -54.0s ... 0s, while 600 gives -10m, -9.0m ... 0m.
        If udWidthN.Value >= 600.0 Then
            interval = 60.0
            units = "m"
        Else
            interval = 1.0
            units = "s"
        End If


        'starting label
        Dim xaxisValue As Single = udWidthN.Value / interval
        ' The positive width is formatted first, parsed back with CDbl and negated, giving the
        ' leftmost label such as -60s.
        TxtToWrite = CStr(-CDbl(xaxisValue.ToString("##0.0##"))) & units
        e.Graphics.DrawString(TxtToWrite, Me.Font, _bgb, New Point(AxisLabelLeft_X, AxisLabelLeft_Y))

        ' HorizIncr_X starts at zero, so the first middle label is centered one tenth of the graph
        ' width from the control's left edge, and each later label a further tenth along.
        HorizIncr_X += HorizIncr
        For I As Integer = 1 To 9
            xaxisValue = ((-udWidthN.Value) + (I * (udWidthN.Value / 10.0))) / interval
            TxtToWrite = xaxisValue.ToString("##0.0##") & units
            tmp1 = e.Graphics.MeasureString(TxtToWrite, Me.Font)
            e.Graphics.DrawString(TxtToWrite, Me.Font, _bgb, New Point(HorizIncr_X - tmp1.Width / 2, AxisLabelLeft_Y))
            HorizIncr_X = HorizIncr_X + HorizIncr
        Next

        ' The rightmost label always works out to 0 in the chosen unit and is right-aligned to
        ' pbGraph's right edge.
        TxtToWrite = (((-udWidthN.Value) + (10 * (udWidthN.Value / 10.0))) / interval).ToString & units
        tmp1 = e.Graphics.MeasureString(TxtToWrite, Me.Font)
        e.Graphics.DrawString(TxtToWrite, Me.Font, _bgb, New Point(pbGraph.Left + pbGraph.Width - tmp1.Width, AxisLabelLeft_Y))

        _bgb.Dispose()
    End Sub

    Private Sub UStripChart_Resize(sender As Object, e As System.EventArgs) Handles Me.Resize
        Me.SuspendLayout()

        Me.ResumeLayout()
    End Sub

    ''' <summary>
    ''' The copy runs on BackgroundWorker1, and a click while it is still busy is ignored. The
    ''' button shows Working... until SetClipboardText sets it back.
    ''' </summary>
    Private Sub btnCopy_Click(sender As Object, e As EventArgs) Handles btnCopy.Click
        If BackgroundWorker1.IsBusy Then Exit Sub
        BackgroundWorker1.RunWorkerAsync()
        btnCopy.Text = "Working..."

    End Sub

    Private Delegate Sub SetText(ByVal txt As String)
    ''' <summary>
    ''' Receives the text to copy, possibly from the worker thread. Clipboard access and button
    ''' updates need the UI thread, so when InvokeRequired is set the method posts itself through
    ''' BeginInvoke with the same text and returns; the posted call then takes the Else branch.
    ''' </summary>
    Private Sub SetClipboardText(ByVal txt As String)

        Try
            If Me.InvokeRequired Then

                Dim d As New SetText(AddressOf SetClipboardText)
                BeginInvoke(d, New Object() {txt})

            Else


                Clipboard.Clear()
                Clipboard.SetText(txt)
                btnCopy.Text = "Copy"

            End If
        Catch ex As Exception
            ' Any exception while posting the call or using the clipboard ends in this message
            ' box. BeginInvoke does not wait, so errors in the posted call are caught by that
            ' call's own Try.
            Dim message As String = "Error during copy. Please try again."
            Dim caption As String = "Copy to Clipboard Error"
            Dim buttons As MessageBoxButtons = System.Windows.Forms.MessageBoxButtons.OK
            Dim result As DialogResult
            ' Displays the MessageBox.
            result = MessageBox.Show(message, caption, buttons)
        End Try
    End Sub

End Class
