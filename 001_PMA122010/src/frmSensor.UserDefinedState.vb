' Saves and restores the sensor's settings as a user preset, maps the software measurement state
' to panel and button visibility, and handles the menu commands that open the FDO, offset and UOP
' latency dialogs. Saving runs StringFromSensorState into My.Settings.USER_DEFINED_STATE.
' Restoring runs SensorStateFromString, which reads fields by position back into _snsrState and
' then clicks the trigger menus. The FDO and offset handlers switch to single measurements with
' mnuTSSingle.PerformClick if needed, show their dialog, re-read the sensor with ReadSensorState,
' refresh the property grid frmMain.pg, and click back to continuous only if they made the switch.
' Meas_State_Def holds the software measurement state and a change flag.
Option Explicit On

Imports MeasurementControlSystem
Imports System.Linq
Imports System.Timers
Imports gr = XYGraphLib

Partial Public Class frmSensor
    Inherits System.Windows.Forms.Form

    Implements IMeasurementSource

    ''' <summary>
    ''' Each member is a distinct power of two, so members can be combined with Or into one bitmask.
    ''' The Long base type is needed because members from 2 ^ 31 upward, such as 2 ^ 38 =
    ''' 274877906944, do not fit in an Integer. The values 2 ^ 5 and 2 ^ 6 are not assigned to any
    ''' member.
    ''' </summary>
    <Flags()>
    Enum ExecStateCmds As Long
        SERV_SENS_SNUM = 2 ^ 0
        SERV_SENS_TYPE = 2 ^ 1
        SERV_VERS_SYST = 2 ^ 2
        SERV_VERS_PROC = 2 ^ 3
        OPT = 2 ^ 4
        SERV_SENS_FREQ_MAX = 2 ^ 7
        SERV_SENS_FREQ_MIN = 2 ^ 8
        SERV_SENS_POW_USAB_MAX = 2 ^ 9
        SERV_SENS_POW_USAB_MIN = 2 ^ 10
        AVER_COUN = 2 ^ 11
        AVER_COUN_AUTO = 2 ^ 12
        AVER_STAT = 2 ^ 13
        AVER_SDET = 2 ^ 14
        MRAT = 2 ^ 15
        FREQ = 2 ^ 16
        SENS_POW_AC_RANG = 2 ^ 17
        SENS_POW_AC_RANG_AUTO = 2 ^ 18
        CORR_DCYC = 2 ^ 19
        CORR_DYCC_STAT = 2 ^ 20
        CORR_GAIN2 = 2 ^ 21
        CORR_GAIN2_STAT = 2 ^ 22
        UNIT_POW = 2 ^ 23
        INIT_CONT = 2 ^ 24
        TRIG_SOUR = 2 ^ 25
        TRIG_SLOP = 2 ^ 26
        TRIG_LEV = 2 ^ 27
        TRIG_HYST = 2 ^ 28
        TRIG_DELAY = 2 ^ 29
        TRIG_DELAY_AUTO = 2 ^ 30
        INP_TRIG_IMP = 2 ^ 31
        OUTP_REC_LIM_LOW = 2 ^ 32
        OUTP_REC_LIM_UPP = 2 ^ 33
        OUTP_REC_STAT = 2 ^ 34
        UOP_BAS_ROEN = 2 ^ 35
        SYST_DATE = 2 ^ 36
        SYST_TIME = 2 ^ 37
        OUTP_REC_FC = 2 ^ 38
    End Enum

    Private Enum LIMITING_DIMENSION
        WIDTH = 0
        HEIGHT = 1

    End Enum

    Public Enum GUI_CONTINUOUS_TRIGGER_MODES
        CONT_OFF
        CONT_INTERMEDIATE
        CONT_COMPLETE
        CON
    End Enum

    ''' <summary>
    ''' BASIC_MODE and NORMAL have the same value as NML, and UNKNOWN has the same value as
    ''' MODE_IS_UNKNOWN, so a comparison against any of these aliases matches the same mode.
    ''' </summary>
    Public Enum SENSOR_MODES
        NML
        UOP
        RECORDER_OUT
        POWER_SWEEP
        FREQUENCY_SWEEP
        BURST_MEASUREMENT
        MODE_IS_UNKNOWN
        PAUSED
        DISCONNECTED
        RECONNECTING
        BASIC_MODE = NML
        NORMAL = NML
        UNKNOWN = MODE_IS_UNKNOWN
    End Enum

    ''' <summary>
    ''' Rebuilds the menus first, then sets the trace-gate label, the panel visibility and the four
    ''' panel-button flags from measState.SWMeasState. Only TRACE shows lblTraceGate. The RO and UOP
    ''' states hide the panels. UOP_ACTIVE does not call SetupPanelButtons, so the buttons keep
    ''' whatever state they had before.
    ''' </summary>
    Private Sub SetupButtons()
        SetupMenus()
        Select Case measState.SWMeasState
            Case STATE_ENUM.CONTINUOUS_INTERMEDIATE_UPDATES
                lblTraceGate.Visible = False
                SetPanelsVisibility(True)
                SetupPanelButtons(False, True, True, True)
            Case STATE_ENUM.CONTINUOUS_WHEN_COMPLETE_UPDATES
                lblTraceGate.Visible = False
                SetPanelsVisibility(True)
                SetupPanelButtons(False, False, True, True)
            Case STATE_ENUM.CONTINUOUS_TRIGGER
                lblTraceGate.Visible = False
                SetPanelsVisibility(True)
                SetupPanelButtons(False, True, True, True)
            Case STATE_ENUM.RO_ACTIVE
                lblTraceGate.Visible = False
                SetPanelsVisibility(False)
                SetupPanelButtons(True, True, True, True)
            Case STATE_ENUM.RO_INACTIVE
                lblTraceGate.Visible = False
                SetPanelsVisibility(False)
                SetupPanelButtons(True, True, True, True)
            Case STATE_ENUM.SINGLE_INTERMEDIATE_UPDATES
                lblTraceGate.Visible = False
                SetPanelsVisibility(True)
                SetupPanelButtons(True, True, True, True)
            Case STATE_ENUM.SINGLE_WHEN_COMPLETE_UPDATES
                lblTraceGate.Visible = False
                SetPanelsVisibility(True)
                SetupPanelButtons(True, False, True, True)
            Case STATE_ENUM.SINGLE_TRIGGER
                lblTraceGate.Visible = False
                SetPanelsVisibility(True)
                SetupPanelButtons(False, True, True, True)
            Case STATE_ENUM.STARTUP
                lblTraceGate.Visible = False
                SetPanelsVisibility(True)
                SetupPanelButtons(True, True, True, True)
            Case STATE_ENUM.TRACE
                lblTraceGate.Visible = True
                SetPanelsVisibility(True)
                ' In TRACE with continuous triggering checked, the buttons get the same flags as
                ' CONTINUOUS_WHEN_COMPLETE_UPDATES; otherwise all four flags are True.
                If mnuTSContinuous.Checked Then
                    SetupPanelButtons(False, False, True, True)
                Else
                    SetupPanelButtons(True, True, True, True)
                End If
            Case STATE_ENUM.UOP_ACTIVE
                lblTraceGate.Visible = False
                SetPanelsVisibility(False)
            Case STATE_ENUM.UOP_INACTIVE
                lblTraceGate.Visible = False
                SetPanelsVisibility(False)
                SetupPanelButtons(False, True, True, True)
            Case Else
                ' Any state not listed above reaches Stop, which suspends execution like a
                ' breakpoint when a debugger is attached.
                Stop
        End Select
    End Sub

    ''' <summary>
    ''' DoubleBuffered here is the form's own property. It is switched on at the first paint of
    ''' either panel, and later paints skip the assignment because it is already True.
    ''' </summary>
    Private Sub Panel1_Paint(sender As Object, e As Windows.Forms.PaintEventArgs) Handles Panel1.Paint

        If DoubleBuffered = False Then DoubleBuffered = True

    End Sub

    Private Sub Panel2_Paint(sender As Object, e As Windows.Forms.PaintEventArgs) Handles Panel2.Paint
        If DoubleBuffered = False Then DoubleBuffered = True
    End Sub

    Private Sub SetupGUIFor(ByVal mode As SENSOR_MODES)
        Select Case mode
            Case SENSOR_MODES.NML
            Case SENSOR_MODES.UOP
            Case SENSOR_MODES.RECORDER_OUT
        End Select
    End Sub

    ''' <summary>
    ''' Splits a "Name=value" field at "=" and returns the trimmed second piece, so "Averages= 16 "
    ''' gives "16". A field with no "=" throws IndexOutOfRangeException. Any text after a second "="
    ''' is not returned.
    ''' </summary>
    Private Function ValueFromStateString(ByVal strState As String) As String
        Return strState.Split("=")(1).Trim
    End Function

    ''' <summary>
    ''' Reads fields by position only, in the order StringFromSensorState writes them: index 0 is
    ''' the software version and index 1 the firmware version, and both are skipped. The field names
    ''' in the string are ignored, so reordering either method breaks the other. Enum fields are
    ''' parsed by member name, which matches the ToString output used when saving. The other fields
    ''' rely on implicit string conversion. A string with fewer than 30 tab-separated fields throws
    ''' IndexOutOfRangeException.
    ''' </summary>
    Private Sub SensorStateFromString(ByVal strState As String)
        Dim parsedState() As String = strState.Split(vbTab)


        _snsrState.DispRes = CType(System.Enum.Parse(GetType(DISPLSAY_RESOLUTION),
                                                      ValueFromStateString(parsedState(2))), DISPLSAY_RESOLUTION)
        _snsrState.Averages = ValueFromStateString(parsedState(3))
        _snsrState.AutoAverage = ValueFromStateString(parsedState(4))
        _snsrState.AverageState = ValueFromStateString(parsedState(5))
        _snsrState.StepDetect = ValueFromStateString(parsedState(6))
        _snsrState.MeasuremntRate = CType(System.Enum.Parse(GetType(MEASUREMENT_RATE),
                                                                ValueFromStateString(parsedState(7))), MEASUREMENT_RATE)
        _snsrState.Frequency = ValueFromStateString(parsedState(8))
        _snsrState.DutyCycle = ValueFromStateString(parsedState(9))
        _snsrState.DutyCycleState = ValueFromStateString(parsedState(10))
        _snsrState.Gain2Correction = ValueFromStateString(parsedState(11))
        _snsrState.Gain2CorrectionState = ValueFromStateString(parsedState(12))
        _snsrState.Units = CType(System.Enum.Parse(GetType(MEAS_UNITS),
                                                        ValueFromStateString(parsedState(13))), MEAS_UNITS)
        _snsrState.INT_CONT_TRIG = ValueFromStateString(parsedState(14))
        _snsrState.TriggerSource = CType(System.Enum.Parse(GetType(TRIGGER_SOURCE),
                                                                ValueFromStateString(parsedState(15))), TRIGGER_SOURCE)
        _snsrState.TriggerSlope = CType(System.Enum.Parse(GetType(TRIGGER_SLOPE),
                                                                ValueFromStateString(parsedState(16))), TRIGGER_SLOPE)

        _snsrState.TriggerLevel = ValueFromStateString(parsedState(17))
        _snsrState.TriggerHysteresis = CDbl(ValueFromStateString(parsedState(18)))
        _snsrState.TriggerDelayAuto = ValueFromStateString(parsedState(19))
        _snsrState.TriggerDelay = ValueFromStateString(parsedState(20))
        _snsrState.TriggerImpedance = CType(System.Enum.Parse(GetType(TRIGGER_IMPEDANCE),
                                                                ValueFromStateString(parsedState(21))), TRIGGER_IMPEDANCE)

        _snsrState.TriggerOutState = ValueFromStateString(parsedState(22))
        _snsrState.TriggerOutSlope = CType(System.Enum.Parse(GetType(TRIGGER_SLOPE),
                                                                  ValueFromStateString(parsedState(23))), TRIGGER_SLOPE)
        _snsrState.RecorderOutLowerLimit = ValueFromStateString(parsedState(24))
        _snsrState.RecorderOutUpperLimit = ValueFromStateString(parsedState(25))
        ' Index 26 was written from pbTimeOut.TMO, and the same value is loaded into both the
        ' progress-bar timeout and _snsrState.TimeOut_ms.
        pbTimeOut.TMO = ValueFromStateString(parsedState(26))
        _snsrState.TimeOut_ms = ValueFromStateString(parsedState(26))

        _snsrState.ROCutOffFreq = ValueFromStateString(parsedState(27))

        ' _continuousTrigger is not one of the saved fields. It is read from _snsrState after the
        ' assignments above, and it picks which update-mode menu item gets clicked.
        If _snsrState._continuousTrigger Then
            mnuTSUpdateIntermediateResults.PerformClick()
        Else
            mnuTSUpdateCompleteMeasurement.PerformClick()
        End If

        ' Index 28 was saved as CStr of a Boolean ("True" or "False") and is converted back
        ' implicitly here. It chooses between single and continuous triggering by clicking the
        ' matching menu item, so that item's normal click handling runs.
        If ValueFromStateString(parsedState(28)) Then
            mnuTSSingle.PerformClick()
        Else
            mnuTSContinuous.PerformClick()
        End If

        ' Index 29 is the last field. It was written without a trailing tab, so Split yields
        ' exactly 30 items.
        SetMeasurementLatency(ValueFromStateString(parsedState(29)))

    End Sub

    ''' <summary>
    ''' Builds 30 tab-separated "Name=value" fields, indices 0 to 29, for example
    ''' "DispRes=...&lt;tab&gt;Averages=16&lt;tab&gt;...". The last field has no trailing tab. The
    ''' order must match the indices read by SensorStateFromString. The names only help a reader and
    ''' are not parsed.
    ''' </summary>
    Private Function StringFromSensorState() As String

        Dim sensorState_str As New System.Text.StringBuilder

        sensorState_str.Append("SofwareVersion=" + My.Application.Info.Version.ToString + vbTab)
        sensorState_str.Append("FirmwareVersion=" + _snsrState.FirmwareVersion.ToString + vbTab)
        sensorState_str.Append("DispRes=" + _snsrState.DispRes.ToString + vbTab)
        sensorState_str.Append("Averages=" + _snsrState.Averages.ToString + vbTab)
        sensorState_str.Append("AutoAverage=" + _snsrState.AutoAverage.ToString + vbTab)
        sensorState_str.Append("AverageState=" + _snsrState.AverageState.ToString + vbTab)
        sensorState_str.Append("StepDetect=" + _snsrState.StepDetect.ToString + vbTab)
        sensorState_str.Append("MeasuremntRate=" + _snsrState.MeasuremntRate.ToString + vbTab)
        sensorState_str.Append("Frequency=" + _snsrState.Frequency.ToString + vbTab)
        sensorState_str.Append("DutyCycle=" + _snsrState.DutyCycle.ToString + vbTab)
        sensorState_str.Append("DutyCycleState=" + _snsrState.DutyCycleState.ToString + vbTab)
        sensorState_str.Append("Gain2Correction=" + _snsrState.Gain2Correction.ToString + vbTab)
        sensorState_str.Append("Gain2CorrectionState=" + _snsrState.Gain2CorrectionState.ToString + vbTab)
        sensorState_str.Append("Units=" + _snsrState.Units.ToString + vbTab)
        sensorState_str.Append("INT_CONT_TRIG=" + _snsrState.INT_CONT_TRIG.ToString + vbTab)
        sensorState_str.Append("TriggerSource=" + _snsrState.TriggerSource.ToString + vbTab)
        sensorState_str.Append("TriggerSlope=" + _snsrState.TriggerSlope.ToString + vbTab)
        sensorState_str.Append("TriggerLevel=" + _snsrState.TriggerLevel.ToString + vbTab)
        sensorState_str.Append("TriggerHysteresis=" + _snsrState.TriggerHysteresis.ToString + vbTab)
        sensorState_str.Append("TriggerDelayAuto=" + _snsrState.TriggerDelayAuto.ToString + vbTab)
        sensorState_str.Append("TriggerDelay=" + _snsrState.TriggerDelay.ToString + vbTab)
        sensorState_str.Append("TriggerImpedance=" + _snsrState.TriggerImpedance.ToString + vbTab)
        sensorState_str.Append("TriggerOutState=" + _snsrState.TriggerOutState.ToString + vbTab)
        sensorState_str.Append("TriggerOutSlope=" + _snsrState.TriggerOutSlope.ToString + vbTab)
        sensorState_str.Append("RecorderOutLowerLimit=" + _snsrState.RecorderOutLowerLimit.ToString + vbTab)
        sensorState_str.Append("RecorderOutUpperLimit=" + _snsrState.RecorderOutUpperLimit.ToString + vbTab)
        ' The timeout is taken from pbTimeOut.TMO rather than from _snsrState.TimeOut_ms. On
        ' restore, both are set from this one field.
        sensorState_str.Append("TimeOut=" + pbTimeOut.TMO.ToString + vbTab)
        sensorState_str.Append("ROCutOffFreq=" + _snsrState.ROCutOffFreq.ToString + vbTab)
        sensorState_str.Append("SWTriggerSingle=" + CStr(mnuTSSingle.Checked) + vbTab)
        sensorState_str.Append("SWMeasLatency=" + CStr(GetMeasurementLatency))

        Return sensorState_str.ToString
    End Function

    Private Sub mnuSaveAsUserDefined_Click(sender As Object, e As EventArgs) _
        Handles SetAsUserPresetToolStripMenuItem.Click

        ' After saving, restoring the preset is enabled only when
        ' _userDefinedPresetWithThisVersion_Ok is set and the stored string is non-empty. The
        ' startup option also depends on restore being enabled. It is unchecked whenever it is
        ' disabled, so a disabled option never stays selected.
        My.Settings.USER_DEFINED_STATE = StringFromSensorState()
        mnuModeUserDefinedPreset.Enabled = _userDefinedPresetWithThisVersion_Ok And
            (My.Settings.USER_DEFINED_STATE.Length > 0)
        UserPresetOnStartupToolStripMenuItem.Enabled =
            _userDefinedPresetWithThisVersion_Ok And mnuModeUserDefinedPreset.Enabled
        If UserPresetOnStartupToolStripMenuItem.Enabled = False Then _
            UserPresetOnStartupToolStripMenuItem.Checked = False
    End Sub

    Private Sub mnuModeUserDefinedPreset_Click(sender As Object, e As EventArgs) _
        Handles mnuModeUserDefinedPreset.Click

        ' The only checks before parsing are that the string is non-empty and contains a tab. A
        ' string that passes these checks but has too few or malformed fields throws from
        ' SensorStateFromString, and that exception is not caught in this handler.
        If (My.Settings.USER_DEFINED_STATE.Length > 0) And
            My.Settings.USER_DEFINED_STATE.Contains(vbTab) Then
            SensorStateFromString(My.Settings.USER_DEFINED_STATE)
            ' Re-pointing the property grid at _snsrState and refreshing it shows the values just
            ' loaded from the preset.
            frmMain.pg.SelectedObject = _snsrState
            frmMain.pg.Refresh()
        Else
            ' A string that fails the checks is cleared from the settings, so the next attempt
            ' finds an empty preset.
            My.Settings.USER_DEFINED_STATE = ""
            MessageBox.Show("User Defined state is undefined or corrupt. No action taken.",
                            "User Defined State", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End If

    End Sub

    Private Sub mnuEnableUserDefinedOnStartup_Click(sender As Object, e As EventArgs) _
        Handles UserPresetOnStartupToolStripMenuItem.Click

        ' Stores the menu item's current checked state as the startup preference.
        My.Settings.USER_DEFINED_STATE_STARTUP = UserPresetOnStartupToolStripMenuItem.Checked
    End Sub

    ''' <summary>
    ''' The comment is kept in _logComment. It is written to the log at once only in single mode
    ''' (continuous unchecked, single checked) with logStream open and logData True. After writing,
    ''' _logComment is set to Nothing so the same text is not written twice, and the stream is
    ''' flushed so the line reaches the file right away. In any other mode the text stays in
    ''' _logComment.
    ''' </summary>
    Private Sub mnuLogInsertCommand_Click(sender As Object, e As EventArgs) _
        Handles mnuLogInsertCommand.Click
        Dim _dlg_Log_Insert_Comment As New dlgLogInsertComment
        If _dlg_Log_Insert_Comment.ShowDialog() = System.Windows.Forms.DialogResult.OK Then
            _logComment = _dlg_Log_Insert_Comment.LogComment
            If (Not mnuTSContinuous.Checked) And mnuTSSingle.Checked Then
                If (Not IsNothing((logStream))) And (logData = True) Then
                    logStream.WriteLine(_logComment)
                    _logComment = Nothing
                    logStream.Flush()
                End If
            End If
        End If
        _dlg_Log_Insert_Comment.Close()
    End Sub

    ''' <summary>
    ''' Empties the preset, then applies the same enablement rules as saving. Restore and startup
    ''' become disabled because the string is now empty. Saving a new preset stays allowed whenever
    ''' _userDefinedPresetWithThisVersion_Ok is set.
    ''' </summary>
    Private Sub mnuClearUserDefined_Click(sender As Object, e As EventArgs) _
        Handles ClearUserPresetToolStripMenuItem.Click

        My.Settings.USER_DEFINED_STATE = ""
        mnuModeUserDefinedPreset.Enabled = (_userDefinedPresetWithThisVersion_Ok) And
            (My.Settings.USER_DEFINED_STATE.Length > 0)
        SetAsUserPresetToolStripMenuItem.Enabled = _userDefinedPresetWithThisVersion_Ok
        UserPresetOnStartupToolStripMenuItem.Enabled =
            _userDefinedPresetWithThisVersion_Ok And (mnuModeUserDefinedPreset.Enabled)
        If UserPresetOnStartupToolStripMenuItem.Enabled = False Then _
            UserPresetOnStartupToolStripMenuItem.Checked = False
    End Sub

#Region "Min Max Value"

    ''' <summary>
    ''' Resets the held min/max value to NaN and takes the current rtnVal as the new relative
    ''' reference.
    ''' </summary>
    Private Sub cmdResetMinMax_Load(sender As Object, e As EventArgs) _
        Handles cmdResetMinMax.Load
        minMaxHoldValue = Double.NaN
        dblRelativeReference = rtnVal
    End Sub

#End Region

#Region "Error Messages"

    ''' <summary>
    ''' Passes the new caption to frmMain.PropertyPageObjectName so the main window shows the
    ''' current name for this sensor.
    ''' </summary>
    Private Sub frmSensor_TextChanged(sender As Object, e As EventArgs) Handles Me.TextChanged
        frmMain.PropertyPageObjectName(Me.Text)
    End Sub

#End Region

    ''' <summary>
    ''' Performs the same reset as the Load handler. When relative display is enabled, it also feeds
    ''' rtnVal to UpdateMinMaxValuesAsRequired straight away instead of waiting for the next
    ''' measurement.
    ''' </summary>
    Private Sub cmdResetMinMax_Click(sender As Object, e As EventArgs) _
        Handles cmdResetMinMax.Click
        minMaxHoldValue = Double.NaN
        dblRelativeReference = rtnVal
        If RelativeEnabledToolStripMenuItem.Checked Then
            UpdateMinMaxValuesAsRequired(rtnVal)
        End If
    End Sub

    ''' <summary>
    ''' FDO is refused when the firmware version string contains "0.99.128" or _fwIsOld is set.
    ''' Otherwise measurements are switched to single mode while the dialog talks to the sensor
    ''' through _snsr. The initial True is overwritten in both branches: continuous mode is restored
    ''' afterwards only if this handler was the one that switched it off.
    ''' </summary>
    Private Sub FreqeuncyDependentOffsetFDOToolStripMenuItem_Click(sender As Object, e As EventArgs) _
        Handles FreqeuncyDependentOffsetFDOToolStripMenuItem.Click
        If _snsrState._fwVer.Contains("0.99.128") Or _snsrState._fwIsOld Then
            MessageBox.Show("FDO is unsupportd for this version of firmware." +
                            " To enable FDO upgrade your firmware", "FDO", MessageBoxButtons.OK, MessageBoxIcon.Warning)
        Else
            Dim _restartNMLMeasurements As Boolean = True
            Dim _dlg_FDO As New frmFDO
            _dlg_FDO.HID_Interface = _snsr
            If mnuTSSingle.Checked = False Then
                mnuTSSingle.PerformClick()
                _restartNMLMeasurements = True
            Else
                _restartNMLMeasurements = False
            End If
            _dlg_FDO.ShowDialog()
            ' The dialog may have changed settings on the sensor, so the state is read back before
            ' the property grid is refreshed.
            ReadSensorState()
            frmMain.pg.Refresh()
            If _restartNMLMeasurements Then mnuTSContinuous.PerformClick()
        End If
    End Sub

    ''' <summary>
    ''' Uses the same firmware gate and single-mode pause as the FDO editor. The dialog's table name
    ''' is always copied into selectedTableName_SENSOR. _snsrState.SelectedFDOTable is updated only
    ''' when a real table was chosen, so "Not selected" keeps the previous table.
    ''' </summary>
    Private Sub FDOSelectionToolStripMenuItem_Click(sender As Object, e As EventArgs) _
        Handles FDOSelectionToolStripMenuItem.Click
        If _snsrState._fwVer.Contains("0.99.128") Or _snsrState._fwIsOld Then
            MessageBox.Show("FDO is unsupportd for this version of firmware." +
                            " To enable FDO upgrade your firmware", "FDO", MessageBoxButtons.OK, MessageBoxIcon.Warning)
        Else
            Dim _restartNMLMeasurements As Boolean = True
            Dim _dlg_FDOSelection As New dlgFDOSelection
            _dlg_FDOSelection.HID_Interface = _snsr
            If mnuTSSingle.Checked = False Then
                mnuTSSingle.PerformClick()
                _restartNMLMeasurements = True
            Else
                _restartNMLMeasurements = False
            End If
            _dlg_FDOSelection.ShowDialog()

            selectedTableName_SENSOR = _dlg_FDOSelection.selectedTableName_SENSOR
            If _dlg_FDOSelection.selectedTableName_SENSOR <> "Not selected" Then
                _snsrState.SelectedFDOTable = selectedTableName_SENSOR
            End If
            ReadSensorState()
            frmMain.pg.Refresh()
            If _restartNMLMeasurements Then mnuTSContinuous.PerformClick()
        End If
    End Sub

    Private Sub SetUOPMeasurementIntervalToolStripMenuItem_Click(sender As Object, e As EventArgs) _
        Handles SetUOPMeasurementIntervalToolStripMenuItem.Click
        Dim _dlgUOPLatency As New dlgSetUOPLatency
        ' PauseMeasurements returns whether measurements should be resumed afterwards. The Finally
        ' block makes sure they are resumed even if the dialog or the assignment throws.
        Dim _rstMeasAtEnd As Boolean = PauseMeasurements() ' pause while seting
        Try
            _dlgUOPLatency.Latency = _snsrState.UOPLatency_sec
            If _dlgUOPLatency.ShowDialog() = System.Windows.Forms.DialogResult.OK Then
                ' The dialog reports invalid input as NaN. The message gives the accepted range,
                ' where 86400 seconds is one day.
                If Not Double.IsNaN(_dlgUOPLatency.Latency) Then
                    _snsrState.UOPLatency_sec = _dlgUOPLatency.Latency
                Else
                    MessageBox.Show("Latency must be a value between 0 to 86400 seconds",
                                    "Error: Latency Value",
                                    MessageBoxButtons.OK, MessageBoxIcon.Error)
                End If
                ReadSensorState()
                ' The form is reached through MdiParent here. If MdiParent is not a frmMain, the
                ' cast or the member access throws, and the Catch below reports that exception.
                CType(Me.MdiParent, frmMain).pg.Refresh()
            End If
        Catch ex As Exception
            MessageBox.Show(ex.Message, "Error: Latency Value",
                            MessageBoxButtons.OK, MessageBoxIcon.Error)
        Finally
            ' Pending window messages are processed before measurements resume.
            Application.DoEvents()
            If _rstMeasAtEnd Then
                ResumeMeasurements()
            End If
        End Try
    End Sub

    ''' <summary>
    ''' Switches to single mode while the offset is shown, then re-reads the sensor state and
    ''' refreshes the grid. Continuous mode is restored only if this handler switched it off.
    ''' </summary>
    Private Sub mnuOffsets_Click(sender As Object, e As EventArgs) _
        Handles mnuOffsets.Click
        Dim _restartNMLMeasurements As Boolean = True
        If mnuTSSingle.Checked = False Then
            mnuTSSingle.PerformClick()
            _restartNMLMeasurements = True
        Else
            _restartNMLMeasurements = False
        End If
        ' _lastCalculatedOffset is shown in dB. According to the message, it combines the
        ' duty-cycle, fixed and frequency-dependent offsets.
        MessageBox.Show("Total offset = " + CStr(_snsrState._lastCalculatedOffset) + " dB" + vbNewLine + vbNewLine +
                        "Inlcudes duty cycle, fixed offset and freuqency depentant offset",
                        "Total Measurement Offset", MessageBoxButtons.OK, MessageBoxIcon.Information)
        ReadSensorState()
        frmMain.pg.Refresh()
        If _restartNMLMeasurements Then mnuTSContinuous.PerformClick()
    End Sub

    Public Delegate Sub DeviceChangeEventHandler()

    Public Delegate Sub MeasurementLoopEventHandler()
    Public Delegate Sub MeasurementLoopRestartEventHandler(ByVal sender As Object, ByVal e As EventArgs)
    Public Delegate Sub Rtn(ByVal val As ReturnStruct)
    Public Delegate Sub TimedOutEventHandler(ByVal sender As Object, ByVal e As EventArgs)
    Public Delegate Sub delNullSub()
    Public Delegate Sub timedout_del()

    Public Delegate Sub delSetupForChange()
    Public Delegate Sub delClearMeasuredValue()
    Public Delegate Sub delReStartMeasurmentLoop()
    Public Delegate Sub delSetupForSingleMeasurements()
    Public Delegate Function delMeasurementLatency() As Integer

    Private Delegate Sub StateChangeDelegate()
    Public Delegate Sub StateTransitionManagerEvent_0EventHandler()
    Public Delegate Sub delStdEvent(ByVal obj As Object, ByVal e As EventArgs)

    Private be As Boolean

End Class

''' <summary>
''' A Structure, so assigning it copies all fields, and a property set on a copy leaves the original
''' unchanged. Until Init runs, the fields hold their defaults: False, Nothing and the zero value of
''' STATE_ENUM.
''' </summary>
Public Structure Meas_State_Def

    Private _snsrState As CSensorState
    Private _swMeasState As STATE_ENUM ' This is also used to enbable / disbale user control of some submenus
    Private _Changing As Boolean
    Public Property SWMeasState() As STATE_ENUM
        Get
            Return _swMeasState
        End Get
        Set(value As STATE_ENUM)
            _swMeasState = value
        End Set
    End Property
    Public Property Changing As Boolean
        Get
            Return _Changing
        End Get
        Set(value As Boolean)
            _Changing = value
        End Set
    End Property

    Private _measure As Boolean
    Public Property measure As Boolean
        Get
            Return _measure
        End Get
        Set(value As Boolean)
            _measure = value
        End Set
    End Property

    ''' <summary>
    ''' Clears the change flag, keeps a reference to the given sensor state and starts in
    ''' CONTINUOUS_INTERMEDIATE_UPDATES.
    ''' </summary>
    Public Sub Init(ByVal value As CSensorState)

        Changing = False
        _snsrState = value
        SWMeasState = STATE_ENUM.CONTINUOUS_INTERMEDIATE_UPDATES

    End Sub
End Structure
