Option Explicit On

Imports HID_SICL
Imports System.Math
Imports Newtonsoft.Json
Imports Newtonsoft.Json.Serialization
Imports System.IO.Directory
Imports System.Threading

Partial Public Class frmSensor
    Inherits System.Windows.Forms.Form
    Implements IMeasurementSource

    Private Sub cmdROToggle_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuStartRO.Click


        ' The pause flag stays raised through the whole setup or teardown and is cleared only as
        ' the last step.
        blnMeasurementPauseRequested = True
        'Stop measurements
        blnROResumeMeasurements = PauseMeasurements()

        'Toggle Recorder output state
        _snsrState.RecorderOutCallBack = False
        If _snsrState.RecorderOutState = False Then

            'Setup for RO
            SetupRO()
            _snsrState.RecorderOutState = True
        Else

            'TearDown RO
            TearDownRO()
            _snsrState.RecorderOutState = False
        End If

        ReadSensorState()
        CType(MdiParent, frmMain).pg.Refresh()

        'Set the menu caption
        mnuStartRO.Text = CStr(IIf(_snsrState.RecorderOutState, HALT_REC_OUT_CAPTION, START_REC_OUT_CAPTION))

        'Always set to continuous this helps with the on the fly trace display
        continuousMeasurements = CONTINUOUS_MEASUREMENTS.RUNNING

        _snsrState.RecorderOutCallBack = True

        blnMeasurementPauseRequested = False
    End Sub

    Private Function GetErrorMessages() As String()

        cmd = "SYST:ERR?" 'Query for the first Error message

        'Set the default to an empty array
        Dim msgs(-1) As String

        Do While True ' Repeat this loop
            'Send the command
            Dim rtn As ReturnStruct = _snsr.SendCommand(THREADING_MODEL.UNTHREADED_PSEUDO, cmd)

            'Get the result
            buf = If(rtn.rtnData, "")

            'Trim off the extra return and linefeed
            buf = buf.Trim(Microsoft.VisualBasic.ChrW(0))

            ' Each SYST:ERR? reply takes one entry off the device queue, so the loop drains it
            ' until a reply is empty, reads "+0" with "NO ERROR" or contains "410" anywhere; that
            ' final reply is never added to the list.
            If buf.Length = 0 Or (buf.Contains("+0") And buf.ToUpper.Contains("NO ERROR")) Or buf.Contains("410") Then
                'Are we there yet?
                Exit Do  'Yes, exit the loop
            Else
                ' The array grows by one slot per message, so three queued errors give three
                ' resizes and a length-3 result; a clean queue returns the empty array.
                ReDim Preserve msgs(msgs.Length) 'No, resize the array
                msgs(msgs.GetUpperBound(0)) = buf 'Add the error message
            End If
        Loop 'Process until exit

        'Load the error messages
        'Return the error messages
        Return msgs
    End Function

    Private Sub cmdErrorMsgs_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdErrorMsgs.Click
        Dim resume_measurements As Boolean = PauseMeasurements()

        'Create the dialog box
        Dim dlg As New dlgErrorMsgs
        dlg.DeviceSN = devSN

        'Create an empty array
        Dim err_msgs() As String = New String() {}

        'try to get at least one error message
        err_msgs = GetErrorMessages()

        'Create a blank array for the storedErrorMessages to move to
        Dim tmp_error_messages() As String
        If IsNothing(storedErrorMessages) Then
            ReDim tmp_error_messages(-1)
        Else
            If storedErrorMessages.Count <= 0 Then
                ReDim tmp_error_messages(-1)
            Else
                ' The stored messages are cloned before the array is emptied, so each stored
                ' message is shown once and later calls start clean.
                tmp_error_messages = CType(storedErrorMessages.Clone, String())
                ReDim storedErrorMessages(-1)
            End If
        End If

        'Add the messages
        For Each msg As String In err_msgs
            ' Device messages go after the stored ones; two stored plus three queried show as
            ' five, stored first.
            ReDim Preserve tmp_error_messages(tmp_error_messages.Count)
            tmp_error_messages(tmp_error_messages.GetUpperBound(0)) = msg
        Next
        'Turn the notification off
        cmdErrorMsgs.ButtonBackColor = Color.FromKnownColor(KnownColor.Control)
        cmdErrorMsgs.ButtonTextColor = Color.FromKnownColor(KnownColor.ControlText)
        'Check for messages
        If tmp_error_messages.Count <= 0 Then
            'No, bring up a dialog box
            MessageBox.Show("Error message queue is empty, no error messages", "Show Error Messages: " & devSN, MessageBoxButtons.OK, MessageBoxIcon.Information)
        Else
            'yes, bring up the dialog box
            dlg.Messages = tmp_error_messages
            dlg.ShowDialog()
        End If
        dlg.Dispose()
        ' Measurements are resumed only if PauseMeasurements reported they had been running.
        If resume_measurements Then ResumeMeasurements()
    End Sub

    Private Sub SetMode(ByVal mode As SENSOR_MODES)
        'This routine is called often, therefore we need
        'to check for a mode change.  If there is no operating
        'mode change then the routine just returns

        Dim uop_just_started As Boolean = False
        Dim str As String
        Dim rtn As ReturnStruct

        ' With neither option installed the stored mode is forced to NML, but the requested mode
        ' is still processed below.
        If _snsrState.Opt_001 = False And _snsrState.Opt_UOP = False Then
            snsrMode = SENSOR_MODES.NML
        End If

        ' Only MODE_IS_UNKNOWN probes the device; any other mode skips the queries, so a known
        ' mode never restarts a user program.
        If mode = SENSOR_MODES.MODE_IS_UNKNOWN Then

            'Dynamically determine operation modes only on startup
            'Set all of the modes up to false
            'Try to find out which modes are installed

            'What options are installed?
            str = _snsr.SendCommand(THREADING_MODEL.UNTHREADED_PSEUDO, "*OPT?").rtnData
            ' An empty options reply is treated as no options installed.
            If Not str.Length > 0 Then str = " "

            ' An options string containing "MIL" disables the user program menu without querying
            ' its state.
            If Not str.Contains("MIL") Then

                If str.Contains(_snsrState.Opt_UOP_STR) Then
                    cmd = "UOP:ACT?"
                    rtn = _snsr.SendCommand(THREADING_MODEL.UNTHREADED_PSEUDO, cmd)

                    buf = rtn.rtnData
                    buf = buf.Trim(Microsoft.VisualBasic.ChrW(0))

                    ' A reply containing BAS or NSAV, in any case, counts as a running user
                    ' program.
                    If (buf.ToUpper.Contains("BAS") Or buf.ToUpper.Contains("NSAV")) Then
                        mode = SENSOR_MODES.UOP
                        'Check to see if the UOP is in process, stop it
                        uop_just_started = True
                    End If
                Else
                    mnuModeUOP.Enabled = False
                End If
            Else
                mnuModeUOP.Enabled = False
            End If

            'Check to see if Recorder Out is supported
            If str.Contains(_snsrState.Opt_001_STR) Then
                ' Recorder out state is queried only if no running user program was found, so a
                ' running program takes precedence.
                If mode = SENSOR_MODES.MODE_IS_UNKNOWN Then
                    'Is there an external control valid TTL signal?
                    cmd = "OUTP:REC:STAT?"

                    rtn = _snsr.SendCommand(THREADING_MODEL.UNTHREADED_PSEUDO, cmd)

                    buf = rtn.rtnData
                    buf = buf.Trim(Microsoft.VisualBasic.ChrW(0))

                    ' Any "1" in the reply counts as recorder output on.
                    If buf.ToUpper.Contains("1") Then
                        mode = SENSOR_MODES.RECORDER_OUT
                        mnuStartRO.Text = HALT_REC_OUT_CAPTION
                    End If
                End If
            Else
                mnuModeRecorderOut.Enabled = False
            End If

            'If the snsrMode is unknown then we are in NML
            If mode = SENSOR_MODES.MODE_IS_UNKNOWN Then mode = SENSOR_MODES.NML

            'Set the snsrMode
            snsrMode = mode

        Else
            'Not dynamically determing modes, turn off UOP flag
            uop_just_started = False
        End If
        'Does the graph need to be updated

        frmMain.pg.Refresh()

        'If the UOP just started and we have determined
        'the UOP is active then stop it
        If uop_just_started Then
            ' ResumeUOP runs after the mode and grid are updated, and only on a startup probe that
            ' found a program running.
            ResumeUOP()
        End If
    End Sub

    Private Sub UncheckAllModeMenus()
        'Uncheck all of the menu
        For Each obj As Object In mnuMode.DropDownItems
            ' Separators and other non-menu items are skipped.
            If TypeOf obj Is ToolStripMenuItem Then obj.Checked = False
        Next
    End Sub

    ''' <summary>
    ''' mnuMode.Tag holds the caption prefix and must be set; a Tag of "Mode: " and item "Normal"
    ''' give "Mode: Normal".
    ''' </summary>
    Private Sub CheckModeMenuAndSetModeMenuText(ByVal mnu As ToolStripMenuItem)
        'Check the menu
        mnu.Checked = True
        'Set the menu caption
        mnuMode.Text = mnuMode.Tag.ToString & mnu.Text
    End Sub

    Private WithEvents presetTimer As System.Timers.Timer

    Private Sub presetTimer_Elapsed(sender As Object, e As System.Timers.ElapsedEventArgs) _
        Handles presetTimer.Elapsed
        ' Elapsed is raised on a thread-pool thread, so the call is marshalled to the UI thread;
        ' an exception from Invoke, for example after the form has closed, is dropped and the
        ' preset does not run.
        If InvokeRequired Then
            Dim d As New delStdEvent(AddressOf presetTimer_Elapsed)
            Try
                Invoke(d, New Object() {sender, e})
            Catch ex As Exception
                'do nothing
            End Try
        Else
            ' The one-shot timer is disposed and the field cleared before the preset runs, so a
            ' new timer can be armed without touching this one.
            presetTimer.Enabled = False
            presetTimer.Dispose()
            presetTimer = Nothing
            ExecutePreset()
        End If
    End Sub

    ''' <summary>
    ''' Returns True when nothing is logging or the user agreed to stop; False only when logging is
    ''' on and the user declined. Overwrite logging is checked first if both are on.
    ''' </summary>
    Private Function RequestLoggingHalt() As Boolean
        'If logging then realt
        If mnuLogOverwriteEnabled.Checked = True Or mnuLogAppendEnabled.Checked = True Then
            If mnuLogOverwriteEnabled.Checked = True Then
                If MessageBox.Show("Halt logging to files?", "Preset Normal", MessageBoxButtons.YesNo, MessageBoxIcon.Question) = DialogResult.Yes Then
                    StopOverwriteLogging()
                    Return True
                End If
            Else
                If MessageBox.Show("Halt logging to files?", "Preset Normal", MessageBoxButtons.YesNo, MessageBoxIcon.Question) = DialogResult.Yes Then
                    StopAppendLogging()
                    Return True
                End If
            End If
        Else
            'No active logging
            Return True
        End If
        Return False
    End Function

    Private Sub SetUOPActiveOnStartup()
        'Show the UOP active label
        lblUOPInProgress.Visible = True

        'Set the mode
        CheckModeMenuAndSetModeMenuText(mnuModeUOP)
        snsrMode = SENSOR_MODES.UOP
        ' SetMode gets a known mode here, so it does not query the device again.
        SetMode(snsrMode)

        'Set the SW measurement state to indicate UOP operation
        measState.SWMeasState = STATE_ENUM.UOP_ACTIVE

        'Configure the GUI Buttons and Menus
        SetupButtons()
        SetupMenus()
        _snsrState._UOPInProgress = True
        snsrMode = SENSOR_MODES.UOP
    End Sub

    Private Sub SetROActiveOnStartup()
        'Show the UOP active label 
        'Recorder out uses the length of the UOP.  This makes sense as the 
        'Recorder out is a special derivative of the UOP.
        'Any way you look at it Recorder Out has some pretty strict restrictions
        'for timing requirments so we are not going to respect user requests
        lblUOPInProgress.Visible = True

        'Set the mode
        CheckModeMenuAndSetModeMenuText(mnuModeRecorderOut)
        snsrMode = SENSOR_MODES.RECORDER_OUT
        ' Passing a known mode keeps SetMode from querying the device.
        SetMode(snsrMode)

        'Set the SW measurement state to indicate recorder out operation 
        measState.SWMeasState = STATE_ENUM.RO_ACTIVE
        'Set the User Preset command to the default start mode
        ConfigureUserPresetToolStripMenuItem.Enabled = False


        'Remove UOP Mode
        lblUOPInProgress.Visible = False

        'Set the measurement type to averaged otherwise the UOP will hang forever
        mnuTSUpdateIntermediateResults.PerformClick()

        'Set the mode
        CheckModeMenuAndSetModeMenuText(mnuModeRecorderOut)
        snsrMode = SENSOR_MODES.RECORDER_OUT
        SetMode(snsrMode)

        'Set the state to disable all of the Intermediate controls
        measState.SWMeasState = STATE_ENUM.RO_INACTIVE

        ' Setup the Property Page to edit Recorder Out
        frmMain.PropertyPageObject = _snsrStateRO

        'Configure the GUI Buttons and Menus
        SetupButtons()
        SetupMenus()

        'The UOP uses a marker to indicate a transition point in the UOP
        'list.  Current markers are UOP or RO.  This hides this internal process
        'from the user.  In this case the UOP uses RO.  
        mnuTSUpdateCompleteMeasurement.Checked = False
        mnuTSUpdateIntermediateResults.Checked = True

        'Reset the accumulators
        ClearMeasuredValue.Invoke()
        ResetTickleCharacter()

        'Setup to read intermediate results so that we can insert a ro command in the list
        _snsrState.INT_CONT_TRIG = True

        'Configure the GUI Buttons and Menus
        SetupMenus()
        SetupButtons()

        'Clear the measurement accumulator
        ClearMeasuredValue.Invoke()

        If mnuTSContinuous.Checked Then
            'Use the latency timer to meter measurements
            If measState.SWMeasState = STATE_ENUM.CONTINUOUS_INTERMEDIATE_UPDATES Then
                'In the case that measurements need to continue
                'after the UOP completes the UOP will get this event and exit, otherwise
                'it hangs the measurement thread.   This is actually
                'misused in this application.  The event is used to 
                'signal to the thread that the main thread thinks the
                'process is complete, but the thread may know that it acutally
                'didnt finish yet....
                RSML_Intermediate.Invoke()
            ElseIf measState.SWMeasState = STATE_ENUM.CONTINUOUS_WHEN_COMPLETE_UPDATES Then
                RSML_WhenComplete.Invoke()
            End If
        End If

        'Turn on the RO recording
        _snsrState._recorderOutState = True

        'Configure the GUI Buttons and Menus
        SetupButtons()
        SetupMenus()

        snsrMode = SENSOR_MODES.RECORDER_OUT
        ' The mode menu is disabled, so recorder out started on the device cannot be left from
        ' this menu.
        mnuMode.Enabled = False
        mnuModeNormal.Checked = False
    End Sub

    Private Sub mnuSelectMode_Click(sender As Object, e As System.EventArgs) Handles _
        mnuModeNormal.Click, mnuModeUOP.Click, mnuModeRecorderOut.Click, mnuModeTrace.Click

        Dim selected_menu As ToolStripMenuItem = sender
        Dim current_mode As SENSOR_MODES = snsrMode

        'if logging then realt
        If sender Is mnuModeRecorderOut Then
            ' The logging check comes before measurements are paused, so cancelling leaves the
            ' current mode and measurements untouched.
            If RequestLoggingHalt() = False Then
                MessageBox.Show("Logging must halt before switching to recorder out. Change to Recorder Out is cancelled.", _
                                "Recorder Out", _
                                MessageBoxButtons.OK, MessageBoxIcon.Warning)
                Exit Sub
            End If
        End If
        'Pause the measurements
        Dim resume_measurements As Boolean = PauseMeasurements()
        'Uncheck all of the menu options
        UncheckAllModeMenus()
        'Ensure min-max is off, this is something of a helper
        'to ensure that the GUI is synced to the system state
        MinMaxOff()

        'Set the avg time membership label to the default
        lblAveragesLabel.Text = lblAveragesLabel.Tag.ToString

        'Set the the mode
        Select Case sender.GetHashCode
            Case mnuModeNormal.GetHashCode

                'Set the User Preset command to the default start mode
                ConfigureUserPresetToolStripMenuItem.Enabled = True
                'Remove UOP mode
                lblUOPInProgress.Visible = False

                'Set measurement mode
                CheckModeMenuAndSetModeMenuText(mnuModeNormal)

                ' The toast is shown only when switching from another mode, not when Normal is
                ' picked again.
                If snsrMode <> SENSOR_MODES.NML Then
                    'edit menu
                    DevComponents.DotNetBar.ToastNotification.DefaultToastPosition = DevComponents.DotNetBar.eToastPosition.MiddleCenter
                    DevComponents.DotNetBar.ToastNotification.DefaultTimeoutInterval = 3000
                    DevComponents.DotNetBar.ToastNotification.DefaultToastGlowColor = DevComponents.DotNetBar.eToastGlowColor.Red
                    DevComponents.DotNetBar.ToastNotification.ToastBackColor = Color.Red
                    DevComponents.DotNetBar.ToastNotification.ToastForeColor = Color.White
                    DevComponents.DotNetBar.ToastNotification.Show(Me, "Setting up for power measurements, please wait....")
                End If

                snsrMode = SENSOR_MODES.NML
                SetMode(snsrMode)

                'Check the scalar version, if needed prompt the user to upgrade, this allows the app to patch up older systems
                _snsrState.CheckVersion()
                'Set the property page to the measurement state
                frmMain.PropertyPageObject = _snsrState

                'Configure the GUI Buttons and Menus
                SetupButtons()
                SetupMenus()

                ' Any pending preset timer is dropped first, so repeated Normal selections leave
                ' only one preset waiting.
                If Not IsNothing(presetTimer) Then
                    presetTimer.Dispose()
                    presetTimer = Nothing
                End If
                ' With AutoReset off, ExecutePreset runs once, about 100 ms after these three
                ' commands are sent, on the UI thread.
                presetTimer = New Timers.Timer(100)
                presetTimer.AutoReset = False
                'RNG
                _snsr.SendCommand(THREADING_MODEL.UNTHREADED_PSEUDO, "SENS:POW:AC:RANG:AUTO 1")
                'TRACE:STATE 
                _snsr.SendCommand(THREADING_MODEL.UNTHREADED_PSEUDO, "TRAC:STAT 0")
                'DETect:FUNC
                _snsr.SendCommand(THREADING_MODEL.UNTHREADED_PSEUDO, "DET:FUNC AVER")
                presetTimer.Start()

            Case mnuModeRecorderOut.GetHashCode
                'Cache the current state of the system default mode
                ROExitRecoveryState = New CSensorState(Me, _snsr)
                With ROExitRecoveryState
                    .Frequency = _snsrState.Frequency
                    .TimeOut_ms = _snsrState.TimeOut_ms
                    .RecorderOutLowerLimit = _snsrState.RecorderOutLowerLimit
                    .RecorderOutUpperLimit = _snsrState.RecorderOutUpperLimit
                    .ROCutOffFreq = _snsrState.ROCutOffFreq
                    .Averages = _snsrState.Averages
                    .Gain2Correction = _snsrState.Gain2Correction
                    .Gain2CorrectionState = _snsrState.Gain2CorrectionState
                    .DutyCycle = _snsrState.DutyCycle
                    .DutyCycleState = _snsrState.DutyCycleState
                    .MeasuremntRate = _snsrState.MeasuremntRate
                    .MLPEnabled = _snsrState.MLPEnabled
                    .StepDetect = _snsrState.StepDetect
                    .Units = _snsrState.Units
                End With

                'Set the User Preset command menu to the default start mode
                ConfigureUserPresetToolStripMenuItem.Enabled = False
                'Remove UOP Mode
                lblUOPInProgress.Visible = False

                'Set the measurement type to averaged otherwise the UOP will hang forever
                mnuTSUpdateIntermediateResults.PerformClick()

                'Set measurement mode and wait for the sensor to go into the started state
                CheckModeMenuAndSetModeMenuText(mnuModeRecorderOut)
                snsrMode = SENSOR_MODES.RECORDER_OUT
                SetMode(snsrMode)

                'Set the state to disable all of the Intermediate controls
                measState.SWMeasState = STATE_ENUM.RO_INACTIVE

                ' Setup the Property Page to edit Recorder Out
                frmMain.PropertyPageObject = _snsrStateRO

                'Configure the GUI Buttons and Menus
                SetupButtons()
                SetupMenus()


            Case mnuModeUOP.GetHashCode

                'Set the User Preset command menu to the default start mode
                ConfigureUserPresetToolStripMenuItem.Enabled = False
                lblUOPInProgress.Visible = True

                'Set measurement mode
                CheckModeMenuAndSetModeMenuText(mnuModeUOP)
                snsrMode = SENSOR_MODES.UOP
                SetMode(snsrMode)

                'Set the SW measurement state to indicate uop operation
                measState.SWMeasState = STATE_ENUM.UOP_INACTIVE

                ' Setup the Property Page to edit UOP
                frmMain.PropertyPageObject = _snsrStateRO

                'Configure the GUI Buttons and Menus
                SetupButtons()
                SetupMenus()

            Case mnuModePresetNormal.GetHashCode

                'Set the User Preset command menu to the default start mode
                ConfigureUserPresetToolStripMenuItem.Enabled = True
                'Remove UOP mode
                lblUOPInProgress.Visible = False

                'Set measurement mode
                CheckModeMenuAndSetModeMenuText(mnuModeNormal)
                snsrMode = SENSOR_MODES.NML
                SetMode(snsrMode)

                'restore the measurement configuration pages
                'Check the scalar version, if needed prompt the user to upgrade, this allows the app to patch up older systems
                _snsrState.CheckVersion()
                frmMain.PropertyPageObject = _snsrState

                'Configure the GUI Buttons and Menus
                SetupButtons()
                SetupMenus()

            Case mnuModeUserDefinedPreset.GetHashCode

                'Set the User Preset command menu to the default start mode
                ConfigureUserPresetToolStripMenuItem.Enabled = True
                'Remove UOP mode
                lblUOPInProgress.Visible = False

                'Set measurement mode
                CheckModeMenuAndSetModeMenuText(mnuModeNormal)
                snsrMode = SENSOR_MODES.NML
                SetMode(snsrMode)

                'restore the measurement configuration pages
                'Check the scalar version, if needed prompt the user to upgrade, this allows the app to patch up older systems
                _snsrState.CheckVersion()
                frmMain.PropertyPageObject = _snsrState

                'Configure the GUI Buttons and Menus
                SetupButtons()
                SetupMenus()

            Case mnuModeTrace.GetHashCode
                ' Static, so the trigger source is forced to immediate only on the first trace
                ' selection for this form; later selections keep the user's choice.
                Static first_trace_select As Boolean = True

                'Show the sweep time in the averages label
                lblAveragesLabel.Text = "     Swp Time: "
                ' Latencies below 100 ms are raised to the 100 ms setting for trace; longer ones
                ' are kept.
                If GetCurrentMeasurementLatency() < 100 Then
                    mnuTS_100ms.PerformClick()
                End If

                'Make a trace form if there is none yet
                If IsNothing(Me.frmTrace) Then
                    Me.frmTrace = New frmTrace
                    Me.frmTrace.MdiParent = frmMain
                    Me.frmTrace.Text = Me.frmTrace.Text.Trim() & " : " & SN
                    Me.frmTrace.frmParent = Me
                    Me.frmTrace.StartPosition = FormStartPosition.Manual
                    Me.frmTrace.Location = New Point(Me.Left + SystemInformation.CaptionHeight + SystemInformation.BorderSize.Width, _
                                                     Me.Top + SystemInformation.CaptionHeight + SystemInformation.BorderSize.Height)
                    Me.frmTrace.Show()
                End If

                'Set the User Preset command menu to the default start mode
                ConfigureUserPresetToolStripMenuItem.Enabled = True
                'Remove UOP mode
                lblUOPInProgress.Visible = False

                'Set measurement mode
                CheckModeMenuAndSetModeMenuText(mnuModeTrace)
                If snsrMode <> SENSOR_MODES.BURST_MEASUREMENT Then
                    'edit menu
                    DevComponents.DotNetBar.ToastNotification.DefaultToastPosition = DevComponents.DotNetBar.eToastPosition.MiddleCenter
                    DevComponents.DotNetBar.ToastNotification.DefaultTimeoutInterval = 3000
                    DevComponents.DotNetBar.ToastNotification.DefaultToastGlowColor = DevComponents.DotNetBar.eToastGlowColor.Red
                    DevComponents.DotNetBar.ToastNotification.ToastBackColor = Color.Red
                    DevComponents.DotNetBar.ToastNotification.ToastForeColor = Color.White
                    DevComponents.DotNetBar.ToastNotification.Show(Me.frmTrace, "Setting up for trace measurements, please wait....")
                End If
                snsrMode = SENSOR_MODES.BURST_MEASUREMENT
                ' The trace measurement state is set before SetMode runs.
                measState.SWMeasState = STATE_ENUM.TRACE
                SetMode(snsrMode)

                'Piggy back the Property Page
                frmMain.PropertyPageObject = _snsrStateRO

                'Configure the GUI Buttons and Menus
                SetupButtons()
                SetupMenus()

                If first_trace_select Then
                    _snsrState.TriggerSource = TRIGGER_SOURCE.IMMEDIATE
                    first_trace_select = False
                End If

                'Synch the GUI
                ReadSensorState()

        End Select
        If resume_measurements Then ResumeMeasurements()

    End Sub

    Private Sub ExecutePreset()
        'Ensure min-max is off, this is something of a helper
        'to ensure that the GUI is synced to the system state
        MinMaxOff()
        ' The startup timer stays off during the preset and is turned back on at the end.
        tmrStartup.Enabled = False
        pbTimeOut.StopTMO()
        continuousMeasurements = CONTINUOUS_MEASUREMENTS.STOPPED
        mnuTSContinuous.Checked = True
        mnuTSSingle.Checked = False
        _blnSingleMeasurement = False
        cmdMeasure.ButtonBackColor = Color.FromKnownColor(KnownColor.Control)
        cmdMeasure.ButtonTextColor = Color.FromKnownColor(KnownColor.ControlText)
        cmdMeasure.Enabled = False
        ' Sent after continuous measurement is stopped, so no measurement is in progress when the
        ' device is cleared.
        _snsr.SendCommand(THREADING_MODEL.UNTHREADED_PSEUDO, "DCL")
        ReadSensorState()

        'Setup the docking offset
        t_DockingOffset = 0.0
        b_DockingOffset = 0.0
        ' Heights of top and bottom docked strips and panels are summed; a 24-pixel menu plus a
        ' 25-pixel toolbar at the top give t_DockingOffset = 49.
        For Each ctrl As Control In Controls
            If TypeOf (ctrl) Is MenuStrip Or
            TypeOf (ctrl) Is ToolStrip Or
            TypeOf (ctrl) Is StatusStrip Or
            TypeOf (ctrl) Is Panel Then
                If ctrl.Dock = DockStyle.Top Then
                    t_DockingOffset += ctrl.Height
                ElseIf ctrl.Dock = DockStyle.Bottom Then
                    b_DockingOffset += ctrl.Height
                End If
            End If
        Next

        'Synch the GUI
        ReadSensorState()

        'Determine what modes are supported, nothing is disabled
        snsrMode = SENSOR_MODES.MODE_IS_UNKNOWN
        ' MODE_IS_UNKNOWN makes SetMode re-read the installed options and running state from the
        ' device.
        SetMode(snsrMode)

        ' Preset defaults are written only when the probe leaves the sensor in normal mode; while a
        ' user program or Recorder Out runs, the device's settings read above stay.
        If snsrMode = SENSOR_MODES.NML Then
            'Set the sensor to normal mode sensor default Mode, set all default values,
            'toss the r/w configurable properites into the prop pages and publish them
            'a new sensor object is unnatural...

            'Create a preset normal mode
            ' Frequency
            _snsrState.Frequency = 1 * 10 ^ 9 '1GHz

            ' Autoaverage (off)
            _snsrState.AutoAverage = False

            _snsrState.INT_CONT_TRIG = True

            'AVG AUTO: Average state: ON
            _snsrState.AverageState = True

            'Measure rate of 20 readings per second
            _snsrState.MeasuremntRate = MEASUREMENT_RATE.DOUBLE

            'Step Detect Optimization
            _snsrState.StepDetect = False

            'Measurement Units 
            _snsrState.Units = MEAS_UNITS.dBm

            'Display Resolution
            _snsrState.DispRes = DISPLSAY_RESOLUTION.Digits_3

            'Timeout_ms no timeout
            _snsrState.TimeOut_ms = DEFAULT_TIME_OUT_ms

            'Set averages to 10 (default)
            _snsrState.Averages = 10

            'Synch the GUI
            ReadSensorState()

            'Set the Gain 2 Correction to 0 and disable it
            _snsrState.Gain2Correction = 0.0
            'off
            _snsrState.Gain2CorrectionState = False

            'Set the Duty Cycle to 1 and disable it
            _snsrState.DutyCycle = 1.0
            ' no offset
            _snsrState.TriggerDelay = 0.0
            'off
            _snsrState.DutyCycleState = False

            ' Make sure property tree items are synched to system state
            UpdateGUIPropertyValues()
        End If

        'Set up menus to reflect instrument functionality
        If _snsrState.Opt_001 = False Then mnuModeRecorderOut.Enabled = False
        If _snsrState.Opt_UOP = False Then mnuModeUOP.Enabled = False

        'Unclick menus that can be checked
        'Measurement Type
        mnuTSUpdateCompleteMeasurement.Checked = True
        mnuTSUpdateIntermediateResults.Checked = False

        ' External Trigger Source
        mnuTriggerSourceInternal.Checked = False
        mnuTriggerSourceExternal.Checked = False
        mnuTriggerSourceImmediate.Checked = False

        'Set the trigger source to immediate
        _snsrState.TriggerSource = TRIGGER_SOURCE.IMMEDIATE
        mnuTriggerSourceImmediate.Checked = True

        mnuTSClearDisaplyOnStart.Checked = False

        'Disable the timeout
        mnuTS_5ms.Checked = False
        mnuTS_10ms.Checked = False
        mnuTS_20ms.Checked = False
        mnuTS_50ms.Checked = False
        mnuTS_100ms.Checked = True
        mnuTS_200ms.Checked = False
        mnuTS_500ms.Checked = False
        mnuTS_1000ms.Checked = False
        mnuTS_2000ms.Checked = False
        mnuTS_5000ms.Checked = False
        _snsrState.INT_CONT_TRIG = True
        _fetchOrRead = FETCH_READ.FETCH

        'Set measurement mode
        CheckModeMenuAndSetModeMenuText(mnuModeNormal)
        snsrMode = SENSOR_MODES.NML
        SetMode(snsrMode)

        'restore the measurement configuration pages
        'Check the scalar version, if needed prompt the user to upgrade, this allows the app to patch up older systems
        _snsrState.CheckVersion()
        frmMain.PropertyPageObject = _snsrState

        'Configure the GUI Buttons and Menus
        SetupButtons()
        SetupMenus()

        'Set the contiunous measurement rate
        mnuTS_100ms.PerformClick()
        mnuTSContinuous.PerformClick()
        mnuTSUpdateIntermediateResults.PerformClick()
        tmrStartup.Enabled = True

        'Reset the PMA/EPM GUI 
        Size = DEFAULT_SIZE
        cmdOptimizeAndLock.PerformClick()
        ' If the user declined, logging stays on and the question is not asked again below.
        If RequestLoggingHalt() = False Then
            'Logging stays on
        ElseIf mnuLogOverwriteEnabled.Checked = True Then
            If MessageBox.Show("Halt logging to files?", "Preset Normal", MessageBoxButtons.YesNo) = DialogResult.Yes Then
                StopOverwriteLogging()
            End If
        ElseIf mnuLogAppendEnabled.Checked = True Then
            If MessageBox.Show("Halt logging to files?", "Preset Normal", MessageBoxButtons.YesNo) = DialogResult.Yes Then
                StopAppendLogging()
            End If
        End If
        ' The insert-command menu is enabled only while some logging is still running after these
        ' prompts.
        mnuLogInsertCommand.Enabled = (mnuLogAppendEnabled.Checked Or mnuLogOverwriteEnabled.Checked)

        'Restore the system state prior to entering recorder out
        If IsNothing(ROExitRecoveryState) = False Then
            With ROExitRecoveryState
                _snsrState.Frequency = .Frequency
                _snsrState.TimeOut_ms = .TimeOut_ms
                _snsrState.RecorderOutLowerLimit = .RecorderOutLowerLimit
                _snsrState.RecorderOutUpperLimit = .RecorderOutUpperLimit
                _snsrState.ROCutOffFreq = .ROCutOffFreq
                _snsrState.Averages = .Averages
                _snsrState.Gain2Correction = .Gain2Correction
                _snsrState.Gain2CorrectionState = .Gain2CorrectionState
                _snsrState.DutyCycle = .DutyCycle
                _snsrState.DutyCycleState = .DutyCycleState
                _snsrState.MeasuremntRate = .MeasuremntRate
                _snsrState.MLPEnabled = .MLPEnabled
                _snsrState.StepDetect = .StepDetect
                _snsrState.Units = .Units
            End With
        End If
        ROExitRecoveryState = Nothing

        tmrStartup.Enabled = True
    End Sub

    Private Sub mnuModePresetNormal_Click(sender As Object, e As System.EventArgs) Handles mnuModePresetNormal.Click
        ExecutePreset()
    End Sub


    Private Sub cmdMeas_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdMeasure.Click
        'Use the latency timer to meter measurements
        measState.measure = True
        ' The measurement is taken when the latency timer fires, not in this handler.
        measLatencyTimer.Interval = GetMeasurementLatency()
        measLatencyTimer.Start()
    End Sub

    Private Sub MeterToolStripMenuItem_Click(sender As System.Object, e As System.EventArgs) Handles MeterToolStripMenuItem.Click
        Dim frm As New frmMeter
        frm.MdiParent = frmMain
        frm.AddSource(Me)
        frm.StartPosition = FormStartPosition.WindowsDefaultLocation
        frm.Show()
        ' Only the last meter and strip chart opened are remembered; the logger and measurement
        ' views are not kept.
        frmLastMeter = frm
        ' Tells the sensor that a new view now takes measurements.
        _newMeasurementSink = True
    End Sub

    Private Sub mnuShowStripChart_Click(sender As System.Object, e As System.EventArgs) Handles StripChartToolStripMenuItem.Click
        Dim frm As New frmStripChart
        frm.MdiParent = frmMain
        frm.AddSource(Me)
        frm.StartPosition = FormStartPosition.WindowsDefaultLocation
        frm.Show()
        frmLastStripChart = frm
        _newMeasurementSink = True
    End Sub

    Private Sub mnuShowLog_Click(sender As System.Object, e As System.EventArgs) Handles LoggerToolStripMenuItem.Click
        Dim frm As New frmLogger
        frm.MdiParent = frmMain
        frm.AddSource(Me)
        frm.StartPosition = FormStartPosition.WindowsDefaultLocation
        frm.Show()
        _newMeasurementSink = True
    End Sub

    Private Sub MeasurementToolStripMenuItem_Click(sender As System.Object, e As System.EventArgs) Handles MeasurementToolStripMenuItem1.Click
        Dim frm As New frmMeasurement
        frm.MdiParent = frmMain
        frm.StartPosition = FormStartPosition.WindowsDefaultLocation
        frm.Show()
        _newMeasurementSink = True
    End Sub

End Class
