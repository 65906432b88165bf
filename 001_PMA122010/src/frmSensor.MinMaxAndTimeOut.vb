' Handles a sensor window's one-time startup, the min/max-hold and relative readouts, the
' timer-driven measurement loop, timeout handling, throttled redraws, file logging and forwarding
' readings to other windows. Each tick of measLatencyTimer is marshalled onto the UI thread, sets
' measState.measure and raises MeasurementLoop. MeasurementLoopRestart re-arms the timer only in
' the continuous states. Parameter changes are bracketed by StartParameterChanging and
' CloseParameterChanging, which save and restore measState. Nearly every path that touches
' measState or the trigger bit holds slObject, and methods called from another thread re-enter
' themselves on the UI thread through Invoke.
Imports System.IO

Partial Public Class frmSensor
    Inherits Form
    Implements IMeasurementSource

#Region "IMeasurementSource"

#End Region

#Region "Declarations and Dimensions"

    'these variables are used to log data when the menu button is in logging mode

    'these variables are used to display max and min values taken over a specified interval or relative to a value

    Private WithEvents frmTrace As frmTrace

    '//////////////////////////////////////////////////////////////
    '//                                                          //
    '//  Public declarations                                     //
    '//                                                          //
    '//                                                          //
    '//////////////////////////////////////////////////////////////

#End Region

#Region "Form Startup"
    Private Sub ExecuteOnlyOnce()

        ' A Static local in an instance method is kept per form instance, so the startup work
        ' below runs once for each window.
        Static blnExecuted As Boolean = False

        If Not blnExecuted Then
            blnExecuted = True

            ' Sums the heights of strips and panels docked to the top and to the bottom. For
            ' example, a 24-pixel menu strip plus a 25-pixel tool strip at the top give
            ' t_DockingOffset = 49.
            t_DockingOffset = 0
            b_DockingOffset = 0
            Dim c As Control
            For Each c In Me.Controls
                If TypeOf c Is MenuStrip Or TypeOf c Is ToolStrip Or TypeOf c Is StatusStrip Or TypeOf c Is Panel Then
                    If c.Dock = DockStyle.Top Then
                        t_DockingOffset += c.Height
                    ElseIf c.Dock = DockStyle.Bottom Then
                        b_DockingOffset += c.Height
                    End If
                End If
            Next
            snsrMode = SENSOR_MODES.MODE_IS_UNKNOWN

            ' The branches below test snsrMode again after this call, so they take effect only if
            ' SetMode has replaced MODE_IS_UNKNOWN.
            SetMode(snsrMode)                                      ' purge() measurement state 

            ' AutoAverage is written both before and after Frequency, and Averages is written
            ' last, so the count of 10 is the final write in this sequence.
            If snsrMode = SENSOR_MODES.BASIC_MODE Then   'set snsr state 
                _snsrState.AutoAverage = False       'have to set bit before setting averages
                _snsrState.Frequency = 1000000000.0
                _snsrState.AutoAverage = False
                _snsrState.INT_CONT_TRIG = True
                _snsrState.AverageState = True

                _snsrState.MeasuremntRate = MEASUREMENT_RATE.DOUBLE
                _snsrState.StepDetect = False
                _snsrState.Units = MEAS_UNITS.dBm
                _snsrState.DispRes = DISPLSAY_RESOLUTION.Digits_3
                _snsrState.TimeOut_ms = DEFAULT_TIME_OUT_ms
                _snsrState.Averages = 10
                'changing frequency automatically  sets averages to auto and in openning the sensor this value is not changed
                ReadSensorState()
            ElseIf snsrMode = SENSOR_MODES.RECORDER_OUT Then
                Me.mnuModeRecorderOut.PerformClick()
            End If

            ' Menu entries for Recorder Out and UOP are disabled when the sensor state does not
            ' report the matching option flag.
            If Not _snsrState.Opt_001 Then Me.mnuModeRecorderOut.Enabled = False
            If Not _snsrState.Opt_UOP Then Me.mnuModeUOP.Enabled = False

            ' DCL is sent unthreaded, and the state is then read back, so the form shows the
            ' sensor's settings after the clear.
            _snsr.SendCommand(THREADING_MODEL.UNTHREADED_PSEUDO, "DCL")
            ReadSensorState()

        End If
    End Sub

    Private Sub _snsrState_TimeOutChanged(_timeOut_mS As Object) Handles _snsrState.TimeOutChanged

        ' The same timeout value goes to both the on-screen timeout indicator and _snsr, so the
        ' two count the same period.
        Me.pbTimeOut.TMO = CInt(_timeOut_mS)
        _snsr.tmo = CInt(_timeOut_mS)

    End Sub
    Private Sub ExistingWindowToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ExistingWindowToolStripMenuItem.Click

        ' Collects MDI children that can take data from this sensor. Sensor, simulated-sensor and
        ' meter windows are skipped, and strip charts are offered only when they have a free
        ' data-source slot for this SN. Each name is flagged by whether its title already contains
        ' SN.
        Dim blnAtLeastOneFormPresent As Boolean = False
        Dim dlgSelectMeasurementSinks As New dlgSelectMeasurementSinks()

        For Each frm As Form In frmMain.MdiChildren
            'only add forms that are measurement sinks and are not strip charts that are currently LINKED to this sensor
            'LINKED, as opposed to "associated" special care must be given to forms that measure two sensors simultaneously simultaneously - i.e. strip chart

            If TypeOf frm Is frmSensor = False And TypeOf frm Is frmSimSensor = False Then
                If TypeOf frm Is IMeasurementSink And Not TypeOf frm Is frmMeter Then
                    If TypeOf frm Is frmStripChart Then
                        If CType(frm, frmStripChart).DataSourceSlotAvailable(SN) Then
                            blnAtLeastOneFormPresent = True
                            dlgSelectMeasurementSinks.AddName(frm.Text, frm.Text.Contains(SN))
                        End If
                    Else
                        blnAtLeastOneFormPresent = True
                        dlgSelectMeasurementSinks.AddName(frm.Text, frm.Text.Contains(SN))
                    End If
                End If
            End If
        Next

        If blnAtLeastOneFormPresent Then
            If dlgSelectMeasurementSinks.ShowDialog = Windows.Forms.DialogResult.OK Then
                Dim strSelections As String()

                strSelections = dlgSelectMeasurementSinks.GetSelectedNames()
                ' Selected windows are matched by exact title. AddSource is called only on windows
                ' whose title does not yet contain SN, so a window already linked by title is not
                ' added twice.
                If strSelections.Count > 0 Then
                    For Each frm As Form In frmMain.MdiChildren
                        If TypeOf frm Is frmSensor = False AndAlso frm.Text.Contains(SN) = False Then
                            If TypeOf frm Is IMeasurementSink Then
                                Dim sink As IMeasurementSink
                                sink = CType(frm, IMeasurementSink)

                                For Each name As String In strSelections
                                    If name = frm.Text Then
                                        sink.AddSource(Me)
                                    End If
                                Next
                            End If
                        End If
                    Next
                End If

                strSelections = dlgSelectMeasurementSinks.GetUnselectedNames
                If strSelections.Count > 0 Then
                    For Each frm As Form In frmMain.MdiChildren
                        ' Only windows whose title contains SN are treated as currently linked, so
                        ' RemoveSource is called just on those the user unchecked.
                        If TypeOf frm Is frmSensor = False AndAlso frm.Text.Contains(SN) Then
                            If TypeOf frm Is IMeasurementSink Then
                                Dim sink As IMeasurementSink
                                sink = CType(frm, IMeasurementSink)

                                For Each name As String In strSelections
                                    If name = frm.Text Then
                                        sink.RemoveSource(Me)
                                    End If
                                Next
                            End If
                        End If
                    Next
                End If
            End If
        End If

        ' The dialog is disposed on every path, including cancel and the case where no window
        ' qualified and the dialog was never shown.
        dlgSelectMeasurementSinks.Dispose()
    End Sub


    '---- Menu --------------------------------------------------------------------

#End Region

#Region "Menu"
    ''' <summary>
    ''' Min/max hold and relative mode share lblMinMaxHold and cmdResetMinMax, so turning either one
    ''' on shows both controls.
    ''' </summary>
    Private Sub MinMaxOn()
        Me.MinMaxOnToolStripMenuItem.Checked = True
        Me.lblMinMaxHold.Visible = True
        Me.cmdResetMinMax.Visible = True
    End Sub
    Private Sub MinMaxOff()
        Me.MinMaxOnToolStripMenuItem.Checked = False
        Me.lblMinMaxHold.Visible = False
        Me.cmdResetMinMax.Visible = False
    End Sub
    Private Sub RelativeOn()
        Me.RelativeEnabledToolStripMenuItem.Checked = True
        Me.lblMinMaxHold.Visible = True
        Me.cmdResetMinMax.Visible = True
        ' The latest reading becomes the reference. If it is NaN or infinite,
        ' UpdateMinMaxValuesAsRequired replaces it with the next reading.
        dblRelativeReference = rtnVal
    End Sub
    Private Sub RelativeOff()
        Me.RelativeEnabledToolStripMenuItem.Checked = False
        Me.lblMinMaxHold.Visible = False
        Me.cmdResetMinMax.Visible = False
    End Sub
    Private Sub MinMaxHold_Relative_Menus(sender As Object, e As EventArgs) Handles MaxHoldToolStripMenuItem.Click, MinHoldToolStripMenuItem.Click, MinMaxOnToolStripMenuItem.Click, RelativeEnabledToolStripMenuItem.Click
        ' Identifies the clicked item by comparing hash codes. Each toggle first switches the
        ' other feature off, so at most one of min/max and relative is active. Checked is read
        ' before On or Off changes it, so each click flips the state.
        Select Case sender.GetHashCode()
            Case MinMaxOnToolStripMenuItem.GetHashCode
                RelativeOff()
                If Not MinMaxOnToolStripMenuItem.Checked Then
                    MinMaxOn()
                Else
                    MinMaxOff()
                End If
            Case RelativeEnabledToolStripMenuItem.GetHashCode
                MinMaxOff()
                If Not RelativeEnabledToolStripMenuItem.Checked Then
                    RelativeOn()
                Else
                    RelativeOff()
                End If
            Case MaxHoldToolStripMenuItem.GetHashCode
                ' Max and Min hold act as a pair: checking one unchecks the other.
                MaxHoldToolStripMenuItem.Checked = True
                MinHoldToolStripMenuItem.Checked = False
            Case MinHoldToolStripMenuItem.GetHashCode
                MaxHoldToolStripMenuItem.Checked = False
                MinHoldToolStripMenuItem.Checked = True

        End Select
        ' Every click clears the label and sets the hold value to NaN, so the next finite reading
        ' seeds a fresh hold.
        lblMinMaxHold.Text = Nothing
        minMaxHoldValue = Double.NaN

    End Sub
    Private Sub frmSensor_KeyDown(sender As Object, e As KeyEventArgs) Handles Me.KeyDown

        ' Ctrl+Alt+L opens the sensor log titled with this window's caption. Enter acts like the
        ' Measure button, but only while that button is both enabled and visible.
        If e.Control And e.Alt Then
            If (e.KeyCode = Keys.L) Then
                _snsr.ShowLog(Me.Text)
            End If
        ElseIf e.KeyCode = Keys.Enter Then
            If Me.cmdMeasure.Enabled = True And Me.cmdMeasure.Visible = True Then cmdMeas_Click(Me.cmdMeasure, New System.EventArgs)
        End If

    End Sub

    Private Sub DefaultToolStripMenuItem_Click(sender As Object, e As EventArgs)
        ' Unlocks sizing before resizing and locks it again afterwards, so the size change is
        ' applied between the two.
        Me.cmdUnlockSize.PerformClick()
        Me.Size = DEFAULT_SIZE
        Me.cmdOptimizeAndLock.PerformClick()
    End Sub
#End Region

#Region "Measurement Loop"

    Friend Sub ModeSwitchDelay() Handles _modeSwitchDelay.Elapsed

        ' When the mode-switch delay elapses, the measurement timer starts and the loop resumes.
        measLatencyTimer.Start()

    End Sub


    '//////////////////////////////////////////////////////////////
    '//                                                          //
    '//  Measurement Loop declarations                           //
    '//                                                          //
    '//                                                          //
    '//////////////////////////////////////////////////////////////

    Friend Sub SwitchToContinuousSWTrigger()
        ' Invoke is synchronous, so a caller on another thread waits until the switch has
        ' completed on the UI thread.
        If Me.InvokeRequired Then
            Dim d As New delNullSub(AddressOf SwitchToContinuousSWTrigger)
            Me.Invoke(d)
        Else

            SyncLock slObject
                ' SUFC runs before, and RSML after, the trigger bit changes, both inside slObject.
                ' Continuous states want INT_CONT_TRIG on and all other states want it off. The
                ' bit is written only when it differs from the wanted value.
                SUFC.Invoke()
                If measState.SWMeasState = STATE_ENUM.CONTINUOUS_INTERMEDIATE_UPDATES Or measState.SWMeasState = STATE_ENUM.CONTINUOUS_WHEN_COMPLETE_UPDATES Then
                    If Not _snsrState.INT_CONT_TRIG Then _snsrState.INT_CONT_TRIG = True
                Else
                    If _snsrState.INT_CONT_TRIG Then _snsrState.INT_CONT_TRIG = False
                End If
                RSML.Invoke()
            End SyncLock
        End If
    End Sub
    Friend Sub SwitchToSingleSWTrigger()
        If Me.InvokeRequired Then
            Dim d As New delNullSub(AddressOf SwitchToSingleSWTrigger)
            Me.Invoke(d)
        Else

            SyncLock slObject
                SUFC.Invoke()
                'the reason this works is that in single mode this has to be a transition for it to be effective,
                'so it is best to using it this way so that the transition only happens once when in SINGLE
                '(do nothing when not INT_CONT_TRIG)
                If _snsrState.INT_CONT_TRIG Then _snsrState.INT_CONT_TRIG = False
                'set trig to from bus
                RSML.Invoke()
            End SyncLock
        End If
    End Sub
    '//////////////////////////////////////////////////////////////
    '//                                                          //
    '//  Measurement Loop delegates for thread racing            //
    '//                                                          //
    '//                                                          //
    '//////////////////////////////////////////////////////////////

    ' STANDARD CHANGE COMMANDS

    ' SINGLE MODE COMMANDS
    Friend Sub StartParameterChanging()
        If Me.InvokeRequired Then
            Dim d As New delNullSub(AddressOf StartParameterChanging)
            Me.Invoke(d)
        Else
            SyncLock slObject
                ' Saves the current measState so CloseParameterChanging can restore it. The two
                ' calls must be paired, because a second Start before Close would overwrite the
                ' saved state with the stopped one.
                parmChangingSavedMeasMode = measState

                SUFC.Invoke() '********
                measState.measure = False


                ' Clears the measure flag, stops the loop timer and the timeout indicator, then
                ' aborts the sensor, so no measurement runs while parameters change.
                measLatencyTimer.Stop()

                Me.pbTimeOut.StopTMO()
                _snsr.Abort()
            End SyncLock
        End If
    End Sub

    Friend Sub CloseParameterChanging()
        If Me.InvokeRequired Then
            Dim d As New delNullSub(AddressOf CloseParameterChanging)
            Me.Invoke(d)
        Else

            SyncLock slObject
                ' Restores the measurement state saved by StartParameterChanging before RSML runs.
                ' The latency timer is not restarted here.
                measState = parmChangingSavedMeasMode
                RSML.Invoke() '********
            End SyncLock
        End If
    End Sub


    '//////////////////////////////////////////////////////////////
    '//                                                          //
    '//  Measurement Loop constants                              //
    '//                                                          //
    '//                                                          //
    '//////////////////////////////////////////////////////////////






    '/////////////////// MEASUREMENT LOOP /////////////////////////
    '//                                                          //
    '//                                                          //
    '//                                                          //
    '//                 measLatencyTimer_Elapsed                 //
    '//                                                          //
    '//                                                          //
    '//////////////////////////////////////////////////////////////

    Friend Sub Abort(sender As Object, e As EventArgs)
        If Me.InvokeRequired Then
            Dim d As New delStdEvent(AddressOf Abort)
            Me.Invoke(d, sender, e)
        Else
            ' Demotes a continuous state to its single counterpart and keeps the update style. For
            ' example, CONTINUOUS_INTERMEDIATE_UPDATES becomes SINGLE_INTERMEDIATE_UPDATES. Other
            ' states such as TRACE are left as they are, but the event is raised in every case.
            If measState.SWMeasState = STATE_ENUM.CONTINUOUS_INTERMEDIATE_UPDATES Or measState.SWMeasState = STATE_ENUM.SINGLE_INTERMEDIATE_UPDATES Then
                measState.SWMeasState = STATE_ENUM.SINGLE_INTERMEDIATE_UPDATES
            ElseIf measState.SWMeasState = STATE_ENUM.CONTINUOUS_WHEN_COMPLETE_UPDATES Or measState.SWMeasState = STATE_ENUM.SINGLE_WHEN_COMPLETE_UPDATES Then
                measState.SWMeasState = STATE_ENUM.SINGLE_WHEN_COMPLETE_UPDATES
            End If
            RaiseEvent StateTransitionManagerEvent_0()
        End If
    End Sub

    Private Sub measLatencyTimer_Elapsed(sender As Object, e As System.Timers.ElapsedEventArgs) Handles measLatencyTimer.Elapsed

        ' Counts the first ten ticks. On the third tick the user-defined preset is applied if the
        ' startup setting and _userDefinedPresetWithThisVersion_Ok are both set. Counting stops at
        ' ten, so the preset is never applied again.
        Static startupCount As Integer = 0

        If Me.InvokeRequired Then
            Dim d As New delStdEvent(AddressOf measLatencyTimer_Elapsed)
            ' Any exception thrown by Invoke is discarded, so a tick that cannot reach the UI
            ' thread is simply dropped.
            Try
                Me.Invoke(d, sender, e)
            Catch ex As Exception
            End Try
        Else
            SyncLock objRefresh
                ' A pending refresh request is consumed under objRefresh. Frequency is assigned to
                ' itself so its setter runs again with the current value.
                If _blnPerfromARefresh Then
                    _blnPerfromARefresh = False
                    _snsrState.Frequency = _snsrState.Frequency
                End If
            End SyncLock

            If startupCount < 10 Then
                startupCount += 1
                If startupCount = 3 AndAlso My.Settings.USER_DEFINED_STATE_STARTUP AndAlso _userDefinedPresetWithThisVersion_Ok Then
                    mnuModeUserDefinedPreset.PerformClick()
                End If
            End If

            SyncLock slObject
                ' The measure flag is set under slObject because StartParameterChanging clears it
                ' under the same lock from other threads.
                measState.measure = True
            End SyncLock

            ' In single mode the Measure button is re-enabled before the loop runs. In both modes
            ' DoEvents processes pending UI messages before MeasurementLoop is raised.
            If mnuTSSingle.Checked Then
                cmdMeasure.Enabled = True
                Application.DoEvents()
                RaiseEvent MeasurementLoop()
            Else
                Application.DoEvents()
                RaiseEvent MeasurementLoop()
            End If
        End If
    End Sub

#End Region


#Region "Display Time out"

    Private Sub ShowTimeOutMessage()
        'stop racing, destroying tmo queue and prevents locking when it is shut down
        If Me.InvokeRequired Then
            Dim d As New timedout_del(AddressOf ShowTimeOutMessage)
            Me.Invoke(d)
        Else

            ' slObject is held while the modal box is open, so other callers that take slObject
            ' wait until the user closes it.
            SyncLock slObject
                Try
                    ' The overlay is shown before the message box and again after it closes, so it
                    ' is still in front once the dialog is dismissed.
                    ovlTimeOut.Visible = True
                    ovlTimeOut.BringToFront()
                    ovlTimeOut.Refresh()
                    Dim message As String = "Red dot indicates measurement time out. Sensor is forced to single measurment after timeout" & vbNewLine & vbNewLine & "Common solutions to unexpected timeouts are: " & vbNewLine & "     - reduce averages" & vbNewLine & "     - increase time out period" & vbNewLine & "     - set display update mode to intermediate" & vbNewLine & "     - set trigger source to immediate" & vbNewLine & "     - check trigger settings and connections"
                    ' Runs on the UI thread via the Invoke above. If a clipboard call fails, the
                    ' message box is still shown.
                    Try
                        ' Clipboard failures are caught separately so the message box is still
                        ' shown.
                        System.Windows.Forms.Clipboard.Clear()
                        System.Windows.Forms.Clipboard.SetText(message)
                    Catch clipEx As Exception
                    End Try

                    MessageBox.Show(message & vbNewLine & vbNewLine & "(this message copied to clipboard)", "Time out", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                    ovlTimeOut.Visible = True
                    ovlTimeOut.BringToFront()
                    ovlTimeOut.Refresh()
                Catch ex As Exception
                End Try
            End SyncLock
        End If

    End Sub
    ''' <summary>
    ''' Runs for timeouts raised by the form itself or by pbTimeOut. The sensor is aborted, its
    ''' error messages are read and stored, the loop timer is disabled, the overlay is shown and
    ''' single mode is forced through mnuTSSingle.
    ''' </summary>
    Friend Sub frmSensor_TimedOut(sender As Object, e As EventArgs) Handles Me.TimedOut, pbTimeOut.TimedOut
        'stop racing, destroying tmo queue and prevents locking when it is shut down
        If Me.InvokeRequired Then
            Dim d As New delStdEvent(AddressOf frmSensor_TimedOut)
            Me.Invoke(d, sender, e)
        Else

            SyncLock slObject
                _snsr.Abort()
                ReadAndStoreErrorMessages()

                'turn off the next timeout (this routine will be called again if
                'we're in a greater than one average situation in SINGLE mode or in a CONTSINGLE SWEEP mode
                measLatencyTimer.Enabled = False


                ovlTimeOut.Visible = True
                ovlTimeOut.BringToFront()
                ovlTimeOut.Refresh()

                ' The state is tested before mnuTSSingle is clicked, so the explanatory message
                ' appears only when a continuous measurement timed out. A timeout during a single
                ' measurement just stays in single mode.
                If measState.SWMeasState = STATE_ENUM.CONTINUOUS_INTERMEDIATE_UPDATES Or measState.SWMeasState = STATE_ENUM.CONTINUOUS_WHEN_COMPLETE_UPDATES Then
                    mnuTSSingle.PerformClick()
                    ShowTimeOutMessage()
                Else
                    mnuTSSingle.PerformClick()
                End If

                ' The TRACE check runs after the single-mode click. In a trace, the trace window
                ' is set to single and its Single Sweep button is enabled and coloured green with
                ' white text.
                If measState.SWMeasState = STATE_ENUM.TRACE Then

                    'handle trace timeouts.....JUST SWITCH TO INT_UPDATES_SINGLE
                    frmTrace.rbSingle.Checked = True
                    frmTrace.cmdSingleSweep.Enabled = True
                    If frmTrace.cmdSingleSweep.Enabled Then
                        frmTrace.cmdSingleSweep.ButtonBackColor = Color.Green
                        frmTrace.cmdSingleSweep.ButtonTextColor = Color.White
                    Else
                        frmTrace.cmdSingleSweep.ButtonBackColor = Color.FromKnownColor(KnownColor.Control)
                        frmTrace.cmdSingleSweep.ButtonTextColor = Color.FromKnownColor(KnownColor.ControlText)
                    End If

                    Dim message As String = "A time out has occurred. The sensor has been forced into single measurment mode." & vbNewLine & vbNewLine & "Common solutions to unexpected timeouts are: " & vbNewLine & "     - click the ""Single Sweep"" button in the trace window or the ""Measure"" button in the power meter window'" & vbNewLine & "     - change trigger mode to immmediate and inspect the trace" & vbNewLine & "     - increase time out period" & vbNewLine & "     - check trigger settings and connections"
                    ' Copies the trace-timeout advice to the clipboard and then shows the same
                    ' text in a modal box.
                    System.Windows.Forms.Clipboard.Clear()
                    System.Windows.Forms.Clipboard.SetText(message)
                    MessageBox.Show(message & vbNewLine & vbNewLine & "(this message copied to clipboard)", "Time out", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                End If


            End SyncLock
        End If
    End Sub

#End Region

#Region "Display Update"

    '//////////////////////////////////////////////////////////////
    '//                                                          //
    '//  Update declarations                                     //
    '//                                                          //
    '//                                                          //
    '//////////////////////////////////////////////////////////////

    Friend Sub frmSensor_MeasurementLoopRestart(sender As Object, e As EventArgs) Handles Me.MeasurementLoopRestart
        If Me.InvokeRequired Then
            Dim d As New delStdEvent(AddressOf frmSensor_MeasurementLoopRestart)
            Me.Invoke(d, sender, e)
        Else

            SyncLock slObject
                ' Only the continuous states re-arm the timer, using the interval returned by
                ' Latency. In single states the timer is left as it is, so the next measurement
                ' has to be started explicitly.
                If measState.SWMeasState = STATE_ENUM.CONTINUOUS_INTERMEDIATE_UPDATES Or measState.SWMeasState = STATE_ENUM.CONTINUOUS_WHEN_COMPLETE_UPDATES Then
                    measLatencyTimer.Interval = Latency.Invoke()
                    measLatencyTimer.Enabled = True
                End If

            End SyncLock
        End If
    End Sub

    Private Sub UpdateMinMaxValuesAsRequired(rtnVal As Double)
        ' NaN and infinite readings never change the hold. After a reset the hold is NaN, so the
        ' first finite reading seeds it. In max hold, readings -10, -5 and -8 dBm give hold values
        ' -10, -5 and -5.
        If MinMaxOnToolStripMenuItem.Checked Then
            If Not (Double.IsNaN(rtnVal) Or Double.IsInfinity(rtnVal)) Then
                If Not Double.IsNaN(minMaxHoldValue) Then
                    If Not Double.IsNaN(rtnVal) And Not Double.IsInfinity(rtnVal) Then
                        If MinHoldToolStripMenuItem.Checked Then
                            minMaxHoldValue = CDbl(IIf(rtnVal < minMaxHoldValue, rtnVal, minMaxHoldValue))
                        ElseIf MaxHoldToolStripMenuItem.Checked Then
                            minMaxHoldValue = CDbl(IIf(rtnVal > minMaxHoldValue, rtnVal, minMaxHoldValue))
                        End If
                    End If
                Else
                    minMaxHoldValue = rtnVal
                End If
            End If

            If Double.IsNaN(minMaxHoldValue) Then
                lblMinMaxHold.Text = Nothing
            Else
                Dim prefix As String = "Max = "
                If MinHoldToolStripMenuItem.Checked Then prefix = "Min = "
                Dim nfi As System.Globalization.NumberFormatInfo = System.Threading.Thread.CurrentThread.CurrentCulture.NumberFormat
                Select Case _snsrState.Units
                    Case MEAS_UNITS.dBm
                        ' A dBm value is formatted with three decimals and right-aligned to width
                        ' 8. Watts are formatted through ConvertWatts2PrefixedWatts_String. Any
                        ' other unit leaves the label text unchanged.
                        lblMinMaxHold.Text = prefix & String.Format(nfi, "{0,8}", minMaxHoldValue.ToString("F3")) & " dBm"
                    Case MEAS_UNITS.W
                        lblMinMaxHold.Text = prefix & ConvertWatts2PrefixedWatts_String(minMaxHoldValue, 3)
                End Select
            End If
        ElseIf RelativeEnabledToolStripMenuItem.Checked Then
            ' A NaN or infinite reference is replaced by the current reading, so the first valid
            ' reading after RelativeOn gives 0.000 dB.
            If Double.IsNaN(dblRelativeReference) Or Double.IsInfinity(dblRelativeReference) Then
                dblRelativeReference = rtnVal
            End If
            If Not (Double.IsNaN(rtnVal) Or Double.IsInfinity(rtnVal) Or Double.IsNaN(dblRelativeReference) Or Double.IsInfinity(dblRelativeReference)) Then
                ' For example, a reference of -20 dBm and a reading of -17.5 dBm give "Rel = 2.500
                ' dB". An invalid reading keeps the previous relative value on the label.
                dblRelativeValue = rtnVal - dblRelativeReference
            End If

            If Double.IsNaN(dblRelativeValue) Then
                lblMinMaxHold.Text = Nothing
            Else
                Dim prefix As String = "Rel = "
                Dim nfi As System.Globalization.NumberFormatInfo = System.Threading.Thread.CurrentThread.CurrentCulture.NumberFormat
                lblMinMaxHold.Text = prefix & String.Format(nfi, "{0,8}", dblRelativeValue.ToString("F3")) & " dB"
            End If
        Else
            ' With neither feature checked, the shared label and reset button are hidden and the
            ' label text is cleared on every update.
            lblMinMaxHold.Visible = False
            cmdResetMinMax.Visible = False
            lblMinMaxHold.Text = Nothing
        End If
    End Sub

    Private Sub ResetTickleCharacter()
        Dim firstIndex As Integer = tickleCharacters.GetLowerBound(0)
        ' Tag holds, as a string, the index of the character to show next, so after a reset the
        ' next update shows index 1.
        tsTickler.Text = CStr(tickleCharacters(firstIndex))
        tsTickler.Tag = "1"
    End Sub

    Private Sub UpdateTickleCharacter()
        ' The late-bound Tag plus 1 gives the index after the one about to be shown, wrapping to
        ' the lower bound. With four characters (0 to 3), Tag "3" shows index 3 and stores "0".
        Dim nextIndex As Integer = CInt(tsTickler.Tag + 1)
        If nextIndex > tickleCharacters.GetUpperBound(0) Then
            nextIndex = tickleCharacters.GetLowerBound(0)
        End If
        tsTickler.Text = CStr(tickleCharacters(CInt(tsTickler.Tag)))
        tsTickler.Tag = nextIndex.ToString()
    End Sub

    Private Sub UpdateGUIAsNeeded()
        ' Ticks are 100 ns, so dividing by 10000 gives milliseconds. For example, 1,500,000 ticks
        ' is 150 ms, which is over 100, so a refresh happens. A single measurement refreshes
        ' regardless of the interval.
        If CLng((Now.Ticks - lastRefresh_ticks) / 10000) > 100 Or _blnSingleMeasurement Then
            ' LastReturnValue is kept as a string and compared numerically, so the form is
            ' invalidated only when the reading changed.
            If CDbl(LastReturnValue) <> rtnVal Then
                Me.Invalidate(False)
            End If
            LastReturnValue = CStr(rtnVal)
            lastRefresh_ticks = Now.Ticks
        End If
        ' Min/max text and the tickle character update on every call, even when the redraw is
        ' skipped.
        UpdateMinMaxValuesAsRequired(rtnVal)
        UpdateTickleCharacter()
    End Sub
#End Region

#Region "Data Storage"

    '//////////////////////////////////////////////////////////////
    '//                                                          //
    '//  Data Storage declarations                               //
    '//                                                          //
    '//                                                          //
    '//////////////////////////////////////////////////////////////

    Private Sub StoreMeasurementInFileAsRequired(rtnVal As Double)
        ' Writes only when a log stream is open and logging is enabled. A pending comment is
        ' written once, ahead of the data line, and then cleared. The stream is flushed after each
        ' reading.
        If Not IsNothing(logStream) And logData Then
            If Not IsNothing(_logComment) AndAlso _logComment.Length > 0 Then
                logStream.WriteLine(_logComment)
            End If
            _logComment = Nothing
            logStream.WriteLine(DataLogString(rtnVal))
            logStream.Flush()
        End If
    End Sub

    Private Sub PropagateDataToOtherFormsAsRequired(rtnVal As Double)
        ' NewData always carries dBm. Watts are converted as 10·log10(W / 1 mW), so 0.01 W becomes
        ' 10 dBm. The first reading after a change of units is not sent, and only previousUnits is
        ' updated for it.
        If _snsrState.Units = MEAS_UNITS.dBm Then
            If previousUnits = MEAS_UNITS.W Then
                previousUnits = MEAS_UNITS.dBm
            Else
                RaiseEvent NewData(Me, rtnVal)
            End If
        Else
            If previousUnits = MEAS_UNITS.dBm Then
                previousUnits = MEAS_UNITS.W
            Else
                RaiseEvent NewData(Me, 10 * Math.Log10(rtnVal / 0.001))
            End If
        End If
    End Sub

#End Region
End Class
