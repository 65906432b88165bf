' Runs the sensor measurement cycle for this form and keeps its menus and buttons in step with the
' measurement state. A MeasurementLoop event sends one query picked by measState.SWMeasState, and
' the sensor's ReadReturn reply is then parsed, shown, stored and forwarded, or counted as an
' error. In continuous mode each reply restarts measLatencyTimer for the next cycle, which closes
' the loop. _readingInFlight is True while a query is out and cleared when its reply arrives.
' PauseMeasurements uses that flag and the timer to drain the loop before other commands run, and
' ResumeMeasurements restarts it. Both event handlers re-invoke themselves on the UI thread and do
' their work inside a SyncLock.
Imports System.Threading.Thread

Imports System.Runtime.InteropServices
Imports System.Text


Partial Public Class frmSensor
    Inherits System.Windows.Forms.Form
    Implements IMeasurementSource

#Region "ReadReturn Handler"
    ''' <summary>
    ''' Handles every reply from the sensor: numeric strings become readings, other strings count as
    ''' errors, and binary blocks are decoded as trace data when a trace window is open.
    ''' </summary>
    Private Sub ReadReturn(ByVal val As ReturnStruct) Handles _snsr.ReadReturn
        ' Static, so it keeps its value across calls and counts consecutive non-numeric replies. A
        ' good reading resets it to 0, and so does an escalation once it passes 3.
        Static ErrorCount As Int32 = 0
        ' Calls from a worker thread are marshalled to the UI thread; if Invoke throws, the reply
        ' is dropped without any further handling.
        If Me.InvokeRequired Then
            Dim d As New Rtn(AddressOf ReadReturn)
            Try
                Invoke(d, val)
            Catch ex As Exception
                Return
            End Try
        Else
            ' Cleared first, so the wait loop in PauseMeasurements, which pumps messages, sees
            ' that the reply has arrived even if later steps fail.
            _readingInFlight = False
            pbTimeOut.StopTMO()
            Application.DoEvents()
            ' Only one reply is processed at a time; the form state and rtnVal written below are
            ' shared with the other handlers.
            SyncLock _slReadReturned
                If blnTraceCommandSent Then
                    Debugger.Break()
                End If
                If val.rtnType = RETURN_TYPES.STRING_RETURN Then
                    ' Only text that IsNumeric_USA accepts is a reading; any other string reply is
                    ' treated as an error message.
                    If IsNumeric_USA(val.rtnData) Then       'check for Float data, everything else is a error message
                        ' The value is kept in rtnVal, then shown, written to file and passed to
                        ' other forms, in that order, all with the same number.
                        rtnVal = SensorStringToDouble(val.rtnData)
                        UpdateGUIAsNeeded()
                        StoreMeasurementInFileAsRequired(rtnVal)
                        PropagateDataToOtherFormsAsRequired(rtnVal)
                        ErrorCount = 0
                    Else
                        If _snsrState.INT_CONT_TRIG Then
                            'We can handle this gracefully.
                            'It can take up to 500 msec for this mode turn off, and usually a lot quicker
                        End If
                        ' Every error reply sends a device-clear abort, but only the fourth in a
                        ' row escalates. Errors 1, 2 and 3 only send SendAbortDCL; at 4 the count
                        ' exceeds 3, the escalation runs and the count returns to 0.
                        ErrorCount += 1
                        _snsr.SendAbortDCL()
                        If ErrorCount > 3 Then
                            ' In continuous mode the whole Abort handler runs. In single mode only
                            ' the sensor is aborted, its error queue is read, the display is
                            ' cleared and the tickle character is reset.
                            If mnuTSSingle.Checked = False Then
                                Abort(Me, New EventArgs)    'if an error message returned then must sensor must be in continuous. stop meas
                            Else
                                _snsr.Abort()
                                ReadAndStoreErrorMessages()
                                ClearMeasuredValue.Invoke()
                                ResetTickleCharacter()
                            End If
                            ' The trigger menus are switched to single here unless the last
                            ' timeout run already timed out.
                            If Not pbTimeOut.LastRunTimedOut Then      'If there was a timeout then we have already switched to single trigger.  No need to do this as well
                                mnuTSSingle.Checked = True
                                mnuTSContinuous.Checked = False
                            End If
                            ErrorCount = 0
                        End If
                        ' Buttons and menus are rebuilt after every error reply, including those
                        ' that do not escalate.
                        SetupButtons()
                        SetupMenus()
                    End If
                ElseIf val.rtnType = RETURN_TYPES.BINARY_RETURN And Not IsNothing(frmTrace) Then
                    If Encoding.ASCII.GetString(val.binaryData, 0, 1) = "#" Then  'Start of trace data
                        ' The block header is "#", one digit dh giving the length of the
                        ' byte-count field, then dh digits giving the byte count ds. For example,
                        ' "#3400" gives dh = 3 and ds = 400, so the payload starts at offset 5 and
                        ' holds 100 Single values.
                        Dim dh = Asc(Encoding.ASCII.GetString(val.binaryData, 1, 1)) - &H30
                        Dim ds As Int32 = CInt(Encoding.ASCII.GetString(val.binaryData, 2, dh))
                        ' ds / 4 is a floating division rounded by CInt, so ds must be a multiple
                        ' of 4 for the sample count to match the payload. With ds = 400, ns = 99,
                        ' giving an array of 100 elements (0 to 99).
                        Dim ns = CInt(ds / 4) - 1
                        Dim transferArray(ns) As Single
                        ReDim _trace(0 To CInt(ds / 4 - 1))
                        ' The raw payload bytes are copied straight into the Single array, so each
                        ' group of 4 bytes becomes one sample in the machine's byte order.
                        Buffer.BlockCopy(val.binaryData, 2 + dh, transferArray, 0, ds) 'Transfer into single array
                        ' The trace width is spread over Length - 1 intervals so the first point
                        ' sits at 0 s and the last at _traceWidth_sec. With 0.01 s and 100 points,
                        ' deltaTime is 0.01 / 99, about 0.000101 s.
                        Dim deltaTime As Single = CSng(_snsrState._traceWidth_sec / (_trace.Length - 1))
                        Dim curTime As Single = 0
                        Dim ind As Int32
                        For ind = _trace.GetLowerBound(0) To _trace.GetUpperBound(0)
                            _trace(ind).X = curTime
                            _trace(ind).Y = transferArray(ind)
                            curTime += deltaTime
                        Next
                        If Not IsNothing(frmTrace) Then
                            frmTrace.SetTrace(_trace, CSng(_snsrState.TraceDelay_sec), CSng(_snsrState.TraceTime_sec))
                        End If
                        ' The sensor error queue is read after each trace block, so the error
                        ' button colour follows any error raised by the trace query.
                        ReadAndStoreErrorMessages()
                    End If
                End If
                ' In continuous mode the timer restarts after every reply, whether it was good, an
                ' error or a trace. This is why PauseMeasurements has to keep stopping the timer
                ' while it waits.
                If mnuTSContinuous.Checked Then
                    Try
                        measLatencyTimer.Start()
                    Catch
                        Return
                    End Try
                End If
            End SyncLock
        End If
    End Sub
#End Region

#Region "Trace form access"
    ''' <summary>
    ''' Closing the trace window clicks the Normal mode menu item, then drops the reference so later
    ''' binary replies are ignored.
    ''' </summary>
    Private Sub frmTrace_TraceWindowClosing(ByVal frm As frmTrace) Handles frmTrace.TraceWindowClosing
        'close of trace window means we should turn off trace data
        mnuModeNormal.PerformClick()
        frmTrace = Nothing
    End Sub
    ''' <summary>
    ''' Receives each value from the trace window. It keeps the value as rtnVal, labels it Gate or
    ''' Trace, and passes it to frmLastMeter.
    ''' </summary>
    Public Sub nd(ByVal value As Single, ByVal gatedMeasurement As Boolean) Handles frmTrace.NewData
        'update the data display as well
        rtnVal = value
        ' Each label property is assigned only when its value differs from the one wanted.
        If Not lblTraceGate.Visible Then lblTraceGate.Visible = True
        If gatedMeasurement Then
            If lblTraceGate.Text <> "Gate" Then lblTraceGate.Text = "Gate"
        Else
            If lblTraceGate.Text <> "Trace" Then lblTraceGate.Text = "Trace"
        End If
        ' If forwarding to frmLastMeter throws, the reference is dropped and no later values are
        ' sent to it.
        Try
            If Not IsNothing(frmLastMeter) Then
                frmLastMeter.NewData(Me, value)
            End If
        Catch ex As Exception
            frmLastMeter = Nothing
        End Try

        UpdateGUIAsNeeded()
    End Sub
#End Region

#Region "Measurement Loop"

    '!!!!!!!!!!!!!!!!!!!!!!!!!   MEASUREMENT LOOP **************************************************************************************************************************
    Private Sub frmSensor_MeasurementLoop() Handles Me.MeasurementLoop
        ' False means trace mode still needs its setup sequence; True means setup is done and the
        ' next pass fetches trace data. Every non-trace branch sets it back to False.
        Static blnTrace As Boolean = False
        ' Re-invokes itself on the UI thread. Unlike ReadReturn, exceptions from Invoke are not
        ' caught here.
        If Me.InvokeRequired Then
            Dim d As New delNullSub(AddressOf frmSensor_MeasurementLoop)
            Invoke(d)
        Else    'we are back in our grue code now

            '**************
            ovlTimeOut.Visible = False      'just in case!
            ovlTimeOut.Refresh()
            ' measState.measure is read and cleared under slObject, so each request sends at most
            ' one query. When it is False the pass does nothing.
            SyncLock slObject
                If measState.measure Then                              'All other states we only read the state from the sensor
                    measState.measure = False
                    ' Each branch below that starts the timeout bar uses the sensor's current
                    ' TimeOut_ms.
                    pbTimeOut.TMO = _snsrState.TimeOut_ms
                    ' Intermediate-update states fetch the latest value with FETCH?, while
                    ' when-complete states send READ_CMD and can clear the display first.
                    If (measState.SWMeasState = STATE_ENUM.CONTINUOUS_INTERMEDIATE_UPDATES Or measState.SWMeasState = STATE_ENUM.SINGLE_INTERMEDIATE_UPDATES) Then
                        pbTimeOut.childProgressBar = Nothing
                        pbTimeOut.StartTMO()
                        blnTrace = False
                        _readingInFlight = True
                        _snsr.SendCommand(THREADING_MODEL.THREADED, "FETCH?")
                    ElseIf (measState.SWMeasState = STATE_ENUM.CONTINUOUS_WHEN_COMPLETE_UPDATES Or measState.SWMeasState = STATE_ENUM.SINGLE_WHEN_COMPLETE_UPDATES) Then
                        pbTimeOut.childProgressBar = Nothing
                        pbTimeOut.StartTMO()
                        If mnuTSClearDisaplyOnStart.Checked Then
                            ClearMeasuredValue.Invoke()
                        End If
                        blnTrace = False
                        _readingInFlight = True
                        _snsr.SendCommand(THREADING_MODEL.THREADED, READ_CMD)
                    ElseIf measState.SWMeasState = STATE_ENUM.RO_ACTIVE Or measState.SWMeasState = STATE_ENUM.RO_INACTIVE Then
                        pbTimeOut.childProgressBar = Nothing
                        pbTimeOut.StartTMO()
                        measLatencyTimer.Interval = 1000
                        blnTrace = False
                        _snsr.SendCommand(THREADING_MODEL.UNTHREADED_PSEUDO, "SENS:POW:AC:RANG:AUTO 1")
                        _snsr.SendCommand(THREADING_MODEL.UNTHREADED_PSEUDO, "TRAC:STAT 0")
                        _snsr.SendCommand(THREADING_MODEL.UNTHREADED_PSEUDO, "DET:FUNC AVER")
                        _readingInFlight = True
                        _snsr.SendCommand(THREADING_MODEL.THREADED, "FETCH?")
                    ElseIf measState.SWMeasState = STATE_ENUM.TRACE Then
                        ' On the first trace pass the sensor is cleared and the loop waits about 2
                        ' s, pumping messages, before the trace setup commands are sent.
                        If Not blnTrace Then
                            'this rather strange looking code is to handle whne we have been in continuous mode (mode changes put it in cont) an d now we want to trace
                            'We have to take it out of cont mode by issuing a single trigger.  
                            _snsr.SendCommand(THREADING_MODEL.UNTHREADED_PSEUDO, "DCL")
                            Application.DoEvents()
                            System.Threading.Thread.Sleep(1000)
                            Application.DoEvents()
                            System.Threading.Thread.Sleep(1000)
                            ' Set before the setup commands and the Measure click, so the next
                            ' pass takes the fetch branch and does not repeat the setup.
                            blnTrace = True
                            _snsr.SendCommand(THREADING_MODEL.UNTHREADED_PSEUDO, "SENS:POW:AC:RANG:AUTO 1")
                            _snsr.SendCommand(THREADING_MODEL.UNTHREADED_PSEUDO, "DET:FUNC NORM")
                            _snsr.SendCommand(THREADING_MODEL.UNTHREADED_PSEUDO, "TRAC:STAT 1")
                            ' The local TraceTime_sec is kept equal to the SENS:TRAC:TIME 0.01
                            ' command sent below, so frmTrace.SetTrace receives the same value.
                            _snsrState.TraceTime_sec = 0.01
                            _snsr.SendCommand(THREADING_MODEL.UNTHREADED_PSEUDO, "TRIG:HYST 1.0")
                            _snsr.SendCommand(THREADING_MODEL.UNTHREADED_PSEUDO, "TRIG:SLOP POS")
                            _snsr.SendCommand(THREADING_MODEL.UNTHREADED_PSEUDO, "INIT:CONT 1")
                            _snsr.SendCommand(THREADING_MODEL.UNTHREADED_PSEUDO, "SENS:TRAC:TIME 0.01")
                            _snsr.SendCommand(THREADING_MODEL.UNTHREADED_PSEUDO, "TRIG:SOUR IMM")
                            cmdMeas_Click(cmdMeasure, New System.EventArgs)
                        Else            'Sensor has just been kicked and is in cont mode with a valid duty cycle
                            If Not IsNothing(frmTrace) Then
                                ' Timeout progress is shown on the trace window's bar when the
                                ' window is open, and on no child bar otherwise.
                                pbTimeOut.childProgressBar = frmTrace.pbTrace
                            End If
                            pbTimeOut.StartTMO()
                            _readingInFlight = True
                            ' The query matches the selected resolution. Its reply is a binary
                            ' block that ReadReturn turns into _trace.
                            Select Case _snsrState.TraceResolution
                                Case PMA_12_2010.TRACE_RESOLUTION.LRES
                                    _snsr.SendCommand(THREADING_MODEL.THREADED, "TRAC:DATA? LRES")
                                Case PMA_12_2010.TRACE_RESOLUTION.MRES
                                    _snsr.SendCommand(THREADING_MODEL.THREADED, "TRAC:DATA? MRES")
                                Case PMA_12_2010.TRACE_RESOLUTION.XRES
                                    _snsr.SendCommand(THREADING_MODEL.THREADED, "TRAC:DATA? XRES")
                                Case Else
                                    Debugger.Break()
                            End Select
                        End If
                    End If      'trace
                End If      'measState.measure
            End SyncLock
        End If
    End Sub

   
    ''' <summary>
    ''' Stops the continuous loop and lets a tick already due and a reading still on its way come back (up to 1 s,
    ''' pumping messages; one held longer, as by an external trigger that does not come, is called off as SUFC calls one off), so that the commands that follow do not share
    ''' C_iWrite_iRead with a FETCH?. In single trigger nothing is paused: a Measure click stands as it is.
    ''' True when the loop was running (a tick due, a reading on its way, or a reply that restarted it while waiting):
    ''' a pause inside a pause finds it stopped and leaves the resume to the outer one.
    ''' </summary>
    Friend Function PauseMeasurements() As Boolean
        If Not mnuTSContinuous.Checked Then Return False
        ' Captured before the loop so that a timer that was already due counts as running even
        ' though the loop stops it at once.
        Dim running As Boolean = measLatencyTimer.Enabled Or _readingInFlight
        Dim sw As Stopwatch = Stopwatch.StartNew()
        ' The timer is stopped on every pass because a reply handled during DoEvents restarts it
        ' in ReadReturn. Each pass also ORs the current state into running so such a restart is
        ' not missed.
        Do
            measLatencyTimer.Stop()
            Application.DoEvents()
            running = running Or _readingInFlight Or measLatencyTimer.Enabled
        Loop While _readingInFlight And sw.ElapsedMilliseconds < 1000
        ' A reply handled in the last DoEvents pass may have restarted the timer after the last
        ' in-loop Stop; this call stops it again.
        measLatencyTimer.Stop()
        ' A reading still out after the wait is called off: the timeout bar stops, the sensor is
        ' aborted and the flag is cleared, so the commands that follow have the sensor to
        ' themselves.
        If _readingInFlight Then
            pbTimeOut.StopTMO()
            _snsr.Abort()
            _readingInFlight = False
        End If
        Return running
    End Function
    ''' <summary>
    ''' Restarts the timer whenever continuous is checked without checking anything else, so it
    ''' belongs after a PauseMeasurements call that returned True.
    ''' </summary>
    Friend Sub ResumeMeasurements()
        If mnuTSContinuous.Checked Then measLatencyTimer.Start()
    End Sub
    ''' <summary>
    ''' An empty error list is stored as Nothing, and the error button returns to default colours.
    ''' Any messages turn it red with white text. The colours are written only when they change.
    ''' </summary>
    Private Sub ReadAndStoreErrorMessages()
        storedErrorMessages = New String() {}
        storedErrorMessages = GetErrorMessages()
        If storedErrorMessages.Count <= 0 Then
            storedErrorMessages = Nothing
            If cmdErrorMsgs.ButtonBackColor <> Color.FromKnownColor(KnownColor.Control) Then
                cmdErrorMsgs.ButtonBackColor = Color.FromKnownColor(KnownColor.Control)
                cmdErrorMsgs.ButtonTextColor = Color.FromKnownColor(KnownColor.ControlText)
            End If
        Else
            If cmdErrorMsgs.ButtonBackColor <> Color.Red Then
                cmdErrorMsgs.ButtonBackColor = Color.Red
                cmdErrorMsgs.ButtonTextColor = Color.White
            End If
        End If
    End Sub

#End Region

#Region "GUI construction funcs"
    ''' <summary>
    ''' Both branches switch to single measurements; only continuous states also show the message
    ''' explaining how to measure and how to return to continuous.
    ''' </summary>
    Private Sub cmdAbort_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdAbort.Click
        If measState.SWMeasState = STATE_ENUM.CONTINUOUS_INTERMEDIATE_UPDATES Or measState.SWMeasState = STATE_ENUM.CONTINUOUS_WHEN_COMPLETE_UPDATES Then
            SetupForSingleMeasurements.Invoke()
            MessageBox.Show("Sensor will be placed in single trigger. To make a measurement click the " & Chr(34) & "Measure" & Chr(34) & " button" & vbCrLf & vbCrLf &
                            "To return to continuous measurements click:" & vbCrLf & Chr(34) & "Trigger: Single->Continuous (default)" & Chr(34), "Abort", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
        Else
            SetupForSingleMeasurements.Invoke()
        End If
    End Sub
    ''' <summary>
    ''' Sets _blnPerfromARefresh under objRefresh and leaves it set. Clicks made while it is already
    ''' True are ignored.
    ''' </summary>
    Private Sub cmdRefreshAvgs_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdRefreshAvgs.Click
        If _blnPerfromARefresh Then
            Return
        Else
            SyncLock objRefresh
                _blnPerfromARefresh = True
            End SyncLock
        End If

    End Sub
    ''' <summary>
    ''' Only records the current measState in saveRecallmeasMode; it sends nothing to the sensor.
    ''' </summary>
    Friend Sub HaltMeasurementsForSaveRecall()
        'Needed when a recall is performed from the Save/Recall menu
        saveRecallmeasMode = measState
    End Sub
    ''' <summary>
    ''' Re-reads the whole sensor state rather than restoring saveRecallmeasMode.
    ''' </summary>
    Friend Sub ResumeMeasurementsForSaveRecall()
        ReadSensorState()
    End Sub

    Private Sub frmSensor_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles Me.KeyPress
        ' The character comparison is case-sensitive, so only an upper-case L opens the sensor
        ' log, titled with this form's caption.
        If e.KeyChar = "L" Then
            _snsr.ShowLog(Me.Text)
        End If
    End Sub
    Private Sub _measLatencyRestartTimer_Elapsed(ByVal sender As Object, ByVal e As System.Timers.ElapsedEventArgs) Handles _measLatencyRestartTimer.Elapsed
        ' The interval is read again from GetCurrentMeasurementLatency before each restart, so
        ' latency changes apply from the next cycle.
        measLatencyTimer.Interval = GetCurrentMeasurementLatency()
        measLatencyTimer.Start()        'Measlatencytimer elapsed event sends a fetch command
    End Sub
    Private Sub StateChange_GUISetup()
        Select Case measState.SWMeasState
            Case STATE_ENUM.CONTINUOUS_INTERMEDIATE_UPDATES
            Case STATE_ENUM.CONTINUOUS_WHEN_COMPLETE_UPDATES
            Case STATE_ENUM.FREQUENCY_SWEEP
            Case STATE_ENUM.POWER_SWEEP
            Case STATE_ENUM.RO_INACTIVE
            Case STATE_ENUM.RO_ACTIVE
            Case STATE_ENUM.SHUTDOWN
            Case STATE_ENUM.SINGLE_TRIGGER
            Case STATE_ENUM.SINGLE_INTERMEDIATE_UPDATES
            Case STATE_ENUM.SINGLE_WHEN_COMPLETE_UPDATES
            Case STATE_ENUM.STARTUP
            Case STATE_ENUM.TRACE
            Case STATE_ENUM.UOP_INACTIVE
            Case STATE_ENUM.UOP_ACTIVE
        End Select
    End Sub
#End Region

#Region "All other form events"

    ' FireStateTransitionEvent_1 can only be called from within this 
    ' object, so the RaiseEvent for StateTransitionManagerEvent_0Event
    ' is here in the local definition.
    Private Sub FireStateTransitionEvent_1()
        RaiseEvent StateTransitionManagerEvent_0()
    End Sub

    ''' <summary>
    ''' Marshals to the UI thread. Every listed state does nothing, and an unlisted state breaks
    ''' into the debugger.
    ''' </summary>
    Private Sub StateTransitionManager_0() Handles Me.StateTransitionManagerEvent_0
        If Me.InvokeRequired Then
            Dim d As New StateChangeDelegate(AddressOf StateTransitionManager_0)
            Me.Invoke(d)
        Else
            Select Case measState.SWMeasState
                Case STATE_ENUM.STARTUP
                Case STATE_ENUM.TRACE
                Case STATE_ENUM.UOP_INACTIVE
                Case STATE_ENUM.UOP_ACTIVE
                Case STATE_ENUM.RO_INACTIVE
                Case STATE_ENUM.RO_ACTIVE
                Case STATE_ENUM.SHUTDOWN
                Case STATE_ENUM.POWER_SWEEP
                Case STATE_ENUM.FREQUENCY_SWEEP
                Case STATE_ENUM.CONTINUOUS_INTERMEDIATE_UPDATES
                Case STATE_ENUM.CONTINUOUS_WHEN_COMPLETE_UPDATES
                Case STATE_ENUM.SINGLE_INTERMEDIATE_UPDATES
                Case STATE_ENUM.SINGLE_WHEN_COMPLETE_UPDATES
                Case Else
                    Debugger.Break()
            End Select
        End If
    End Sub
#Region "Menu code"
    'Subs to turn on and off menus
    Private Sub SetPanelsVisibility(Optional ByVal vis As Boolean = True)
        Panel1.Visible = vis
        Panel2.Visible = vis
    End Sub
    ''' <summary>
    ''' Each sub-item also depends on the sensor: Recorder Out needs Opt_001, UOP needs Opt_UOP
    ''' without Opt_MIL, and Trace needs firmware that is not old.
    ''' </summary>
    Private Sub ModeMenu(Optional ByVal vis As Boolean = True,
                         Optional ByVal en As Boolean = True,
                         Optional ByVal ro_en As Boolean = True,
                         Optional ByVal uop_en As Boolean = True,
                         Optional ByVal tr_en As Boolean = True)
        mnuMode.Visible = vis
        mnuMode.Enabled = en
        mnuModeRecorderOut.Enabled = ro_en And _snsrState.Opt_001
        mnuModeUOP.Enabled = _snsrState.Opt_UOP And Not _snsrState.Opt_MIL And uop_en
        mnuModeTrace.Enabled = tr_en And Not _snsrState._fwIsOld
        ' Disabling recorder out or UOP also disables every preset item. The startup preset is
        ' then always unchecked, because its Enabled was just set to False.
        If Not ro_en Or Not uop_en Then
            mnuModePresetNormal.Enabled = False
            mnuModeUserDefinedPreset.Enabled = False
            SetAsUserPresetToolStripMenuItem.Enabled = False
            UserPresetOnStartupToolStripMenuItem.Enabled = False
            If Not UserPresetOnStartupToolStripMenuItem.Enabled Then UserPresetOnStartupToolStripMenuItem.Checked = False
        Else
            mnuModePresetNormal.Enabled = True
            ' The user-defined preset needs both a compatible version and a non-empty stored
            ' USER_DEFINED_STATE.
            mnuModeUserDefinedPreset.Enabled = _userDefinedPresetWithThisVersion_Ok And My.Settings.USER_DEFINED_STATE.Length > 0
            SetAsUserPresetToolStripMenuItem.Enabled = _userDefinedPresetWithThisVersion_Ok
            ' Depends on the value assigned on the line above, so these two lines must keep this
            ' order.
            UserPresetOnStartupToolStripMenuItem.Enabled = _userDefinedPresetWithThisVersion_Ok And mnuModeUserDefinedPreset.Enabled
            If Not UserPresetOnStartupToolStripMenuItem.Enabled Then UserPresetOnStartupToolStripMenuItem.Checked = False
        End If
    End Sub
    ''' <summary>
    ''' This helper and the ones below show or hide the tss-prefixed item together with its menu,
    ''' and set Enabled only on the menu.
    ''' </summary>
    Private Sub TriggerMenu(Optional ByVal vis As Boolean = True, Optional ByVal en As Boolean = True)
        tssMnuTrigger.Visible = vis
        mnuTrigger.Visible = vis
        mnuTrigger.Enabled = en
    End Sub
    Private Sub SendDataToMenu(Optional ByVal vis As Boolean = True, Optional ByVal en As Boolean = True)
        tssMnuSendDataTo.Visible = vis
        mnuSetDataTo.Visible = vis
        mnuSetDataTo.Enabled = en
    End Sub
    Private Sub UOPMenu(Optional ByVal vis As Boolean = True, Optional ByVal en As Boolean = True)
        tssMnuUOP.Visible = vis
        mnuUOP.Visible = vis
        mnuUOP.Enabled = en
    End Sub
    Private Sub HaltUOPMenu(Optional ByVal vis As Boolean = True, Optional ByVal en As Boolean = True)
        tssMnuHaltUOP.Visible = vis
        mnuHaltUOP.Visible = vis
        mnuHaltUOP.Enabled = en
    End Sub
    Private Sub StartUOPMenu(Optional ByVal vis As Boolean = True, Optional ByVal en As Boolean = True)
        tssMnuStartUOP.Visible = vis
        mnuStartUOP.Visible = vis
        ' Start UOP stays disabled on Opt_MIL sensors whatever en is.
        mnuStartUOP.Enabled = en And Not _snsrState.Opt_MIL
    End Sub
    Private Sub StartROMenu(Optional ByVal vis As Boolean = True, Optional ByVal en As Boolean = True)
        tssMnuStartRO.Visible = vis
        mnuStartRO.Visible = vis
        mnuStartRO.Enabled = en
    End Sub
    Private Sub HaltROMenu(Optional ByVal vis As Boolean = True, Optional ByVal en As Boolean = True)
        tssMnuHaltRO.Visible = vis
        mnuHaltRO.Visible = vis
        mnuHaltRO.Enabled = en
    End Sub
    ''' <summary>
    ''' Sets the preset items again after ModeMenu, so the last call wins. After ModeMenu with ro_en
    ''' False, SetAsUserPreset is re-enabled here if the version allows it. The startup preset stays
    ''' off because mnuModeUserDefinedPreset is still disabled.
    ''' </summary>
    Private Sub SetupMenu(Optional ByVal vis As Boolean = True, Optional ByVal en As Boolean = True, Optional ByVal mmrEnabled As Boolean = True)
        tssMnuSetup.Visible = vis
        mnuSetup.Visible = vis
        mnuSetup.Enabled = en
        SetAsUserPresetToolStripMenuItem.Enabled = _userDefinedPresetWithThisVersion_Ok
        UserPresetOnStartupToolStripMenuItem.Enabled = _userDefinedPresetWithThisVersion_Ok And mnuModeUserDefinedPreset.Enabled
        If Not UserPresetOnStartupToolStripMenuItem.Enabled Then UserPresetOnStartupToolStripMenuItem.Checked = False
        ' mmrEnabled shows or hides the min/max, hold and relative items together with their
        ' separators.
        MinMaxOnToolStripMenuItem.Visible = mmrEnabled
        MaxHoldToolStripMenuItem.Visible = mmrEnabled
        MinHoldToolStripMenuItem.Visible = mmrEnabled
        ToolStripMenuItem12.Visible = mmrEnabled            'separator
        ToolStripMenuItem10.Visible = mmrEnabled            'separator
        RelativeEnabledToolStripMenuItem.Visible = mmrEnabled
    End Sub
    ''' <summary>
    ''' Normal mode: every mode sub-item allowed, trigger and send-data menus shown, UOP and
    ''' recorder-output items hidden, min/max group shown.
    ''' </summary>
    Private Sub SelectNormalMenus()
        ModeMenu(True, True, True, True, True)
        TriggerMenu(True, True)
        SendDataToMenu(True, True)
        UOPMenu(False, True)
        StartUOPMenu(False, True)
        HaltUOPMenu(False, True)
        StartROMenu(False, True)
        HaltROMenu(False, True)
        SetupMenu(True, True, True)
    End Sub
    ''' <summary>
    ''' Recorder-output mode: mode sub-items and presets are disabled, trigger and send-data menus
    ''' are hidden, and the start and halt items are shown. SetupMenus then adjusts which of them
    ''' are enabled.
    ''' </summary>
    Private Sub SelectROMenus()
        ModeMenu(True, True, False, False, False)
        TriggerMenu(False, True)
        SendDataToMenu(False, True)
        UOPMenu(False, True)
        StartUOPMenu(True, True)
        HaltUOPMenu(False, True)
        StartROMenu(True, True)
        HaltROMenu(True, True)
        SetupMenu(True, True, False)
    End Sub
    ''' <summary>
    ''' Like the recorder-output set, except that Halt UOP is shown and the recorder-output start
    ''' and halt items are hidden.
    ''' </summary>
    Private Sub SelectUOPMenus()
        ModeMenu(True, True, False, False, False)
        TriggerMenu(False, True)
        SendDataToMenu(False, True)
        UOPMenu(False, True)
        StartUOPMenu(True, True)
        HaltUOPMenu(True, True)
        StartROMenu(False, True)
        HaltROMenu(False, True)
        SetupMenu(True, True, False)
    End Sub
    ''' <summary>
    ''' Leaves the UOP and recorder-output items untouched; SetupMenus hides the UOP ones after
    ''' calling this.
    ''' </summary>
    Private Sub SelectTraceMenus()
        ModeMenu(True, True, False, False, False)
        TriggerMenu(False, True)
        SendDataToMenu(False, True)
        SetupMenu(True, True, False)
    End Sub
    ''' <summary>
    ''' Like normal mode, but with recorder output and UOP disabled, which also disables the
    ''' presets; trace stays allowed.
    ''' </summary>
    Private Sub SelectSingleTriggerMenus()
        ModeMenu(True, True, False, False, True)
        TriggerMenu(True, True)
        SendDataToMenu(True, True)
        UOPMenu(False, True)
        StartUOPMenu(False, True)
        HaltUOPMenu(False, True)
        StartROMenu(False, True)
        HaltROMenu(False, True)
        SetupMenu(True, True, True)
    End Sub

    ''' <summary>
    ''' Each state applies a base set and then overrides some items. The FDO items are shown in
    ''' continuous, single, startup and trace states and hidden in recorder-output and UOP states.
    ''' States not listed leave the menus unchanged.
    ''' </summary>
    Private Sub SetupMenus()
        Select Case measState.SWMeasState
            Case STATE_ENUM.CONTINUOUS_INTERMEDIATE_UPDATES
                SelectNormalMenus()
                FreqeuncyDependentOffsetFDOToolStripMenuItem.Visible = True
                FDOSelectionToolStripMenuItem.Visible = True
            Case STATE_ENUM.CONTINUOUS_WHEN_COMPLETE_UPDATES
                SelectNormalMenus()
                FreqeuncyDependentOffsetFDOToolStripMenuItem.Visible = True
                FDOSelectionToolStripMenuItem.Visible = True
            Case STATE_ENUM.RO_ACTIVE
                SelectROMenus()
                ' While recording is active only Halt RO is usable; in RO_INACTIVE below, Start RO
                ' is usable and Start UOP is disabled.
                StartUOPMenu(True, True)
                StartROMenu(False, False)
                HaltROMenu(True, True)
                SetupMenu(True, True, False)
                FreqeuncyDependentOffsetFDOToolStripMenuItem.Visible = False
                FDOSelectionToolStripMenuItem.Visible = False
            Case STATE_ENUM.RO_INACTIVE
                SelectROMenus()
                StartUOPMenu(True, False)
                StartROMenu(True, True)
                HaltROMenu(False, False)
                SetupMenu(True, True, False)
                FreqeuncyDependentOffsetFDOToolStripMenuItem.Visible = False
                FDOSelectionToolStripMenuItem.Visible = False
            Case STATE_ENUM.SINGLE_INTERMEDIATE_UPDATES
                SelectSingleTriggerMenus()
                FreqeuncyDependentOffsetFDOToolStripMenuItem.Visible = True
                FDOSelectionToolStripMenuItem.Visible = True

            Case STATE_ENUM.SINGLE_WHEN_COMPLETE_UPDATES
                SelectSingleTriggerMenus()
                FreqeuncyDependentOffsetFDOToolStripMenuItem.Visible = True
                FDOSelectionToolStripMenuItem.Visible = True

            Case STATE_ENUM.STARTUP
                SelectNormalMenus()
                FreqeuncyDependentOffsetFDOToolStripMenuItem.Visible = True
                FDOSelectionToolStripMenuItem.Visible = True
            Case STATE_ENUM.UOP_ACTIVE
                SelectUOPMenus()
                ' While UOP is active its menu is shown but disabled, Start UOP is hidden and only
                ' Halt UOP is usable.
                UOPMenu(True, False)
                StartUOPMenu(False, False)
                HaltUOPMenu(True, True)
                SetupMenu(True, True, False)
                FreqeuncyDependentOffsetFDOToolStripMenuItem.Visible = False
                FDOSelectionToolStripMenuItem.Visible = False
            Case STATE_ENUM.TRACE
                SelectTraceMenus()
                If mnuModeUOP.Enabled Then Debugger.Break()
                UOPMenu(False, False)
                StartUOPMenu(False, False)
                HaltUOPMenu(False, False)
                SetupMenu(True, True, False)
                FreqeuncyDependentOffsetFDOToolStripMenuItem.Visible = True
                FDOSelectionToolStripMenuItem.Visible = True
            Case STATE_ENUM.UOP_INACTIVE
                SelectUOPMenus()
                ' When UOP is inactive its menu and Start UOP are usable, and Halt UOP is hidden.
                UOPMenu(True, True)
                StartUOPMenu(True, True)
                HaltUOPMenu(False, True)
                SetupMenu(True, True, False)
                FreqeuncyDependentOffsetFDOToolStripMenuItem.Visible = False
                FDOSelectionToolStripMenuItem.Visible = False
            Case Else
                'all other combinations are the same
        End Select
    End Sub

    ''' <summary>
    ''' The Measure button turns green with white text when enabled and goes back to default control
    ''' colours when disabled; the other three buttons are only enabled or disabled.
    ''' </summary>
    Private Sub SetupPanelButtons(Optional ByVal measureButtonEnabled As Boolean = True,
                                  Optional ByVal refreshButtonEnabled As Boolean = True,
                                  Optional ByVal abortButtonEnabled As Boolean = True,
                                  Optional ByVal errorMessagesButtonEnabled As Boolean = True)
        cmdMeasure.Enabled = measureButtonEnabled
        If measureButtonEnabled Then
            cmdMeasure.ButtonBackColor = Color.Green
            cmdMeasure.ButtonTextColor = Color.White
        Else
            cmdMeasure.ButtonBackColor = Color.FromKnownColor(KnownColor.Control)
            cmdMeasure.ButtonTextColor = Color.FromKnownColor(KnownColor.ControlText)
        End If
        cmdRefreshAvgs.Enabled = refreshButtonEnabled
        cmdAbort.Enabled = abortButtonEnabled
        cmdErrorMsgs.Enabled = errorMessagesButtonEnabled
    End Sub
#End Region

#End Region

End Class
