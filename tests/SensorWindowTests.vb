Imports System.IO
Imports System.Reflection
Imports Xunit
Imports PMA_12_2010

''' <summary>
''' 001's main window started as the program starts it, on two stand-in sensors of its own: the start-up selection
''' dialog is answered with both sensors checked, so each opens after its firmware check.
''' </summary>
Public Class SensorWindowFixture
    Implements IDisposable

    ''' <summary>
    ''' The default frmMain instance is created on first access below and stays open for every test
    ''' of SensorWindowTests through the class fixture.
    ''' </summary>
    Public ReadOnly Main As frmMain
    ''' <summary>Message boxes no test answered within 15 s, closed so that the run goes on.</summary>
    Public ReadOnly Stray As New List(Of String)
    ''' <summary>
    ''' Polls every 500 ms for visible message boxes, so that a box no test answers cannot block the
    ''' run.
    ''' </summary>
    Private ReadOnly watchdog As New Timer With {.Interval = 500}

    Public Sub New()
        ' from the default settings: the test runner's saved ones are deleted
        For Each saved In Directory.GetFiles(Environment.GetFolderPath(Environment.SpecialFolder.LocalApplicationData), "user.config", SearchOption.AllDirectories)
            ' Only user.config files whose full path contains the entry assembly's file name are
            ' deleted; the match is a substring test on the path.
            If saved.Contains(Path.GetFileName(Assembly.GetEntryAssembly().Location)) Then File.Delete(saved)
        Next
        ' Reload makes the settings object read storage again after the deletion, so values loaded
        ' earlier do not carry into the window.
        PMA_12_2010.My.Settings.Reload()
        ' Records the first time the watchdog saw each message box. A box is closed at the first
        ' tick more than 15 s later, which is about 15 to 15.5 s after it appeared.
        Dim since As New Dictionary(Of Form, Date)
        AddHandler watchdog.Tick, Sub()
                                      ' Message boxes are recognised by the runtime type's name.
                                      ' ToArray copies the open forms first, because closing one
                                      ' changes Application.OpenForms during the loop.
                                      For Each f In Application.OpenForms.Cast(Of Form).Where(Function(b) b.Visible AndAlso b.GetType().Name = "MessageBoxForm").ToArray()
                                          If Not since.ContainsKey(f) Then since(f) = Now
                                          ' Setting DialogResult on a modally shown form closes
                                          ' it. The title goes to Stray, and
                                          ' SensorWindowTests.Dispose turns Stray into a failure
                                          ' of the running test.
                                          If (Now - since(f)).TotalSeconds > 15 Then Stray.Add(f.Text) : f.DialogResult = DialogResult.OK
                                      Next
                                  End Sub
        watchdog.Start()
        ' Set before frmMain is first touched, so the sensors found at start-up are B10001 and
        ' B10002.
        Environment.SetEnvironmentVariable("HIDSENSOR_SERIALS", "B10001,B10002")
        Main = PMA_12_2010.My.MyProject.Forms.frmMain
        ' Armed before Show, because the selection dialog may open modally while Show or the
        ' following DoEvents run, and the 50 ms timer keeps ticking inside that dialog's message
        ' loop.
        Dim chosen = SensorWindowTests.Answer(Of dlgSensorSelection)(
            Sub(d)
                For Each itm As ListViewItem In d.lvSensors.Items
                    itm.Checked = True
                Next
                d.OK_Button.PerformClick()
            End Sub)
        Main.Show()
        Application.DoEvents()
        ' Calling chosen ends the watch; start-up fails if the dialog never appeared.
        Assert.True(chosen())
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        watchdog.Dispose()
        Main.Close()
        Environment.SetEnvironmentVariable("HIDSENSOR_SERIALS", Nothing)
    End Sub
End Class

''' <summary>frmSensor's jobs, through the windows frmMain opens for the two sensors; each test leaves them as it found them.</summary>
Public Class SensorWindowTests
    Implements IClassFixture(Of SensorWindowFixture), IDisposable

    Private ReadOnly Main As frmMain
    Private ReadOnly fx As SensorWindowFixture

    ''' <summary>
    ''' xUnit builds a new SensorWindowTests for every test but hands each one the same fixture, so
    ''' the windows opened at start-up carry over from test to test.
    ''' </summary>
    Public Sub New(fx As SensorWindowFixture)
        Me.fx = fx
        Main = fx.Main
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        ' Runs after each test. Boxes the watchdog had to close during the test fail it, and the
        ' list is emptied first so the next test starts clean.
        Dim stray = String.Join(", ", fx.Stray)
        fx.Stray.Clear()
        If stray <> "" Then Throw New Exception("unanswered message boxes: " & stray)
    End Sub

#Region "helpers"
    ''' <summary>Runs act, from a timer, on the first shown window that match picks (a modal window the next call
    ''' opens); the result tells whether one came.</summary>
    Friend Shared Function Answer(match As Func(Of Form, Boolean), act As Action(Of Form)) As Func(Of Boolean)
        ' seen guards the loop, so act runs on one form only, even when several forms match in the
        ' same tick.
        Dim seen As Boolean = False
        Dim t As New Timer With {.Interval = 50}
        AddHandler t.Tick, Sub()
                               For Each f As Form In Application.OpenForms.Cast(Of Form).ToArray()
                                   ' The timer is stopped and seen is set before act runs. act may
                                   ' open a modal loop of its own, and further ticks in that loop
                                   ' would otherwise call act again.
                                   If Not seen AndAlso f.Visible AndAlso match(f) Then seen = True : t.Stop() : act(f)
                               Next
                           End Sub
        t.Start()
        ' The returned check disposes the timer. Call it after the call that opens the window has
        ' returned; for a modal window, that is after act has closed it. A watch whose window
        ' never came reports False.
        Return Function()
                   t.Dispose()
                   Return seen
               End Function
    End Function

    Friend Shared Function Answer(Of T As Form)(act As Action(Of T)) As Func(Of Boolean)
        Return Answer(Function(f) TypeOf f Is T, Sub(f) act(CType(f, T)))
    End Function

    ''' <summary>Answers the message box titled caption with result.</summary>
    Friend Shared Function AnswerBox(caption As String, Optional result As DialogResult = DialogResult.OK) As Func(Of Boolean)
        ' Matches by title only. Setting DialogResult closes the modal box with that result.
        Return Answer(Function(f) f.Text = caption, Sub(f) f.DialogResult = result)
    End Function

    ''' <summary>Answers Mono's form of a file dialog with the file name given.</summary>
    Friend Shared Function AnswerFile(dlg As FileDialog, name As String) As Func(Of Boolean)
        ' Reads private FileDialog fields by name through reflection. If a field does not exist,
        ' GetField returns Nothing and GetValue then fails.
        Dim field = Function(n As String) GetType(FileDialog).GetField(n, BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(dlg)
        ' Waits for the dialog's own form field, puts the name into its file name box and clicks
        ' its open/save button.
        Return Answer(Function(f) f Is field("form"),
                      Sub(f)
                          CType(field("fileNameComboBox"), ComboBox).Text = name
                          CType(field("openSaveButton"), Button).PerformClick()
                      End Sub)
    End Function

    ''' <summary>Pumps messages until cond holds or ms pass.</summary>
    Friend Shared Function WaitFor(cond As Func(Of Boolean), Optional ms As Integer = 5000) As Boolean
        Dim sw = Stopwatch.StartNew()
        ' Each pass handles pending messages and sleeps 10 ms, so WaitFor(Function() False, ms)
        ' acts as a pumping pause of ms milliseconds.
        While Not cond() AndAlso sw.ElapsedMilliseconds < ms
            Application.DoEvents()
            Threading.Thread.Sleep(10)
        End While
        ' cond is tested once more after the loop, so a condition that turns true during the last
        ' pass still counts.
        Return cond()
    End Function

    ''' <summary>A click or a key as the control gets it from the user.</summary>
    Private Shared Sub Press(c As Control, Optional key As Keys = Keys.None)
        ' Calls the protected OnClick or OnKeyDown through reflection, so the control's own Click
        ' or KeyDown handlers run. This also works on forms and tree views, which have no
        ' PerformClick.
        If key = Keys.None Then
            GetType(Control).GetMethod("OnClick", BindingFlags.Instance Or BindingFlags.NonPublic).Invoke(c, {EventArgs.Empty})
        Else
            GetType(Control).GetMethod("OnKeyDown", BindingFlags.Instance Or BindingFlags.NonPublic).Invoke(c, {New KeyEventArgs(key)})
        End If
        Application.DoEvents()
    End Sub

    Private Shared Function Controls(c As Control) As IEnumerable(Of Control)
        ' Depth-first: each child comes before its own descendants, through every level of
        ' nesting.
        Return c.Controls.Cast(Of Control).SelectMany(Function(x) {x}.Concat(Controls(x)))
    End Function

    ''' <summary>Answers Send to… ▸ Set Log File… with file, pressing button ("Save" or "Cancel").</summary>
    Private Shared Function ChooseLogFile(file As String, button As String) As Func(Of Boolean)
        Return Answer(Function(f) f.Text = "Set Log File Name",
                      Sub(f)
                          ' Single throws unless exactly one combo box text starts with LBDataLog_
                          ' and exactly one button bears the given caption.
                          Controls(f).OfType(Of ComboBox).Single(Function(c) c.Text.StartsWith("LBDataLog_")).Text = file
                          Controls(f).OfType(Of Button).Single(Function(b) b.Text = button).PerformClick()
                      End Sub)
    End Function

    Private Function Sensor(sn As String) As frmSensor
        ' Returns Nothing when that serial has no window. SingleOrDefault throws if two windows
        ' share the serial.
        Return Main.MdiChildren.OfType(Of frmSensor).SingleOrDefault(Function(s) s.devSN = sn)
    End Function

    Private Function Node(sn As String) As TreeNode
        ' Searches top-level nodes only. The second child of each sensor node holds the serial.
        Return Main.tvDeviceList.Nodes.Cast(Of TreeNode).Single(Function(n) n.Nodes(1).Text = sn)
    End Function

    ''' <summary>Closes the sensor's window with the tree's menu item.</summary>
    Private Sub CloseFromTheTree(sn As String, item As ToolStripMenuItem)
        Main.tvDeviceList.SelectedNode = Node(sn)
        item.PerformClick()
        ' The test fails unless the window is gone within 5 s of the click.
        Assert.True(WaitFor(Function() Sensor(sn) Is Nothing))
    End Sub

    ''' <summary>The readings the window hands to its sinks within ms.</summary>
    Private Shared Function Readings(s As frmSensor, ms As Integer) As List(Of Double)
        Dim got As New List(Of Double)
        ' Collects every value raised while messages are pumped for ms. The handler is removed
        ' before returning, so later readings are not added.
        Dim h As IMeasurementSource.NewDataEventHandler = Sub(src, value) got.Add(value)
        AddHandler s.NewData, h
        WaitFor(Function() False, ms)
        RemoveHandler s.NewData, h
        Return got
    End Function

    ''' <summary>Whether the readings stop: half a second without one, within 3 s.</summary>
    Private Shared Function Quiet(s As frmSensor) As Boolean
        Dim sw = Stopwatch.StartNew()
        ' Repeats 500 ms listening windows until one stays empty. While readings keep coming,
        ' about six windows pass before it returns False, and the last window may end near 3.5 s.
        While sw.ElapsedMilliseconds < 3000
            If Readings(s, 500).Count = 0 Then Return True
        End While
        Return False
    End Function

    ''' <summary>The next reading the window hands to its sinks (NaN if none comes within ms), listened for before first
    ''' runs, as a reading first starts may come while first still runs.</summary>
    Friend Shared Function NextReading(s As frmSensor, Optional ms As Integer = 3000, Optional first As Action = Nothing) As Double
        ' NaN marks that no reading has come yet. The handler keeps overwriting v, so the result
        ' is the last value raised before the wait ended.
        Dim v As Double = Double.NaN
        Dim h As IMeasurementSource.NewDataEventHandler = Sub(src, value) v = value
        AddHandler s.NewData, h
        If first IsNot Nothing Then first()
        WaitFor(Function() Not Double.IsNaN(v), ms)
        RemoveHandler s.NewData, h
        Return v
    End Function

    ''' <summary>The value the window paints (negative infinity: cleared).</summary>
    Private Shared Function Shown(s As frmSensor) As Double
        ' rtnVal is private to frmSensor and is read through reflection; the call fails if
        ' frmSensor has no such field.
        Return CDbl(GetType(frmSensor).GetField("rtnVal", BindingFlags.Instance Or BindingFlags.NonPublic).GetValue(s))
    End Function

    ''' <summary>Asks the sensor behind the program's back, through a HID_SICL of its own.</summary>
    Private Shared Function Ask(s As frmSensor, cmd As String) As String
        Dim h As New HID_SICL.HID_SICL.HID_SICL
        Dim reply As String = Nothing
        h.iwrite_path(s.devPath, cmd, cmd.Length, 0, 0)
        ' Only a query gets a read. A command without a question mark returns Nothing without
        ' waiting for a reply.
        If Not cmd.Contains("?") Then Return Nothing
        h.iread_path(s.devPath, reply, 0, 0, 0)
        Return reply.Trim(ControlChars.NullChar)
    End Function

    ''' <summary>Back to continuous readings with intermediate results, immediate trigger, 100 ms latency.</summary>
    Private Shared Sub Continuous(s As frmSensor)
        ' Each item is clicked only when unchecked, so settings already in place are left alone.
        ' Afterwards, one reading within 5 s must confirm that readings flow again.
        If Not s.mnuTriggerSourceImmediate.Checked Then s.mnuTriggerSourceImmediate.PerformClick()
        If Not s.mnuTSUpdateIntermediateResults.Checked Then s.mnuTSUpdateIntermediateResults.PerformClick()
        If Not s.mnuTSContinuous.Checked Then s.mnuTSContinuous.PerformClick()
        If Not s.mnuTS_100ms.Checked Then s.mnuTS_100ms.PerformClick()
        Assert.False(Double.IsNaN(NextReading(s, 5000)))
    End Sub
#End Region

#Region "open and close"
    <Fact>
    Public Sub StartUp_OpensEachCheckedSensorAfterFirmwareCheck_WithMeterAndStripChart()
        ' Both sensors were opened at start-up. -21 to -19 is the reading range every test here
        ' expects from them.
        For Each sn In {"B10001", "B10002"}
            Dim s = Sensor(sn)
            Assert.Equal("SIM-SENSOR SN: " & sn, s.Text)
            Assert.InRange(NextReading(s), -21.0, -19.0)
            ' Start-up gives each sensor a meter that lists its serial among its sources and a
            ' strip chart whose title contains the serial.
            Assert.Contains(Main.MdiChildren.OfType(Of frmMeter), Function(m) m.Sources.Contains(sn))
            Assert.Contains(Main.MdiChildren.OfType(Of frmStripChart), Function(c) c.Text.Contains(sn))
        Next
    End Sub

    <Fact>
    Public Sub SelectedSensor_ClosedAndOpenedFromTheTree()
        CloseFromTheTree("B10002", Main.CloseSensorToolStripMenuItem)

        ' Reopened from the serial node under the sensor, not from the sensor node itself.
        Main.tvDeviceList.SelectedNode = Node("B10002").Nodes(1)
        Main.OpenSelectedSensorToolStripMenuItem.PerformClick()
        Dim s = Sensor("B10002")
        Assert.Equal("SIM-SENSOR SN: B10002", s.Text)
        Assert.InRange(NextReading(s), -21.0, -19.0)
        ' With B10002 already open, the New Sensor Window item must not leave a second window for
        ' that serial.
        Main.mnuNewSensorWindow.PerformClick()
        Assert.Single(Main.MdiChildren.OfType(Of frmSensor), Function(w) w.devSN = "B10002")
    End Sub

    <Fact>
    Public Sub CommandLog_OpenedWithTheSensorFromTheTree_ListsWritesAndReads()
        ' Closed here with ToolStripMenuItem3, so the key press below has to open both the sensor
        ' window and its command log.
        CloseFromTheTree("B10002", Main.ToolStripMenuItem3)
        Main.tvDeviceList.SelectedNode = Node("B10002").Nodes(1)   ' the serial under the sensor
        ' Sends Ctrl+Alt+L to the tree with the serial node selected. Both the sensor window and
        ' the single command log are looked up right after.
        Press(Main.tvDeviceList, Keys.Control Or Keys.Alt Or Keys.L)
        Dim s = Sensor("B10002")
        Dim log = Application.OpenForms.OfType(Of frmCommandLog).Single()
        Try
            Assert.StartsWith("COMMAND LOG: ", log.Text)
            Assert.InRange(NextReading(s), -21.0, -19.0)
            ' Pumps for 300 ms more so that the exchanges behind the reading are listed.
            WaitFor(Function() False, 300)
            ' Joining columns 2 and 3 gives rows such as W FETCH? for a write and R B10002 for a
            ' read.
            Dim rows = log.lv.Items.Cast(Of ListViewItem).Select(Function(i) i.SubItems(2).Text & " " & i.SubItems(3).Text).ToList()
            Assert.Contains("W SERV:SENS:SNUM?", rows)
            Assert.Contains("R B10002", rows)
            Assert.Contains("W FETCH?", rows)
            Assert.Contains(rows, Function(r) r.StartsWith("R -2"))
        Finally
            log.Close()
        End Try
    End Sub

    <Fact>
    Public Sub CommandLog_FromTheSensorWindow_PauseCopyCutDeleteSelectCommentMarker()
        Dim s = Sensor("B10001")
        Press(s, Keys.Control Or Keys.Alt Or Keys.L)
        Dim log = Application.OpenForms.OfType(Of frmCommandLog).Single()
        Try
            ' With more than four rows, at least two remain after the cut and delete below.
            Assert.True(WaitFor(Function() log.lv.Items.Count > 4))
            log.cmdPause.PerformClick()
            Assert.Equal("&Resume", log.cmdPause.Text)
            Dim n = log.lv.Items.Count
            WaitFor(Function() False, 300)
            Assert.Equal(n, log.lv.Items.Count)

            log.lv.Items(0).Selected = True
            log.lv.Items(1).Selected = True
            log.CopyToolStripMenuItem.PerformClick()
            Assert.Equal(2, Clipboard.GetText().Split({vbLf}, StringSplitOptions.RemoveEmptyEntries).Length)
            ' Copied rows are newline-separated, and each starts with a seven-digit sequence
            ' number and a tab.
            Assert.StartsWith("0000001" & vbTab, Clipboard.GetText())
            log.CutToolStripMenuItem.PerformClick()
            ' Cut removes the two selected rows, leaving n - 2; Delete removes one more, leaving n
            ' - 3.
            Assert.Equal(n - 2, log.lv.Items.Count)
            log.lv.Items(0).Selected = True
            log.DeleteToolStripMenuItem.PerformClick()
            Assert.Equal(n - 3, log.lv.Items.Count)

            log.SelectAllToolStripMenuItem.PerformClick()
            Assert.True(WaitFor(Function() log.lv.SelectedItems.Count = n - 3))
            log.UnselectAllToolStripMenuItem.PerformClick()
            Assert.Equal(0, log.lv.SelectedItems.Count)

            Dim asked = Answer(Function(f) f.Text = "Command Log Comment",
                               Sub(f)
                                   f.Controls.OfType(Of TextBox).Single().Text = "zero adjusted"
                                   f.AcceptButton.PerformClick()
                               End Sub)
            log.InsertCommentToolStripMenuItem.PerformClick()
            Assert.True(asked())
            log.AddMarkerToolStripMenuItem.PerformClick()
            ' The log is still paused, so the rows after the n - 3 that remain are exactly the
            ' comment and the marker, with the marker numbered 1.
            Dim last = log.lv.Items.Cast(Of ListViewItem).Skip(n - 3).Select(Function(i) i.SubItems(2).Text & " " & i.SubItems(3).Text)
            Assert.Equal({"Comment zero adjusted", "Mkr Marker #1"}, last)

            log.cmdPause.PerformClick()
            Assert.True(WaitFor(Function() log.lv.Items.Count > n))
        Finally
            log.Close()
        End Try
    End Sub
#End Region

#Region "readings"
    <Fact>
    Public Sub SingleTrigger_MeasureAndEnter_EachTakeOneReading_ThenContinuousAgain()
        Dim s = Sensor("B10001")
        Try
            ' After switching to single trigger, readings must stop before any triggered reading
            ' is counted.
            s.mnuTSSingle.PerformClick()
            Assert.Equal("Trigger: Single", s.mnuTrigger.Text)
            Assert.True(s.cmdMeasure.Enabled)
            Assert.True(Quiet(s))
            ' A click on Measure and Enter on the window must each yield exactly one reading
            ' within 1 s.
            Press(s.cmdMeasure)
            Assert.Single(Readings(s, 1000))
            Press(s, Keys.Enter)
            Assert.Single(Readings(s, 1000))
            s.mnuTSContinuous.PerformClick()
            Assert.Equal("Trigger: Cont", s.mnuTrigger.Text)
            Assert.False(s.cmdMeasure.Enabled)
            ' Continuous mode at 100 ms latency must give 3 to 20 readings within 1 s.
            Assert.InRange(Readings(s, 1000).Count, 3, 20)
        Finally
            Continuous(s)
        End Try
    End Sub

    <Fact>
    Public Sub DisplayUpdateMode_UponCompletedMeasurement_ClearsTheDisplayOnStartWhenAsked()
        Dim s = Sensor("B10001")
        Try
            s.mnuTSUpdateCompleteMeasurement.PerformClick()
            Assert.False(s.mnuTSUpdateIntermediateResults.Checked)
            ' Read directly from the sensor: update upon completed measurement sets INIT:CONT to
            ' 0, and intermediate results set it back to 1 further down.
            Assert.Equal("0", Ask(s, "INIT:CONT?"))
            Assert.InRange(NextReading(s), -21.0, -19.0)
            ' a reading taken on an external trigger that does not come: the display shows the last one, or none
            s.mnuTSSingle.PerformClick()
            ' Listening starts before the Measure press, because the reading it triggers may be
            ' raised while Press pumps messages.
            Assert.False(Double.IsNaN(NextReading(s, first:=Sub() Press(s.cmdMeasure))))
            ' No external trigger comes, so after 500 ms the window still paints the previous
            ' reading.
            s.mnuTriggerSourceExternal.PerformClick()
            Press(s.cmdMeasure)
            WaitFor(Function() False, 500)
            Assert.InRange(Shown(s), -21.0, -19.0)
            Assert.False(Double.IsNaN(NextReading(s, first:=Sub() s.mnuTriggerSourceImmediate.PerformClick())))
            ' With clear display on start, the same unanswered measurement leaves the display
            ' cleared.
            s.mnuTSClearDisaplyOnStart.PerformClick()
            s.mnuTriggerSourceExternal.PerformClick()
            Press(s.cmdMeasure)
            WaitFor(Function() False, 500)
            Assert.Equal(Double.NegativeInfinity, Shown(s))
            ' Undone in reverse order: immediate source, clear-on-start off, intermediate results
            ' on.
            s.mnuTriggerSourceImmediate.PerformClick()
            s.mnuTSClearDisaplyOnStart.PerformClick()
            s.mnuTSUpdateIntermediateResults.PerformClick()
            Assert.Equal("1", Ask(s, "INIT:CONT?"))
        Finally
            Continuous(s)
        End Try
    End Sub

    <Fact>
    Public Sub TriggerSource_WrittenToTheSensorAndChecked()
        Dim s = Sensor("B10001")
        Try
            s.mnuTriggerSourceInternal.PerformClick()
            ' Each source item is written to the sensor, read back here with TRIG:SOUR?, and
            ' recorded in _snsrState.
            Assert.Equal("INT", Ask(s, "TRIG:SOUR?"))
            Assert.Equal(TRIGGER_SOURCE.INTERNAL, s._snsrState.TriggerSource)
            s.mnuTriggerSourceExternal.PerformClick()
            Assert.Equal("EXT", Ask(s, "TRIG:SOUR?"))
            Assert.True(s.mnuTriggerSourceExternal.Checked And Not s.mnuTriggerSourceInternal.Checked)
            ' With an external trigger that never comes, readings stop.
            Assert.True(Quiet(s))
            s.mnuTriggerSourceImmediate.PerformClick()
            Assert.Equal(TRIGGER_SOURCE.IMMEDIATE, s._snsrState.TriggerSource)
            Assert.InRange(NextReading(s), -21.0, -19.0)
        Finally
            Continuous(s)
        End Try
    End Sub

    <Fact>
    Public Sub MeasurementLatency_SetsTheIntervalBetweenReadings()
        Dim s = Sensor("B10001")
        Try
            s.mnuTS_500ms.PerformClick()
            Assert.True(s.mnuTS_500ms.Checked And Not s.mnuTS_100ms.Checked)
            ' Each count follows a 1.2 s pause after the change. At 500 ms latency, 2 s hold
            ' nominally 4 readings (2 to 5 accepted); at 100 ms, 1 s holds nominally 10 (5 to 11
            ' accepted).
            WaitFor(Function() False, 1200)
            Assert.Equal(500.0, s.measLatencyTimer.Interval)
            Assert.InRange(Readings(s, 2000).Count, 2, 5)
            s.mnuTS_100ms.PerformClick()
            WaitFor(Function() False, 1200)
            Assert.Equal(100.0, s.measLatencyTimer.Interval)
            Assert.InRange(Readings(s, 1000).Count, 5, 11)
        Finally
            Continuous(s)
        End Try
    End Sub

    <Fact>
    Public Sub Abort_StopsContinuousReadingsForSingleTrigger()
        Dim s = Sensor("B10001")
        Try
            ' Abort reports through a box titled Abort. It then leaves the window in single
            ' trigger with Measure enabled and no readings.
            Dim told = AnswerBox("Abort")
            Press(s.cmdAbort)
            Assert.True(told())
            Assert.True(s.mnuTSSingle.Checked)
            Assert.True(s.cmdMeasure.Enabled)
            Assert.True(Quiet(s))
        Finally
            Continuous(s)
        End Try
    End Sub

    <Fact>
    Public Sub Refresh_WritesTheWindowsFrequencyBackToTheSensor()
        Dim s = Sensor("B10001")
        ' The sensor's frequency is changed behind the window's back to 2.5 GHz, which the sensor
        ' reports as 2500000000.
        Ask(s, "FREQ 2.5E9")
        Assert.Equal("2500000000", Ask(s, "FREQ?"))
        Press(s.cmdRefreshAvgs)
        ' Refresh writes the window's own frequency, 1 GHz here, back to the sensor. The sensor is
        ' polled for that value for up to 5 s.
        Assert.True(WaitFor(Function() Ask(s, "FREQ?") = "1000000000"))
        Assert.Equal(1000000000.0, s._snsrState.Frequency)
        Assert.Equal("1 GHz", s.lblFreqValue.Text)
    End Sub

    <Fact>
    Public Sub ErrorMsgs_ListsTheSensorsQueuedErrors_OrSaysTheQueueIsEmpty()
        Dim s = Sensor("B10001")
        ' An unknown header queues -113 in B10001's error queue.
        Ask(s, "BOGUS:CMD 1")
        Dim listed As String() = Nothing
        Dim shown = Answer(Of dlgErrorMsgs)(Sub(d)
                                                listed = {d.Text}.Concat(d.lstMessages.Items.Cast(Of String)).ToArray()
                                                d.OK_Button.PerformClick()
                                            End Sub)
        ' The first press lists the queued entry in a dialog titled with the serial. The queue is
        ' empty after that, so the second press shows only a message box.
        Press(s.cmdErrorMsgs)
        Assert.True(shown())
        Assert.Equal({"Error Messages: B10001", "-113,""Undefined header"""}, listed)
        Dim empty = AnswerBox("Show Error Messages: B10001")
        Press(s.cmdErrorMsgs)
        Assert.True(empty())
    End Sub

    <Fact>
    Public Sub TimeOut_ShowsTheRedDotForcesSingleAndCopiesTheAdvice()
        Dim s = Sensor("B10001")
        Try
            ' With a 1 s time-out and an external trigger that never arrives, the measurement
            ' times out. The window then switches to single, shows the red dot overlay and a Time
            ' out box, and puts advice on the clipboard.
            s._snsrState.TimeOut_ms = 1000
            Dim told = AnswerBox("Time out")
            s.mnuTriggerSourceExternal.PerformClick()
            Assert.True(WaitFor(Function() s.mnuTSSingle.Checked And s.ovlTimeOut.Visible))
            Assert.True(told())
            Assert.StartsWith("Red dot indicates measurement time out", Clipboard.GetText())
        Finally
            ' Set to 10000 ms before readings resume; the overlay must be gone once they do.
            s._snsrState.TimeOut_ms = 10000
            Continuous(s)
        End Try
        Assert.False(s.ovlTimeOut.Visible)
    End Sub
#End Region

#Region "setup menu"
    <Fact>
    Public Sub WindowSize_OptimizeLockUnlockDefault()
        Dim s = Sensor("B10001")
        ' Unlock makes the border sizable and Lock fixes it. Optimize leaves the border sizable,
        ' while Optimize and Lock changes a 900 by 400 size and fixes the border.
        s.cmdUnlockSize.PerformClick()
        Assert.Equal(FormBorderStyle.Sizable, s.FormBorderStyle)
        Assert.True(s.cmdUnlockSize.Checked)
        s.cmdLockSize.PerformClick()
        Assert.Equal(FormBorderStyle.Fixed3D, s.FormBorderStyle)
        Assert.True(s.cmdLockSize.Checked And Not s.cmdUnlockSize.Checked)
        s.cmdOptimizeSize.PerformClick()
        Assert.Equal(FormBorderStyle.Sizable, s.FormBorderStyle)
        s.Size = New Size(900, 400)
        s.cmdOptimizeAndLock.PerformClick()
        Assert.Equal(FormBorderStyle.Fixed3D, s.FormBorderStyle)
        Assert.NotEqual(New Size(900, 400), s.Size)
        s.Size = New Size(900, 400)
        ' Default size and lock brings the width down to at most 550 and checks Lock.
        s.mnuDefaultSizeLock.PerformClick()
        Assert.True(s.Width <= 550 And s.cmdLockSize.Checked)
    End Sub

    <Fact>
    Public Sub MinMaxHoldAndRelative_ShowTheirValueAndReset()
        Dim s = Sensor("B10001")
        Try
            s.MinMaxOnToolStripMenuItem.PerformClick()
            Assert.True(s.lblMinMaxHold.Visible And s.cmdResetMinMax.Visible)
            NextReading(s)
            ' Max hold is on at first. The value is padded after the equals sign and shown in dBm
            ' with three decimals.
            Assert.Matches("^Max = +-(19|20)\.\d{3} dBm$", s.lblMinMaxHold.Text)
            s.MinHoldToolStripMenuItem.PerformClick()
            NextReading(s)
            Assert.StartsWith("Min = ", s.lblMinMaxHold.Text)
            ' Relative turns min/max off. After a reset, the shown difference is exactly zero,
            ' padded to the same width.
            s.RelativeEnabledToolStripMenuItem.PerformClick()
            Assert.False(s.MinMaxOnToolStripMenuItem.Checked)
            NextReading(s)
            Assert.Matches("^Rel = +-?0\.\d{3} dB$", s.lblMinMaxHold.Text)
            Press(s.cmdResetMinMax)
            Assert.Equal("Rel =    0.000 dB", s.lblMinMaxHold.Text)
            s.RelativeEnabledToolStripMenuItem.PerformClick()
            Assert.False(s.lblMinMaxHold.Visible)
        Finally
            ' Leaves the window in max hold, the mode the first assertion found.
            s.MaxHoldToolStripMenuItem.PerformClick()
        End Try
    End Sub

    <Fact>
    Public Sub FDOEditor_TablesEditedSavedRenamedClearedInTheSensor()
        Dim s = Sensor("B10001")
        Dim steps As New List(Of String)
        ' The editor is modal, so the whole script runs inside Answer's callback. Each stage is
        ' stored in steps and compared after the dialog closes.
        Dim edited = Answer(Of frmFDO)(
            Sub(d)
                steps.Add(String.Join(",", d.lstTables.Items.Cast(Of String)))
                Dim rows = Function() String.Join(";", d.lvFreqOffset.Items.Cast(Of ListViewItem).Select(
                                                           Function(i) i.SubItems(0).Text.Trim & "/" & i.SubItems(1).Text & "/" & i.SubItems(2).Text))
                d.diFrequency.Value = 1000000000.0 : d.diOffset.Value = 50 : d.cmdUpdate.PerformClick()
                d.diFrequency.Value = 2000000000.0 : d.diOffset.Value = 200 : d.cmdUpdate.PerformClick()
                ' The frequency stays at 2 GHz, so the new offset replaces that point instead of
                ' adding one. The third column is 10·log10(offset/100): 50 gives -3.010 and 150
                ' gives 1.761.
                d.diOffset.Value = 150 : d.cmdUpdate.PerformClick()
                steps.Add(rows())
                d.lvFreqOffset.Items(0).Selected = True
                d.cmdDelete.PerformClick()
                ' Deleting the 1 GHz point and saving leaves the sensor table with the single
                ' point 2e9 / 150.
                d.cmdSave.PerformClick()
                steps.Add(Ask(s, "MEM:TABL:FREQ?") & " " & Ask(s, "MEM:TABL:GAIN?"))
                For Each i As ListViewItem In d.lvFreqOffset.Items
                    i.Selected = True
                Next
                ' Cutting every row empties the list and puts the tab-separated row on the
                ' clipboard. Paste restores it, and copying that one row gives the same text.
                d.tsCut.PerformClick()
                steps.Add(rows() & "|" & Clipboard.GetText().Trim())
                d.tsPaste.PerformClick()
                d.lvFreqOffset.Items(0).Selected = True
                d.tsCopy.PerformClick()
                steps.Add(rows() & "|" & Clipboard.GetText().Trim())
                ' dB to percent: the offset box's button
                Dim conv = Answer(Of frmdBtoPercent)(Sub(p)
                                                         p.didB.Value = 3
                                                         p.OK_Button.PerformClick()
                                                     End Sub)
                ' The dB>% button inside the offset box converts 3 dB to percent: 100·10^(3/10) ≈
                ' 199.53, shown as 199.5.
                Press(d.diOffset.Controls.Cast(Of Control).Single(Function(c) c.Text = "dB>%"))
                steps.Add(conv().ToString & " " & d.diOffset.Value.ToString("F1"))
                Dim renamed = Answer(Of dlgRenameTable)(Sub(r)
                                                            r.txtEntry.Text = "MY_TABLE"
                                                            r.OK_Button.PerformClick()
                                                        End Sub)
                d.cmdRename.PerformClick()
                ' Rename changes both the first list entry and the sensor's catalog to MY_TABLE.
                steps.Add(renamed().ToString & " " & d.lstTables.Items(0).ToString & " " & Ask(s, "MEM:CAT:TABL?").Contains("""MY_TABLE,TABL,6"""))
                ' another table: the pasted (unsaved) points are saved first when asked
                Dim save = AnswerBox("Save Table", DialogResult.Yes)
                d.lstTables.SelectedIndex = 1
                steps.Add(save().ToString & " " & rows())
                d.lstTables.SelectedIndex = 0
                steps.Add(rows())
                ' Clear empties both the list and the sensor's table, whose point count then reads
                ' 0.
                d.cmdClear.PerformClick()
                steps.Add(d.lvFreqOffset.Items.Count & " " & Ask(s, "MEM:TABL:FREQ:POIN?"))
                d.lstTables.SelectedIndex = 1
                d.cmdOk.PerformClick()
            End Sub)
        Try
            s.FreqeuncyDependentOffsetFDOToolStripMenuItem.PerformClick()
            Assert.True(edited())
            Assert.Equal({"CUSTOM_A,CUSTOM_B,CUSTOM_C,CUSTOM_D,CUSTOM_E,CUSTOM_F,CUSTOM_G,CUSTOM_H,CUSTOM_I,CUSTOM_J",
                          "1000000000/50.000/-3.010;2000000000/150.000/1.761",
                          "2.000000e+09 1.500000e+02",
                          "|2000000000" & vbTab & "150.000" & vbTab & "1.761",
                          "2000000000/150.000/1.761|2000000000" & vbTab & "150.000" & vbTab & "1.761",
                          "True 199.5",
                          "True MY_TABLE True",
                          "True ",
                          "2000000000/150.000/1.761",
                          "0 0"}, steps)
            Assert.True(s.mnuTSContinuous.Checked)
            Assert.InRange(NextReading(s), -21.0, -19.0)
        Finally
            ' Renames MY_TABLE back to CUSTOM_A in the sensor, so later tests find the original
            ' table names.
            Ask(s, "MEM:TABL:MOVE ""MY_TABLE"",""CUSTOM_A""")
        End Try
    End Sub

    <Fact>
    Public Sub FDOSelection_SelectsATableThatHasPoints()
        Dim s = Sensor("B10001")
        ' Points are written into CUSTOM_C directly, so the selection dialog has a table with
        ' points to choose.
        Ask(s, "MEM:TABL:SEL ""CUSTOM_C""")
        Ask(s, "MEM:TABL:FREQ 1E9,2E9")
        Ask(s, "MEM:TABL:GAIN 100,100")
        Dim listed As String = Nothing
        Dim picked = Answer(Of dlgFDOSelection)(Sub(d)
                                                    listed = String.Join(",", d.lstTables.Items.Cast(Of String))
                                                    d.lstTables.SelectedItem = "CUSTOM_C"
                                                    d.OK_Button.PerformClick()
                                                End Sub)
        Try
            s.FDOSelectionToolStripMenuItem.PerformClick()
            Assert.True(picked())
            Assert.StartsWith("CUSTOM_A,CUSTOM_B,CUSTOM_C", listed)
            Assert.Equal("CUSTOM_C", s.selectedTableName_SENSOR)
            Assert.Equal("CUSTOM_C", s._snsrState.SelectedFDOTable)
            ' The choice reaches the window's field, its state and the sensor's CORR:CSET2
            ' setting.
            Assert.Equal("CUSTOM_C", Ask(s, "CORR:CSET2?"))
            Assert.True(s.mnuTSContinuous.Checked)
        Finally
            ' Clears the table and selects CUSTOM_A again in the sensor.
            Ask(s, "MEM:CLE:TABL")
            Ask(s, "SENS:CORR:CSET2:SEL ""CUSTOM_A""")
            Continuous(s)
        End Try
    End Sub
#End Region

#Region "send to"
    <Fact>
    Public Sub SendToNew_LoggerMeterStripChartAndDerivedWindows()
        Dim s = Sensor("B10002")
        Dim before = Main.MdiChildren
        s.LoggerToolStripMenuItem.PerformClick()
        s.MeterToolStripMenuItem.PerformClick()
        s.StripChartToolStripMenuItem.PerformClick()
        s.MeasurementToolStripMenuItem1.PerformClick()
        ' Except keeps the order of MdiChildren, which the next assertion expects to match the
        ' order in which the four items were clicked.
        Dim added = Main.MdiChildren.Except(before).ToArray()
        Try
            Assert.Equal({"frmLogger", "frmMeter", "frmStripChart", "frmMeasurement"}, added.Select(Function(f) f.GetType().Name))
            ' Only the first three windows are checked as sinks listing B10002. The logger must
            ' also list at least one reading.
            For Each sink In added.Take(3).Cast(Of IMeasurementSink)()
                Assert.True(sink.Sources.Contains("B10002"))
            Next
            Dim logger = CType(added(0), frmLogger)
            Assert.True(WaitFor(Function() logger.lv.Items.Count > 0))
        Finally
            For Each f In added
                f.Close()
            Next
        End Try
    End Sub

    <Fact>
    Public Sub OpenLoggerFromTheTree_WithALineUnderTheSensorSelected_IsThatSensors()
        Sensor("B10002")
        Dim before = Main.MdiChildren
        ' Index 3 under the sensor node is the path line. The Open Window question is answered
        ' Yes.
        Main.tvDeviceList.SelectedNode = Node("B10002").Nodes(3)   ' the path under the sensor
        Dim asked = AnswerBox("Open Window", DialogResult.Yes)
        Main.TabularListToolStripMenuItem.PerformClick()
        Assert.True(asked())
        Dim logger = Main.MdiChildren.Except(before).OfType(Of frmLogger).Single()
        Try
            Assert.True(CType(logger, IMeasurementSink).Sources.Contains("B10002"))
        Finally
            logger.Close()
        End Try
    End Sub

    <Fact>
    Public Sub SendToExisting_AddsAndRemovesThisSensorOnChosenWindows()
        Dim other = Sensor("B10002")
        Dim s = Sensor("B10001")
        Dim before = Main.MdiChildren
        other.LoggerToolStripMenuItem.PerformClick()
        ' A logger fed by B10002 is opened first, so that its title can be offered to B10001.
        Dim logger = Main.MdiChildren.Except(before).OfType(Of frmLogger).Single()
        Dim title = logger.Text
        Try
            Dim offered As String() = Nothing
            Dim chosen = Answer(Of dlgSelectMeasurementSinks)(Sub(d)
                                                                   offered = d.lstSinks.Items.Cast(Of String).ToArray()
                                                                   ' IndexOf gives -1 for a title that is not offered,
                                                                   ' and SetItemChecked then throws.
                                                                   d.lstSinks.SetItemChecked(d.lstSinks.Items.IndexOf(title), True)
                                                                   d.OK_Button.PerformClick()
                                                               End Sub)
            s.ExistingWindowToolStripMenuItem.PerformClick()
            Assert.True(chosen())
            Assert.Contains(title, offered)
            Assert.True(logger.Sources.Contains("B10001"))
            ' Unchecking the logger on the second pass removes only B10001; B10002 stays a source.
            chosen = Answer(Of dlgSelectMeasurementSinks)(Sub(d)
                                                              d.lstSinks.SetItemChecked(d.lstSinks.Items.IndexOf(logger.Text), False)
                                                              d.OK_Button.PerformClick()
                                                          End Sub)
            s.ExistingWindowToolStripMenuItem.PerformClick()
            Assert.True(chosen())
            Assert.False(logger.Sources.Contains("B10001"))
            Assert.True(logger.Sources.Contains("B10002"))
        Finally
            logger.Close()
        End Try
    End Sub

    <Fact>
    Public Sub LogToFile_SetOverwriteAppendAndComment()
        Dim s = Sensor("B10001")
        Dim file = Path.Combine(Path.GetTempPath(), "w8a_" & Guid.NewGuid().ToString("N") & ".txt")
        Try
            ' Both watches run during the click, so the Save dialog and the Log Data box are each
            ' answered.
            Dim set1 = ChooseLogFile(file, "Save")
            Dim hint = AnswerBox("Log Data")
            s.mnuSendDataToFile.PerformClick()
            Assert.True(set1() And hint())
            Dim current = AnswerBox("Log Data File")
            s.CurrentLogFileToolStripMenuItem.PerformClick()
            Assert.True(current())

            s.mnuLogOverwriteEnabled.PerformClick()
            Assert.True(s.mnuLogOverwriteEnabled.Checked And s.mnuLogInsertCommand.Enabled)
            NextReading(s) : NextReading(s)
            s.mnuLogOverwriteEnabled.PerformClick()
            Dim lines = IO.File.ReadAllLines(file)
            ' The file opens with two header lines, the second carrying the current culture's
            ' name. Data lines follow, numbered from 0000001, each with the serial and the reading
            ' to five decimals.
            Assert.Equal({"PMA-12 Log" & vbTab & "1.1", "LANG 1.1:" & Globalization.CultureInfo.CurrentCulture.Name}, lines.Take(2))
            Assert.Matches("^0000001\tB10001\t.+\t.+\t-(19|20)\.\d{5}$", lines(2))
            ' n also counts the two header lines, so the readings written so far are numbered 1 to
            ' n - 2.
            Dim n = lines.Length

            s.mnuLogAppendEnabled.PerformClick()
            Assert.True(s.mnuLogAppendEnabled.Checked)
            ' a comment in continuous mode goes in before the next reading; in single mode at once
            Dim commented = Answer(Of dlgLogInsertComment)(Sub(d)
                                                                d.txtEntry.Text = "cable changed"
                                                                d.OK_Button.PerformClick()
                                                            End Sub)
            s.mnuLogInsertCommand.PerformClick()
            Assert.True(commented())
            NextReading(s)
            s.mnuTSSingle.PerformClick()
            commented = Answer(Of dlgLogInsertComment)(Sub(d)
                                                           d.txtEntry.Text = "single now"
                                                           d.OK_Button.PerformClick()
                                                       End Sub)
            s.mnuLogInsertCommand.PerformClick()
            Assert.True(commented())
            Assert.Equal("single now", IO.File.ReadAllLines(file).Last())
            Press(s.cmdMeasure)
            NextReading(s)
            Dim appended = IO.File.ReadAllLines(file).Skip(n).ToList()
            Dim at = appended.IndexOf("cable changed")
            ' In append mode, numbering carries on: with n = 5, the next reading is 0000004, which
            ' is n - 1. That reading is the first appended line unless the comment came first.
            Assert.StartsWith((n - 1).ToString("0000000") & vbTab, appended(If(at = 0, 1, 0)))
            ' The line after the comment must be a reading from B10001.
            Assert.Matches("^\d{7}\tB10001\t", appended(at + 1))
            Assert.Single(appended, "single now")
            Assert.Matches("^\d{7}\tB10001\t", appended.Last())
            s.mnuLogAppendEnabled.PerformClick()
            Assert.False(s.mnuLogInsertCommand.Enabled)
        Finally
            Continuous(s)
            IO.File.Delete(file)
        End Try
    End Sub

    <Fact>
    Public Sub LogToFile_RefusedChoicesKeepReadingAndAStoppedLogAsksNothing()
        Dim s = Sensor("B10002")
        Dim file = Path.Combine(Path.GetTempPath(), "w15_" & Guid.NewGuid().ToString("N") & ".txt")
        Try
            ' The file holds text that is not a log, so appending to it is refused below.
            IO.File.WriteAllText(file, "not a log" & vbCrLf)
            Dim chosen = ChooseLogFile(file, "Save")
            Dim hint = AnswerBox("Log Data")
            s.mnuSendDataToFile.PerformClick()
            hint()
            Assert.True(chosen())
            Dim refused = AnswerBox("Append  Log File")
            s.mnuLogAppendEnabled.PerformClick()
            Assert.True(refused())
            Assert.False(Double.IsNaN(NextReading(s)))

            ' With overwrite on, Send data to file asks Log Data to File. The box is answered No,
            ' and readings carry on.
            s.mnuLogOverwriteEnabled.PerformClick()
            Dim kept = AnswerBox("Log Data to File", DialogResult.No)
            s.mnuSendDataToFile.PerformClick()
            Assert.True(kept())
            Assert.False(Double.IsNaN(NextReading(s)))

            ' The second overwrite click turns logging off. Send data to file must then go
            ' straight to the file dialog, and the Log Data to File watch must find nothing.
            s.mnuLogOverwriteEnabled.PerformClick()
            Dim asked = AnswerBox("Log Data to File", DialogResult.Cancel)
            chosen = ChooseLogFile(file, "Cancel")
            s.mnuSendDataToFile.PerformClick()
            Assert.True(chosen())
            ' asked is called after the click only to read False and dispose its watch.
            Assert.False(asked())
            Assert.False(Double.IsNaN(NextReading(s)))
        Finally
            IO.File.Delete(file)
        End Try
    End Sub
#End Region
End Class
