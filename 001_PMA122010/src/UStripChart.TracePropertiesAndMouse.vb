' Part of the strip chart control that holds up to four traces. Setters for trace and marker
' appearance update their context-menu images or checks and save settings. NewData files each
' incoming measurement under a trace found by source or serial number, or adds a new trace. It
' then appends the point and recomputes the visible window from the fixed-start and fixed-width
' modes. The mouse handlers convert pixel positions into graph coordinates through
' _graphDimensions, for readouts and for drag-scrolling the start value.
Imports System.Math
Imports System.Drawing
Imports System.Drawing.Drawing2D
Imports System.Drawing.Imaging
Partial Public Class UStripChart
    Inherits System.Windows.Forms.UserControl
    Implements IStripChart

    ''' <summary>
    ''' Stores the style, redraws the menu item's swatch in black on the menu's own background, then
    ''' saves settings. A style outside the three handled cases leaves the previous image in place.
    ''' Every assignment saves, including those made from SetMarkerStyle.
    ''' </summary>
    Friend Property _markerStyle4() As MARKER_STYLE
        Get
            Return __markerStyle4
        End Get
        Set(ByVal value As MARKER_STYLE)
            __markerStyle4 = value
            Select Case __markerStyle4
                Case MARKER_STYLE.X_MKR
                    mnuMarkersStyle4.Image = Globals.XSwatchImage(Color.Black, mnuMarkersStyle4.BackColor)
                Case MARKER_STYLE.OPEN_RECT
                    mnuMarkersStyle4.Image = Globals.OpenBoxSwatchImage(Color.Black, mnuMarkersStyle4.BackColor)
                Case MARKER_STYLE.FILLED_RECT
                    mnuMarkersStyle4.Image = Globals.ClosedBoxSwatchImage(Color.Black, mnuMarkersStyle4.BackColor)
            End Select
            SaveSettings()
        End Set
    End Property

    ''' <summary>
    ''' Each trace colour setter follows the same pattern: store the colour, repaint the matching
    ''' menu swatch, then save settings on every assignment.
    ''' </summary>
    Friend Property _traceColor1() As Color
        Get
            Return __traceColor1
        End Get
        Set(ByVal value As Color)
            __traceColor1 = value
            mnuColorTrace1.Image = Globals.ColorSwatchImage(__traceColor1)
            SaveSettings()
        End Set
    End Property

    ''' <summary>
    ''' Keeps the menu check mark in step with the stored visibility, so the menu always shows the
    ''' current state.
    ''' </summary>
    Friend Property _traceVisible1() As Boolean
        Get
            Return __traceVisible1
        End Get
        Set(ByVal value As Boolean)
            __traceVisible1 = value
            mnuShowTrace1.Checked = value
            SaveSettings()
        End Set
    End Property

    Friend Property _traceColor2() As Color
        Get
            Return __traceColor2
        End Get
        Set(ByVal value As Color)
            __traceColor2 = value
            mnuColorTrace2.Image = Globals.ColorSwatchImage(__traceColor2)
            SaveSettings()
        End Set
    End Property

    Friend Property _traceColor3() As Color
        Get
            Return __traceColor3
        End Get
        Set(ByVal value As Color)
            __traceColor3 = value
            mnuColorTrace3.Image = Globals.ColorSwatchImage(__traceColor3)
            SaveSettings()
        End Set
    End Property

    Friend Property _traceColor4() As Color
        Get
            Return __traceColor4
        End Get
        Set(ByVal value As Color)
            __traceColor4 = value
            mnuColorTrace4.Image = Globals.ColorSwatchImage(__traceColor4)
            SaveSettings()
        End Set
    End Property

    ''' <summary>
    ''' idx is 1-based (1 to 4); any other value does nothing. When called from a non-UI thread, it
    ''' re-invokes itself on the control's thread through Invoke, which blocks until done, then
    ''' returns without repeating the work.
    ''' </summary>
    Friend Sub SetMarkerStyle(ByVal idx As Long, ByVal mkrStyle As MARKER_STYLE)
        If Me.InvokeRequired Then
            '* generic decl is:   Me.Invoke(New MyControlInvokeDelegate(AddressOf <method_name>), ...)
            Dim d As New SetMarkerStyleDelegate(AddressOf SetMarkerStyle)
            Me.Invoke(d, New Object() {idx, mkrStyle})
            Exit Sub
        End If

        ' Writes both the live trace and the per-slot default field. Traces that NewData creates
        ' later copy their style from those default fields.
        Select Case idx
            Case 1
                _traces(0)._markerStyle = mkrStyle
                _markerStyle1 = mkrStyle
            Case 2
                _traces(1)._markerStyle = mkrStyle
                _markerStyle2 = mkrStyle
            Case 3
                _traces(2)._markerStyle = mkrStyle
                _markerStyle3 = mkrStyle
            Case 4
                _traces(3)._markerStyle = mkrStyle
                _markerStyle4 = mkrStyle
        End Select
    End Sub


    ''' <summary>
    ''' Maps the position of the first checked item in cmnuSpan to the same position in
    ''' CSpanList._spans, so menu order must match list order. If nothing is checked, entry 2 is
    ''' returned.
    ''' </summary>
    Friend Function CurrentSpanString() As String
        Dim idx As Int32 = 0
        For Each mnuitem As ToolStripMenuItem In cmnuSpan.Items
            If mnuitem.Checked Then
                Return CSpanList._spans(idx)
            End If
            idx += 1
        Next
        Return CSpanList._spans(2)
    End Function

    Private Function CustomTimeString(ByVal t As Date) As String
        ' Hour and minute are not zero-padded; seconds include the fraction. For example,
        ' 14:05:07.250 gives 7 + 250/1000 = 7.25, formatted as "14:5:07.25".
        Return t.Hour.ToString & ":" & t.Minute.ToString & ":" & (t.Second + (t.Millisecond / 1000.0F)).ToString("00.00")
    End Function

    '******************************************************************************************************************
    '* Determine if a data source is supported by a the current Stripchart
    '*   A StripChart can have up to four data traces.
    '*
    '*   The data source will be supported if:
    '*      it is already part of the Stripchart
    '*      there is room to accomodate the new device (the StripChart may have up to four traces
    '******************************************************************************************************************
    Friend Function DataSourceSlotAvailable(ByVal SN As String)
        ' No traces yet, or an upper bound below 3 (fewer than four traces), means room is left.
        ' With four or more traces, only a source whose trimmed serial number matches an existing
        ' trace is accepted.
        If IsNothing(_traces) Then
            Return True
        ElseIf _traces.GetUpperBound(0) < 3 Then
            Return True
        Else
            For Each t As CTrace In _traces
                If t._SN.Trim = SN.Trim Then
                    Return True
                End If
            Next
            Return False
        End If
    End Function

    '******************************************************************************************************************
    '* Add a new data point to one of the stripchart traces 
    '******************************************************************************************************************
    Friend Sub NewData(ByVal source As IMeasurementSource, ByVal value As Double)

        ' Pending window messages are pumped before taking the lock. Everything after this, from
        ' trace lookup and creation to the window update, runs as one unit under objSLClear.
        Application.DoEvents()
        SyncLock objSLClear
            '****************************************************************************************************
            '* set up the trace data
            '****************************************************************************************************
            Dim traceStructureCreated As Boolean = False
            Dim t As CTrace = Nothing '* intialize w/ nothing
            '* loop thru traces and if SN exists, there is nothing to do.
            '*   must reassign source however.

            '* if traces are defined, check if the source is already plotted.  This is neccessary before
            '* adding a new trace with the current measurement source
            '* the current measurement source will usually be the same meas source that the user is selecting
            '* via the keyboard however, smash create two copies (one for pwr and one for freq) of the current
            '* meas source.

            If Not IsNothing(_traces) Then
                ' A trace matches by the same source object or by an equal serial number. _source
                ' is replaced with the latest object, so a new source instance with a known serial
                ' continues the old trace. The loop does not stop early, so if several traces
                ' match, the last one wins.
                For Each trace As CTrace In _traces
                    If source Is trace._source Or source.SN = trace._SN Then
                        t = trace
                        t._source = source
                        traceStructureCreated = True
                    End If
                Next
            End If

            '==============================================================
            '* if stopwatch is not created then create it
            '==============================================================
            If IsNothing(_sw) Then
                ' One stopwatch is created on the first data point and later handed to every
                ' trace. This gives all traces a common time origin. The label's Tag supplies the
                ' text prefix shown before the start time.
                _sw = New Stopwatch
                _sw.Start()
                _startTime = Now
                lblStartTime.Text = lblStartTime.Tag.ToString & CustomTimeString(_startTime)
            End If

            If Not traceStructureCreated Then
                If IsNothing(_traces) Then
                    ' First trace ever: a one-element array that takes the slot 1 appearance
                    ' settings.
                    ReDim _traces(0)
                    _traces(0) = New CTrace
                    t = _traces(0)
                    t._markerColor = _markerColor1
                    t._markerStyle = _markerStyle1
                    t._markerVisible = _markerVisible1

                    t._traceColor = _traceColor1
                    t._traceVisible = _traceVisible1
                Else
                    ' Grows the array by one while keeping existing traces. For example, a length
                    ' of 2 becomes upper bound 2, so the new trace lands at index 2.
                    ReDim Preserve _traces(_traces.Length)
                    _traces(_traces.GetUpperBound(0)) = New CTrace
                    t = _traces(_traces.GetUpperBound(0))

                    ' Count is read after growing, so the new trace takes the settings of its own
                    ' 1-based slot: a third trace gets colour, marker and visibility set 3. Past
                    ' four, Case Else leaves the CTrace defaults.
                    Select Case _traces.Count
                        Case 1
                            t._markerColor = _markerColor1
                            t._markerStyle = _markerStyle1
                            t._markerVisible = _markerVisible1

                            t._traceColor = _traceColor1
                            t._traceVisible = _traceVisible1

                        Case 2
                            t._markerColor = _markerColor2
                            t._markerStyle = _markerStyle2
                            t._markerVisible = _markerVisible2

                            t._traceColor = _traceColor2
                            t._traceVisible = _traceVisible2

                        Case 3
                            t._markerColor = _markerColor3
                            t._markerStyle = _markerStyle3
                            t._markerVisible = _markerVisible3

                            t._traceColor = _traceColor3
                            t._traceVisible = _traceVisible3

                        Case 4
                            t._markerColor = _markerColor4
                            t._markerStyle = _markerStyle4
                            t._markerVisible = _markerVisible4

                            t._traceColor = _traceColor4
                            t._traceVisible = _traceVisible4

                        Case Else
                    End Select

                End If
                '* new CTrace Data storage needs:
                '* a reference to the source, sn, sw, ...
                '   these are common to all traces so they could be initialized from the first structure virtual

                t._source = source
                ' The serial number stored here is what later calls match against. The shared
                ' stopwatch is what the trace's points are timed from.
                t._SN = source.SN
                t._sw = _sw

                traceStructureCreated = True
            End If

            '****************************************************************************************************
            t.AddPoint(CSng(value))
            '****************************************************************************************************
            If t._trace.Length > 1 Then
                ' The window is updated only once this trace holds more than one point. There are
                ' four modes. With nothing fixed, the start follows this trace's first point and
                ' the width spans _xtrace from first to last. With a fixed width, the window ends
                ' at the newest point: newest X 125 and width 60 give start 65. With a fixed
                ' start, the start comes from udLeftN and the width is this trace's span. With
                ' both fixed, both values are read from the up-down controls.
                If Not _fixStart And Not _fixWidth Then
                    ' _changingGraphDimensions is raised before the up-down controls are written
                    ' in each branch and lowered afterwards. It marks these writes as coming from
                    ' incoming data rather than from the user.
                    _changingGraphDimensions = True
                    _graphDimensions.X = t._trace(0).X
                    _graphDimensions.Width = _xtrace(_xtrace.GetUpperBound(0)).X - _xtrace(0).X
                    udLeftN.Value = _graphDimensions.Left
                    udWidthN.Value = _graphDimensions.Width
                    _changingGraphDimensions = False
                ElseIf Not _fixStart And _fixWidth Then
                    _changingGraphDimensions = True
                    _graphFixedWidth = udWidthN.Value
                    _graphDimensions.X = t._trace(t._trace.GetUpperBound(0)).X - _graphFixedWidth
                    _graphDimensions.Width = _graphFixedWidth
                    udLeftN.Value = _graphDimensions.Left
                    _changingGraphDimensions = False
                ElseIf _fixStart And Not _fixWidth Then
                    _changingGraphDimensions = True
                    _graphFixedStart = udLeftN.Value
                    _graphDimensions.X = _graphFixedStart
                    _graphDimensions.Width = t._trace(t._trace.GetUpperBound(0)).X - t._trace(0).X
                    udWidthN.Value = _graphDimensions.Width
                    _changingGraphDimensions = False
                ElseIf _fixStart And _fixWidth Then
                    _changingGraphDimensions = True
                    _graphFixedWidth = udWidthN.Value
                    _graphFixedStart = CSng(udLeftN.Value)
                    _graphDimensions.X = _graphFixedStart
                    _graphDimensions.Width = _graphFixedWidth
                    _changingGraphDimensions = False
                End If
            End If

            ' Set after every point, whether the trace was new or existing.
            _traceAvailable = True
        End SyncLock
    End Sub

    ''' <summary>
    ''' Returns the control itself, so a host working only through IStripChart can place it in a
    ''' form.
    ''' </summary>
    Public ReadOnly Property Ctl() As System.Windows.Forms.Control Implements IStripChart.Ctl
        Get
            Return Me
        End Get
    End Property

    Public Property MaximizeViewOfMeasData() As Boolean Implements IStripChart.MaximizeViewOfMeasData
        Get
            Return _maximizeMeasurementData
        End Get
        Set(ByVal value As Boolean)
            _maximizeMeasurementData = value
        End Set
    End Property

    Public Property MDIParent() As System.Windows.Forms.Form Implements IStripChart.MDIParent
        Get
            Return _originalMDIParent
        End Get
        Set(ByVal value As System.Windows.Forms.Form)
            _originalMDIParent = value
        End Set
    End Property

    Public Property MeasurementUnits() As PowerUnits Implements IStripChart.MeasurementUnits
        Get
            Return _measurementUnits
        End Get
        Set(ByVal value As PowerUnits)
            _measurementUnits = value
        End Set
    End Property

    Public Property MeasurementValue() As Double Implements IStripChart.MeasurementValue
        Get
            Return _MeasurementValue
        End Get
        Set(ByVal value As Double)
            _MeasurementValue = value
        End Set
    End Property

    Public Property Title() As String Implements IStripChart.Title
        Get
            Return _title
        End Get
        Set(ByVal value As String)
            _title = value
        End Set
    End Property

    Public Property OptPreferredSize() As System.Drawing.Size
        Get
            Return _optPreferredSize
        End Get
        Set(ByVal value As Size)
            ' Ignored at design time, so only values set while running are kept.
            If Not Me.DesignMode Then
                _optPreferredSize = value
            End If
        End Set
    End Property

    ''' <summary>
    ''' The button and menu capability flags below are constants. Of these, only the float button is
    ''' reported as used.
    ''' </summary>
    Friend ReadOnly Property UsesPresetButton() As Boolean
        Get
            Return False
        End Get
    End Property

    Public ReadOnly Property UsesFloatButton() As Boolean Implements IStripChart.UsesFloatButton
        Get
            Return True
        End Get
    End Property

    Public ReadOnly Property UsesSelectButton() As Boolean Implements IStripChart.UsesSelectButton
        Get
            Return False
        End Get
    End Property

    Public ReadOnly Property UsesUpdateRateMenus() As Boolean Implements IStripChart.UsesUpdateRateMenus
        Get
            Return False

        End Get
    End Property

#Region "Mouse"
    Private Sub pbGraph_MouseEnter(ByVal sender As Object, ByVal e As System.EventArgs) Handles pbGraph.MouseEnter
        ' Read by TranslateMousePosition, which shows a position only while the pointer is over
        ' the graph.
        _mouseOverGraph = True
    End Sub

    Private Sub pbGraph_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles pbGraph.MouseLeave
        _mouseOverGraph = False
    End Sub

    ''' <summary>
    ''' Converts a pixel in the picture box to graph units. X grows rightward from Left. Y shrinks
    ''' downward from Top, so Top is the highest value. For example, Left 10, Width 60, a 600 px
    ''' wide box and pt.X 300 give 10 + 0.5 × 60 = 40. Top 0, Height 40, a 400 px tall box and pt.Y
    ''' 100 give 0 − 0.25 × 40 = −10.
    ''' </summary>
    Private Function TranslateMousePos(ByVal pt As Point) As PointF
        Dim p As New PointF
        p.X = CSng(_graphDimensions.Left + (pt.X / pbGraph.ClientRectangle.Width * _graphDimensions.Width))
        p.Y = CSng(_graphDimensions.Top - (pt.Y / pbGraph.ClientRectangle.Height * _graphDimensions.Height))

        Return p
    End Function
    Private Sub pbGraph_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles pbGraph.MouseMove
        ' A left-button drag without Ctrl scrolls the window. Before the mouse is captured, only
        ' the position is recorded. While captured, the pixel movement, as a fraction of the box
        ' width, is scaled to graph width and added to the start. Dragging 60 px left on a 600 px
        ' box with width 60 adds 6 to the start.
        If e.Button = Windows.Forms.MouseButtons.Left Then
            If Not My.Computer.Keyboard.CtrlKeyDown Then
                If Not pbGraph.Capture Then
                    _lastMousePosition = New PointF(e.X, e.Y)
                Else
                    Dim f As Double = Abs(CSng(_mouseScrollRefX - e.X) / pbGraph.Width)
                    udLeftN.Value += CSng(_mouseScrollRefX - e.X) / pbGraph.Width * _graphDimensions.Width
                    ' Resetting the reference each move makes every step add only the movement
                    ' since the previous event, not the total since the drag began.
                    _mouseScrollRefX = e.X
                End If
            End If
        Else
            '*****************************************************************
            '* determine the number of significant digits to display
            '*****************************************************************
            If Abs(TranslateMousePos(e.Location).X) < 10 Then
                ' Fewer decimals are shown for X as its magnitude grows: below 10 gives 3, below
                ' 100 gives 2, below 1000 gives 1, otherwise 0. Y always shows 3. For example,
                ' 42.3456 is shown as "42.35 sec".
                lblCursorValue.Text = TranslateMousePos(e.Location).X.ToString("F3") & " sec: " & TranslateMousePos(e.Location).Y.ToString("F3") & " dBm"
            ElseIf Abs(TranslateMousePos(e.Location).X) < 100 Then
                lblCursorValue.Text = TranslateMousePos(e.Location).X.ToString("F2") & " sec: " & TranslateMousePos(e.Location).Y.ToString("F3") & " dBm"
            ElseIf Abs(TranslateMousePos(e.Location).X) < 1000 Then
                lblCursorValue.Text = TranslateMousePos(e.Location).X.ToString("F1") & " sec: " & TranslateMousePos(e.Location).Y.ToString("F3") & " dBm"
            Else
                lblCursorValue.Text = TranslateMousePos(e.Location).X.ToString("F0") & " sec:  " & TranslateMousePos(e.Location).Y.ToString("F3") & " dBm"
            End If
        End If
    End Sub

    Private Sub TranslateMousePosition()
        ' Shown only while hovering without a drag capture; otherwise the label is cleared.
        If _mouseOverGraph And Not pbGraph.Capture Then
            Dim g As Graphics = pbGraph.CreateGraphics
            Dim p() As PointF = {New PointF(_lastMousePosition.X, _lastMousePosition.Y)}

            With _graphDimensions
                ' Builds a world-to-device transform: scale by (client size − 1) per graph unit
                ' with Y negated, then a translate by −Left, −Top, prepended so it applies before
                ' the scale. Converting from device to world runs this mapping in reverse, turning
                ' the stored pixel position into graph units.
                g.ScaleTransform((pbGraph.ClientRectangle.Width - 1) / .Width, (0 - (pbGraph.ClientRectangle.Height - 1)) / .Height)
                g.TranslateTransform(-.Left, -.Top, MatrixOrder.Prepend)
                g.TransformPoints(CoordinateSpace.World, CoordinateSpace.Device, p)

                lblMousePos.Text = "Mouse: X = " & p(0).X.ToString("F2") & "  Y = " & p(0).Y.ToString("F2")
            End With
            ' The Graphics object from CreateGraphics is released here, on every call.
            g.Dispose()
        Else
            lblMousePos.Text = Nothing
        End If
    End Sub
#End Region

End Class
