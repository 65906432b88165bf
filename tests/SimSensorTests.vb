Imports System.IO
Imports Xunit
Imports PMA_12_2010

''' <summary>
''' 001's simulated sensor from the program's start with no device: frmMain opens, its start-up boxes are
''' answered, and each test opens a simulated sensor through Open/Close ▸ Simulated Sensor.
''' </summary>
Public Class SimSensorTests
    Implements IDisposable

    Private ReadOnly main As frmMain
    Private ReadOnly sim As frmSimSensor

    Public Sub New()
        ' The variable is set before the main form is first fetched and shown, and cleared again
        ' in Dispose. With it holding a bare comma,
        ' Open_ShowsSimulatedSerialTreeNodeAndContinuousReadings finds only the simulated sensor's
        ' node in the device tree.
        Environment.SetEnvironmentVariable("HIDSENSOR_SERIALS", ",")
        main = PMA_12_2010.My.MyProject.Forms.frmMain
        ' Polling must start before Show, because Show raises the start-up boxes modally and
        ' blocks until they are closed. The timer answers them from inside that nested loop.
        Dim started = Answering(Function(box) box.Text = "PMA-12 Startup", Sub(box) box.DialogResult = DialogResult.OK)
        main.Show()
        ' Exactly three "PMA-12 Startup" boxes must have been answered. Calling started() also
        ' disposes the polling timer and rethrows anything the answer threw.
        Assert.Equal(3, started())
        sim = OpenSimSensor()
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        ' xUnit builds a fresh instance of this class for each test, so the main form is started
        ' and closed once per test. Closing it takes its MDI children with it: sim and any window
        ' the test opened.
        main.Close()
        ' Cleared so that the next constructor sets it again from scratch.
        Environment.SetEnvironmentVariable("HIDSENSOR_SERIALS", Nothing)
    End Sub

    Private Function OpenSimSensor() As frmSimSensor
        ' The children are taken as a snapshot before the click, so only the window that the click
        ' adds is left after Except.
        Dim before = main.MdiChildren
        main.SimulatedSensorToolStripMenuItem.PerformClick()
        ' One pass of the message loop runs after the click, before the children are compared.
        Application.DoEvents()
        ' Single fails if the click opened no simulated sensor window or more than one.
        Return main.MdiChildren.Except(before).OfType(Of frmSimSensor).Single()
    End Function

    ''' <summary>A second simulated sensor; one whose random serial equals the first's is closed and dropped from the tree.</summary>
    Private Function OpenOtherSimSensor() As frmSimSensor
        Dim other = OpenSimSensor()
        ' Serials are random, so two windows can get the same one. Tests tell the two sensors
        ' apart by SN, so the loop retries until they differ.
        While other.SN = sim.SN
            other.Close()
            ' Closing a window leaves its tree node in place, as Reopen_FromTreeWithTheNodesSerial
            ' relies on. The duplicate's node is the one just added, so the last node is removed
            ' by index.
            main.tvDeviceList.Nodes.RemoveAt(main.tvDeviceList.Nodes.Count - 1)
            other = OpenSimSensor()
        End While
        Return other
    End Function

    ''' <summary>Answers each modal window that matches while the next steps run; the result counts them.</summary>
    Private Function Answering(match As Func(Of Form, Boolean), answer As Action(Of Form)) As Func(Of Integer)
        ' Each answered form is kept here, so a box that stays open for a few ticks after its
        ' DialogResult is set is not answered twice. The set's count is what the result function
        ' returns.
        Dim seen As New HashSet(Of Form)
        Dim failed As Exception = Nothing
        ' A Windows Forms timer ticks on the UI thread, also inside the nested message loop of a
        ' modal dialog. This lets the handler reach a box while the code that opened it is still
        ' blocked.
        Dim t As New Timer With {.Interval = 50}
        AddHandler t.Tick, Sub()
                               ' OpenForms is copied first, because answering a box can close it,
                               ' and a collection that changes during For Each would throw.
                               For Each box As Form In Application.OpenForms.Cast(Of Form).ToArray()
                                   ' Visible and Modal limit the match to boxes shown modally, so
                                   ' MDI children and other modeless forms are skipped even if the
                                   ' predicate would accept them.
                                   If box.Visible AndAlso box.Modal AndAlso Not seen.Contains(box) AndAlso match(box) Then
                                       seen.Add(box)
                                       Try
                                           answer(box)
                                       Catch ex As Exception
                                           ' The failure is kept for the result function instead
                                           ' of escaping the tick. The box is cancelled so that
                                           ' its modal loop ends and the test code waiting behind
                                           ' it can go on.
                                           failed = ex
                                           box.DialogResult = DialogResult.Cancel
                                       End Try
                                   End If
                               Next
                           End Sub
        t.Start()
        ' The caller must call this once the steps are done. It stops the polling by disposing the
        ' timer, then rethrows a kept failure before giving the count.
        Return Function()
                   t.Dispose()
                   If failed IsNot Nothing Then Throw failed
                   Return seen.Count
               End Function
    End Function

    ''' <summary>Runs the message loop until done holds (at most 5 s).</summary>
    Private Shared Sub PumpUntil(done As Func(Of Boolean))
        Dim sw = Stopwatch.StartNew()
        ' The wait gives up silently after 5 s. Callers assert on the condition afterwards, so a
        ' timeout shows up as a failed assertion, not as an exception here.
        While Not done() AndAlso sw.ElapsedMilliseconds < 5000
            Application.DoEvents()
            ' The short sleep keeps the loop from spinning while it waits for timer-driven
            ' readings.
            Threading.Thread.Sleep(5)
        End While
    End Sub

    ''' <summary>Readings of n presses of Measure in Single trigger mode.</summary>
    Private Function Measure(s As frmSimSensor, n As Integer) As List(Of Double)
        Dim got As New List(Of Double)
        Dim h As IMeasurementSource.NewDataEventHandler = Sub(src, v) got.Add(v)
        ' Switching to Single stops the timer-driven readings;
        ' Trigger_SingleMeasureContinuousAndLatency checks that tmrSimGen is off afterwards. No
        ' messages are pumped in this method, so got holds only the readings raised by the presses
        ' themselves.
        s.mnuTSSingle.PerformClick()
        AddHandler s.NewData, h
        For i = 1 To n
            s.cmdMeas.PerformClick()
        Next
        ' Removing the handler keeps readings that come later out of the returned list.
        RemoveHandler s.NewData, h
        Return got
    End Function

    ''' <summary>
    ''' The title must end in 999 and three more digits. The tree must hold one root named after the
    ''' serial, with four children reading -1, the serial, 0 and SimSensor. Without any presses, at
    ''' least three readings must arrive within PumpUntil's 5 s, each within 2 dB of -50.
    ''' </summary>
    <Fact>
    Public Sub Open_ShowsSimulatedSerialTreeNodeAndContinuousReadings()
        Assert.Matches("^SimSensor SN: 999\d{3}$", sim.Text)
        Dim root = main.tvDeviceList.Nodes.Cast(Of TreeNode).Single()
        Assert.Equal("SN #" & sim.SN, root.Text)
        Assert.Equal({"-1", sim.SN, "0", "SimSensor"}, root.Nodes.Cast(Of TreeNode).Select(Function(n) n.Text))
        Dim got As New List(Of Double)
        AddHandler sim.NewData, Sub(src, v) got.Add(v)
        PumpUntil(Function() got.Count >= 3)
        Assert.True(got.Count >= 3)
        Assert.All(got, Sub(v) Assert.InRange(v, -52.0, -48.0))
    End Sub

    ''' <summary>
    ''' Reopening from the tree must reuse the serial kept with the node. A second Open Selected
    ''' Sensor while that window is open must not add another window.
    ''' </summary>
    <Fact>
    Public Sub Reopen_FromTreeWithTheNodesSerial()
        Dim sn = sim.SN
        sim.Close()
        main.tvDeviceList.SelectedNode = main.tvDeviceList.Nodes(0)
        main.OpenSelectedSensorToolStripMenuItem.PerformClick()
        Application.DoEvents()
        Dim again = main.MdiChildren.OfType(Of frmSimSensor).Single()
        Assert.Equal(sn, again.SN)
        Assert.Equal("SimSensor SN: " & sn, again.Text)
        main.OpenSelectedSensorToolStripMenuItem.PerformClick()
        Assert.Single(main.MdiChildren.OfType(Of frmSimSensor))
    End Sub

    <Fact>
    Public Sub Trigger_SingleMeasureContinuousAndLatency()
        Assert.Equal(3, Measure(sim, 3).Count)
        ' Measure left the sensor in Single mode, where the generator timer is stopped.
        Assert.False(sim.tmrSimGen.Enabled)
        sim.mnuTSContinuous.PerformClick()
        ' Continuous mode restarts the timer and disables the Measure button, since readings then
        ' come from the timer.
        Assert.True(sim.tmrSimGen.Enabled And Not sim.cmdMeas.Enabled)
        sim.mnuSlow.PerformClick()
        Assert.Equal(50, sim.tmrSimGen.Interval)
        ' Exactly one latency item may be checked after Slow is chosen.
        Assert.Equal({sim.mnuSlow}, sim.mnuLatency.DropDownItems.OfType(Of ToolStripMenuItem).Where(Function(m) m.Checked))
    End Sub

    <Fact>
    Public Sub Reading_FromPowerNoiseAveragingDutyCycleAndCorrection()
        Dim st = sim._snsrState
        st.Pk2PkSignalNoise = 0
        st.SimulatedPower = -20
        ' With no noise, each reading equals the simulated power to two decimals.
        Assert.All(Measure(sim, 3), Sub(v) Assert.Equal(-20.0, v, 2))
        st.Gain2Correction = 1.5 : st.Gain2CorrectionState = True
        st.DutyCycle = 25 : st.DutyCycleState = True
        ' Worked numbers: a 25 % duty cycle adds 10·log10(100/25) = 6.021 dB and the enabled
        ' correction adds 1.5 dB, so -20 dBm reads -12.479.
        Assert.All(Measure(sim, 3), Sub(v) Assert.Equal(-20.0 + 1.5 + 6.021, v, 2))
        ' Both corrections are switched off again, so the noise checks below see the bare power.
        st.DutyCycleState = False : st.Gain2CorrectionState = False
        st.Pk2PkSignalNoise = 10
        st.Averages = 1
        Dim raw = Measure(sim, 20)
        ' With 10 dB peak to peak and no averaging, twenty readings must spread at least 4 dB and
        ' never beyond the 10 dB span.
        Assert.InRange(raw.Max() - raw.Min(), 4.0, 10.0)
        st.Averages = 100
        ' Of 40 readings, the first 20 taken right after Averages changed are dropped. With 100
        ' averages, the spread of the rest must shrink to 2 dB or less.
        Dim avg = Measure(sim, 40).Skip(20).ToList()
        Assert.InRange(avg.Max() - avg.Min(), 0.0, 2.0)
    End Sub

    ''' <summary>The text of a message box under Mono.</summary>
    Private Shared Function BoxText(box As Form) As String
        ' Form.Text holds only the caption, so the message itself is read from the private
        ' msgbox_text field by reflection.
        Return CStr(box.GetType().GetField("msgbox_text", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).GetValue(box))
    End Function

    ''' <summary>Answers OK to each message box whose caption starts with caption; the result gives their texts.</summary>
    Private Function Boxes(caption As String) As Func(Of List(Of String))
        Dim texts As New List(Of String)
        ' StartsWith lets one caption prefix match boxes whose captions go on with more text, such
        ' as a serial.
        Dim n = Answering(Function(box) box.Text.StartsWith(caption),
                          Sub(box)
                              texts.Add(BoxText(box))
                              box.DialogResult = DialogResult.OK
                          End Sub)
        Return Function()
                   ' n() is called first, so the timer is stopped and any failure is rethrown
                   ' before the texts are handed back.
                   n()
                   Return texts
               End Function
    End Function

    Private Shared Sub Click(c As Control)
        ' Labels have no PerformClick, so the protected OnClick is invoked by reflection on the
        ' control's own type, raising Click as a mouse click would.
        c.GetType().GetMethod("OnClick", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(c, {EventArgs.Empty})
    End Sub

    ''' <summary>Runs the side panel's "…" editor of the property shown under label, as the grid does.</summary>
    Private Sub EditInGrid(label As String)
        ' The climb starts from whichever item is selected, since the grid is reached here only
        ' through its selected item.
        Dim root As GridItem = main.pg.SelectedGridItem
        While root.Parent IsNot Nothing
            root = root.Parent
        End While
        ' The search goes two levels down, the root's children and then their children. Single
        ' requires exactly one item with that label.
        Dim item = root.GridItems.Cast(Of GridItem).SelectMany(Function(c) c.GridItems.Cast(Of GridItem)).Single(Function(g) g.Label = label)
        Dim editor = CType(item.PropertyDescriptor.GetEditor(GetType(Drawing.Design.UITypeEditor)), Drawing.Design.UITypeEditor)
        ' The grid item serves as both context and service provider, so the cast relies on it
        ' implementing both interfaces. The value EditValue returns is dropped; the assertions
        ' that follow check that the edit reached the state object anyway.
        editor.EditValue(CType(item, ComponentModel.ITypeDescriptorContext), CType(item, IServiceProvider), item.Value)
    End Sub

    Private Function Entering(caption As String, text As String) As Func(Of Integer)
        ' The dialog is matched by its exact caption. Its entry box is filled and OK pressed, as a
        ' user would.
        Return Answering(Function(box) box.Text = caption,
                         Sub(box)
                             ' Find with True searches nested containers too, and Single requires
                             ' exactly one txtEntry.
                             box.Controls.Find("txtEntry", True).Single().Text = text
                             CType(box.Controls.Find("OK_Button", True).Single(), Button).PerformClick()
                         End Sub)
    End Function

    <Fact>
    Public Sub SidePanel_ShowsStateAndItsEditorsAndLabelsSetAveragesAndFrequency()
        ' Activating the window makes the side panel's grid show this sensor's state object.
        sim.Activate()
        Application.DoEvents()
        Assert.Same(sim._snsrState, main.pg.SelectedObject)
        ' The same answering stays active through the grid edit and the later label click, so
        ' asked() ends up counting both dialogs.
        Dim asked = Entering("Set Averages", "64")
        EditInGrid("Averages")
        Assert.Equal(64, sim._snsrState.Averages)
        Assert.Equal("64", sim.lblAveragesValue.Text)
        Dim freq = Entering("Set Frequency", "2.5 GHz")
        EditInGrid("Frequency (Hz)")
        ' "2.5 GHz" parses to 2.5 × 10^9 Hz, and the label shows the text as typed.
        Assert.Equal(2500000000.0, sim._snsrState.Frequency)
        Assert.Equal("2.5 GHz", sim.lblFreqValue.Text)
        Assert.True(sim.tmrSimGen.Enabled)
        ' Clicking the value labels opens the same two dialogs again. They are answered with the
        ' same values, so the state must be unchanged afterwards.
        Click(sim.lblAveragesValue)
        Click(sim.lblFreqValue)
        Assert.Equal(2, asked())
        Assert.Equal(2, freq())
        Assert.Equal(64, sim._snsrState.Averages)
        Assert.Equal(2500000000.0, sim._snsrState.Frequency)
        Assert.Equal("2.5 GHz", sim.lblFreqValue.Text)
        ' An interval set on the state object must reach the generator timer directly.
        sim._snsrState.MeasurementInterval = 200
        Assert.Equal(200, sim.tmrSimGen.Interval)
    End Sub

    <Fact>
    Public Sub SimulatedTrace_FollowsTraceAndPulseSettings()
        Dim st = sim._snsrState
        st.TraceSize_pixels = 230
        st.TraceDelay_sec = 1
        st.TraceTime_sec = 0.2
        st.PulseWidth_sec = 0.02
        st.PulseTopPower = 0
        st.SimulatedPower = -60
        st.Pk2PkSignalNoise = 3
        ' Worked numbers: 230 pixels give 231 points, and X runs from the 1 s delay to 1 + 0.2 =
        ' 1.2 s. A 0.02 s pulse is a tenth of the 0.2 s trace, so 23 points sit near the 0 dBm
        ' top, above -10. The rest stay within 3 dB of -60.
        Dim tr = sim.GenerateSimulatedTrace(sim._traceLength, CSng(st.SimulatedPower), CSng(st.Pk2PkSignalNoise))
        Assert.Equal(231, tr.Length)
        Assert.Equal(1.0, tr(0).X, 4)
        Assert.Equal(1.2, tr(230).X, 4)
        Assert.Equal(23, tr.Count(Function(p) p.Y > -10))
        Assert.All(tr.Where(Function(p) p.Y <= -10), Sub(p) Assert.InRange(p.Y, -63.0F, -57.0F))
    End Sub

    <Fact>
    Public Sub MinMaxHold_MaxMinResetAndOff()
        sim._snsrState.Pk2PkSignalNoise = 10
        sim._snsrState.Averages = 1
        ' The held value is read back from lblMinMaxHold, whose text ends in " dBm" while the
        ' units are dBm.
        Dim held = Function() Double.Parse(sim.lblMinMaxHold.Text.Replace(" dBm", ""))
        Measure(sim, 1)
        ' Before any hold item is chosen, the label stays empty.
        Assert.Equal("", sim.lblMinMaxHold.Text)
        ' Going by the code, after ctxOff the label holds the largest of the readings that follow,
        ' and after ctxMinHold the smallest.
        sim.ctxOff.PerformClick()
        Dim r = Measure(sim, 10)
        Assert.Equal(r.Max(), held(), 3)
        sim.ctxMinHold.PerformClick()
        r = Measure(sim, 10)
        Assert.Equal(r.Min(), held(), 3)
        ' Reset empties the label, and the next reading becomes the held value.
        sim.ctxReset.PerformClick()
        Assert.Equal("", sim.lblMinMaxHold.Text)
        Assert.Equal(Measure(sim, 1).Single(), held(), 3)
        sim._snsrState.Pk2PkSignalNoise = 0
        sim._snsrState.SimulatedPower = 0
        ' 0 dBm is 1 mW, so in W units the held value reads "1.000 mW". Trim drops any padding
        ' around the text.
        sim._snsrState.Units = MEAS_UNITS.W
        sim.ctxReset.PerformClick()
        Measure(sim, 1)
        Assert.Equal("1.000 mW", sim.lblMinMaxHold.Text.Trim())
    End Sub

    <Fact>
    Public Sub ErrorMsgs_SaysTheQueueIsEmpty_SizeDefault_RestoresTheSize()
        ' The box caption carries the serial. An empty queue must give exactly one box with this
        ' text.
        Dim shown = Boxes("Show Error Messages: " & sim.SN)
        sim.cmdErrorMsgs.PerformClick()
        Assert.Equal({"Error message queue is empty, no error messages"}, shown())
        sim.Size = New Size(700, 400)
        ' Default must bring the window back to 525 × 190 from any size.
        sim.DefaultToolStripMenuItem.PerformClick()
        Assert.Equal(New Size(525, 190), sim.Size)
    End Sub

    <Fact>
    Public Sub LogToFile_SetCurrentOverwriteAndAppend()
        ' A unique folder under the temp path, deleted with its contents in Finally whether or not
        ' the test passes.
        Dim dir = Directory.CreateDirectory(Path.Combine(Path.GetTempPath(), "simlog" & Guid.NewGuid().ToString("N"))).FullName
        Dim file = Path.Combine(dir, "log.txt")
        Try
            Dim saved = Answering(Function(box) box.Text = "Set Log File Name",
                                  Sub(box)
                                      ' The dialog's file-name box is found as the only ComboBox
                                      ' whose text ends in .txt. The path is typed there and Save
                                      ' pressed.
                                      box.Controls.OfType(Of ComboBox).Single(Function(c) c.Text.EndsWith(".txt")).Text = file
                                      box.Controls.OfType(Of Button).Single(Function(b) b.Text = "Save").PerformClick()
                                  End Sub)
            ' Boxes collects every "Log Data…" box across both menu clicks below. Exactly two are
            ' expected: the first starts "To begin logging" and the second ends with the file's
            ' path.
            Dim boxed = Boxes("Log Data")
            sim.mnuSendDataToFile.PerformClick()
            Assert.Equal(1, saved())
            sim.CurrentLogFileToolStripMenuItem.PerformClick()
            Dim told = boxed()
            Assert.Equal(2, told.Count)
            Assert.StartsWith("To begin logging", told(0))
            Assert.EndsWith(file, told(1))
            Dim st = sim._snsrState
            st.Pk2PkSignalNoise = 0
            st.SimulatedPower = -20
            sim.mnuTSSingle.PerformClick()
            ' Each log mode is switched on, readings are taken, and the mode is switched off again
            ' before the next step.
            sim.mnuLogOverwriteEnabled.PerformClick()
            Measure(sim, 2)
            sim.mnuLogOverwriteEnabled.PerformClick()
            ' The units switch to W before the append run, yet the third record's fifth field must
            ' still read -20.
            st.Units = MEAS_UNITS.W
            sim.mnuLogAppendEnabled.PerformClick()
            Measure(sim, 1)
            sim.mnuLogAppendEnabled.PerformClick()
            Dim lines = IO.File.ReadAllLines(file)
            ' The header line comes first. Records follow, numbered on from 0000001 across the
            ' overwrite run and the append run, with the serial in field 1 and the power in field
            ' 4.
            Assert.Equal("PMA-12 Log" & vbTab & "1.0", lines(0))
            Assert.Equal({"0000001", "0000002", "0000003"}, lines.Skip(1).Select(Function(l) l.Split(vbTab)(0)))
            Assert.All(lines.Skip(1), Sub(l) Assert.Equal(sim.SN, l.Split(vbTab)(1)))
            Assert.All(lines.Skip(1), Sub(l) Assert.Equal(-20.0, Double.Parse(l.Split(vbTab)(4)), 2))
            sim.mnuLogOverwriteEnabled.PerformClick()
            Measure(sim, 1)
            sim.mnuLogOverwriteEnabled.PerformClick()
            ' Overwrite starts the file again: the header and one record make two lines.
            Assert.Equal(2, IO.File.ReadAllLines(file).Length)

            sim.mnuTSContinuous.PerformClick()
            sim.mnuLogOverwriteEnabled.PerformClick()
            ' The question asked when Log Data to File is chosen again during continuous logging
            ' is answered No.
            Dim kept = Answering(Function(box) box.Text = "Log Data to File", Sub(box) box.DialogResult = DialogResult.No)
            sim.mnuSendDataToFile.PerformClick()
            Assert.Equal(1, kept())
            Assert.True(sim.tmrSimGen.Enabled)                  ' still logging, and readings go on
            sim.mnuLogOverwriteEnabled.PerformClick()
        Finally
            Directory.Delete(dir, True)
        End Try
    End Sub

    <Fact>
    Public Sub SendTo_NewLoggerMeterStripChartAndDerivedMeasurements()
        sim._snsrState.Pk2PkSignalNoise = 0
        sim._snsrState.SimulatedPower = -20
        sim.LoggerToolStripMenuItem.PerformClick()
        sim.MeterToolStripMenuItem.PerformClick()
        sim.StripChartToolStripMenuItem.PerformClick()
        sim.MeasurementToolStripMenuItem1.PerformClick()
        Dim logger = main.MdiChildren.OfType(Of frmLogger).Single()
        Dim meter = main.MdiChildren.OfType(Of frmMeter).Single()
        Dim chart = main.MdiChildren.OfType(Of frmStripChart).Single()
        Dim derived = main.MdiChildren.OfType(Of frmMeasurement).Single()
        ' Each new window's title ends with the sensor's serial. The derived-measurement window
        ' starts with both of its sensors unassigned.
        Assert.EndsWith("]: " & sim.SN, logger.Text)
        Assert.EndsWith("]: " & sim.SN, meter.Text)
        Assert.EndsWith("]: " & sim.SN, chart.Text)
        Assert.EndsWith("]: Unassigned, Unassigned", derived.Text)
        ' The loop waits until the logger lists two rows and the chart holds a trace, at most 5 s.
        PumpUntil(Function() logger.lv.Items.Count >= 2 AndAlso chart.UStripChart1._traces.Length > 0)
        ' The upper bound of 10 limits how many readings may have arrived during the wait.
        Assert.InRange(logger.lv.Items.Count, 2, 10)
        ' Each logger row keeps its numeric reading in Tag.
        Assert.Equal(-20.0, CDbl(logger.lv.Items(0).Tag), 2)
        Assert.Equal(-20.0, meter.Gauge1.Value, 1)
        sim._snsrState.DutyCycle = 25
        sim._snsrState.DutyCycleState = True
        sim._snsrState.Gain2Correction = 1.5
        sim._snsrState.Gain2CorrectionState = True
        ' Once duty cycle and correction are switched on, the meter's range must read -72 to 38.
        Assert.Equal({-72.0F, 38.0F}, {meter.Gauge1.MinValue, meter.Gauge1.MaxValue})
        Assert.InRange(chart.UStripChart1._traces.Single(Function(t) t._SN = sim.SN)._trace.Length, 2, 10)
    End Sub

    <Fact>
    Public Sub SendTo_ExistingWindowsAddsAndRemovesThisSensor()
        sim.LoggerToolStripMenuItem.PerformClick()
        Dim logger = main.MdiChildren.OfType(Of frmLogger).Single()
        Dim other = OpenOtherSimSensor()
        Dim listed As String() = Nothing
        ' The sink dialog is answered by flipping the check of its first entry; listed records
        ' what it offered.
        Dim pick = Answering(Function(box) TypeOf box Is dlgSelectMeasurementSinks,
                             Sub(box)
                                 Dim d = CType(box, dlgSelectMeasurementSinks)
                                 listed = d.lstSinks.Items.Cast(Of String).ToArray()
                                 d.lstSinks.SetItemChecked(0, Not d.lstSinks.GetItemChecked(0))
                                 d.OK_Button.PerformClick()
                             End Sub)
        Dim title = logger.Text
        ' On the first press, only the logger's title is offered. Checking it adds this sensor,
        ' and the title gains ", " and the serial.
        other.ExistingWindowToolStripMenuItem.PerformClick()
        Assert.Equal({title}, listed)
        Assert.Equal(title & ", " & other.SN, logger.Text)
        Assert.Equal(2, logger.Sources().Count)
        ' The second press flips the same entry back, taking the other sensor out again. pick()
        ' counts both dialogs.
        other.ExistingWindowToolStripMenuItem.PerformClick()
        Assert.Equal(2, pick())
        Assert.DoesNotContain(other.SN, logger.Text)
        Assert.Equal(sim.SN, CType(logger.Sources()(1), IMeasurementSource).SN)
    End Sub

    <Fact>
    Public Sub DerivedMeasurements_FromTwoSimulatedSensors()
        Dim other = OpenOtherSimSensor()
        sim._snsrState.Pk2PkSignalNoise = 0 : sim._snsrState.SimulatedPower = -10
        other._snsrState.Pk2PkSignalNoise = 0 : other._snsrState.SimulatedPower = -30
        sim.MeasurementToolStripMenuItem1.PerformClick()
        Dim derived = main.MdiChildren.OfType(Of frmMeasurement).Single()
        derived.ReturnLossToolStripMenuItem.PerformClick()
        Dim sn As String = Nothing
        ' sn is read when the dialog is answered, so setting it just before each click decides
        ' which sensor that dialog picks.
        Dim pick = Answering(Function(box) TypeOf box Is dlgSensorSelection,
                             Sub(box)
                                 Dim d = CType(box, dlgSensorSelection)
                                 ' The row is found by its Tag matching the serial, and Single
                                 ' requires exactly one.
                                 d.lvSensors.Items.Cast(Of ListViewItem).Single(Function(i) CStr(i.Tag) = sn).Selected = True
                                 d.OK_Button.PerformClick()
                             End Sub)
        sn = sim.SN : derived.mnuIncidentSensor.PerformClick()
        sn = other.SN : derived.mnuReflectedSensor.PerformClick()
        Assert.Equal(2, pick())
        Assert.EndsWith("]: " & sim.SN & ", " & other.SN, derived.Text)
        Dim results As New List(Of Double)
        AddHandler derived.NewData1, Sub(src, type, inc, refl, v, idx) results.Add(v)
        PumpUntil(Function() results.Count >= 2)
        Assert.NotEmpty(results)
        ' Worked numbers: incident -10 dBm and reflected -30 dBm give -10 − (-30) = 20 dB, checked
        ' to one decimal.
        Assert.All(results, Sub(v) Assert.Equal(20.0, v, 1))
    End Sub
End Class
