Imports System.IO
Imports System.Windows.Forms.Design
Imports Xunit
Imports PMA_12_2010

''' <summary>
''' 001 started as the program starts, on two stand-in sensors of its own; the start-up selection dialog is answered
''' with both sensors checked, so each window opens after its firmware check.
''' </summary>
Public Class SensorSettingsFixture
    Implements IDisposable

    Public ReadOnly Main As frmMain

    Public Sub New()
        ' The two serials E10001 and E10002 are placed in the environment before frmMain is first
        ' touched, and every test later finds its window by one of these same serials.
        Environment.SetEnvironmentVariable("HIDSENSOR_SERIALS", "E10001,E10002")
        ' The bypass is turned off so that starting up shows the sensor selection dialog, which
        ' the handler registered just below then answers.
        PMA_12_2010.My.MySettings.Default.SensorSelectionBypass = False
        Main = PMA_12_2010.My.MyProject.Forms.frmMain
        ' The answer is registered before Main.Show because the dialog appears while the form is
        ' being shown; chosen() is only asked afterwards, to report whether a matching dialog was
        ' actually answered.
        Dim chosen = SensorWindowTests.Answer(Function(f) TypeOf f Is dlgSensorSelection,
                                                Sub(f)
                                                    ' Checking every listed item chooses both sensors,
                                                    ' so one window opens for each serial.
                                                    For Each itm As ListViewItem In CType(f, dlgSensorSelection).lvSensors.Items
                                                        itm.Checked = True
                                                    Next
                                                    ' Setting DialogResult on a modal form closes it
                                                    ' with OK, just as the user's button press would.
                                                    f.DialogResult = DialogResult.OK
                                                End Sub)
        Main.Show()
        ' Pumping messages once lets the start-up work queued by Show run before the check.
        Application.DoEvents()
        ' The fixture fails here if the selection dialog never appeared, because no test could
        ' then find its windows.
        Assert.True(chosen())
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        Main.Close()
        ' lets the timers' and reading threads' pending Invoke calls end, so that no thread keeps the runner alive
        Dim sw = Stopwatch.StartNew()
        ' The loop ends on elapsed time alone, so the wait is always a full second whatever is
        ' still pending.
        While sw.ElapsedMilliseconds < 1000
            Application.DoEvents()
        End While
        ' Clearing the variable keeps the two serials from leaking into other test classes that
        ' run later in the same process.
        Environment.SetEnvironmentVariable("HIDSENSOR_SERIALS", Nothing)
    End Sub
End Class

''' <summary>
''' The settings of frmMain's Sensor Properties grid and the Mode menu of a sensor window, on the windows frmMain opens:
''' each setting goes through its CSensorState setter (or its grid editor and dialog) and is read back from the sensor.
''' </summary>
Public Class SensorSettingsTests
    Implements IClassFixture(Of SensorSettingsFixture)

    ''' <summary>
    ''' The shared main form from the fixture; every test in the class drives this same instance, so
    ''' a setting one test leaves behind is seen by the next.
    ''' </summary>
    Private ReadOnly Main As frmMain

    Public Sub New(fx As SensorSettingsFixture)
        Main = fx.Main
    End Sub

    ''' <summary>Answers the message box titled caption with result.</summary>
    Private Shared Function AnswerBox(caption As String, Optional result As DialogResult = DialogResult.OK) As Func(Of Boolean)
        ' A caption alone could also match one of the program's own forms, so the match also
        ' requires the form's type to come from the Windows Forms assembly, which means the
        ' framework's own message box window.
        Return SensorWindowTests.Answer(Function(f) f.Text = caption AndAlso f.GetType().Assembly Is GetType(Form).Assembly, Sub(f) f.DialogResult = result)
    End Function

    ''' <summary>The window of sensor sn, brought to the front so that the grid shows its state.</summary>
    Private Function Sensor(sn As String) As frmSensor
        ' Single throws when no window, or more than one, carries the serial, so each serial must
        ' have exactly one open frmSensor.
        Dim s = Main.MdiChildren.OfType(Of frmSensor).Single(Function(w) w.devSN = sn)
        ' Activate is followed by a message pump so that the window's Activated handling runs and
        ' hands the grid this window's state before the check.
        s.Activate()
        Application.DoEvents()
        ' Mono raises Activated only when the front window changes, while a window's own jobs may have handed the grid
        ' its state with another window in front: raised here as a click on the window would
        If Main.pg.SelectedObject IsNot s._snsrState Then GetType(Form).GetMethod("OnActivated", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(s, {EventArgs.Empty})
        ' GridEdit walks whatever the grid shows, so this check keeps edits from landing on
        ' another sensor's state.
        Assert.Same(s._snsrState, Main.pg.SelectedObject)
        Return s
    End Function

    ''' <summary>What the sensor itself answers to query, asked through the window's link with its readings paused, as
    ''' the window's own jobs ask.</summary>
    Private Shared Function Ask(s As frmSensor, query As String) As String
        ' PauseMeasurements reports whether it did pause; the Finally resumes only in that case,
        ' so a call made while readings were already paused leaves them paused.
        Dim paused = s.PauseMeasurements()
        Try
            ' The reply comes back padded, so NUL characters are trimmed first and whitespace
            ' second; for example "25" followed by NULs and a line end becomes "25".
            Return s._snsr.SendCommand(THREADING_MODEL.UNTHREADED_PSEUDO, query).rtnData.Trim(ControlChars.NullChar).Trim()
        Finally
            If paused Then s.ResumeMeasurements()
        End Try
    End Function

    ''' <summary>Opens the grid editor of the row labelled label (its "..." button) as the grid view does, the value it
    ''' returns going through the grid to the property.</summary>
    Private Sub GridEdit(label As String)
        ' The grid items form a tree, so the search climbs from whatever row is selected up to the
        ' root.
        Dim root As GridItem = Main.pg.SelectedGridItem
        While root.Parent IsNot Nothing
            root = root.Parent
        End While
        ' Only rows two levels below the root are searched, that is, the rows inside each
        ' category; First throws when no row carries the label.
        Dim row = root.GridItems.Cast(Of GridItem).SelectMany(Function(c) c.GridItems.Cast(Of GridItem)).First(Function(g) g.Label = label)
        Dim view As Control = Main.pg
        ' The grid's view control is nested inside the grid, so the loop descends one level at a
        ' time, at each level taking the first child that either is the editor service or has
        ' children of its own.
        While Not TypeOf view Is IWindowsFormsEditorService
            view = view.Controls.Cast(Of Control).First(Function(c) TypeOf c Is IWindowsFormsEditorService OrElse c.HasChildren)
        End While
        ' EditValue is not public on GridItem, so it is found by reflection and given the view as
        ' its editor service, as the "..." button does; the editor's modal dialog then opens and
        ' is answered by the handler a test registered beforehand.
        row.GetType().GetMethod("EditValue").Invoke(row, {view})
    End Sub

    ''' <summary>Whether the window's next state read re-reads the frequency: the command mask that setters narrow
    ''' for their own refresh and then set back.</summary>
    Private Shared Function NextReadCoversFrequency(s As frmSensor) As Boolean
        ' _cmdMask is private, so it is read by reflection and cast to the window's command flags.
        Dim mask = CType(GetType(frmSensor).GetField("_cmdMask", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).GetValue(s), frmSensor.ExecStateCmds)
        ' A setter that narrows the mask for its own refresh must restore it; a cleared FREQ bit
        ' after the setter returns would mean later state reads skip the frequency.
        Return (mask And frmSensor.ExecStateCmds.FREQ) <> 0
    End Function

    <Fact>
    Public Sub Sense_SettersWriteAndReadBack()
        Dim s = Sensor("E10001")
        Dim st = s._snsrState
        ' Each setting is written through the state's setter, then checked both on the sensor and
        ' through the getter, so the two are shown to agree.
        st.AverageState = False
        Assert.Equal("0", Ask(s, "AVER:STAT?"))
        Assert.False(st.AverageState)
        st.AverageState = True
        st.StepDetect = True
        Assert.Equal("1", Ask(s, "AVER:SDET?"))
        st.MeasuremntRate = MEASUREMENT_RATE.FAST
        Assert.Equal("FAST", Ask(s, "MRAT?"))
        st.AverageState = False                                 ' refused at FAST
        ' The mask must be restored even when the sensor refuses the change, not only after a
        ' setting that takes.
        Assert.True(NextReadCoversFrequency(s))
        s._snsrStateRO.MeasuremntRate = MEASUREMENT_RATE.FAST   ' as the UOP and Recorder Out grid sets it
        ' The same refusal, this time through the second state object, must also leave the FREQ
        ' bit set.
        s._snsrStateRO.AverageState = False
        Assert.True(NextReadCoversFrequency(s))
        ' Both state objects are put back to NORMAL so that later tests start at the normal rate.
        s._snsrStateRO.MeasuremntRate = MEASUREMENT_RATE.NORMAL
        st.MeasuremntRate = MEASUREMENT_RATE.NORMAL
        Assert.Equal(MEASUREMENT_RATE.NORMAL, st.MeasuremntRate)
        ' The duty cycle value is written before its state is turned on, and both are then read
        ' back in a single comparison.
        st.DutyCycle = 25
        st.DutyCycleState = True
        Assert.Equal({"25", "1"}, {Ask(s, "CORR:DCYC?"), Ask(s, "CORR:DCYC:STAT?")})
        st.DutyCycleState = False
        st.Gain2CorrectionState = True
        Assert.Equal("1", Ask(s, "CORR:GAIN2:STAT?"))
        st.Gain2CorrectionState = False
        ' Choosing a fixed range turns auto-ranging off, so the sensor answers 0 for auto and 1
        ' for the range picked by UPPER_RANGE.
        st.Range = SENSOR_RANGE.UPPER_RANGE
        Assert.Equal({"0", "1"}, {Ask(s, "POW:AC:RANG:AUTO?"), Ask(s, "POW:AC:RANG?")})
        st.Range = SENSOR_RANGE.AUTO_RANGE
        Assert.Equal("1", Ask(s, "POW:AC:RANG:AUTO?"))
        st.MLPEnabled = True
        Assert.Equal("1", Ask(s, "SENS:CORR:MLP:INP:STAT?"))
        ' The getter reading False shows that the state re-reads the setting rather than keeping
        ' the last value it was given.
        st.MLPEnabled = False
        Assert.False(st.MLPEnabled)
    End Sub

    ''' <summary>Answers the next dialog T with an entry box and OK: types bad (the result tells whether OK then stood
    ''' disabled, the dialog refusing it), then good, and presses OK.</summary>
    Private Shared Function RefuseThenEnter(Of T As Form)(bad As String, good As String) As Func(Of Boolean)
        ' The handler sets refused from inside its closure, so the value can only be read after
        ' the dialog has been answered.
        Dim refused As Boolean
        Dim answered = SensorWindowTests.Answer(Function(f) TypeOf f Is T,
                              Sub(f)
                                  ' Controls.Find with True searches nested containers as well;
                                  ' index 0 throws when the dialog has no control of that name.
                                  Dim entry = f.Controls.Find("txtEntry", True)(0), ok = f.Controls.Find("OK_Button", True)(0)
                                  entry.Text = bad
                                  ' OK is read right after the bad text is typed, so the dialog
                                  ' must check the entry as the text changes, not only when OK is
                                  ' pressed.
                                  refused = Not ok.Enabled
                                  entry.Text = good
                                  CType(ok, Button).PerformClick()
                              End Sub)
        ' AndAlso means refused is only consulted when the dialog was answered; a dialog that
        ' never opened therefore counts as a failure.
        Return Function() answered() AndAlso refused
    End Function

    <Fact>
    Public Sub Averages_ThroughFrmSetAverages_RefusingOutOfRange()
        Dim s = Sensor("E10002")
        ' 2000 lies outside the accepted averages, so OK must stand disabled; 32 is then accepted
        ' and written to the sensor.
        Dim refusedFirst = RefuseThenEnter(Of frmSetAverages)("2000", "32")
        GridEdit("Averages per Measurement")
        Assert.True(refusedFirst())
        Assert.Equal("32", Ask(s, "AVER:COUN?"))
        Assert.Equal(32, s._snsrState.Averages)
        ' 99999999999 is larger than Integer.MaxValue (2147483647), so the dialog has to refuse it
        ' rather than overflow while converting it.
        Dim refusedHuge = RefuseThenEnter(Of frmSetAverages)("99999999999", "32")     ' past Integer
        GridEdit("Averages per Measurement")
        ' Only the refusal is checked here; the good entry repeats the 32 already set, so the
        ' state stays the same.
        Assert.True(refusedHuge())
    End Sub

    <Fact>
    Public Sub Frequency_ThroughFrmSetFrequency_RefusingUnknownUnits()
        Dim s = Sensor("E10001")
        ' The unit XHz is unknown and must be refused; "2.5 GHz" scales to 2.5 × 10^9, which is
        ' 2500000000 Hz.
        Dim refusedFirst = RefuseThenEnter(Of frmSetFrequency)("2.5 XHz", "2.5 GHz")
        GridEdit("Frequency (Hz)")
        Assert.True(refusedFirst())
        ' The reply is parsed with the invariant culture because the sensor writes its numbers
        ' with a decimal point.
        Assert.Equal(2500000000.0, Double.Parse(Ask(s, "FREQ?"), Globalization.CultureInfo.InvariantCulture))
        Assert.Equal(2500000000.0, s._snsrState.Frequency)
        ' Frequency goes back to 1 GHz so that later tests see the same value.
        s._snsrState.Frequency = 1000000000.0
    End Sub

    <Fact>
    Public Sub GainCorrection_ThroughFrmSetGain2()
        Dim s = Sensor("E10001")
        Dim answered = SensorWindowTests.Answer(Function(f) TypeOf f Is frmSetGain2,
                              Sub(f)
                                  ' The up-down control takes a Decimal, and 3.5 must come back
                                  ' from the sensor as the text "3.5".
                                  CType(f, frmSetGain2).udEntry.Value = 3.5D
                                  CType(f, frmSetGain2).OK_Button.PerformClick()
                              End Sub)
        GridEdit("Correction (dB)")
        Assert.True(answered())
        Assert.Equal("3.5", Ask(s, "CORR:GAIN2?"))
        Assert.Equal(3.5, s._snsrState.Gain2Correction)
    End Sub

    <Fact>
    Public Sub Trigger_SettersWriteAndReadBack()
        Dim s = Sensor("E10002")
        Dim st = s._snsrState
        st.TriggerSource = TRIGGER_SOURCE.EXTERNAL
        Assert.Equal("EXT", Ask(s, "TRIG:SOUR?"))
        st.TriggerSlope = TRIGGER_SLOPE.NEGATIVE
        ' Setting the slope must leave the source as EXT, so both are read back together.
        Assert.Equal({"NEG", "EXT"}, {Ask(s, "TRIG:SLOP?"), Ask(s, "TRIG:SOUR?")})
        ' The source goes back to immediate before the level, hysteresis, delay and impedance are
        ' written.
        st.TriggerSource = TRIGGER_SOURCE.IMMEDIATE
        st.TriggerLevel = -12.5
        st.TriggerHysteresis = 0.5
        st.TriggerDelay = 0.002
        st.TriggerImpedance = TRIGGER_IMPEDANCE.LOW
        Assert.Equal({"-12.5", "0.5", "0.002", "LOW"}, {Ask(s, "TRIG:LEV?"), Ask(s, "TRIG:HYST?"), Ask(s, "TRIG:DEL?"), Ask(s, "INP:TRIG:IMP?")})
        ' CDbl converts the hysteresis so that the array compared holds only Double values.
        Assert.Equal({-12.5, 0.5, 0.002}, {st.TriggerLevel, CDbl(st.TriggerHysteresis), st.TriggerDelay})
        Assert.Equal(TRIGGER_IMPEDANCE.LOW, st.TriggerImpedance)
        ' Impedance and slope are restored so that later tests begin from high impedance and a
        ' positive slope.
        st.TriggerImpedance = TRIGGER_IMPEDANCE.HIGH
        st.TriggerSlope = TRIGGER_SLOPE.POSITIVE
    End Sub

    <Fact>
    Public Sub Output_RecorderLimitsFilterAndTriggerOut()
        Dim s = Sensor("E10001")
        Dim st = s._snsrState
        st.RecorderOutLowerLimit = -40
        st.RecorderOutUpperLimit = 10
        st.ROCutOffFreq = 8
        ' The two limits and the filter are read back from the sensor in one comparison, then
        ' through the getters as Double values.
        Assert.Equal({"-40", "10", "8"}, {Ask(s, "OUTP:REC:LIM:LOW?"), Ask(s, "OUTP:REC:LIM:UPP?"), Ask(s, "OUTP:REC:FILT?")})
        Assert.Equal({-40.0, 10.0, 8.0}, {st.RecorderOutLowerLimit, st.RecorderOutUpperLimit, st.ROCutOffFreq})
        ' A cut-off of 100 does not take: the sensor still answers 8, the value set before.
        st.ROCutOffFreq = 100
        Assert.Equal("8", Ask(s, "OUTP:REC:FILT?"))
        st.TriggerOutState = True
        st.TriggerOutSlope = TRIGGER_SLOPE.NEGATIVE
        Assert.Equal({"1", "NEG"}, {Ask(s, "OUTP:TRIG:STAT?"), Ask(s, "OUTP:TRIG:SLOP?")})
        ' Trigger out is turned back off, while its slope stays negative.
        st.TriggerOutState = False
    End Sub

    <Fact>
    Public Sub Clock_ThroughFrmSetTimeDate()
        Dim s = Sensor("E10002")
        ' The sensor's date is set directly to 2001-02-03; the appended error query gives the
        ' exchange a reply for Ask to read.
        Ask(s, "SYST:DATE 2001,2,3;SYST:ERR?")
        Dim shown As String = Nothing
        Dim answered = SensorWindowTests.Answer(Function(f) TypeOf f Is frmSetTimeDate,
                              Sub(f)
                                  ' The label is captured before the button click, so it shows the
                                  ' date the dialog read from the sensor.
                                  shown = CType(f, frmSetTimeDate).lblDate.Text
                                  ' Going by the check below, this click sets the sensor's clock
                                  ' to the computer's current date.
                                  CType(f, frmSetTimeDate).Button2.PerformClick()
                              End Sub)
        GridEdit("Sensor Clock")
        Assert.True(answered())
        ' ToShortDateString uses the current culture, so the label is expected in that same
        ' format.
        Assert.Contains(New Date(2001, 2, 3).ToShortDateString, shown)
        ' The sensor answers year, month and day without leading zeros, so 3 February 2001 would
        ' read "2001,2,3".
        Assert.Equal(Now.ToString("yyyy,M,d"), Ask(s, "SYST:DATE?"))
    End Sub

    <Fact>
    Public Sub SaveRecall_ThroughFrmSaveRecall()
        Dim s = Sensor("E10001")
        ' 64 is stored in slot 3 under the name MINE and is later recalled from it.
        s._snsrState.Averages = 64
        Dim answered = SensorWindowTests.Answer(Function(f) TypeOf f Is frmSaveRecall,
                              Sub(f)
                                  Dim d = CType(f, frmSaveRecall)
                                  d.rbNum_3.Checked = True
                                  d.txtName_3.Text = "MINE"
                                  ' The confirmation box opens while cmdSave runs, so it is
                                  ' registered inside the handler just before the click; its
                                  ' result is not checked.
                                  Dim confirmed = AnswerBox("Save/Recall")
                                  d.cmdSave.PerformClick()
                              End Sub)
        GridEdit("Save/Recall State")
        Assert.True(answered())
        ' The state catalogue must list an entry that begins MINE,STAT,.
        Assert.Contains("""MINE,STAT,", Ask(s, "MEM:CAT:STAT?"))
        ' Averages changes to 8 so that the recall can show that it brings back 64.
        s._snsrState.Averages = 8
        answered = SensorWindowTests.Answer(Function(f) TypeOf f Is frmSaveRecall,
                          Sub(f)
                              Dim d = CType(f, frmSaveRecall)
                              d.rbNum_3.Checked = True
                              Dim confirmed = AnswerBox("Save/Recall")
                              d.cmdRecall.PerformClick()
                          End Sub)
        GridEdit("Save/Recall State")
        Assert.True(answered())
        Assert.Equal("64", Ask(s, "AVER:COUN?"))
        Assert.Equal(64, s._snsrState.Averages)
    End Sub

    <Fact>
    Public Sub UOPRecorderOutAndLatency_RefusingOutOfRange()
        Dim s = Sensor("E10002")
        Dim st = s._snsrState
        st.UOPRecorderOutEnabled = True
        Dim culture = Threading.Thread.CurrentThread.CurrentCulture
        ' The German culture writes a decimal comma, so the setter must still send the value to
        ' the sensor as "2.5".
        Threading.Thread.CurrentThread.CurrentCulture = New Globalization.CultureInfo("de-DE")   ' a decimal comma
        Try
            st.UOPLatency_sec = 2.5
        Finally
            ' The culture is restored in Finally, so a failing setter cannot leave the thread
            ' using commas for the tests that follow.
            Threading.Thread.CurrentThread.CurrentCulture = culture
        End Try
        Assert.Equal({"1", "2.5"}, {Ask(s, "UOP:BAS:ROEN?"), Ask(s, "UOP:INT?")})
        Assert.True(st.UOPRecorderOutEnabled)
        ' The latency property is a Single, hence the 2.5F literal.
        Assert.Equal(2.5F, st.UOPLatency_sec)
        Dim refused = AnswerBox("Sensor Timeout")
        ' 0.0001 is refused with the "Sensor Timeout" box, and the sensor keeps the interval of
        ' 2.5.
        st.UOPLatency_sec = 0.0001
        Assert.True(refused())
        Assert.Equal("2.5", Ask(s, "UOP:INT?"))
        st.UOPRecorderOutEnabled = False
    End Sub

    <Fact>
    Public Sub ServiceInfo_ReadAndCopied()
        Dim s = Sensor("E10001")
        Dim st = s._snsrState
        Assert.Equal({"E10001", "SIM-SENSOR", "1.00.150_SIM", "2.01_SIM", "001,UOP", "Ok"},
                     {st.SerialNumber, st.ModelNumber, st.FirmwareVersion, st.OtherVerionInfo, st.Options, st.SensorFWUpdate})
        ' The maximum frequency the sensor reports is 18 GHz.
        Assert.Equal(18000000000.0, st.FrequencyMaximum)
        ' The clipboard is cleared first, so any text found there must come from the copy.
        Clipboard.Clear()
        ' Assigning any value to this property triggers the copy of the service information.
        st.CopyServiceInfo = "y"
        Assert.Contains("Serial Number = E10001", Clipboard.GetText())
        Assert.Contains("Maximum Power = 20", Clipboard.GetText())
        st._fwVer = "2.3.24"                                    ' a two-digit third part
        ' With 2.3.24 the state reports that an upgrade is available.
        Assert.Equal("Upgrade Available", st.SensorFWUpdate)
        st._fwVer = "0.99"
        ' A two-part version such as 0.99 counts as old firmware.
        Assert.True(st._fwIsOld())
        st._fwVer = "0.99.77_x"                                 ' a two-digit third part with a suffix
        ' 0.99.77_x, whose third part has two digits and a suffix, is reported as Ok.
        Assert.Equal("Ok", st.SensorFWUpdate)
        st.OtherVerionInfo = "x"                                ' any edit re-reads it
        Assert.Equal("2.01_SIM", st.OtherVerionInfo)
        ' Editing the read-only version info must also leave the FREQ bit set, for both state
        ' objects.
        Assert.True(NextReadCoversFrequency(s))
        s._snsrStateRO.OtherVerionInfo = "x"
        Assert.True(NextReadCoversFrequency(s))
        ' The sensor's own version is put back for later tests.
        st._fwVer = "1.00.150_SIM"
    End Sub

    <Fact>
    Public Sub TimeOut_SetsTheWindowsTimeOut_RefusingOutOfRange()
        Dim s = Sensor("E10002")
        s._snsrState.TimeOut_ms = 20000
        ' The setter passes the timeout on to the link's tmo.
        Assert.Equal(20000, s._snsr.tmo)
        Dim refused = AnswerBox("Sensor Timeout")
        ' 500 ms is refused with the "Sensor Timeout" box, and the previous 20000 stays in place.
        s._snsrState.TimeOut_ms = 500
        Assert.True(refused())
        Assert.Equal(20000, s._snsrState.TimeOut_ms)
        ' The timeout goes back to 10000, the value the retrieval test also restores.
        s._snsrState.TimeOut_ms = 10000
    End Sub

    ''' <summary>Mode ▸ Average, as the user picks it; waits for the preset that follows it.</summary>
    Private Sub ToAverage(s As frmSensor)
        ' The timer is stopped before the click so that the wait below can only be satisfied by
        ' the preset that the click starts; a timer that was already running would end the wait at
        ' once.
        s.tmrStartup.Enabled = False
        s.mnuModeNormal.PerformClick()
        Assert.True(SensorWindowTests.WaitFor(Function() s.tmrStartup.Enabled))
    End Sub

    <Fact>
    Public Sub FDO_TableSelectedThroughDlgFDOSelectionAndEnabled_RefusingAnEmptyTable()
        Dim s = Sensor("E10002")
        ' pick builds a fresh handler for each table name, so the same answer can be registered
        ' again for a second GridEdit.
        Dim pick = Function(name As String) SensorWindowTests.Answer(Function(f) TypeOf f Is dlgFDOSelection,
                                                    Sub(f)
                                                        Dim d = CType(f, dlgFDOSelection)
                                                        d.lstTables.SelectedItem = name
                                                        d.OK_Button.PerformClick()
                                                    End Sub)
        Dim answered = pick("CUSTOM_C")
        ' CUSTOM_C starts empty, so enabling it is refused with the "FDO Enable" box and the
        ' selection stays at CUSTOM_A.
        Dim refused = AnswerBox("FDO Enable")
        GridEdit("FDO Table Selected")
        ' And rather than AndAlso, so both checks are always evaluated.
        Assert.True(answered() And refused())
        Assert.Equal("CUSTOM_A", Ask(s, "SENS:CORR:CSET2:SEL?"))
        ' CUSTOM_C is given two frequency points with a gain of 50 at each, after which picking it
        ' succeeds.
        Ask(s, "MEM:TABL:SEL ""CUSTOM_C"";MEM:TABL:FREQ 1e8,1e10;MEM:TABL:GAIN 50,50;SYST:ERR?")
        answered = pick("CUSTOM_C")
        GridEdit("FDO Table Selected")
        Assert.True(answered())
        Assert.Equal("CUSTOM_C", Ask(s, "SENS:CORR:CSET2:SEL?"))
        s._snsrState.FDOEnabled = True
        Assert.Equal("1", Ask(s, "SENS:CORR:CSET2:STAT?"))
        Assert.True(s._snsrState.FDOEnabled)
        ' The offset is compared to two decimal places.
        Assert.Equal(-3.01, s._snsrState.FDOOffset, 2)
        ' The first reading is discarded, because it may have been taken before FDO took effect.
        SensorWindowTests.NextReading(s)
        ' With FDO on, the reading falls between -23.5 and -22.5, below the -21 to -19 seen
        ' without it.
        Assert.InRange(SensorWindowTests.NextReading(s), -23.5, -22.5)
        s._snsrState.FDOEnabled = False
        Assert.Equal("0", Ask(s, "SENS:CORR:CSET2:STAT?"))
        s._snsrStateRO.FDOEnabled = True                        ' as the UOP and Recorder Out grid sets it
        Assert.Equal("1", Ask(s, "SENS:CORR:CSET2:STAT?"))
        s._snsrStateRO.FDOEnabled = False
    End Sub

    <Fact>
    Public Sub Mode_Average_FromUOPMode()
        Dim s = Sensor("E10001")
        s.mnuModeUOP.PerformClick()
        ' UOP mode hands the grid the second state object.
        Assert.Same(s._snsrStateRO, Main.pg.SelectedObject)
        ' The detector function, trace and range are changed away from their Average values, so
        ' switching back must undo each one.
        Ask(s, "DET:FUNC NORM;TRAC:STAT 1;POW:AC:RANG:AUTO 0;SYST:ERR?")
        ToAverage(s)
        Assert.Same(s._snsrState, Main.pg.SelectedObject)
        Assert.Equal("Mode: Average", s.mnuMode.Text)
        ' Average mode must leave the detector at AVERAGE, trace off and auto-range on.
        Assert.Equal({"AVERAGE", "0", "1"}, {Ask(s, "DET:FUNC?"), Ask(s, "TRAC:STAT?"), Ask(s, "POW:AC:RANG:AUTO?")})
        Assert.InRange(SensorWindowTests.NextReading(s), -21.0, -19.0)
    End Sub

    <Fact>
    Public Sub Mode_PresetAverage()
        Dim s = Sensor("E10002")
        ' Trigger, update interval, update style and averages are first moved away from the
        ' preset's values so that its effect can be seen.
        s._snsrState.TriggerSource = TRIGGER_SOURCE.EXTERNAL
        s.mnuTS_500ms.PerformClick()
        s.mnuTSUpdateCompleteMeasurement.PerformClick()
        s._snsrState.Averages = 200
        s.mnuModePresetNormal.PerformClick()
        ' The preset leaves immediate triggering, 10 averages and the DOUBLE rate.
        Assert.Equal({"IMM", "10", "DOUBLE"}, {Ask(s, "TRIG:SOUR?"), Ask(s, "AVER:COUN?"), Ask(s, "MRAT?")})
        ' And evaluates all three menu checks, so any one left unchecked fails the test.
        Assert.True(s.mnuTriggerSourceImmediate.Checked And s.mnuTS_100ms.Checked And s.mnuTSUpdateIntermediateResults.Checked)
        Assert.InRange(SensorWindowTests.NextReading(s), -21.0, -19.0)
    End Sub

    <Fact>
    Public Sub Mode_UserPreset_SavedAppliedEnabledOnStartupAndCleared()
        Dim s = Sensor("E10001")
        s._snsrState.Averages = 16
        s._snsrState.TriggerLevel = -7
        s.SetAsUserPresetToolStripMenuItem.PerformClick()
        ' The preset is stored as text in the settings, and that text must include Averages=16.
        Assert.Contains("Averages=16", PMA_12_2010.My.MySettings.Default.USER_DEFINED_STATE)
        s._snsrState.Averages = 4
        s._snsrState.TriggerLevel = 0
        ' Applying the preset brings back both the averages and the trigger level that were saved.
        s.mnuModeUserDefinedPreset.PerformClick()
        Assert.Equal({"16", "-7"}, {Ask(s, "AVER:COUN?"), Ask(s, "TRIG:LEV?")})
        Assert.Equal(16, s._snsrState.Averages)
        ' Each click toggles the startup setting, so two clicks return it to False.
        s.UserPresetOnStartupToolStripMenuItem.PerformClick()
        Assert.True(PMA_12_2010.My.MySettings.Default.USER_DEFINED_STATE_STARTUP)
        s.UserPresetOnStartupToolStripMenuItem.PerformClick()
        Assert.False(PMA_12_2010.My.MySettings.Default.USER_DEFINED_STATE_STARTUP)
        s.ClearUserPresetToolStripMenuItem.PerformClick()
        Assert.Equal("", PMA_12_2010.My.MySettings.Default.USER_DEFINED_STATE)
        ' Clearing the preset empties the stored text and disables both menus.
        Assert.False(s.mnuModeUserDefinedPreset.Enabled Or s.UserPresetOnStartupToolStripMenuItem.Enabled)
        PMA_12_2010.My.MySettings.Default.USER_DEFINED_STATE = "x"        ' a stored preset without a tab, its menu enabled as at start-up
        s.mnuModeUserDefinedPreset.Enabled = True
        ' Clicked twice: each click must answer with a "User Defined State" box, and afterwards
        ' the stored text is empty.
        For i = 1 To 2
            Dim told = SensorWindowTests.AnswerBox("User Defined State")
            s.mnuModeUserDefinedPreset.PerformClick()
            Assert.True(told())
        Next
        Assert.Equal("", PMA_12_2010.My.MySettings.Default.USER_DEFINED_STATE)
        ' Averages goes back to 10 for later tests.
        s._snsrState.Averages = 10
    End Sub

    <Fact>
    Public Sub Mode_RecorderOut_StartedAndHalted()
        Dim s = Sensor("E10002")
        s.mnuModeRecorderOut.PerformClick()
        Assert.Same(s._snsrStateRO, Main.pg.SelectedObject)
        ' The first click on mnuStartRO starts recorder out; the sensor and the state both report
        ' it on.
        s.mnuStartRO.PerformClick()
        Assert.Equal("1", Ask(s, "OUTP:REC:STAT?"))
        Assert.True(s._snsrStateRO.RecorderOutState)
        Assert.InRange(SensorWindowTests.NextReading(s), -21.0, -19.0)
        ' The timer is stopped before the second click, which halts recorder out, so that the wait
        ' sees the preset that follows and the window returns to Average.
        s.tmrStartup.Enabled = False
        s.mnuStartRO.PerformClick()
        Assert.Equal("0", Ask(s, "OUTP:REC:STAT?"))
        Assert.True(SensorWindowTests.WaitFor(Function() s.tmrStartup.Enabled))
        Assert.Equal("Mode: Average", s.mnuMode.Text)
    End Sub

    <Fact>
    Public Sub Mode_UOP_StartedSavingOrNotAndHalted()
        Dim s = Sensor("E10001")
        s.mnuModeUOP.PerformClick()
        ' Save Data starts UOP with BAS and shows the Halt menu; Halt sets the sensor back to OFF.
        s.SaveDataToolStripMenuItem1.PerformClick()
        Assert.Equal("BAS", Ask(s, "UOP:ACT?"))
        Assert.True(s._snsrState.UOPInProgress And s.mnuHaltUOP.Available)
        s.mnuHaltUOP.PerformClick()
        Assert.Equal("OFF", Ask(s, "UOP:ACT?"))
        Assert.False(s._snsrStateRO.UOPInProgress)
        ' Do Not Save starts UOP with NSAV instead.
        s.DoNotSaveDataToolStripMenuItem1.PerformClick()
        Assert.Equal("NSAV", Ask(s, "UOP:ACT?"))
        s.mnuHaltUOP.PerformClick()
        Assert.Equal("OFF", Ask(s, "UOP:ACT?"))
        ToAverage(s)
    End Sub

    <Fact>
    Public Sub Mode_UOPTimer_ThroughDlgUOPTimer_HaltsUOP()
        Dim s = Sensor("E10002")
        s.mnuModeUOP.PerformClick()
        Dim answered = SensorWindowTests.Answer(Function(f) TypeOf f Is dlgUOPTimer,
                              Sub(f)
                                  ' 1.5 seconds is shown in the menu text with three decimals, as
                                  ' "1.500".
                                  CType(f, dlgUOPTimer).udEntry.Value = 1.5D
                                  CType(f, dlgUOPTimer).OK_Button.PerformClick()
                              End Sub)
        s.UOPTimerToolStripMenuItem.PerformClick()
        Assert.True(answered())
        Assert.Equal("Set UOP Timer (1.500 sec)", s.UOPTimerToolStripMenuItem.Text)
        ' With the timer enabled, a run started with NSAV must turn itself off and show the Start
        ' menu again without any halt click.
        s.mnuEnableUOPTimer.Checked = True
        s.DoNotSaveDataToolStripMenuItem1.PerformClick()
        Assert.Equal("NSAV", Ask(s, "UOP:ACT?"))
        Assert.True(SensorWindowTests.WaitFor(Function() Ask(s, "UOP:ACT?") = "OFF"))
        Assert.True(SensorWindowTests.WaitFor(Function() s.mnuStartUOP.Visible))
        s.mnuEnableUOPTimer.Checked = False
        ToAverage(s)
    End Sub

    <Fact>
    Public Sub Mode_UOPLatency_ThroughDlgSetUOPLatency_RefusingNonNumbers()
        Dim s = Sensor("E10001")
        s.mnuModeUOP.PerformClick()
        Dim enter = Function(text As String) SensorWindowTests.Answer(Function(f) TypeOf f Is dlgSetUOPLatency,
                                                    Sub(f)
                                                        CType(f, dlgSetUOPLatency).txtEntry.Text = text
                                                        CType(f, dlgSetUOPLatency).OK_Button.PerformClick()
                                                    End Sub)
        ' "0.5" is written to the sensor's interval and read back through the second state object.
        Dim answered = enter("0.5")
        s.SetUOPMeasurementIntervalToolStripMenuItem.PerformClick()
        Assert.True(answered())
        Assert.Equal("0.5", Ask(s, "UOP:INT?"))
        Assert.Equal(0.5F, s._snsrStateRO.UOPLatency_sec)
        ' "soon" is not a number, so the "Error: Latency Value" box appears and the interval stays
        ' at 0.5.
        answered = enter("soon")
        Dim refused = AnswerBox("Error: Latency Value")
        s.SetUOPMeasurementIntervalToolStripMenuItem.PerformClick()
        Assert.True(answered() And refused())
        Assert.Equal("0.5", Ask(s, "UOP:INT?"))
        ToAverage(s)
    End Sub

    <Fact>
    Public Sub Mode_UOP_ClearMemory()
        Dim s = Sensor("E10002")
        s.mnuModeUOP.PerformClick()
        s.SaveDataToolStripMenuItem1.PerformClick()
        s.mnuHaltUOP.PerformClick()
        ' The first field of the RBAC reply goes from 1 to 0 once the memory has been cleared.
        Assert.StartsWith("1,", Ask(s, "UOP:RBAC?"))
        Dim asked = AnswerBox("Clear UOP Memory", DialogResult.Yes)
        s.cmdClearUOP.PerformClick()
        Assert.True(asked())
        Assert.StartsWith("0,", Ask(s, "UOP:RBAC?"))
        ToAverage(s)
    End Sub

    ''' <summary>Records about a second of UOP readings latency seconds apart on sensor sn (Mode ▸ UOP, Manage UOP ▸ Clear,
    ''' Start UOP ▸ Save Data, Halt UOP), retrieves them all through frmUOPRetrievalSetup (Manage UOP ▸ Retrieve Data…,
    ''' agreeing to wait when there are over 1000) and returns to Average; the result is the "UOP Log" window that opened.</summary>
    Private Function RetrieveUOP(sn As String, Optional latency As Single = 0.2) As frmUOPData
        Dim s = Sensor(sn)
        ' UOP memory is cleared first, so the count covers only this run.
        s.mnuModeUOP.PerformClick()
        Dim cleared = AnswerBox("Clear UOP Memory", DialogResult.Yes)
        s.cmdClearUOP.PerformClick()
        Assert.True(cleared())
        s._snsrState.UOPLatency_sec = latency
        s.SaveDataToolStripMenuItem1.PerformClick()
        ' Readings are recorded for about 1.1 seconds at the given latency before the halt.
        Threading.Thread.Sleep(1100)
        s.mnuHaltUOP.PerformClick()
        Dim shown As String = Nothing
        Dim answered = SensorWindowTests.Answer(Function(f) TypeOf f Is frmUOPRetrievalSetup,
                              Sub(f)
                                  Dim d = CType(f, frmUOPRetrievalSetup)
                                  shown = d.lblTotalRecorded.Text
                                  ' Retrieve All is pressed before OK so that every recorded
                                  ' reading is fetched.
                                  d.cmdRetrieveAll.PerformClick()
                                  d.cmdOK.PerformClick()
                              End Sub)
        ' The box asking to wait only appears above 1000 readings, so its result is read but not
        ' asserted.
        Dim waited = AnswerBox("UOP Retrieve Data", DialogResult.Yes)
        s.cmdRetrieveUOP.PerformClick()
        Assert.True(answered())
        waited()
        ' The total shown in the setup dialog must end with the count that the sensor reports.
        Assert.EndsWith(Ask(s, "UOP:RBAC?").Split(","c)(0), shown)
        ToAverage(s)
        ' The newest frmUOPData window is the one this retrieval opened.
        Return Main.MdiChildren.OfType(Of frmUOPData).Last()
    End Function

    <Fact>
    Public Sub Mode_UOP_RetrieveData_InChunksWithProgressIntoTheUOPLogWindow()
        ' the retrieval holds the UI thread for seconds at a time, longer than the other sensor's readings may take
        Sensor("E10002")._snsrState.TimeOut_ms = 100000
        ' A 0.001 s latency over about 1.1 s records more than 1000 readings, which the check
        ' below expects to lie between 1001 and 2001.
        Dim log = RetrieveUOP("E10001", 0.001)
        ' The other sensor's timeout goes back to 10000.
        Sensor("E10002")._snsrState.TimeOut_ms = 10000
        Dim s = Sensor("E10001")
        Dim count = CInt(Ask(s, "UOP:RBAC?").Split(","c)(0))
        Assert.InRange(count, 1001, 2001)
        Assert.Equal(count, log.lv.Items.Count)
        ' The progress bar ends at 2 or 3.
        Assert.InRange(Main.MdiChildren.OfType(Of frmUOPProgress).Last().pb.Value, 2, 3)
        Assert.StartsWith("UOP Log [", log.Text)
        Assert.EndsWith("E10001", log.Text)
        ' The first row is numbered 0000001 and dated today in M/d/yyyy.
        Assert.Equal({"0000001", Now.ToString("M/d/yyyy")}, {log.lv.Items(0).Text, log.lv.Items(0).SubItems(1).Text})
        ' The last row's value lies in the same dBm band as live readings.
        Assert.InRange(CDbl(log.lv.Items(count - 1).SubItems(3).Text), -21.0, -19.0)
        log.Close()
    End Sub

    <Fact>
    Public Sub UOPLog_SavedAndExportedToLogAndStripChartFiles()
        Dim log = RetrieveUOP("E10002")
        Dim n = log.lv.Items.Count
        ' A new temporary folder named with a Guid keeps runs apart; the Finally deletes it with
        ' its contents.
        Dim dir = Directory.CreateDirectory(Path.Combine(Path.GetTempPath(), "uop" & Guid.NewGuid().ToString("N"))).FullName
        Try
            Dim file = Path.Combine(dir, "uop.txt")
            Dim asked = SensorWindowTests.AnswerFile(log.SaveFileDialog1, file)
            log.SaveToolStripMenuItem.PerformClick()
            Assert.True(asked())
            ' The saved file holds one line per row, each starting with the padded row number and
            ' a tab.
            Assert.Equal(n, IO.File.ReadAllLines(file).Length)
            Assert.StartsWith("0000001" & vbTab, IO.File.ReadAllLines(file)(0))

            file = Path.Combine(dir, "log.txt")
            asked = SensorWindowTests.AnswerFile(log.SaveFileDialog2, file)
            log.ExportToLogFileToolStripMenuItem.PerformClick()
            Assert.True(asked())
            Dim lines = IO.File.ReadAllLines(file)
            ' The log export has a header line followed by one line per row, n + 1 in all; CObj
            ' lets the string and the count share one array.
            Assert.Equal({"PMA-12 Log" & vbTab & "1.0", n + 1}, {lines(0), CObj(lines.Length)})
            ' lines(2) is the second row, numbered 0000002, followed by the sensor's serial.
            Assert.StartsWith("0000002" & vbTab & "E10002" & vbTab, lines(2))

            ' Only the two selected rows, numbered 2 and 4, go into the strip chart file.
            log.lv.Items(1).Selected = True
            log.lv.Items(3).Selected = True
            file = Path.Combine(dir, "chart.txt")
            asked = SensorWindowTests.AnswerFile(log.SaveFileDialog3, file)
            log.ExportToStripChartFileToolStripMenuItem.PerformClick()
            Assert.True(asked())
            lines = IO.File.ReadAllLines(file)
            ' The chart file opens with its own header and the serial, and has 5 lines in all.
            Assert.Equal({"PMA-12 Strip Chart, 1.0", "SN: E10002"}, lines.Take(2))
            Assert.Equal(5, lines.Length)
            ' Row 4 is written with 0.600, which matches three 0.2 s intervals after the first
            ' row.
            Assert.StartsWith("4" & vbTab & "0.600" & vbTab, lines(4))
        Finally
            log.Close()
            Directory.Delete(dir, True)
        End Try
    End Sub

    <Fact>
    Public Sub UOPLog_SentToNewLoggerAndStripChart()
        Dim log = RetrieveUOP("E10001")
        Dim n = log.lv.Items.Count
        log.SendToNewLoggerToolStripMenuItem.PerformClick()
        Dim logger = Main.MdiChildren.OfType(Of frmLogger).Last()
        ' The logger receives every row, with the serial in its second column.
        Assert.Equal(n, logger.lv.Items.Count)
        Assert.Equal("E10001", logger.lv.Items(0).SubItems(1).Text)
        log.SendToNewStripChartToolStripMenuItem.PerformClick()
        Dim chart = Main.MdiChildren.OfType(Of frmStripChart).Last()
        Dim trace = chart.UStripChart1._traces.Single()
        ' The chart gets a single trace with n points, labelled FIL001 rather than by the sensor's
        ' serial.
        Assert.Equal({"FIL001", CObj(n)}, {trace._SN, CObj(trace._trace.Length)})
        For Each f As Form In {logger, chart, log}
            f.Close()
        Next
    End Sub

    <Fact>
    Public Sub UOPLog_EditUnitsAndFont()
        Dim log = RetrieveUOP("E10002")
        Dim n = log.lv.Items.Count
        log.lv.Items(0).Selected = True
        log.lv.Items(1).Selected = True
        log.CutToolStripMenuItem.PerformClick()
        ' Cutting two rows puts two lines on the clipboard and leaves row 3 first in the list.
        Assert.Equal(2, Clipboard.GetText().Split({vbCrLf, vbLf}, StringSplitOptions.RemoveEmptyEntries).Length)
        Assert.Equal({n - 2, 3}, {log.lv.Items.Count, CInt(log.lv.Items(0).Text)})
        log.lv.Items(0).Selected = True
        ' Row 3 is deleted, so the copy then begins with row 4.
        log.DeleteToolStripMenuItem.PerformClick()
        log.CopyToolStripMenuItem.PerformClick()
        Assert.StartsWith("0000004" & vbTab, Clipboard.GetText())
        ' In engineering notation the watt value is written as 10.xxxxxe-06; in scientific
        ' notation it is 1.xxxxxe-5.
        log.WToolStripMenuItem_Eng.PerformClick()
        Assert.Equal("Value (W)", log.lv.Columns(3).Text)
        Assert.Matches("^10\.\d{5}e-06$", log.lv.Items(0).SubItems(3).Text)
        log.WToolStripMenuItem_Sci.PerformClick()
        Assert.Matches("^1\.\d{5}e-5$", log.lv.Items(0).SubItems(3).Text)
        ' Switching back to dBm restores values in the -21 to -19 band.
        log.DBmToolStripMenuItem.PerformClick()
        Assert.InRange(CDbl(log.lv.Items(0).SubItems(3).Text), -21.0, -19.0)
        Dim answered = SensorWindowTests.Answer(Function(f) f.Text = "Font",
                              Sub(f)
                                  ' The handler sets the dialog component's Font before pressing
                                  ' OK, so the menu code applies an 11 point font to the list.
                                  log.dlgFont.Font = New Font(FontFamily.GenericSerif, 11)
                                  f.DialogResult = DialogResult.OK
                              End Sub)
        log.FontTypeToolStripMenuItem.PerformClick()
        Assert.True(answered())
        Assert.Equal(11.0F, log.lv.Font.Size)
        ' Choosing variable pitch resets the size to 8.5 and unchecks fixed pitch.
        log.VariablePitchToolStripMenuItem.PerformClick()
        Assert.Equal(8.5F, log.lv.Font.Size)
        Assert.True(log.VariablePitchToolStripMenuItem.Checked And Not log.FixedPitchToolStripMenuItem.Checked)
        log.SelectAllToolStripMenuItem.PerformClick()
        ' Select All selects every remaining row.
        Assert.Equal(log.lv.Items.Count, log.lv.SelectedItems.Count)
        log.Close()
    End Sub
End Class
