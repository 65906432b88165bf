Imports System.ComponentModel
Imports System.IO
Imports System.Reflection
Imports Xunit
Imports PMA_12_2010
Imports XYGraphLib
Imports ROW = PMA_12_2010.frmTrace.DATA_ROWS
Imports COL = PMA_12_2010.frmTrace.DATA_COLUMNS

''' <summary>
''' 001 started as the program starts it, on one stand-in sensor of its own, whose window it opens at once;
''' trace mode is entered through that window's Mode ▸ Trace.
''' </summary>
Public Class TraceWindowFixture
    Implements IDisposable

    ''' <summary>
    ''' Public so that the test class can take them. xUnit builds this fixture once for all tests in
    ''' TraceWindowTests, so the program starts only once for them.
    ''' </summary>
    Public ReadOnly Main As frmMain
    Public ReadOnly Sensor As frmSensor

    Public Sub New()
        ' The serial listed here is the sensor the program opens; the trace window's title names
        ' it ("Trace : D10001").
        Environment.SetEnvironmentVariable("HIDSENSOR_SERIALS", "D10001")
        Main = PMA_12_2010.My.MyProject.Forms.frmMain
        Main.Show()
        Application.DoEvents()
        ' The program must have opened exactly one sensor window on its own.
        Sensor = Main.MdiChildren.OfType(Of frmSensor).Single()
        ' The loop has no time limit; it pumps messages until the window reports its start-up as
        ' complete.
        While Not Sensor.StartupComplete
            Application.DoEvents()
        End While
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        Main.Close()
        ' a reply read meanwhile is handed to the closed window through Invoke on the (foreground) reader
        ' thread; the messages are pumped a while, as the program goes on doing, so that no reader waits for ever
        Dim sw = Stopwatch.StartNew()
        While sw.ElapsedMilliseconds < 1000
            Application.DoEvents()
            Threading.Thread.Sleep(10)
        End While
        ' Cleared only after the pumping, once the program is closed.
        Environment.SetEnvironmentVariable("HIDSENSOR_SERIALS", Nothing)
    End Sub
End Class

''' <summary>The trace window's jobs (frmTrace with 006's XYGraph_Display) on the emulated and the simulated sensor.</summary>
Public Class TraceWindowTests
    Implements IClassFixture(Of TraceWindowFixture), IDisposable

    Private ReadOnly Main As frmMain
    Private ReadOnly Sensor As frmSensor

    Public Sub New(fx As TraceWindowFixture)
        ' xUnit builds a new test object per test, so each one copies the shared fixture's
        ' references.
        Main = fx.Main
        Sensor = fx.Sensor
    End Sub

    ''' <summary>Each test opens a trace window of its own, whatever order the tests run in.</summary>
    Public Sub Dispose() Implements IDisposable.Dispose
        ' ToArray copies the list before closing, since closing a window changes MdiChildren.
        For Each t In Main.MdiChildren.OfType(Of frmTrace)().ToArray()
            t.Close()
        Next
        ' One pass of the message loop lets the closing finish before the next test looks for a
        ' trace window.
        Application.DoEvents()
    End Sub

    ''' <summary>Raises a protected On* event method of a control, as the user's action would.</summary>
    Friend Shared Sub Raise(c As Control, name As String, e As EventArgs)
        ' Matching the name and the exact EventArgs type picks, for example,
        ' OnMouseDown(MouseEventArgs). Invoke dispatches virtually, so overrides in the control's
        ' own class run. DoEvents then processes whatever the handlers posted.
        GetType(Control).GetMethod(name, BindingFlags.NonPublic Or BindingFlags.Instance, Nothing, {e.GetType()}, Nothing).Invoke(c, {e})
        Application.DoEvents()
    End Sub

    Private Shared Sub ClickCell(t As frmTrace, row As ROW, col As COL)
        ' The event args take the column first, then the row. Refresh repaints the plot at once,
        ' so the change is drawn before the next step reads or drags it.
        GetType(DataGridView).GetMethod("OnCellClick", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(t.dgMarkersEtc, {New DataGridViewCellEventArgs(col, row)})
        t.xyDisplay.XyGraph1.Refresh()
    End Sub

    Private Shared Function Cell(t As frmTrace, row As ROW, Optional col As COL = COL.VALUE) As Object
        ' Without a column, the text of the VALUE column is returned.
        Return t.dgMarkersEtc.Rows(row).Cells(col).Value
    End Function

    ''' <summary>Presses the left button on the plot at world point a (seconds, dBm), drags to b and lets go.</summary>
    Private Shared Sub Drag(t As frmTrace, a As PointF, b As PointF)
        Dim g = t.xyDisplay.XyGraph1
        ' Down at a, one move to b, up at b: a single move event carries the whole drag.
        Raise(g, "OnMouseDown", LeftButtonAt(g, a))
        Raise(g, "OnMouseMove", LeftButtonAt(g, b))
        Raise(g, "OnMouseUp", LeftButtonAt(g, b))
    End Sub

    ''' <summary>The left button's mouse event on the plot at world point p (seconds, dBm).</summary>
    Friend Shared Function LeftButtonAt(g As XYGraph, p As PointF) As MouseEventArgs
        ' Worked numbers: with GraphLeft 0, GraphWidth 0.01 s and a client 501 pixels wide, X =
        ' 0.002 s maps to (0.002 − 0) × 500 / 0.01 = pixel 100. Y is measured down from GraphTop,
        ' so values below the top give positive pixels. Rounding to whole pixels is why the tests
        ' accept small ranges around dragged values.
        Return New MouseEventArgs(MouseButtons.Left, 1,
                                  CInt((p.X - g.GraphLeft) * (g.ClientSize.Width - 1) / g.GraphWidth),
                                  CInt(-(p.Y - g.GraphTop) * (g.ClientSize.Height - 1) / g.GraphHeight), 0)
    End Function

    ''' <summary>The trace window, entered through the sensor window's Mode ▸ Trace if it is not open, once a block is drawn.</summary>
    Private Function Trace() As frmTrace
        ' Only trace windows whose frmParent is this sensor count, so a simulated sensor's trace
        ' window is ignored.
        Dim t = Main.MdiChildren.OfType(Of frmTrace).SingleOrDefault(Function(f) f.frmParent Is Sensor)
        If t Is Nothing Then
            ' Trace mode can be entered only once the Mode menu and its Trace item are enabled.
            Assert.True(SensorWindowTests.WaitFor(Function() Sensor.mnuMode.Enabled AndAlso Sensor.mnuModeTrace.Enabled))
            Sensor.mnuModeTrace.PerformClick()
            t = Main.MdiChildren.OfType(Of frmTrace).Single(Function(f) f.frmParent Is Sensor)
            ' The first block after entering trace mode may take up to 10 s.
            Assert.True(NextTrace(t, 10000))
        End If
        Return t
    End Function

    ''' <summary>Whether another trace block is drawn within ms.</summary>
    Private Shared Function NextTrace(t As frmTrace, Optional ms As Integer = 3000) As Boolean
        ' The reference shown now is kept: a new block must replace the Trace array, so the
        ' comparison is by reference and spots it even when its values are equal.
        Dim shown = t.xyDisplay.XyGraph1.Trace
        Return SensorWindowTests.WaitFor(Function() t.xyDisplay.XyGraph1.Trace IsNot shown, ms)
    End Function

    Private Function Ask(query As String) As String
        ' The reply is read within the call and trimmed of its line end.
        Return Sensor._snsr.SendCommand(THREADING_MODEL.UNTHREADED_PSEUDO, query).rtnData.Trim()
    End Function

    ''' <summary>The share of the plot's pixels on the screen that have about colour c (every 4th pixel either way).</summary>
    Private Shared Function Covered(t As frmTrace, c As Color) As Double
        Dim g = t.xyDisplay.XyGraph1
        ' The window is brought to the front and repainted so that the captured screen area shows
        ' the plot and not a window over it.
        t.BringToFront()
        g.Refresh()
        Dim at = g.PointToScreen(Point.Empty)
        ' The size is clipped to the primary screen, so the copy stays within the screen's bounds.
        Dim size As New Size(Math.Min(g.Width, Screen.PrimaryScreen.Bounds.Right - at.X), Math.Min(g.Height, Screen.PrimaryScreen.Bounds.Bottom - at.Y))
        Using shot As New Bitmap(size.Width, size.Height), gr = Graphics.FromImage(shot)
            gr.CopyFromScreen(at, Point.Empty, size)
            Dim n = 0, hit = 0
            For x = 0 To size.Width - 1 Step 4
                For y = 0 To size.Height - 1 Step 4
                    Dim p = shot.GetPixel(x, y)
                    n += 1
                    ' A pixel counts when its summed RGB distance from c is below 60. For example,
                    ' (250,250,250) is 15 from white and counts; (0,0,255) does not.
                    If Math.Abs(CInt(p.R) - c.R) + Math.Abs(CInt(p.G) - c.G) + Math.Abs(CInt(p.B) - c.B) < 60 Then hit += 1
                Next
            Next
            ' The result is the share of sampled pixels that counted, from 0 to 1.
            Return hit / n
        End Using
    End Function

    Private Function Reading() As Double
        ' rtnVal is the private field the tests read as the sensor window's current reading.
        Return CDbl(GetType(frmSensor).GetField("rtnVal", BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(Sensor))
    End Function

    ''' <summary>
    ''' Entering trace mode must switch the sensor to trace (TRAC:STAT? 1), the normal detector and
    ''' continuous initiation. The first block must hold 230 points from 0 to 0.01 s, all near -20
    ''' dBm.
    ''' </summary>
    <Fact>
    Public Sub ModeTrace_SetsUpSensor_DrawsBlocksAgainstSweepTime_FeedsReading()
        Dim t = Trace()
        Assert.Equal("Trace : D10001", t.Text)
        Assert.Equal({"1", "NORMAL", "1"}, {Ask("TRAC:STAT?"), Ask("DET:FUNC?"), Ask("INIT:CONT?")})
        Dim tr = t.xyDisplay.XyGraph1.Trace
        Assert.Equal(230, tr.Length)
        Assert.Equal(0.0F, tr(0).X)
        Assert.Equal(0.01, tr(229).X, 5)
        Assert.All(tr, Sub(p) Assert.InRange(p.Y, -21.0F, -19.0F))
        ' In trace mode, the averages label turns into a sweep-time label.
        Assert.Contains("Swp Time", Sensor.lblAveragesLabel.Text)
        Assert.True(SensorWindowTests.WaitFor(Function() Sensor.lblTraceGate.Visible AndAlso Sensor.lblTraceGate.Text = "Trace"))
        ' The reading taken from the trace must stay within 0.2 dB of -20.
        Assert.InRange(Reading(), -20.2, -19.8)
    End Sub

    <Fact>
    Public Sub CloseTraceWindow_ReturnsSensorToAverage()
        Dim measured As Boolean = False
        Dim reading As IMeasurementSource.NewDataEventHandler = Sub(src, value) measured = True
        Trace().Close()
        ' The handler is added only after closing, so measured turns True only for a reading taken
        ' in the mode the sensor returned to.
        AddHandler Sensor.NewData, reading
        Assert.True(SensorWindowTests.WaitFor(Function() measured))
        RemoveHandler Sensor.NewData, reading
        Assert.DoesNotContain(Main.MdiChildren.OfType(Of frmTrace), Function(f) f.frmParent Is Sensor)
        Assert.Equal("Mode: Average", Sensor.mnuMode.Text)
        ' Trace off and the detector back to AVERAGE.
        Assert.Equal({"0", "AVERAGE"}, {Ask("TRAC:STAT?"), Ask("DET:FUNC?")})
    End Sub

    <Fact>
    Public Sub SweepMode_SingleWaitsForSingleSweepButton_ContinuousResumes()
        Dim t = Trace()
        t.rbSingle.PerformClick()
        ' Single in the trace window must also check the sensor's Single trigger item.
        Assert.True(Sensor.mnuTSSingle.Checked)
        Assert.True(t.cmdSingleSweep.Enabled)
        Assert.Equal(Color.Green, t.cmdSingleSweep.ButtonBackColor)
        ' The result is ignored: this only lets a block already under way arrive, so that the 1.5
        ' s check after it sees no new block.
        NextTrace(t, 1000)
        Assert.False(NextTrace(t, 1500))
        ' The sweep button is raised through its protected OnClick.
        Raise(t.cmdSingleSweep, "OnClick", EventArgs.Empty)
        ' Each press must give exactly one block and then nothing more.
        Assert.True(NextTrace(t))
        Assert.False(NextTrace(t, 1500))
        t.rbContinuous.PerformClick()
        Assert.False(Sensor.mnuTSSingle.Checked Or t.cmdSingleSweep.Enabled)
        ' Continuous must bring two blocks in turn.
        Assert.True(NextTrace(t) AndAlso NextTrace(t))
        t._traceState.INT_CONT_TRIG = False                     ' as the trace window's grid sets it
        ' The state's setter must reach the sensor, which then answers 0.
        Assert.Equal({"0", "False"}, {Ask("INIT:CONT?"), t._traceState.INT_CONT_TRIG.ToString})
        ' Restored, since later tests share the same sensor.
        t._traceState.INT_CONT_TRIG = True
    End Sub

    <Fact>
    Public Sub Markers_EnabledByTable_MovedByMouse_ValuesInTable()
        Dim t = Trace()
        Dim g = t.xyDisplay.XyGraph1
        For Each r In {ROW.MKR_1, ROW.MKR_2, ROW.MKR_3, ROW.MKR_4, ROW.MKR_5}
            ' Enabling each of the five simple markers must fill its row with a time and a power,
            ' such as "1.234 ms, -19.876 dBm".
            ClickCell(t, r, COL.ENABLED)
            Assert.True(CBool(Cell(t, r, COL.ENABLED)))
            Assert.Matches("^\d+\.\d{3} ms, -(19|20)\.\d{3} dBm$", CStr(Cell(t, r)))
        Next
        ' The marker is grabbed 1 dBm above its own position and dropped at 2 ms. The
        ' 0.0019–0.0021 range allows for pixel rounding.
        Drag(t, g._simpleMarkers(0).Position + New SizeF(0, 1), New PointF(0.002F, -19))
        Assert.StartsWith("2.0", CStr(Cell(t, ROW.MKR_1)))
        Assert.InRange(g._simpleMarkers(0).Position.X, 0.0019F, 0.0021F)
        ClickCell(t, ROW.MKR_1, COL.ENABLED)
        ' A disabled marker's row shows dashes.
        Assert.Equal("- - -.- - -, - - -.- - -", Cell(t, ROW.MKR_1))

        ClickCell(t, ROW.DMKR_1, COL.ENABLED)
        Dim d = g._deltaMarkers(0)
        ' A newly enabled delta marker starts 1.0 ms wide.
        Assert.StartsWith("Δt = 1.0", CStr(Cell(t, ROW.DMKR_1)))
        ' Its B end is grabbed 1 dB below its position and dragged to 8 ms, after which Δt must
        ' read 3.x ms.
        Drag(t, d._deltaMarkers(CDeltaMarker.DMB).Position - New SizeF(0, 1), New PointF(0.008F, -21))
        Assert.Matches("^Δt = 3\.\d{3} ms, ΔP = -?\d\.\d{3} dB$", CStr(Cell(t, ROW.DMKR_1)))
        ClickCell(t, ROW.DMKR_2, COL.ENABLED)
        ' The second delta marker must start at a Δt of 3.0 ms.
        Assert.StartsWith("Δt = 3.0", CStr(Cell(t, ROW.DMKR_2)))
        ClickCell(t, ROW.DMKR_1, COL.ENABLED)
        ClickCell(t, ROW.DMKR_2, COL.ENABLED)
        ' With both disabled, the second row shows dashes and a plain P.
        Assert.Equal("Δt = - - -.- - -, P = - - -.- - -", Cell(t, ROW.DMKR_2))

        ClickCell(t, ROW.REF_1, COL.ENABLED)
        Assert.True(CBool(Cell(t, ROW.REF_1, COL.ENABLED)))
        ' The reference line is grabbed at its level at 0.1 ms and dragged to -40. A ±1 dB range
        ' allows for pixel rounding.
        Drag(t, New PointF(0.0001F, g._refLevel.ReferenceLevel), New PointF(0.0001F, -40))
        Assert.InRange(g._refLevel.ReferenceLevel, -41.0F, -39.0F)
        Assert.Matches("^-(39|40|41)\.\d{3} dBm$", CStr(Cell(t, ROW.REF_1)))
    End Sub

    <Fact>
    Public Sub Gate_EnabledByTable_MovedByMouse_FeedsGatedReading()
        Dim t = Trace()
        Dim gate = t.xyDisplay.XyGraph1._gate
        ' Enabling the power row must switch on all four gate rows.
        ClickCell(t, ROW.GATE_POWER, COL.ENABLED)
        For Each r In {ROW.GATE_LEFT, ROW.GATE_RIGHT, ROW.GATE_DELTA_T, ROW.GATE_POWER}
            Assert.True(CBool(Cell(t, r, COL.ENABLED)))
        Next
        ' The left edge is grabbed at its own X and 19 dBm and dragged to 1 ms.
        Drag(t, New PointF(gate.LeftGate.Position.X, 19), New PointF(0.001F, 19))
        Assert.StartsWith("1.0", CStr(Cell(t, ROW.GATE_LEFT)))
        Assert.Matches("^-(19|20)\.\d{3} dBm$", CStr(Cell(t, ROW.GATE_POWER)))
        ' The sensor's label must switch to Gate, with the gated reading within 0.3 dB of -20.
        Assert.True(SensorWindowTests.WaitFor(Function() Sensor.lblTraceGate.Text = "Gate"))
        Assert.InRange(Reading(), -20.3, -19.7)
        Assert.InRange(Covered(t, gate.GateColor), 0.001, 0.1)          ' dashed edges, not a band over the gated span
        ClickCell(t, ROW.GATE_LEFT, COL.ENABLED)
        ' Disabling the left edge turns the gate off: the power shows dashes and the label goes
        ' back to Trace.
        Assert.Equal("- - -.- - -", Cell(t, ROW.GATE_POWER))
        Assert.True(SensorWindowTests.WaitFor(Function() Sensor.lblTraceGate.Text = "Trace"))
    End Sub

    <Fact>
    Public Sub TriggerLevel_DraggedOnPlot_SetsSensorTriggerLevel()
        Dim t = Trace()
        Dim trig = t.xyDisplay.XyGraph1._trigLevel
        ' The trigger line may already be on from an earlier test, so it is enabled only when it
        ' is off; clicking would otherwise turn it off.
        If Not trig.Enabled Then ClickCell(t, ROW.TRIGGER, COL.ENABLED)
        Drag(t, New PointF(0.0001F, trig.TriggerLevel), New PointF(0.0001F, -30))
        Assert.InRange(trig.TriggerLevel, -31.0F, -29.0F)
        ' The dragged level must reach both the sensor and the trace state, to two decimals.
        Assert.Equal(CDbl(trig.TriggerLevel), CDbl(Ask("TRIG:LEV?")), 2)
        Assert.Equal(CDbl(trig.TriggerLevel), t._traceState.TriggerLevel, 2)
        Assert.Matches("^-(29|30|31)\.\d{3} dBm$", CStr(Cell(t, ROW.TRIGGER)))
    End Sub

    <Fact>
    Public Sub ShapeSizeColour_ThroughTheThreeDialogs()
        Dim t = Trace()
        Dim g = t.xyDisplay.XyGraph1
        ' each row's icon shows its shape (Mono's image cells draw images, not icons)
        For Each r In {ROW.MKR_1, ROW.DMKR_1, ROW.GATE_LEFT, ROW.GATE_RIGHT, ROW.TRIGGER, ROW.REF_1}
            Dim shape = CType(t.dgMarkersEtc.Rows(r).Cells(COL.COLOR).FormattedValue, Bitmap)
            ' Pixel index i maps to (i Mod width, i \ width). The icon must have at least one
            ' pixel with nonzero alpha, so it is not blank.
            Assert.Contains(Enumerable.Range(0, shape.Width * shape.Height), Function(i) shape.GetPixel(i Mod shape.Width, i \ shape.Width).A > 0)
        Next
        Dim icon = Cell(t, ROW.MKR_3, COL.COLOR)
        ' TypeOf also matches derived types, so the delta-marker dialog is excluded explicitly.
        Dim asked = SensorWindowTests.Answer(Function(f) TypeOf f Is dlgMarkerSelectShapeColor AndAlso Not TypeOf f Is dlgDeltaMarkerSelectShapeColor,
                           Sub(f)
                               Dim m = CType(f, dlgMarkerSelectShapeColor)
                               m.Color = Color.Blue : m.MarkerStyle = XYGraphLib.MARKER_STYLE.Circle
                               m.MarkerSize = MARKER_SIZE.Large : m.FillAndOutline = FILL_OUTLINE_OPTIONS.OUTLINE_ONLY
                               m.OK_Button.PerformClick()
                           End Sub)
        ClickCell(t, ROW.MKR_3, COL.COLOR)
        Assert.True(asked())
        Dim mk = g._simpleMarkers(2)
        ' Colours are compared as ARGB and the enums as Integers, all in one array.
        Assert.Equal({Color.Blue.ToArgb(), XYGraphLib.MARKER_STYLE.Circle, MARKER_SIZE.Large, FILL_OUTLINE_OPTIONS.OUTLINE_ONLY},
                     {mk.MarkerColor.ToArgb(), CInt(mk.MarkerStyle), CInt(mk.MarkerSize), CInt(mk.FillAndOutlineMarker)})
        ' The row's icon must be replaced by a new object after the change.
        Assert.NotSame(icon, Cell(t, ROW.MKR_3, COL.COLOR))

        asked = SensorWindowTests.Answer(Function(f) TypeOf f Is dlgDeltaMarkerSelectShapeColor,
                       Sub(f)
                           Dim m = CType(f, dlgDeltaMarkerSelectShapeColor)
                           m.Color = Color.Orange : m.MarkerStyle = XYGraphLib.DELTA_MARKER_STYLE.Delta : m.MarkerSize = MARKER_SIZE.Small
                           m.OK_Button.PerformClick()
                       End Sub)
        ClickCell(t, ROW.DMKR_2, COL.COLOR)
        Assert.True(asked())
        Dim d = g._deltaMarkers(1)
        Assert.Equal({Color.Orange.ToArgb(), XYGraphLib.DELTA_MARKER_STYLE.Delta, MARKER_SIZE.Small}, {d.MarkerColor.ToArgb(), CInt(d.MarkerStyle), CInt(d.MarkerSize)})

        For Each r In {ROW.GATE_RIGHT, ROW.TRIGGER, ROW.REF_1}
            ' An exact type match, so dialogs derived from dlgColorFillOutline are not answered
            ' here.
            asked = SensorWindowTests.Answer(Function(f) f.GetType() Is GetType(dlgColorFillOutline),
                           Sub(f)
                               Dim m = CType(f, dlgColorFillOutline)
                               m.Color = Color.Cyan : m.FillAndOutline = FILL_OUTLINE_OPTIONS.FILL_AND_OUTLINE
                               m.OK_Button.PerformClick()
                           End Sub)
            ClickCell(t, r, COL.COLOR)
            Assert.True(asked())
        Next
        Assert.Equal({Color.Cyan.ToArgb(), Color.Cyan.ToArgb(), Color.Cyan.ToArgb()},
                     {g._gate.GateColor.ToArgb(), g._trigLevel.LineColor.ToArgb(), g._refLevel.LineColor.ToArgb()})
        Assert.Equal(FILL_OUTLINE_OPTIONS.FILL_AND_OUTLINE, g._trigLevel.FillAndOutlineMarker)
        ' outlines are drawn a pixel wide: the gate's white outlines cover little of the plot
        ClickCell(t, ROW.GATE_LEFT, COL.ENABLED)
        Assert.InRange(Covered(t, Color.White), 0.0, 0.03)
        ClickCell(t, ROW.GATE_LEFT, COL.ENABLED)

        ' The predicate also matches the delta dialog, but the MKR_3 row opens the plain marker
        ' dialog. Cancel must leave the earlier Blue in place.
        asked = SensorWindowTests.Answer(Function(f) TypeOf f Is dlgMarkerSelectShapeColor, Sub(f) CType(f, dlgMarkerSelectShapeColor).Cancel_Button.PerformClick())
        ClickCell(t, ROW.MKR_3, COL.COLOR)
        Assert.True(asked())
        Assert.Equal(Color.Blue.ToArgb(), mk.MarkerColor.ToArgb())
    End Sub

    <Fact>
    Public Sub SweepTime_ThroughSetSweepTime_AndTraceGrid()
        Dim t = Trace()
        Dim asked = SensorWindowTests.Answer(Function(f) TypeOf f Is frmSetSweepTime,
                           Sub(f)
                               CType(f, frmSetSweepTime).txtEntry.Text = "5000"
                               CType(f, frmSetSweepTime).OK_Button.PerformClick()
                           End Sub)
        ' The label's click handler is called directly, with the label as sender.
        Sensor.lblAveragesValue_Click(Sensor.lblAveragesValue, EventArgs.Empty)
        Assert.True(asked())
        ' Worked numbers: 5000 µs = 0.005 s, both in the sensor's reply and in the label.
        Assert.Equal(0.005, CDbl(Ask("TRAC:TIME?")), 6)
        Assert.Equal("5000 usec", Sensor.lblAveragesValue.Text)
        ' The check waits until a block drawn at the new sweep time ends at 5 ms, within 10 µs.
        Assert.True(SensorWindowTests.WaitFor(Function() Math.Abs(t.xyDisplay.XyGraph1.Trace.Last().X - 0.005) < 0.00001))

        Assert.IsType(Of CSensorState_Trace)(t.pgTrace.SelectedObject)
        ' Values are set through property descriptors, as the grid does when the user edits them.
        Dim grid = TypeDescriptor.GetProperties(t.pgTrace.SelectedObject)
        grid("TraceTime_sec").SetValue(t.pgTrace.SelectedObject, 0.01)
        grid("TraceResolution").SetValue(t.pgTrace.SelectedObject, TRACE_RESOLUTION.MRES)
        ' MRES must give 1000 points per block, and LRES brings back 230.
        Assert.True(SensorWindowTests.WaitFor(Function() t.xyDisplay.XyGraph1.Trace.Length = 1000))
        Assert.Equal(0.01, t.xyDisplay.XyGraph1.Trace.Last().X, 5)
        grid("TraceResolution").SetValue(t.pgTrace.SelectedObject, TRACE_RESOLUTION.LRES)
        Assert.True(SensorWindowTests.WaitFor(Function() t.xyDisplay.XyGraph1.Trace.Length = 230))
    End Sub

    <Fact>
    Public Sub PrintImage_SaveImage_SaveData_CopyData()
        Dim t = Trace()
        Dim dir = Directory.CreateDirectory(Path.Combine(Path.GetTempPath(), "trace" & Guid.NewGuid().ToString("N"))).FullName
        Try
            ' The panel is expanded before its buttons are pressed.
            t.ExpandablePanel3.Expanded = True
            t.cmdCopyDataToClipboard.PerformClick()
            ' Both line ends are split and empty lines dropped, so the count does not depend on
            ' the line ending used.
            Dim lines = Clipboard.GetText().Split({vbCrLf, vbLf}, StringSplitOptions.RemoveEmptyEntries)
            Assert.Equal({"PMA-12 TRACE 1.1", "SN: D10001", "X" & vbTab & "Y"}, {lines(0), lines(2), lines(3)})
            Assert.StartsWith("LANG 1.1:", lines(1))
            ' Four header lines plus the 230 points.
            Assert.Equal(4 + 230, lines.Length)

            Dim txt = Path.Combine(dir, "trace.txt")
            ' The answer types the path into the save dialog; asked() reports whether it was
            ' answered.
            Dim asked = SensorWindowTests.AnswerFile(t.SaveFileDialog1, txt)
            t.cmdSaveDataToFile.PerformClick()
            Assert.True(asked())
            Assert.Equal("PMA-12 TRACE 1.1", File.ReadLines(txt).First())
            Assert.Equal(4 + 230, File.ReadAllLines(txt).Length)

            ' the image is copied from the screen: the plot must lie on it
            t.Size = New Size(900, 600)
            Dim gif = Path.Combine(dir, "trace.gif")
            asked = SensorWindowTests.AnswerFile(t.dlgSaveImage, gif)
            t.cmdSaveImageToFile.PerformClick()
            Assert.True(asked())
            Using img = Image.FromFile(gif)
                Assert.Equal(Imaging.ImageFormat.Gif, img.RawFormat)
                ' The saved image must match the plot display's size.
                Assert.Equal(t.xyDisplay.Size, img.Size)
            End Using

            ' printing goes as far as Mono's printing, which finds no printer here (run-tests.sh)
            t.chkUseDefaultPrintColors.Checked = True
            Dim back = t.xyDisplay.BackColor
            ' Printing fails with InvalidPrinterException. Afterwards the window must not stay
            ' TopMost and the display's colours must be restored.
            Assert.Throws(Of Printing.InvalidPrinterException)(Sub() t.cmdPrintImage.PerformClick())
            Assert.False(t.TopMost)
            Assert.Equal(back.ToArgb(), t.xyDisplay.BackColor.ToArgb())   ' print colours undone after the failed print
        Finally
            Directory.Delete(dir, True)
        End Try
    End Sub

    <Fact>
    Public Sub SimulatedSensor_ModeTrace_ShowsTrace()
        Main.SimulatedSensorToolStripMenuItem.PerformClick()
        ' Last picks the newest simulated sensor window.
        Dim sim = Main.MdiChildren.OfType(Of frmSimSensor).Last()
        Try
            sim.mnuModeTrace.PerformClick()
            Dim t As frmTrace = Nothing
            ' shown waits for a trace window without frmParent that is not other and holds more
            ' than two points. t is set inside the wait, so afterwards it holds that window.
            Dim shown = Function(other As frmTrace) SensorWindowTests.WaitFor(Function()
                                    t = Main.MdiChildren.OfType(Of frmTrace).SingleOrDefault(Function(f) f.frmParent Is Nothing)
                                    Return t IsNot Nothing AndAlso t IsNot other AndAlso t.xyDisplay.XyGraph1.Trace.Length > 2
                                End Function)
            Assert.True(shown(Nothing))
            ' The simulated sensor's trace window has 13 rows and nothing in pgTrace.
            Assert.Equal(13, t.dgMarkersEtc.Rows.Count)
            Assert.Null(t.pgTrace.SelectedObject)
            ' The trace colour must cover between 0.1 % and 5 % of the sampled pixels.
            Assert.InRange(Covered(t, t.xyDisplay.XyGraph1.TraceColor), 0.001, 0.05)
            Dim closed = t
            closed.Close()                                      ' still in Trace mode: the next tick opens a new window
            Assert.True(shown(closed))
            ' Normal mode is set before the last close, since in Trace mode a closed window is
            ' reopened on the next tick.
            sim.mnuModeNormal.PerformClick()
            t.Close()
        Finally
            ' The simulated sensor is closed even when an assertion fails.
            sim.Close()
        End Try
    End Sub
End Class
