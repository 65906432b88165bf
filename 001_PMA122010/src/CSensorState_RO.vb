Option Strict Off
Option Explicit On

Imports XYGraphLib
Imports PMA_12_2010.frmSensor


''' <summary>
''' Property-grid object for recorder-out mode. Getters read _baseSensorState. Setters write this
''' instance's fields, send the matching command through _snsrComm, and re-read the state. Most
''' setters keep one order: do nothing while _refreshingPropertyPage is True, so that values loaded
''' into the page are not sent back; narrow the mask with SetCmdMask to the commands affected; call
''' PrepareToChangeStateInfo; store and send; call RefreshStateAfterPropertyChange and then
''' RestartAfterChangeStateInfo; finally set the full mask again. Keep that order when adding a
''' property.
''' </summary>
Public Class CSensorState_RO
    Inherits CSensorState

    ''' <summary>
    ''' Scratch field for the command being built. Every setter overwrites it, so its value only has
    ''' meaning straight after it is assigned.
    ''' </summary>
    Dim cmd As String
    ''' <summary>
    ''' Set through SetBaseSensorState. Every getter dereferences it, so it must be set before the
    ''' grid reads this object.
    ''' </summary>
    Friend _baseSensorState As CSensorState

    ''' <summary>
    ''' Decides whether RecorderOutState hands the change to the form's menu items (True) or talks
    ''' to the sensor itself (False).
    ''' </summary>
    Public RecorderOutCallBack As Boolean = True

    ''' <summary>
    ''' Register bounds for *SAV and *RCL. SaveRecall checks the same 0..9 range using literals.
    ''' </summary>
    Private Const FIRST_REGISTER As Integer = 0
    ''' <summary>
    ''' With FIRST_REGISTER this bounds ten registers, 0 through 9 inclusive, so 9 is the last
    ''' register accepted and 10 is already outside the range.
    ''' </summary>
    Private Const LAST_REGISTER As Integer = 9

    ''' <summary>
    ''' Written by TimeOut_ms. The getter returns _baseSensorState.TimeOut_ms instead.
    ''' </summary>
    Private _timeOut_mS As Integer

    ''' <summary>
    ''' The getter and setter work on different objects. The getter asks _baseSensorState, while the
    ''' setter writes _UOPInProgress on this instance. An assignment here therefore shows in the
    ''' grid only if _baseSensorState refers to this same object, or if that object's own value
    ''' changes. No command is sent to the sensor in either direction.
    ''' </summary>
    <System.ComponentModel.Category("Basic Unattended Operation"), ModesAttr(42I), System.ComponentModel.DisplayName("UOP In Progress"), System.ComponentModel.Browsable(True), System.ComponentModel.ReadOnly(True), System.ComponentModel.Bindable(False), System.ComponentModel.DefaultValue(""), System.ComponentModel.DesignOnly(False), System.ComponentModel.Description("Inidicate if UOP is in progress" & ControlChars.CrLf & ControlChars.CrLf & "SICL = UOP:ACT?")> Public Overrides Property UOPInProgress() As Boolean
        Get
            ' Without the UOP option the getter returns Nothing, which for a Boolean is False.
            If _opt_UOP Then
                ' This calls the property on _baseSensorState rather than reading a field. The
                ' getter of that object's runtime type runs, with whatever option test it applies
                ' of its own.
                Return _baseSensorState.UOPInProgress
            Else
                Return Nothing
            End If
        End Get
        Set(ByVal Value As Boolean)
            ' Without the option, the stored flag is forced to False whatever value is assigned.
            If _opt_UOP Then
                _UOPInProgress = Value
            Else
                _UOPInProgress = False
            End If
        End Set
    End Property

    ''' <summary>
    ''' Reads the _options field of _baseSensorState directly instead of its Options property, so no
    ''' overriding getter on that object runs. The row is ReadOnly, so it has no setter, and nothing
    ''' is sent from here.
    ''' </summary>
    <System.ComponentModel.Category("Service"), System.ComponentModel.Browsable(True), ModesAttr(42I), System.ComponentModel.ReadOnly(True), System.ComponentModel.Bindable(False), System.ComponentModel.DefaultValue(""), System.ComponentModel.DesignOnly(False), System.ComponentModel.Description("Option string" & ControlChars.CrLf & ControlChars.CrLf & "SICL = *OPT?")> Overrides ReadOnly Property Options() As String
        Get
            Return _baseSensorState._options
        End Get
    End Property

    ''' <summary>
    ''' Display resolution belongs to the application, so nothing is sent to the sensor. The zero
    ''' mask leaves no state command selected while the page refreshes.
    ''' </summary>
    <System.ComponentModel.Category("Application"), ModesAttr(41I), System.ComponentModel.DisplayName("Disp Res"), System.ComponentModel.Browsable(True), System.ComponentModel.ReadOnly(True), System.ComponentModel.Bindable(False), System.ComponentModel.DefaultValue(2), System.ComponentModel.DesignOnly(False), System.ComponentModel.Description("Number of displayed digits after the decimal point")> Overrides Property DispRes() As DISPLSAY_RESOLUTION
        Get
            ' The getter reads _baseSensorState, while the setter below writes _resolution on this
            ' instance. The grid shows a new resolution only once _baseSensorState holds it.
            Return _baseSensorState._resolution
        End Get
        Set(ByVal Value As DISPLSAY_RESOLUTION)
            If _refreshingPropertyPage = False Then
                ' Here the zero mask is set before PrepareToChangeStateInfo. Averages and
                ' AverageState make the same pair of calls in the other order.
                _sensorParent.SetCmdMask(0)
                PrepareToChangeStateInfo()
                ' Only the stored field changes. DispRes and TimeOut_ms are the two
                ' Application-category rows, and only this one runs the prepare, refresh and
                ' restart sequence. TimeOut_ms does none of it.
                _resolution = Value
                ' The refresh runs under the zero mask set above. RestartAfterChangeStateInfo then
                ' closes the pair that PrepareToChangeStateInfo opened.
                RefreshStateAfterPropertyChange()
                RestartAfterChangeStateInfo()
                ' After the edit, the full set of state commands is selected again, so later state
                ' reads cover every setting.
                _sensorParent.SetCmdMask(ExecStateCmds.SERV_SENS_SNUM Or ExecStateCmds.SERV_SENS_TYPE Or ExecStateCmds.SERV_VERS_SYST Or ExecStateCmds.SERV_VERS_PROC Or ExecStateCmds.OPT Or ExecStateCmds.SERV_SENS_FREQ_MAX Or ExecStateCmds.SERV_SENS_FREQ_MIN Or ExecStateCmds.SERV_SENS_POW_USAB_MAX Or ExecStateCmds.SERV_SENS_POW_USAB_MIN Or ExecStateCmds.AVER_COUN Or ExecStateCmds.AVER_COUN_AUTO Or ExecStateCmds.AVER_STAT Or ExecStateCmds.AVER_SDET Or ExecStateCmds.MRAT Or ExecStateCmds.FREQ Or ExecStateCmds.SENS_POW_AC_RANG Or ExecStateCmds.SENS_POW_AC_RANG_AUTO Or ExecStateCmds.CORR_DCYC Or ExecStateCmds.CORR_DYCC_STAT Or ExecStateCmds.CORR_GAIN2 Or ExecStateCmds.CORR_GAIN2_STAT Or ExecStateCmds.UNIT_POW Or ExecStateCmds.INIT_CONT Or ExecStateCmds.TRIG_SOUR Or ExecStateCmds.TRIG_SLOP Or ExecStateCmds.TRIG_LEV Or ExecStateCmds.TRIG_HYST Or ExecStateCmds.TRIG_DELAY Or ExecStateCmds.TRIG_DELAY_AUTO Or ExecStateCmds.INP_TRIG_IMP Or ExecStateCmds.OUTP_REC_LIM_LOW Or ExecStateCmds.OUTP_REC_LIM_UPP Or ExecStateCmds.OUTP_REC_STAT Or ExecStateCmds.UOP_BAS_ROEN Or ExecStateCmds.SYST_DATE Or ExecStateCmds.SYST_TIME Or ExecStateCmds.OUTP_REC_FC)
            End If

        End Set
    End Property


    ''' <summary>
    ''' Values outside 1..1024 are ignored with no message, and nothing is sent. At FAST rate the
    ''' value is neither stored nor sent: only the count mask is applied and the state refreshed, so
    ''' the grid shows whatever the sensor reports.
    ''' </summary>
    <System.ComponentModel.Category("Sense"), System.ComponentModel.Browsable(True), System.ComponentModel.Editor(GetType(PropertiesEditor_Averages), GetType(System.Drawing.Design.UITypeEditor)), System.ComponentModel.DisplayName("Averages per Measurement"), ModesAttr(41I), System.ComponentModel.ReadOnly(True), System.ComponentModel.Bindable(False), System.ComponentModel.DefaultValue(100), System.ComponentModel.DesignOnly(False), System.ComponentModel.Description("Number of averages to take for a measurement. Valid range 1..1024" & ControlChars.CrLf & ControlChars.CrLf & "SICL = SENS:AVER:COUN value")> Overrides Property Averages() As Integer
        Get
            If _averages < 0 Then Stop
            ' The count shown is the one held by _baseSensorState, not this instance's _averages,
            ' which the setter writes.
            Return _baseSensorState._averages
        End Get
        Set(ByVal Value As Integer)


            ' Worked values: 1 and 1024 pass, while 0, -5 and 1025 skip the whole block, so
            ' PrepareToChangeStateInfo never runs and no restart is owed. This setter has no
            ' _refreshingPropertyPage check, so a count loaded into the page during a refresh runs
            ' the same path as an edit.
            If Value >= 1 And Value <= 1024 Then
                ' In this setter PrepareToChangeStateInfo is called before the mask is narrowed,
                ' whereas DispRes and Frequency narrow the mask first.
                PrepareToChangeStateInfo()
                ' The test reads this instance's _MRAT, which MeasuremntRate writes, not the
                ' _baseSensorState copy shown in the grid. Once MeasuremntRate has moved to FAST,
                ' every count entered here takes this branch until the rate changes again.
                If _MRAT = MEASUREMENT_RATE.FAST Then
                    ' Only the count command is selected, so the refresh re-reads the average
                    ' count and nothing else before the full mask is set again.
                    _sensorParent.SetCmdMask(ExecStateCmds.AVER_COUN)
                    RefreshStateAfterPropertyChange()
                    RestartAfterChangeStateInfo()
                    _sensorParent.SetCmdMask(ExecStateCmds.SERV_SENS_SNUM Or ExecStateCmds.SERV_SENS_TYPE Or ExecStateCmds.SERV_VERS_SYST Or ExecStateCmds.SERV_VERS_PROC Or ExecStateCmds.OPT Or ExecStateCmds.SERV_SENS_FREQ_MAX Or ExecStateCmds.SERV_SENS_FREQ_MIN Or ExecStateCmds.SERV_SENS_POW_USAB_MAX Or ExecStateCmds.SERV_SENS_POW_USAB_MIN Or ExecStateCmds.AVER_COUN Or ExecStateCmds.AVER_COUN_AUTO Or ExecStateCmds.AVER_STAT Or ExecStateCmds.AVER_SDET Or ExecStateCmds.MRAT Or ExecStateCmds.FREQ Or ExecStateCmds.SENS_POW_AC_RANG Or ExecStateCmds.SENS_POW_AC_RANG_AUTO Or ExecStateCmds.CORR_DCYC Or ExecStateCmds.CORR_DYCC_STAT Or ExecStateCmds.CORR_GAIN2 Or ExecStateCmds.CORR_GAIN2_STAT Or ExecStateCmds.UNIT_POW Or ExecStateCmds.INIT_CONT Or ExecStateCmds.TRIG_SOUR Or ExecStateCmds.TRIG_SLOP Or ExecStateCmds.TRIG_LEV Or ExecStateCmds.TRIG_HYST Or ExecStateCmds.TRIG_DELAY Or ExecStateCmds.TRIG_DELAY_AUTO Or ExecStateCmds.INP_TRIG_IMP Or ExecStateCmds.OUTP_REC_LIM_LOW Or ExecStateCmds.OUTP_REC_LIM_UPP Or ExecStateCmds.OUTP_REC_STAT Or ExecStateCmds.UOP_BAS_ROEN Or ExecStateCmds.SYST_DATE Or ExecStateCmds.SYST_TIME Or ExecStateCmds.OUTP_REC_FC)

                    ' The label is updated after the refresh so that it shows the re-read count.
                    _sensorParent.UpdateAveragesLabel()
                Else
                    ' The mask is narrowed to AVER_COUN alone. AverageState and StepDetect instead
                    ' select the whole averaging group together with MRAT.
                    _sensorParent.SetCmdMask(ExecStateCmds.AVER_COUN)
                    ' The count is stored on this instance before sending, because the command
                    ' text below is built from _averages rather than from Value.
                    _averages = Value
                    If _averages < 0 Then Stop
                    ' The count goes out as an integer, so 64 sends "SENS:AVER:COUN 64".
                    _snsrComm.SendCommand(THREADING_MODEL.UNTHREADED_PSEUDO, "SENS:AVER:COUN " & _averages.ToString)
                    ' The refresh comes after the send, so the re-read happens once the new count
                    ' has gone out to the sensor.
                    RefreshStateAfterPropertyChange()
                    RestartAfterChangeStateInfo()
                    ' As in the FAST branch, the label is updated after the refresh. Here it comes
                    ' before the full mask is restored rather than after it.
                    _sensorParent.UpdateAveragesLabel()
                    _sensorParent.SetCmdMask(ExecStateCmds.SERV_SENS_SNUM Or ExecStateCmds.SERV_SENS_TYPE Or ExecStateCmds.SERV_VERS_SYST Or ExecStateCmds.SERV_VERS_PROC Or ExecStateCmds.OPT Or ExecStateCmds.SERV_SENS_FREQ_MAX Or ExecStateCmds.SERV_SENS_FREQ_MIN Or ExecStateCmds.SERV_SENS_POW_USAB_MAX Or ExecStateCmds.SERV_SENS_POW_USAB_MIN Or ExecStateCmds.AVER_COUN Or ExecStateCmds.AVER_COUN_AUTO Or ExecStateCmds.AVER_STAT Or ExecStateCmds.AVER_SDET Or ExecStateCmds.MRAT Or ExecStateCmds.FREQ Or ExecStateCmds.SENS_POW_AC_RANG Or ExecStateCmds.SENS_POW_AC_RANG_AUTO Or ExecStateCmds.CORR_DCYC Or ExecStateCmds.CORR_DYCC_STAT Or ExecStateCmds.CORR_GAIN2 Or ExecStateCmds.CORR_GAIN2_STAT Or ExecStateCmds.UNIT_POW Or ExecStateCmds.INIT_CONT Or ExecStateCmds.TRIG_SOUR Or ExecStateCmds.TRIG_SLOP Or ExecStateCmds.TRIG_LEV Or ExecStateCmds.TRIG_HYST Or ExecStateCmds.TRIG_DELAY Or ExecStateCmds.TRIG_DELAY_AUTO Or ExecStateCmds.INP_TRIG_IMP Or ExecStateCmds.OUTP_REC_LIM_LOW Or ExecStateCmds.OUTP_REC_LIM_UPP Or ExecStateCmds.OUTP_REC_STAT Or ExecStateCmds.UOP_BAS_ROEN Or ExecStateCmds.SYST_DATE Or ExecStateCmds.SYST_TIME Or ExecStateCmds.OUTP_REC_FC)

                End If
            End If


        End Set
    End Property

    ''' <summary>
    ''' The averaging-enabled row reads _baseSensorState. Its setter writes _averageState on this
    ''' instance and sends AVER:STAT.
    ''' </summary>
    <System.ComponentModel.Category("Sense"), System.ComponentModel.Browsable(True), System.ComponentModel.DisplayName("Averaging Enabled"), ModesAttr(41I), System.ComponentModel.ReadOnly(True), System.ComponentModel.Bindable(False), System.ComponentModel.DefaultValue(True), System.ComponentModel.DesignOnly(False), System.ComponentModel.Description("Indicates if averageing is enabled or disabled" & ControlChars.CrLf & ControlChars.CrLf & "SICL = AVER:STAT [0|1]")> Overrides Property AverageState() As Boolean
        Get
            Return _baseSensorState._averageState
        End Get
        Set(ByVal Value As Boolean)
            ' While the page is refreshing, the whole body is skipped. Neither
            ' PrepareToChangeStateInfo nor the mask change runs, so nothing is left to undo.
            If _refreshingPropertyPage = False Then
                PrepareToChangeStateInfo()
                ' AverageState, StepDetect and MeasuremntRate all select these five commands. Any
                ' of those three edits therefore re-reads count, auto count, averaging state, step
                ' detect and rate together.
                _sensorParent.SetCmdMask(ExecStateCmds.AVER_COUN Or ExecStateCmds.AVER_COUN_AUTO Or ExecStateCmds.AVER_STAT Or ExecStateCmds.AVER_SDET Or ExecStateCmds.MRAT)
                ' At FAST rate the requested state is discarded and only a refresh runs.
                If _MRAT = MEASUREMENT_RATE.FAST Then

                    ' No command goes out on this path. PrepareToChangeStateInfo has already run
                    ' above, so the refresh and RestartAfterChangeStateInfo still run to close
                    ' that call.
                    RefreshStateAfterPropertyChange()
                    RestartAfterChangeStateInfo()
                Else
                    ' The new state is stored only when the rate is not FAST, and only in this
                    ' instance's field. The grid row reads _baseSensorState.
                    _averageState = Value
                    ' IIf returns an Object, and the 1 or 0 it returns becomes "1" or "0".
                    _snsrComm.SendCommand(THREADING_MODEL.UNTHREADED_PSEUDO, "AVER:STAT " & IIf(_averageState, 1, 0).ToString())
                    ' True sends "AVER:STAT 1" and False sends "AVER:STAT 0". The refresh then
                    ' re-reads the five selected commands.
                    RefreshStateAfterPropertyChange()
                    RestartAfterChangeStateInfo()

                End If
                ' The full mask is restored after both branches, so the narrowed averaging mask
                ' never outlives the setter.
                _sensorParent.SetCmdMask(ExecStateCmds.SERV_SENS_SNUM Or ExecStateCmds.SERV_SENS_TYPE Or ExecStateCmds.SERV_VERS_SYST Or ExecStateCmds.SERV_VERS_PROC Or ExecStateCmds.OPT Or ExecStateCmds.SERV_SENS_FREQ_MAX Or ExecStateCmds.SERV_SENS_FREQ_MIN Or ExecStateCmds.SERV_SENS_POW_USAB_MAX Or ExecStateCmds.SERV_SENS_POW_USAB_MIN Or ExecStateCmds.AVER_COUN Or ExecStateCmds.AVER_COUN_AUTO Or ExecStateCmds.AVER_STAT Or ExecStateCmds.AVER_SDET Or ExecStateCmds.MRAT Or ExecStateCmds.FREQ Or ExecStateCmds.SENS_POW_AC_RANG Or ExecStateCmds.SENS_POW_AC_RANG_AUTO Or ExecStateCmds.CORR_DCYC Or ExecStateCmds.CORR_DYCC_STAT Or ExecStateCmds.CORR_GAIN2 Or ExecStateCmds.CORR_GAIN2_STAT Or ExecStateCmds.UNIT_POW Or ExecStateCmds.INIT_CONT Or ExecStateCmds.TRIG_SOUR Or ExecStateCmds.TRIG_SLOP Or ExecStateCmds.TRIG_LEV Or ExecStateCmds.TRIG_HYST Or ExecStateCmds.TRIG_DELAY Or ExecStateCmds.TRIG_DELAY_AUTO Or ExecStateCmds.INP_TRIG_IMP Or ExecStateCmds.OUTP_REC_LIM_LOW Or ExecStateCmds.OUTP_REC_LIM_UPP Or ExecStateCmds.OUTP_REC_STAT Or ExecStateCmds.UOP_BAS_ROEN Or ExecStateCmds.SYST_DATE Or ExecStateCmds.SYST_TIME Or ExecStateCmds.OUTP_REC_FC)
            End If

        End Set
    End Property

    ''' <summary>
    ''' Step detect is in the same averaging group as AverageState and is re-read with it through
    ''' the shared mask.
    ''' </summary>
    <System.ComponentModel.Category("Sense"), System.ComponentModel.Browsable(True), System.ComponentModel.DisplayName("Step Detect Enabled"), ModesAttr(41I), System.ComponentModel.ReadOnly(True), System.ComponentModel.Bindable(False), System.ComponentModel.DefaultValue(True), System.ComponentModel.DesignOnly(False), System.ComponentModel.Description("Indicates if step detector is enabled during averageing" & ControlChars.CrLf & ControlChars.CrLf & "SICL = AVER:SDET [0|1]")> Overrides Property StepDetect() As Boolean
        Get
            Return _baseSensorState._stepDetect
        End Get
        Set(ByVal Value As Boolean)
            If _refreshingPropertyPage = False Then
                PrepareToChangeStateInfo()
                _sensorParent.SetCmdMask(ExecStateCmds.AVER_COUN Or ExecStateCmds.AVER_COUN_AUTO Or ExecStateCmds.AVER_STAT Or ExecStateCmds.AVER_SDET Or ExecStateCmds.MRAT)
                ' Unlike AverageState, step detect is sent at every measurement rate.
                _stepDetect = Value
                ' The test _stepDetect = True gives the same result as _stepDetect alone. True
                ' sends "AVER:SDET 1" and False sends "AVER:SDET 0".
                _snsrComm.SendCommand(THREADING_MODEL.UNTHREADED_PSEUDO, "AVER:SDET " & IIf(_stepDetect = True, 1, 0).ToString)
                RefreshStateAfterPropertyChange()
                RestartAfterChangeStateInfo()
                _sensorParent.SetCmdMask(ExecStateCmds.SERV_SENS_SNUM Or ExecStateCmds.SERV_SENS_TYPE Or ExecStateCmds.SERV_VERS_SYST Or ExecStateCmds.SERV_VERS_PROC Or ExecStateCmds.OPT Or ExecStateCmds.SERV_SENS_FREQ_MAX Or ExecStateCmds.SERV_SENS_FREQ_MIN Or ExecStateCmds.SERV_SENS_POW_USAB_MAX Or ExecStateCmds.SERV_SENS_POW_USAB_MIN Or ExecStateCmds.AVER_COUN Or ExecStateCmds.AVER_COUN_AUTO Or ExecStateCmds.AVER_STAT Or ExecStateCmds.AVER_SDET Or ExecStateCmds.MRAT Or ExecStateCmds.FREQ Or ExecStateCmds.SENS_POW_AC_RANG Or ExecStateCmds.SENS_POW_AC_RANG_AUTO Or ExecStateCmds.CORR_DCYC Or ExecStateCmds.CORR_DYCC_STAT Or ExecStateCmds.CORR_GAIN2 Or ExecStateCmds.CORR_GAIN2_STAT Or ExecStateCmds.UNIT_POW Or ExecStateCmds.INIT_CONT Or ExecStateCmds.TRIG_SOUR Or ExecStateCmds.TRIG_SLOP Or ExecStateCmds.TRIG_LEV Or ExecStateCmds.TRIG_HYST Or ExecStateCmds.TRIG_DELAY Or ExecStateCmds.TRIG_DELAY_AUTO Or ExecStateCmds.INP_TRIG_IMP Or ExecStateCmds.OUTP_REC_LIM_LOW Or ExecStateCmds.OUTP_REC_LIM_UPP Or ExecStateCmds.OUTP_REC_STAT Or ExecStateCmds.UOP_BAS_ROEN Or ExecStateCmds.SYST_DATE Or ExecStateCmds.SYST_TIME Or ExecStateCmds.OUTP_REC_FC)

            End If

        End Set
    End Property

    ''' <summary>
    ''' The property name is used as declared. The getter reads _baseSensorState._MRAT, but the
    ''' setter compares against this instance's _MRAT. That is the same field the Averages and
    ''' AverageState setters test for FAST.
    ''' </summary>
    <System.ComponentModel.Category("Sense"), System.ComponentModel.Browsable(True), System.ComponentModel.DisplayName("Measurement Rate"), ModesAttr(41I), System.ComponentModel.ReadOnly(True), System.ComponentModel.Bindable(False), System.ComponentModel.DefaultValue(0), System.ComponentModel.DesignOnly(False), System.ComponentModel.Description("Measurement rate MRAT where: normal = 20/s: double = 40/s: fast = 110/s" & ControlChars.CrLf & ControlChars.CrLf & "SICL = MRAT [NORMAL|DOUBLE|FAST]")> Overrides Property MeasuremntRate() As MEASUREMENT_RATE
        Get
            Return _baseSensorState._MRAT
        End Get
        Set(ByVal Value As MEASUREMENT_RATE)
            If _refreshingPropertyPage = False Then
                PrepareToChangeStateInfo()
                ' The narrowed mask includes the averaging commands as well as MRAT, so the
                ' refresh re-reads them together with the rate.
                _sensorParent.SetCmdMask(ExecStateCmds.AVER_COUN Or ExecStateCmds.AVER_COUN_AUTO Or ExecStateCmds.AVER_STAT Or ExecStateCmds.AVER_SDET Or ExecStateCmds.MRAT)

                ' A command is sent only when the rate changes. Choosing the current rate sends
                ' nothing, but the refresh and restart still run. From DOUBLE, choosing DOUBLE has
                ' no Case and behaves the same way.
                Select Case _MRAT
                    ' The outer Select picks this instance's current rate and the inner Select
                    ' picks the requested one. That gives nine pairs, and the three pairs with the
                    ' same rate send nothing. If the current rate is none of the three members, no
                    ' outer Case matches and nothing is sent.
                    Case MEASUREMENT_RATE.NORMAL
                        ' A Value that is none of the three enum members matches no inner Case.
                        ' _MRAT keeps the old rate and nothing is sent, yet the refresh and
                        ' restart below still run.
                        Select Case Value
                            Case MEASUREMENT_RATE.NORMAL
                            Case MEASUREMENT_RATE.DOUBLE
                                ' _MRAT is written before the send because the command text is
                                ' built from _MRAT, not from Value. NORMAL to DOUBLE sends "MRAT
                                ' DOUBLE".
                                _MRAT = Value
                                ' Trim("_"c) strips underscores at either end of the enum name, so
                                ' the token sent is the bare word, as in "MRAT FAST".
                                _snsrComm.SendCommand(THREADING_MODEL.UNTHREADED_PSEUDO, "MRAT " & _MRAT.ToString.Trim("_"c))
                            ' NORMAL to FAST: after this, the Averages and AverageState setters
                            ' take their FAST branches and send nothing until the rate leaves
                            ' FAST.
                            Case MEASUREMENT_RATE.FAST
                                _MRAT = Value
                                _snsrComm.SendCommand(THREADING_MODEL.UNTHREADED_PSEUDO, "MRAT " & _MRAT.ToString.Trim("_"c))
                        End Select

                    Case MEASUREMENT_RATE.DOUBLE
                        Select Case Value
                            ' DOUBLE to NORMAL sends "MRAT NORMAL".
                            Case MEASUREMENT_RATE.NORMAL
                                _MRAT = Value
                                _snsrComm.SendCommand(THREADING_MODEL.UNTHREADED_PSEUDO, "MRAT " & _MRAT.ToString.Trim("_"c))
                            ' DOUBLE to FAST sends "MRAT FAST". Like NORMAL to FAST, it switches
                            ' Averages and AverageState to their branches that send nothing.
                            Case MEASUREMENT_RATE.FAST
                                _MRAT = Value
                                _snsrComm.SendCommand(THREADING_MODEL.UNTHREADED_PSEUDO, "MRAT " & _MRAT.ToString.Trim("_"c))
                        End Select

                    Case MEASUREMENT_RATE.FAST
                        Select Case Value
                            Case MEASUREMENT_RATE.FAST
                            ' Leaving FAST, through this case or the next, lets the Averages and
                            ' AverageState setters send their commands again.
                            Case MEASUREMENT_RATE.NORMAL
                                _MRAT = Value
                                _snsrComm.SendCommand(THREADING_MODEL.UNTHREADED_PSEUDO, "MRAT " & _MRAT.ToString.Trim("_"c))
                            Case MEASUREMENT_RATE.DOUBLE
                                _MRAT = Value
                                _snsrComm.SendCommand(THREADING_MODEL.UNTHREADED_PSEUDO, "MRAT " & _MRAT.ToString.Trim("_"c))
                        End Select

                End Select
                ' The refresh and restart run for every value, including the same-rate choices
                ' that sent nothing. The five averaging commands are therefore re-read after any
                ' edit of this row.
                RefreshStateAfterPropertyChange()
                RestartAfterChangeStateInfo()
                _sensorParent.SetCmdMask(ExecStateCmds.SERV_SENS_SNUM Or ExecStateCmds.SERV_SENS_TYPE Or ExecStateCmds.SERV_VERS_SYST Or ExecStateCmds.SERV_VERS_PROC Or ExecStateCmds.OPT Or ExecStateCmds.SERV_SENS_FREQ_MAX Or ExecStateCmds.SERV_SENS_FREQ_MIN Or ExecStateCmds.SERV_SENS_POW_USAB_MAX Or ExecStateCmds.SERV_SENS_POW_USAB_MIN Or ExecStateCmds.AVER_COUN Or ExecStateCmds.AVER_COUN_AUTO Or ExecStateCmds.AVER_STAT Or ExecStateCmds.AVER_SDET Or ExecStateCmds.MRAT Or ExecStateCmds.FREQ Or ExecStateCmds.SENS_POW_AC_RANG Or ExecStateCmds.SENS_POW_AC_RANG_AUTO Or ExecStateCmds.CORR_DCYC Or ExecStateCmds.CORR_DYCC_STAT Or ExecStateCmds.CORR_GAIN2 Or ExecStateCmds.CORR_GAIN2_STAT Or ExecStateCmds.UNIT_POW Or ExecStateCmds.INIT_CONT Or ExecStateCmds.TRIG_SOUR Or ExecStateCmds.TRIG_SLOP Or ExecStateCmds.TRIG_LEV Or ExecStateCmds.TRIG_HYST Or ExecStateCmds.TRIG_DELAY Or ExecStateCmds.TRIG_DELAY_AUTO Or ExecStateCmds.INP_TRIG_IMP Or ExecStateCmds.OUTP_REC_LIM_LOW Or ExecStateCmds.OUTP_REC_LIM_UPP Or ExecStateCmds.OUTP_REC_STAT Or ExecStateCmds.UOP_BAS_ROEN Or ExecStateCmds.SYST_DATE Or ExecStateCmds.SYST_TIME Or ExecStateCmds.OUTP_REC_FC)

            End If

        End Set
    End Property

    ''' <summary>
    ''' Unlike most setters here, this one has no _refreshingPropertyPage check, so every assignment
    ''' sends FREQ.
    ''' </summary>
    <System.ComponentModel.Category("Sense"), System.ComponentModel.Editor(GetType(PropertiesEditor_Frequency), GetType(System.Drawing.Design.UITypeEditor)), System.ComponentModel.Browsable(True), System.ComponentModel.DisplayName("Frequency (Hz)"), ModesAttr(41I), System.ComponentModel.ReadOnly(True), System.ComponentModel.Bindable(False), System.ComponentModel.DefaultValue(5.00E+07), System.ComponentModel.DesignOnly(False), System.ComponentModel.Description("The frequency of measurement" & ControlChars.CrLf & ControlChars.CrLf & "SICL = FREQ value")> Overrides Property Frequency() As Double
        Get
            ' The frequency shown comes from _baseSensorState. The setter's UpdateFrequencyLabel
            ' call updates the parent form's label separately.
            Return _baseSensorState._frequency
        End Get
        Set(ByVal Value As Double)

            ' Here the mask is narrowed before PrepareToChangeStateInfo. Only FREQ is selected, so
            ' the refresh re-reads the frequency alone.
            _sensorParent.SetCmdMask(ExecStateCmds.FREQ)
            PrepareToChangeStateInfo()
            ' The stored Double keeps any fraction, even though the command below carries a whole
            ' number. A value beyond the Long range makes CLng throw OverflowException after this
            ' field has been written and PrepareToChangeStateInfo has run.
            _frequency = Value
            ' CLng rounds to whole hertz using banker's rounding. For example, 50000000.6 sends
            ' "FREQ 50000001", and 2.5 would send 2.
            _snsrComm.SendCommand(THREADING_MODEL.UNTHREADED_PSEUDO, "FREQ " & CLng(Value).ToString)
            RefreshStateAfterPropertyChange()
            ' The restart runs before the full mask returns and before the label update. The
            ' Averages setter uses the same order for its label.
            RestartAfterChangeStateInfo()
            _sensorParent.SetCmdMask(ExecStateCmds.SERV_SENS_SNUM Or ExecStateCmds.SERV_SENS_TYPE Or ExecStateCmds.SERV_VERS_SYST Or ExecStateCmds.SERV_VERS_PROC Or ExecStateCmds.OPT Or ExecStateCmds.SERV_SENS_FREQ_MAX Or ExecStateCmds.SERV_SENS_FREQ_MIN Or ExecStateCmds.SERV_SENS_POW_USAB_MAX Or ExecStateCmds.SERV_SENS_POW_USAB_MIN Or ExecStateCmds.AVER_COUN Or ExecStateCmds.AVER_COUN_AUTO Or ExecStateCmds.AVER_STAT Or ExecStateCmds.AVER_SDET Or ExecStateCmds.MRAT Or ExecStateCmds.FREQ Or ExecStateCmds.SENS_POW_AC_RANG Or ExecStateCmds.SENS_POW_AC_RANG_AUTO Or ExecStateCmds.CORR_DCYC Or ExecStateCmds.CORR_DYCC_STAT Or ExecStateCmds.CORR_GAIN2 Or ExecStateCmds.CORR_GAIN2_STAT Or ExecStateCmds.UNIT_POW Or ExecStateCmds.INIT_CONT Or ExecStateCmds.TRIG_SOUR Or ExecStateCmds.TRIG_SLOP Or ExecStateCmds.TRIG_LEV Or ExecStateCmds.TRIG_HYST Or ExecStateCmds.TRIG_DELAY Or ExecStateCmds.TRIG_DELAY_AUTO Or ExecStateCmds.INP_TRIG_IMP Or ExecStateCmds.OUTP_REC_LIM_LOW Or ExecStateCmds.OUTP_REC_LIM_UPP Or ExecStateCmds.OUTP_REC_STAT Or ExecStateCmds.UOP_BAS_ROEN Or ExecStateCmds.SYST_DATE Or ExecStateCmds.SYST_TIME Or ExecStateCmds.OUTP_REC_FC)
            ' The label is updated last so that it reflects the refreshed frequency.
            _sensorParent.UpdateFrequencyLabel()


        End Set
    End Property

    ''' <summary>
    ''' No range check is made here, and the value is sent as given.
    ''' </summary>
    <System.ComponentModel.Category("Sense"), System.ComponentModel.Browsable(True), System.ComponentModel.DisplayName("Duty Cycle %"), ModesAttr(41I), System.ComponentModel.ReadOnly(True), System.ComponentModel.Bindable(False), System.ComponentModel.DesignOnly(False), System.ComponentModel.Description("The duty cycle used to calculate correction (1%..99%)." & ControlChars.CrLf & ControlChars.CrLf & "SICL = CORR:DCYC value")> Overrides Property DutyCycle() As Double
        Get
            ' The getter reads _baseSensorState. The setter writes this instance's _dutyCycle and
            ' sends CORR:DCYC.
            Return _baseSensorState._dutyCycle
        End Get
        Set(ByVal Value As Double)

            If _refreshingPropertyPage = False Then
                ' Both duty-cycle commands are selected, so changing the percentage also re-reads
                ' whether duty-cycle correction is on.
                _sensorParent.SetCmdMask(ExecStateCmds.CORR_DCYC Or ExecStateCmds.CORR_DYCC_STAT)
                PrepareToChangeStateInfo()
                _dutyCycle = Value
                ' Double.ToString formats with the current thread culture. For example, 25.5 goes
                ' out as "CORR:DCYC 25.5" where that culture uses a point as the decimal
                ' separator.
                _snsrComm.SendCommand(THREADING_MODEL.UNTHREADED_PSEUDO, "CORR:DCYC " & _dutyCycle.ToString)
                RefreshStateAfterPropertyChange()
                RestartAfterChangeStateInfo()
                _sensorParent.SetCmdMask(ExecStateCmds.SERV_SENS_SNUM Or ExecStateCmds.SERV_SENS_TYPE Or ExecStateCmds.SERV_VERS_SYST Or ExecStateCmds.SERV_VERS_PROC Or ExecStateCmds.OPT Or ExecStateCmds.SERV_SENS_FREQ_MAX Or ExecStateCmds.SERV_SENS_FREQ_MIN Or ExecStateCmds.SERV_SENS_POW_USAB_MAX Or ExecStateCmds.SERV_SENS_POW_USAB_MIN Or ExecStateCmds.AVER_COUN Or ExecStateCmds.AVER_COUN_AUTO Or ExecStateCmds.AVER_STAT Or ExecStateCmds.AVER_SDET Or ExecStateCmds.MRAT Or ExecStateCmds.FREQ Or ExecStateCmds.SENS_POW_AC_RANG Or ExecStateCmds.SENS_POW_AC_RANG_AUTO Or ExecStateCmds.CORR_DCYC Or ExecStateCmds.CORR_DYCC_STAT Or ExecStateCmds.CORR_GAIN2 Or ExecStateCmds.CORR_GAIN2_STAT Or ExecStateCmds.UNIT_POW Or ExecStateCmds.INIT_CONT Or ExecStateCmds.TRIG_SOUR Or ExecStateCmds.TRIG_SLOP Or ExecStateCmds.TRIG_LEV Or ExecStateCmds.TRIG_HYST Or ExecStateCmds.TRIG_DELAY Or ExecStateCmds.TRIG_DELAY_AUTO Or ExecStateCmds.INP_TRIG_IMP Or ExecStateCmds.OUTP_REC_LIM_LOW Or ExecStateCmds.OUTP_REC_LIM_UPP Or ExecStateCmds.OUTP_REC_STAT Or ExecStateCmds.UOP_BAS_ROEN Or ExecStateCmds.SYST_DATE Or ExecStateCmds.SYST_TIME Or ExecStateCmds.OUTP_REC_FC)

            End If

        End Set
    End Property

    ''' <summary>
    ''' The getter reads _baseSensorState._dutyCycleState. The setter uses the same two-command mask
    ''' as DutyCycle.
    ''' </summary>
    <System.ComponentModel.Category("Sense"), System.ComponentModel.Browsable(True), System.ComponentModel.DisplayName("Duty Cycle Enabled"), ModesAttr(41I), System.ComponentModel.ReadOnly(True), System.ComponentModel.Bindable(False), System.ComponentModel.DesignOnly(False), System.ComponentModel.Description("Inidicates if duty cycle correction is applied" & ControlChars.CrLf & ControlChars.CrLf & "SICL = CORR:DCYC:STAT [0|1]")> Overrides Property DutyCycleState() As Boolean
        Get
            Return _baseSensorState._dutyCycleState
        End Get
        Set(ByVal Value As Boolean)
            If _refreshingPropertyPage = False Then
                _sensorParent.SetCmdMask(ExecStateCmds.CORR_DCYC Or ExecStateCmds.CORR_DYCC_STAT)
                PrepareToChangeStateInfo()
                _dutyCycleState = Value
                ' Here IIf returns the strings "1" or "0", which are joined directly, so True
                ' sends "CORR:DCYC:STAT 1" and False sends "CORR:DCYC:STAT 0".
                _snsrComm.SendCommand(THREADING_MODEL.UNTHREADED_PSEUDO, "CORR:DCYC:STAT " & IIf(_dutyCycleState, "1", "0"))
                RefreshStateAfterPropertyChange()
                RestartAfterChangeStateInfo()
                _sensorParent.SetCmdMask(ExecStateCmds.SERV_SENS_SNUM Or ExecStateCmds.SERV_SENS_TYPE Or ExecStateCmds.SERV_VERS_SYST Or ExecStateCmds.SERV_VERS_PROC Or ExecStateCmds.OPT Or ExecStateCmds.SERV_SENS_FREQ_MAX Or ExecStateCmds.SERV_SENS_FREQ_MIN Or ExecStateCmds.SERV_SENS_POW_USAB_MAX Or ExecStateCmds.SERV_SENS_POW_USAB_MIN Or ExecStateCmds.AVER_COUN Or ExecStateCmds.AVER_COUN_AUTO Or ExecStateCmds.AVER_STAT Or ExecStateCmds.AVER_SDET Or ExecStateCmds.MRAT Or ExecStateCmds.FREQ Or ExecStateCmds.SENS_POW_AC_RANG Or ExecStateCmds.SENS_POW_AC_RANG_AUTO Or ExecStateCmds.CORR_DCYC Or ExecStateCmds.CORR_DYCC_STAT Or ExecStateCmds.CORR_GAIN2 Or ExecStateCmds.CORR_GAIN2_STAT Or ExecStateCmds.UNIT_POW Or ExecStateCmds.INIT_CONT Or ExecStateCmds.TRIG_SOUR Or ExecStateCmds.TRIG_SLOP Or ExecStateCmds.TRIG_LEV Or ExecStateCmds.TRIG_HYST Or ExecStateCmds.TRIG_DELAY Or ExecStateCmds.TRIG_DELAY_AUTO Or ExecStateCmds.INP_TRIG_IMP Or ExecStateCmds.OUTP_REC_LIM_LOW Or ExecStateCmds.OUTP_REC_LIM_UPP Or ExecStateCmds.OUTP_REC_STAT Or ExecStateCmds.UOP_BAS_ROEN Or ExecStateCmds.SYST_DATE Or ExecStateCmds.SYST_TIME Or ExecStateCmds.OUTP_REC_FC)

            End If

        End Set
    End Property

    ''' <summary>
    ''' No range check is made here. The value is formatted with Double.ToString under the current
    ''' culture and sent as given.
    ''' </summary>
    <System.ComponentModel.Category("Sense"), System.ComponentModel.Browsable(True), System.ComponentModel.DisplayName("Correction (dB)"), ModesAttr(41I), System.ComponentModel.ReadOnly(True), System.ComponentModel.Bindable(False), System.ComponentModel.DesignOnly(False), System.ComponentModel.Description("The correction (in dB) applied to the measured signal. If MLP is selected 5.719dB will be applied. The allowable range is -100dB to +100dB." & ControlChars.CrLf & ControlChars.CrLf & "SICL = CORR:GAIN2 value")> Overrides Property Gain2Correction() As Double
        Get
            Return _baseSensorState._gain2Corr
        End Get
        Set(ByVal Value As Double)
            If _refreshingPropertyPage = False Then
                ' The gain correction value and its state are re-read together, because both
                ' commands are selected.
                _sensorParent.SetCmdMask(ExecStateCmds.CORR_GAIN2 Or ExecStateCmds.CORR_GAIN2_STAT)
                PrepareToChangeStateInfo()
                _gain2Corr = Value
                ' For example, -3.5 sends "CORR:GAIN2 -3.5" where the current culture uses a point
                ' as the decimal separator.
                _snsrComm.SendCommand(THREADING_MODEL.UNTHREADED_PSEUDO, "CORR:GAIN2 " & _gain2Corr.ToString)
                RefreshStateAfterPropertyChange()
                RestartAfterChangeStateInfo()
                _sensorParent.SetCmdMask(ExecStateCmds.SERV_SENS_SNUM Or ExecStateCmds.SERV_SENS_TYPE Or ExecStateCmds.SERV_VERS_SYST Or ExecStateCmds.SERV_VERS_PROC Or ExecStateCmds.OPT Or ExecStateCmds.SERV_SENS_FREQ_MAX Or ExecStateCmds.SERV_SENS_FREQ_MIN Or ExecStateCmds.SERV_SENS_POW_USAB_MAX Or ExecStateCmds.SERV_SENS_POW_USAB_MIN Or ExecStateCmds.AVER_COUN Or ExecStateCmds.AVER_COUN_AUTO Or ExecStateCmds.AVER_STAT Or ExecStateCmds.AVER_SDET Or ExecStateCmds.MRAT Or ExecStateCmds.FREQ Or ExecStateCmds.SENS_POW_AC_RANG Or ExecStateCmds.SENS_POW_AC_RANG_AUTO Or ExecStateCmds.CORR_DCYC Or ExecStateCmds.CORR_DYCC_STAT Or ExecStateCmds.CORR_GAIN2 Or ExecStateCmds.CORR_GAIN2_STAT Or ExecStateCmds.UNIT_POW Or ExecStateCmds.INIT_CONT Or ExecStateCmds.TRIG_SOUR Or ExecStateCmds.TRIG_SLOP Or ExecStateCmds.TRIG_LEV Or ExecStateCmds.TRIG_HYST Or ExecStateCmds.TRIG_DELAY Or ExecStateCmds.TRIG_DELAY_AUTO Or ExecStateCmds.INP_TRIG_IMP Or ExecStateCmds.OUTP_REC_LIM_LOW Or ExecStateCmds.OUTP_REC_LIM_UPP Or ExecStateCmds.OUTP_REC_STAT Or ExecStateCmds.UOP_BAS_ROEN Or ExecStateCmds.SYST_DATE Or ExecStateCmds.SYST_TIME Or ExecStateCmds.OUTP_REC_FC)

            End If

        End Set
    End Property

    ''' <summary>
    ''' This pairs with Gain2Correction: both select CORR_GAIN2 and CORR_GAIN2_STAT for the refresh.
    ''' </summary>
    <System.ComponentModel.Category("Sense"), System.ComponentModel.Browsable(True), System.ComponentModel.DisplayName("Correction (dB) Enabled"), ModesAttr(41I), System.ComponentModel.ReadOnly(True), System.ComponentModel.Bindable(False), System.ComponentModel.DesignOnly(False), System.ComponentModel.Description("Inidicates if correction (dB) is applied" & ControlChars.CrLf & ControlChars.CrLf & "SICL = CORR:GAIN2:STAT [0|1]")> Overrides Property Gain2CorrectionState() As Boolean
        Get
            Return _baseSensorState._gain2CorrState
        End Get
        Set(ByVal Value As Boolean)

            If _refreshingPropertyPage = False Then
                _sensorParent.SetCmdMask(ExecStateCmds.CORR_GAIN2 Or ExecStateCmds.CORR_GAIN2_STAT)
                PrepareToChangeStateInfo()
                _gain2CorrState = Value
                ' True sends "CORR:GAIN2:STAT 1" and False sends "CORR:GAIN2:STAT 0".
                _snsrComm.SendCommand(THREADING_MODEL.UNTHREADED_PSEUDO, "CORR:GAIN2:STAT " & IIf(_gain2CorrState, "1", "0"))
                RefreshStateAfterPropertyChange()
                RestartAfterChangeStateInfo()
                _sensorParent.SetCmdMask(ExecStateCmds.SERV_SENS_SNUM Or ExecStateCmds.SERV_SENS_TYPE Or ExecStateCmds.SERV_VERS_SYST Or ExecStateCmds.SERV_VERS_PROC Or ExecStateCmds.OPT Or ExecStateCmds.SERV_SENS_FREQ_MAX Or ExecStateCmds.SERV_SENS_FREQ_MIN Or ExecStateCmds.SERV_SENS_POW_USAB_MAX Or ExecStateCmds.SERV_SENS_POW_USAB_MIN Or ExecStateCmds.AVER_COUN Or ExecStateCmds.AVER_COUN_AUTO Or ExecStateCmds.AVER_STAT Or ExecStateCmds.AVER_SDET Or ExecStateCmds.MRAT Or ExecStateCmds.FREQ Or ExecStateCmds.SENS_POW_AC_RANG Or ExecStateCmds.SENS_POW_AC_RANG_AUTO Or ExecStateCmds.CORR_DCYC Or ExecStateCmds.CORR_DYCC_STAT Or ExecStateCmds.CORR_GAIN2 Or ExecStateCmds.CORR_GAIN2_STAT Or ExecStateCmds.UNIT_POW Or ExecStateCmds.INIT_CONT Or ExecStateCmds.TRIG_SOUR Or ExecStateCmds.TRIG_SLOP Or ExecStateCmds.TRIG_LEV Or ExecStateCmds.TRIG_HYST Or ExecStateCmds.TRIG_DELAY Or ExecStateCmds.TRIG_DELAY_AUTO Or ExecStateCmds.INP_TRIG_IMP Or ExecStateCmds.OUTP_REC_LIM_LOW Or ExecStateCmds.OUTP_REC_LIM_UPP Or ExecStateCmds.OUTP_REC_STAT Or ExecStateCmds.UOP_BAS_ROEN Or ExecStateCmds.SYST_DATE Or ExecStateCmds.SYST_TIME Or ExecStateCmds.OUTP_REC_FC)

            End If

        End Set
    End Property

    ''' <summary>
    ''' No command is sent for the range. Only the SENS_POW_AC_RANG bit is selected before the
    ''' refresh, and the value is stored in this instance's _range.
    ''' </summary>
    <System.ComponentModel.Category("Sense"), System.ComponentModel.Browsable(True), System.ComponentModel.DisplayName("Range"), System.ComponentModel.ReadOnly(True), System.ComponentModel.Bindable(False), System.ComponentModel.DefaultValue(1), System.ComponentModel.DesignOnly(False), System.ComponentModel.Description("Selects range 0 = LOW RANGE, 1 = HIGH RANGE or AUTO RANGE")> Overrides Property Range() As SENSOR_RANGE
        Get
            ' The getter reads _baseSensorState._range. The setter's refresh selects
            ' SENS_POW_AC_RANG only, not SENS_POW_AC_RANG_AUTO.
            Return _baseSensorState._range
        End Get
        Set(ByVal Value As SENSOR_RANGE)
            If _refreshingPropertyPage = False Then
                _sensorParent.SetCmdMask(ExecStateCmds.SENS_POW_AC_RANG)
                PrepareToChangeStateInfo()
                ' The range is stored on this instance only, while the grid reads _baseSensorState
                ' rather than this field.
                _range = Value
                RefreshStateAfterPropertyChange()
                RestartAfterChangeStateInfo()
                _sensorParent.SetCmdMask(ExecStateCmds.SERV_SENS_SNUM Or ExecStateCmds.SERV_SENS_TYPE Or ExecStateCmds.SERV_VERS_SYST Or ExecStateCmds.SERV_VERS_PROC Or ExecStateCmds.OPT Or ExecStateCmds.SERV_SENS_FREQ_MAX Or ExecStateCmds.SERV_SENS_FREQ_MIN Or ExecStateCmds.SERV_SENS_POW_USAB_MAX Or ExecStateCmds.SERV_SENS_POW_USAB_MIN Or ExecStateCmds.AVER_COUN Or ExecStateCmds.AVER_COUN_AUTO Or ExecStateCmds.AVER_STAT Or ExecStateCmds.AVER_SDET Or ExecStateCmds.MRAT Or ExecStateCmds.FREQ Or ExecStateCmds.SENS_POW_AC_RANG Or ExecStateCmds.SENS_POW_AC_RANG_AUTO Or ExecStateCmds.CORR_DCYC Or ExecStateCmds.CORR_DYCC_STAT Or ExecStateCmds.CORR_GAIN2 Or ExecStateCmds.CORR_GAIN2_STAT Or ExecStateCmds.UNIT_POW Or ExecStateCmds.INIT_CONT Or ExecStateCmds.TRIG_SOUR Or ExecStateCmds.TRIG_SLOP Or ExecStateCmds.TRIG_LEV Or ExecStateCmds.TRIG_HYST Or ExecStateCmds.TRIG_DELAY Or ExecStateCmds.TRIG_DELAY_AUTO Or ExecStateCmds.INP_TRIG_IMP Or ExecStateCmds.OUTP_REC_LIM_LOW Or ExecStateCmds.OUTP_REC_LIM_UPP Or ExecStateCmds.OUTP_REC_STAT Or ExecStateCmds.UOP_BAS_ROEN Or ExecStateCmds.SYST_DATE Or ExecStateCmds.SYST_TIME Or ExecStateCmds.OUTP_REC_FC)
            End If

        End Set
    End Property

    ''' <summary>
    ''' This read-only service value is taken from _baseSensorState. There is no setter, so the grid
    ''' cannot change it.
    ''' </summary>
    <System.ComponentModel.Category("Service"), System.ComponentModel.Browsable(True), System.ComponentModel.DisplayName("Maximum Frequency (Hz)"), ModesAttr(42I), System.ComponentModel.ReadOnly(True), System.ComponentModel.Bindable(False), System.ComponentModel.DefaultValue(18000000000.0R), System.ComponentModel.DesignOnly(False), System.ComponentModel.Description("Maximum calibrated frequency" & ControlChars.CrLf & ControlChars.CrLf & "SICL = SERV:SENS:FREQ:MAX?")> Overrides ReadOnly Property FrequencyMaximum() As Double
        Get
            Return _baseSensorState._frequencyMaximum
        End Get
    End Property

    ''' <summary>
    ''' This getter reads this instance's _fwVer, not the one in _baseSensorState. A Nothing version
    ''' reports "Ok", and fewer than three dot-separated fields report "Upgrade Available".
    ''' Otherwise the first three characters of the third field (all of a shorter one) are read as
    ''' a number. For example, "1.2.040" gives 40 and "Ok", while "1.2.033" gives 33 and "Upgrade
    ''' Available".
    ''' </summary>
    <System.ComponentModel.Category("Service"), System.ComponentModel.Browsable(True), System.ComponentModel.DisplayName("Sensor FW Update"), ModesAttr(42I), System.ComponentModel.ReadOnly(True), System.ComponentModel.Bindable(False), System.ComponentModel.DefaultValue("Ok"), System.ComponentModel.DesignOnly(False), System.ComponentModel.Description("Indicates the state of the firmware")> Overrides ReadOnly Property SensorFWUpdate() As String
        Get
            Dim n As Integer
            Dim r() As String
            ' IsNothing guards the Split below. With no version string, the getter falls through
            ' to the final Return.
            If Not IsNothing(_fwVer) Then
                r = _fwVer.Split("."c) '2.3.24
                ' GetUpperBound(0) is the last index, so three fields give 2. "2.3" gives 1 and
                ' returns here. The trailing example "2.3.24" passes this test, but its third
                ' field reads as 24, so it also reports Upgrade Available.
                If r.GetUpperBound(0) < 2 Then
                    Return "Upgrade Available"
                End If
                ' Up to three characters of the third field are read as a number, up to the first
                ' non-digit, so "77_x" gives 77.
                n = Val(r(2).Substring(0, Math.Min(3, r(2).Length)))
                ' 34 is the cut-off: a third field reading 33 or less reports Upgrade Available,
                ' and 34 or more reports Ok. An empty third field, as in "2.3.", gives Val("") = 0
                ' and so Upgrade Available.
                If n < 34 Then
                    Return "Upgrade Available"
                Else
                    Return "Ok"
                End If
            End If
            Return "Ok"
        End Get
    End Property


    ''' <summary>
    ''' Like the other service values, the minimum frequency is read straight from _baseSensorState.
    ''' </summary>
    <System.ComponentModel.Category("Service"), System.ComponentModel.Browsable(True), System.ComponentModel.DisplayName("Minimum Frequency (Hz)"), ModesAttr(42I), System.ComponentModel.ReadOnly(True), System.ComponentModel.Bindable(False), System.ComponentModel.DefaultValue(True), System.ComponentModel.DesignOnly(False), System.ComponentModel.Description("Minimum calibrated frequency" & ControlChars.CrLf & ControlChars.CrLf & "SICL = SERV:SENS:FREQ:MIN?")> Overrides ReadOnly Property FrequencyMinimum() As Double
        Get
            Return _baseSensorState._frequencyMinimum
        End Get
    End Property

    ''' <summary>
    ''' The power limits are read-only values passed through from _baseSensorState fields. No
    ''' command is sent from these rows.
    ''' </summary>
    <System.ComponentModel.Category("Service"), System.ComponentModel.Browsable(True), System.ComponentModel.DisplayName("Maximum Power (dBm)"), ModesAttr(42I), System.ComponentModel.ReadOnly(True), System.ComponentModel.Bindable(False), System.ComponentModel.DefaultValue(20.0R), System.ComponentModel.DesignOnly(False), System.ComponentModel.Description("Maximum calibrated power" & ControlChars.CrLf & ControlChars.CrLf & "SICL = SERV:SENS:POW:AVER:MAX?")> Overrides ReadOnly Property PowerMaximum() As Double
        Get
            Return _baseSensorState._powerMaximum
        End Get
    End Property

    <System.ComponentModel.Category("Service"), System.ComponentModel.Browsable(True), System.ComponentModel.DisplayName("Minimum Power (dBm)"), ModesAttr(42I), System.ComponentModel.ReadOnly(True), System.ComponentModel.Bindable(False), System.ComponentModel.DefaultValue(-60.0R), System.ComponentModel.DesignOnly(False), System.ComponentModel.Description("Minimum calibrated power" & ControlChars.CrLf & ControlChars.CrLf & "SICL = SERV:SENS:POW:AVER:MIN?")> Overrides ReadOnly Property PowerMinimum() As Double
        Get
            Return _baseSensorState._powerMinimum
        End Get
    End Property

    ''' <summary>
    ''' The serial number shown comes from _baseSensorState. CopyServiceInfo copies this instance's
    ''' _serialNumber instead.
    ''' </summary>
    <System.ComponentModel.Category("Service"), System.ComponentModel.DisplayName("Serial Number"), System.ComponentModel.Browsable(True), ModesAttr(42I), System.ComponentModel.ReadOnly(True), System.ComponentModel.Bindable(False), System.ComponentModel.DefaultValue(""), System.ComponentModel.DesignOnly(False), System.ComponentModel.Description("Sensor serial number" & ControlChars.CrLf & ControlChars.CrLf & "SICL = SERV:SENS:SNUM?")> Overrides ReadOnly Property SerialNumber() As String
        Get
            Return _baseSensorState._serialNumber
        End Get
    End Property

    ''' <summary>
    ''' FirmwareVersion reads _baseSensorState._fwVer, while SensorFWUpdate judges this instance's
    ''' _fwVer. The two rows describe the same text only when both fields hold it.
    ''' </summary>
    <System.ComponentModel.Category("Service"), System.ComponentModel.DisplayName("Firmware Version"), System.ComponentModel.Browsable(True), ModesAttr(42I), System.ComponentModel.ReadOnly(True), System.ComponentModel.Bindable(False), System.ComponentModel.DefaultValue(""), System.ComponentModel.DesignOnly(False), System.ComponentModel.Description("Version information" & ControlChars.CrLf & ControlChars.CrLf & "SICL = SERV:VERS:SYST?")> Overrides ReadOnly Property FirmwareVersion() As String
        Get
            Return _baseSensorState._fwVer
        End Get
    End Property

    ''' <summary>
    ''' The getter reads _baseSensorState._HW_FPGAVer, whereas TriggerSource splits this instance's
    ''' _HW_FPGAVer when INTERNAL is chosen.
    ''' </summary>
    <System.ComponentModel.Category("Service"), System.ComponentModel.DisplayName("Processor && FPGA Version Info"), System.ComponentModel.Browsable(True), ModesAttr(42I), System.ComponentModel.ReadOnly(True), System.ComponentModel.Bindable(False), System.ComponentModel.DefaultValue(""), System.ComponentModel.DesignOnly(False), System.ComponentModel.Description("Processor and FPGA version information" & ControlChars.CrLf & ControlChars.CrLf & "SICL = SERV:VERS:PROC?")> Overrides Property OtherVerionInfo() As String
        Get
            Return _baseSensorState._HW_FPGAVer
        End Get
        Set(ByVal Value As String)
            ' Any edit acts as a request to re-read. The entered text is discarded, the cached
            ' value is cleared, and only SERV_VERS_PROC is selected for the refresh.
            If _refreshingPropertyPage = False Then
                PrepareToChangeStateInfo()
                ' If this field is still Nothing when TriggerSource is set to INTERNAL, the comma
                ' Split there throws NullReferenceException.
                _HW_FPGAVer = Nothing
                _sensorParent.SetCmdMask(ExecStateCmds.SERV_VERS_PROC)
                RefreshStateAfterPropertyChange()
                RestartAfterChangeStateInfo()
                _sensorParent.SetCmdMask(ExecStateCmds.SERV_SENS_SNUM Or ExecStateCmds.SERV_SENS_TYPE Or ExecStateCmds.SERV_VERS_SYST Or ExecStateCmds.SERV_VERS_PROC Or ExecStateCmds.OPT Or ExecStateCmds.SERV_SENS_FREQ_MAX Or ExecStateCmds.SERV_SENS_FREQ_MIN Or ExecStateCmds.SERV_SENS_POW_USAB_MAX Or ExecStateCmds.SERV_SENS_POW_USAB_MIN Or ExecStateCmds.AVER_COUN Or ExecStateCmds.AVER_COUN_AUTO Or ExecStateCmds.AVER_STAT Or ExecStateCmds.AVER_SDET Or ExecStateCmds.MRAT Or ExecStateCmds.FREQ Or ExecStateCmds.SENS_POW_AC_RANG Or ExecStateCmds.SENS_POW_AC_RANG_AUTO Or ExecStateCmds.CORR_DCYC Or ExecStateCmds.CORR_DYCC_STAT Or ExecStateCmds.CORR_GAIN2 Or ExecStateCmds.CORR_GAIN2_STAT Or ExecStateCmds.UNIT_POW Or ExecStateCmds.INIT_CONT Or ExecStateCmds.TRIG_SOUR Or ExecStateCmds.TRIG_SLOP Or ExecStateCmds.TRIG_LEV Or ExecStateCmds.TRIG_HYST Or ExecStateCmds.TRIG_DELAY Or ExecStateCmds.TRIG_DELAY_AUTO Or ExecStateCmds.INP_TRIG_IMP Or ExecStateCmds.OUTP_REC_LIM_LOW Or ExecStateCmds.OUTP_REC_LIM_UPP Or ExecStateCmds.OUTP_REC_STAT Or ExecStateCmds.UOP_BAS_ROEN Or ExecStateCmds.SYST_DATE Or ExecStateCmds.SYST_TIME Or ExecStateCmds.OUTP_REC_FC)

            End If

        End Set

    End Property

    ''' <summary>
    ''' The grid shows a prompt. Any entered text containing a Y in either case, such as "y" or
    ''' "yes", copies the service fields to the clipboard. Any other text does nothing.
    ''' </summary>
    <System.ComponentModel.Category("Service"), System.ComponentModel.Browsable(True), System.ComponentModel.DisplayName("Copy Service Info"), ModesAttr(42I), System.ComponentModel.ReadOnly(True), System.ComponentModel.Bindable(False), System.ComponentModel.DefaultValue(""), System.ComponentModel.DesignOnly(False), System.ComponentModel.Description("Sensor model number" & ControlChars.CrLf & ControlChars.CrLf & "SICL = SERV:SENS:TYPE?")> Overrides Property CopyServiceInfo() As String
        Get
            ' The getter never returns a stored value, so the row always shows this prompt. Only
            ' the setter acts.
            Return "Copy Service Info (Y/N)?"
        End Get
        Set(ByVal Value As String)

            ' ToUpper and Contains run outside the Try, so a Nothing Value throws
            ' NullReferenceException here instead of being swallowed. A Y anywhere matches, so
            ' "key" or "ANY" also copy, while "n" or "" do nothing.
            If Value.ToUpper.Trim.Contains("Y") Then
                ' Every failure inside this block is swallowed. That covers a Nothing field whose
                ' ToString throws, and a clipboard held open by another process. The clipboard is
                ' left as it was, or empty if Clear had already run.
                Try
                    ' Each AppendLine ends with Environment.NewLine, so the clipboard text holds
                    ' one field per line, nine lines in all.
                    Dim sb As New Text.StringBuilder

                    ' These lines read this instance's fields, while the grid getters read
                    ' _baseSensorState, so the copied text can differ from what is displayed.
                    sb.AppendLine("Model Number = " + _modelNumber.ToString)
                    sb.AppendLine("Serial Number = " + _serialNumber.ToString)
                    sb.AppendLine("Firmware Version = " + _fwVer.ToString)
                    ' If _hw_FPGAVer is Nothing, as an edit of OtherVerionInfo leaves it, ToString
                    ' throws here before Clear has run. The clipboard then keeps its previous
                    ' contents.
                    sb.AppendLine("Processor & FPGA Version Info = " + _HW_FPGAVer.ToString)
                    ' The numeric fields use Double.ToString with the current culture, so the
                    ' decimal separator in the copied text follows that culture.
                    sb.AppendLine("Maximimum Frequency = " + _frequencyMaximum.ToString)
                    sb.AppendLine("Minimum Frequency = " + _frequencyMinimum.ToString)
                    sb.AppendLine("Maximum Power = " + _powerMaximum.ToString)
                    sb.AppendLine("Minimum Power = " + _powerMinimum.ToString)
                    ' SensorFWUpdate is computed again from this instance's _fwVer, the same
                    ' source the grid's Sensor FW Update row uses, so this line matches that row.
                    sb.AppendLine("Sensor FW Update = " & SensorFWUpdate)

                    ' Clipboard access requires an STA thread. On any other thread it throws
                    ' ThreadStateException, which the Catch swallows.
                    Clipboard.Clear()
                    ' The text passed to SetText is never empty, since each of the nine lines
                    ' carries at least its label.
                    Clipboard.SetText(sb.ToString)

                Catch ex As Exception
                End Try
            End If
        End Set

    End Property


    ''' <summary>
    ''' ModelNumber reads _baseSensorState, while the copied service text uses this instance's
    ''' _modelNumber.
    ''' </summary>
    <System.ComponentModel.Category("Service"), System.ComponentModel.Browsable(True), System.ComponentModel.DisplayName("Model Number"), ModesAttr(42I), System.ComponentModel.ReadOnly(True), System.ComponentModel.Bindable(False), System.ComponentModel.DefaultValue(""), System.ComponentModel.DesignOnly(False), System.ComponentModel.Description("Sensor model number" & ControlChars.CrLf & ControlChars.CrLf & "SICL = SERV:SENS:TYPE?")> Overrides ReadOnly Property ModelNumber() As String
        Get
            Return _baseSensorState._modelNumber
        End Get
    End Property

    ''' <summary>
    ''' The getter reads _baseSensorState._units. The setter sends UNIT:POW and re-reads only
    ''' UNIT_POW.
    ''' </summary>
    <System.ComponentModel.Category("Units"), System.ComponentModel.DisplayName("Units (W or dBm)"), System.ComponentModel.Browsable(True), ModesAttr(41I), System.ComponentModel.ReadOnly(True), System.ComponentModel.Bindable(False), System.ComponentModel.DefaultValue(0), System.ComponentModel.DesignOnly(False), System.ComponentModel.Description("Power measurement unuts (dBm or W)" & ControlChars.CrLf & ControlChars.CrLf & "SCIP = UNIT:POW [DBM|W]")> Overrides Property Units() As MEAS_UNITS
        Get
            Return _baseSensorState._units
        End Get
        Set(ByVal Value As MEAS_UNITS)
            If _refreshingPropertyPage = False Then
                ' Only UNIT_POW is selected, so changing the units re-reads just the unit setting.
                _sensorParent.SetCmdMask(ExecStateCmds.UNIT_POW)
                PrepareToChangeStateInfo()
                _units = Value
                ' Any value other than MEAS_UNITS.dBm sends W.
                _snsrComm.SendCommand(THREADING_MODEL.UNTHREADED_PSEUDO, "UNIT:POW " & IIf(_units = MEAS_UNITS.dBm, "DBM", "W"))
                RefreshStateAfterPropertyChange()
                RestartAfterChangeStateInfo()
                _sensorParent.SetCmdMask(ExecStateCmds.SERV_SENS_SNUM Or ExecStateCmds.SERV_SENS_TYPE Or ExecStateCmds.SERV_VERS_SYST Or ExecStateCmds.SERV_VERS_PROC Or ExecStateCmds.OPT Or ExecStateCmds.SERV_SENS_FREQ_MAX Or ExecStateCmds.SERV_SENS_FREQ_MIN Or ExecStateCmds.SERV_SENS_POW_USAB_MAX Or ExecStateCmds.SERV_SENS_POW_USAB_MIN Or ExecStateCmds.AVER_COUN Or ExecStateCmds.AVER_COUN_AUTO Or ExecStateCmds.AVER_STAT Or ExecStateCmds.AVER_SDET Or ExecStateCmds.MRAT Or ExecStateCmds.FREQ Or ExecStateCmds.SENS_POW_AC_RANG Or ExecStateCmds.SENS_POW_AC_RANG_AUTO Or ExecStateCmds.CORR_DCYC Or ExecStateCmds.CORR_DYCC_STAT Or ExecStateCmds.CORR_GAIN2 Or ExecStateCmds.CORR_GAIN2_STAT Or ExecStateCmds.UNIT_POW Or ExecStateCmds.INIT_CONT Or ExecStateCmds.TRIG_SOUR Or ExecStateCmds.TRIG_SLOP Or ExecStateCmds.TRIG_LEV Or ExecStateCmds.TRIG_HYST Or ExecStateCmds.TRIG_DELAY Or ExecStateCmds.TRIG_DELAY_AUTO Or ExecStateCmds.INP_TRIG_IMP Or ExecStateCmds.OUTP_REC_LIM_LOW Or ExecStateCmds.OUTP_REC_LIM_UPP Or ExecStateCmds.OUTP_REC_STAT Or ExecStateCmds.UOP_BAS_ROEN Or ExecStateCmds.SYST_DATE Or ExecStateCmds.SYST_TIME Or ExecStateCmds.OUTP_REC_FC)
            End If

        End Set
    End Property

    ''' <summary>
    ''' The setter's mask also selects the trigger source and both delay commands, so those are
    ''' re-read along with INIT:CONT.
    ''' </summary>
    <System.ComponentModel.Category("Trigger"), System.ComponentModel.Browsable(True), System.ComponentModel.DisplayName("Continuous Trigger Enabled"), ModesAttr(41I), System.ComponentModel.ReadOnly(True), System.ComponentModel.Bindable(False), System.ComponentModel.DefaultValue(True), System.ComponentModel.DesignOnly(False), System.ComponentModel.Description("Inidicates if continuous triggering of measurments will occur. If set to true, constant, intermediate will be displayed. If false, results are returned upon completion of the entire measurement." & ControlChars.CrLf & ControlChars.CrLf & "SICL = INIT:CONT [0|1]")> Overrides Property INT_CONT_TRIG() As Boolean
        Get
            Return _baseSensorState._continuousTrigger
        End Get
        Set(ByVal Value As Boolean)

            If _refreshingPropertyPage = False Then
                _sensorParent.SetCmdMask(ExecStateCmds.INIT_CONT Or ExecStateCmds.TRIG_SOUR Or ExecStateCmds.TRIG_DELAY Or ExecStateCmds.TRIG_DELAY_AUTO)
                PrepareToChangeStateInfo()
                _continuousTrigger = Value
                ' The Integer 1 or 0 from IIf is turned into text with ToString, so True sends
                ' "INIT:CONT 1" and False sends "INIT:CONT 0".
                _snsrComm.SendCommand(THREADING_MODEL.UNTHREADED_PSEUDO, "INIT:CONT " & IIf(_continuousTrigger, 1, 0).ToString)
                RefreshStateAfterPropertyChange()
                RestartAfterChangeStateInfo()
                _sensorParent.SetCmdMask(ExecStateCmds.SERV_SENS_SNUM Or ExecStateCmds.SERV_SENS_TYPE Or ExecStateCmds.SERV_VERS_SYST Or ExecStateCmds.SERV_VERS_PROC Or ExecStateCmds.OPT Or ExecStateCmds.SERV_SENS_FREQ_MAX Or ExecStateCmds.SERV_SENS_FREQ_MIN Or ExecStateCmds.SERV_SENS_POW_USAB_MAX Or ExecStateCmds.SERV_SENS_POW_USAB_MIN Or ExecStateCmds.AVER_COUN Or ExecStateCmds.AVER_COUN_AUTO Or ExecStateCmds.AVER_STAT Or ExecStateCmds.AVER_SDET Or ExecStateCmds.MRAT Or ExecStateCmds.FREQ Or ExecStateCmds.SENS_POW_AC_RANG Or ExecStateCmds.SENS_POW_AC_RANG_AUTO Or ExecStateCmds.CORR_DCYC Or ExecStateCmds.CORR_DYCC_STAT Or ExecStateCmds.CORR_GAIN2 Or ExecStateCmds.CORR_GAIN2_STAT Or ExecStateCmds.UNIT_POW Or ExecStateCmds.INIT_CONT Or ExecStateCmds.TRIG_SOUR Or ExecStateCmds.TRIG_SLOP Or ExecStateCmds.TRIG_LEV Or ExecStateCmds.TRIG_HYST Or ExecStateCmds.TRIG_DELAY Or ExecStateCmds.TRIG_DELAY_AUTO Or ExecStateCmds.INP_TRIG_IMP Or ExecStateCmds.OUTP_REC_LIM_LOW Or ExecStateCmds.OUTP_REC_LIM_UPP Or ExecStateCmds.OUTP_REC_STAT Or ExecStateCmds.UOP_BAS_ROEN Or ExecStateCmds.SYST_DATE Or ExecStateCmds.SYST_TIME Or ExecStateCmds.OUTP_REC_FC)

            End If

        End Set
    End Property
    ''' <summary>
    ''' Returns True only for a non-empty string whose every character matches [0-9a-fA-F]. Len of
    ''' Nothing is 0, so Nothing returns False. Mid is 1-based, which is why the loop starts at 1.
    ''' </summary>
    Function IsHex(ByVal strInput As String) As Boolean

        If Len(strInput) > 0 Then
            'check that all characters are in the legal range.
            For i As Integer = 1 To Len(strInput)
                'check for legal chars
                If Not Mid(strInput, i, 1) Like "[0-9a-fA-F]" Then
                    ' The loop stops at the first character outside the pattern, so "1G2" returns
                    ' False at its second character without checking the third.
                    Return False
                End If
            Next
            ' A string such as "1aF" reaches this point and returns True.
            Return True
        Else
            Return False
        End If

    End Function


    ''' <summary>
    ''' TriggerSlope also calls this setter, switching the source to IMMEDIATE and back. Each run of
    ''' this setter ends by setting the full mask, even when it is called from there.
    ''' </summary>
    <System.ComponentModel.Category("Trigger"), System.ComponentModel.Browsable(True), System.ComponentModel.DisplayName("Trigger Source"), ModesAttr(41I), System.ComponentModel.ReadOnly(True), System.ComponentModel.Bindable(False), System.ComponentModel.DefaultValue(0), System.ComponentModel.DesignOnly(False), System.ComponentModel.Description("Determines the source of the measurement trigger" & ControlChars.CrLf & ControlChars.CrLf & "SICL = TRIG:SEQ:SOUR [BUS|INT|EXT|HOLD|IMM]")> Overrides Property TriggerSource() As TRIGGER_SOURCE
        Get
            Return _baseSensorState._triggerSource
        End Get
        Set(ByVal Value As TRIGGER_SOURCE)
            ' While the page is refreshing, the source is not checked, not sent and not passed to
            ' the parent.
            If _refreshingPropertyPage = False Then
                ' Only TRIG_SOUR is selected, so the refresh inside this setter re-reads the
                ' source alone. When TriggerSlope calls this setter, this replaces the
                ' seven-command trigger mask that TriggerSlope chose.
                _sensorParent.SetCmdMask(ExecStateCmds.TRIG_SOUR)
                PrepareToChangeStateInfo()
                ' Only INTERNAL goes through the firmware and FPGA check. EXTERNAL, IMMEDIATE and
                ' any other member are stored as given in the Else branch.
                If Value = TRIGGER_SOURCE.INTERNAL Then
                    Dim r() As String
                    Dim c() As String

                    ' When INTERNAL is chosen, _fwVer and _HW_FPGAVer must not be Nothing, because
                    ' Split on Nothing throws NullReferenceException.
                    r = _fwVer.Split("."c)
                    c = _HW_FPGAVer.Split(","c)

                    Dim fwSupported As Integer = 1
                    Dim fpgaSupported As Boolean = True

                    ' fwSupported is the Integer 1 and True converts to -1, so 1 And True
                    ' evaluates as 1 And -1 = 1, which converts back to True.
                    If fwSupported And fpgaSupported Then
                        _triggerSource = Value
                    Else
                        MessageBox.Show("Internal trigger not supported by this version of firmware/FPGA. Trigger source forced to immediate. Consult the factory for upgrade information.", "Set Trigger Source", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                        _triggerSource = TRIGGER_SOURCE.IMMEDIATE
                    End If
                Else
                    _triggerSource = Value
                End If

                ' Only INTERNAL, EXTERNAL and IMMEDIATE assign cmd here. For any other member, cmd
                ' still holds the text from the last setter that wrote it when the send below
                ' runs.
                Select Case _triggerSource
                    Case TRIGGER_SOURCE.INTERNAL
                        cmd = "TRIG:SOUR INT"
                    Case TRIGGER_SOURCE.EXTERNAL
                        cmd = "TRIG:SOUR EXT"
                    Case TRIGGER_SOURCE.IMMEDIATE
                        cmd = "TRIG:SOUR IMM"

                End Select
                _snsrComm.SendCommand(THREADING_MODEL.UNTHREADED_PSEUDO, cmd)
                ' The parent is told the source that is actually in effect, which is IMMEDIATE
                ' whenever the support check forces it.
                _sensorParent.UpdateTriggerSource(_triggerSource)
                ' The parent is told the source before the refresh runs.
                RefreshStateAfterPropertyChange()
                RestartAfterChangeStateInfo()
                _sensorParent.SetCmdMask(ExecStateCmds.SERV_SENS_SNUM Or ExecStateCmds.SERV_SENS_TYPE Or ExecStateCmds.SERV_VERS_SYST Or ExecStateCmds.SERV_VERS_PROC Or ExecStateCmds.OPT Or ExecStateCmds.SERV_SENS_FREQ_MAX Or ExecStateCmds.SERV_SENS_FREQ_MIN Or ExecStateCmds.SERV_SENS_POW_USAB_MAX Or ExecStateCmds.SERV_SENS_POW_USAB_MIN Or ExecStateCmds.AVER_COUN Or ExecStateCmds.AVER_COUN_AUTO Or ExecStateCmds.AVER_STAT Or ExecStateCmds.AVER_SDET Or ExecStateCmds.MRAT Or ExecStateCmds.FREQ Or ExecStateCmds.SENS_POW_AC_RANG Or ExecStateCmds.SENS_POW_AC_RANG_AUTO Or ExecStateCmds.CORR_DCYC Or ExecStateCmds.CORR_DYCC_STAT Or ExecStateCmds.CORR_GAIN2 Or ExecStateCmds.CORR_GAIN2_STAT Or ExecStateCmds.UNIT_POW Or ExecStateCmds.INIT_CONT Or ExecStateCmds.TRIG_SOUR Or ExecStateCmds.TRIG_SLOP Or ExecStateCmds.TRIG_LEV Or ExecStateCmds.TRIG_HYST Or ExecStateCmds.TRIG_DELAY Or ExecStateCmds.TRIG_DELAY_AUTO Or ExecStateCmds.INP_TRIG_IMP Or ExecStateCmds.OUTP_REC_LIM_LOW Or ExecStateCmds.OUTP_REC_LIM_UPP Or ExecStateCmds.OUTP_REC_STAT Or ExecStateCmds.UOP_BAS_ROEN Or ExecStateCmds.SYST_DATE Or ExecStateCmds.SYST_TIME Or ExecStateCmds.OUTP_REC_FC)
            End If

        End Set
    End Property

    ''' <summary>
    ''' Changing the slope while the source is external first switches the source to immediate, then
    ''' sends the slope, then restores external. Both the switch and the restore go through the
    ''' TriggerSource property, so each one runs that setter in full: it sends TRIG:SOUR, tells the
    ''' parent, refreshes, and ends by setting the full command mask.
    ''' </summary>
    <System.ComponentModel.Category("Trigger"), System.ComponentModel.Browsable(True), System.ComponentModel.DisplayName("Trigger Slope"), ModesAttr(41I), System.ComponentModel.ReadOnly(True), System.ComponentModel.Bindable(False), System.ComponentModel.DefaultValue(1), System.ComponentModel.DesignOnly(False), System.ComponentModel.Description("If external or internal triggering is enabled, it determines if the trigger will occur on the positive or negave slope of the triger source" & ControlChars.CrLf & ControlChars.CrLf & "SICL = TRIG:SLOP [POS|NEG]")> Overrides Property TriggerSlope() As TRIGGER_SLOPE
        Get
            Return _baseSensorState._triggerSlope
        End Get
        Set(ByVal Value As TRIGGER_SLOPE)

            If Not _refreshingPropertyPage Then
                ' -1 marks that the source was not switched, so no restore is needed below.
                Dim saveSource As Integer = -1
                ' The whole trigger group of seven commands is selected: source, slope, level,
                ' hysteresis, both delay settings and impedance. When the source is external, the
                ' nested TriggerSource calls replace this mask before the final refresh.
                _sensorParent.SetCmdMask(ExecStateCmds.TRIG_SOUR Or ExecStateCmds.TRIG_SLOP Or ExecStateCmds.TRIG_LEV Or ExecStateCmds.TRIG_HYST Or ExecStateCmds.TRIG_DELAY Or ExecStateCmds.TRIG_DELAY_AUTO Or ExecStateCmds.INP_TRIG_IMP)
                ' Each nested TriggerSource call below runs its own PrepareToChangeStateInfo and
                ' RestartAfterChangeStateInfo pair inside the pair opened here.
                PrepareToChangeStateInfo()
                'TRIG:SLOP setting only applies to external triggering
                If TriggerSource = TRIGGER_SOURCE.EXTERNAL Then
                    ' The getter reads _baseSensorState, so the saved source is the one the sensor
                    ' state last held.
                    saveSource = TriggerSource
                    ' After this nested setter returns, the trigger-only mask set above has been
                    ' replaced by the full mask.
                    TriggerSource = TRIGGER_SOURCE.IMMEDIATE
                End If
                ' The slope is stored after any switch to immediate. A slope set while the source
                ' was external therefore goes out while the source is immediate.
                _triggerSlope = Value
                ' Only NEGATIVE and POSITIVE set cmd. For any other value, cmd keeps the text the
                ' nested TriggerSource call last set, or the text an earlier setter left.
                Select Case _triggerSlope
                    Case TRIGGER_SLOPE.NEGATIVE
                        cmd = "TRIG:SLOP NEG"
                    Case TRIGGER_SLOPE.POSITIVE
                        cmd = "TRIG:SLOP POS"
                End Select
                _snsrComm.SendCommand(THREADING_MODEL.UNTHREADED_PSEUDO, cmd)
                'NOW SET THE TRIGGER SOURCE BACK TO ITS PREVIOUS SETTING IF IT WAS EXTERNAL
                If saveSource <> -1 Then
                    ' Option Strict Off lets the Integer convert back to TRIGGER_SOURCE here. The
                    ' nested setter sends TRIG:SOUR EXT again.
                    TriggerSource = saveSource
                    ' PerformClick raises the menu item's Click handler as though the user had
                    ' clicked it. This happens only when the external source was restored.
                    If _sensorParent.mnuTSContinuous.Checked = True Then
                        _sensorParent.mnuTSContinuous.PerformClick()
                    End If
                End If
                ' When the source was external, this is the third refresh: one ran inside each
                ' nested TriggerSource call, and this one runs under the full mask the second of
                ' those calls left. Otherwise it runs once, under the seven-command trigger mask.
                RefreshStateAfterPropertyChange()
                RestartAfterChangeStateInfo()
                _sensorParent.SetCmdMask(ExecStateCmds.SERV_SENS_SNUM Or ExecStateCmds.SERV_SENS_TYPE Or ExecStateCmds.SERV_VERS_SYST Or ExecStateCmds.SERV_VERS_PROC Or ExecStateCmds.OPT Or ExecStateCmds.SERV_SENS_FREQ_MAX Or ExecStateCmds.SERV_SENS_FREQ_MIN Or ExecStateCmds.SERV_SENS_POW_USAB_MAX Or ExecStateCmds.SERV_SENS_POW_USAB_MIN Or ExecStateCmds.AVER_COUN Or ExecStateCmds.AVER_COUN_AUTO Or ExecStateCmds.AVER_STAT Or ExecStateCmds.AVER_SDET Or ExecStateCmds.MRAT Or ExecStateCmds.FREQ Or ExecStateCmds.SENS_POW_AC_RANG Or ExecStateCmds.SENS_POW_AC_RANG_AUTO Or ExecStateCmds.CORR_DCYC Or ExecStateCmds.CORR_DYCC_STAT Or ExecStateCmds.CORR_GAIN2 Or ExecStateCmds.CORR_GAIN2_STAT Or ExecStateCmds.UNIT_POW Or ExecStateCmds.INIT_CONT Or ExecStateCmds.TRIG_SOUR Or ExecStateCmds.TRIG_SLOP Or ExecStateCmds.TRIG_LEV Or ExecStateCmds.TRIG_HYST Or ExecStateCmds.TRIG_DELAY Or ExecStateCmds.TRIG_DELAY_AUTO Or ExecStateCmds.INP_TRIG_IMP Or ExecStateCmds.OUTP_REC_LIM_LOW Or ExecStateCmds.OUTP_REC_LIM_UPP Or ExecStateCmds.OUTP_REC_STAT Or ExecStateCmds.UOP_BAS_ROEN Or ExecStateCmds.SYST_DATE Or ExecStateCmds.SYST_TIME Or ExecStateCmds.OUTP_REC_FC)

            End If

        End Set
    End Property

    ''' <summary>
    ''' The narrowed mask matches TriggerSlope's, so the refresh re-reads all seven trigger
    ''' commands.
    ''' </summary>
    <System.ComponentModel.Category("Trigger"), System.ComponentModel.Browsable(True), System.ComponentModel.DisplayName("Trigger Level (dBm)"), ModesAttr(41I), System.ComponentModel.ReadOnly(True), System.ComponentModel.Bindable(False), System.ComponentModel.DesignOnly(False), System.ComponentModel.Description("When trigger source is INT, a trigger is recognized when the signal level transits this value." & ControlChars.CrLf & ControlChars.CrLf & "SICL = TRIG:LEV [MIN|MAX|DEF|Value]")> Overrides Property TriggerLevel() As Double
        Get
            Return _baseSensorState._triggerLevel
        End Get
        Set(ByVal Value As Double)

            If _refreshingPropertyPage = False Then
                ' The narrowed mask selects the whole trigger group, so the refresh re-reads all
                ' trigger settings together.
                _sensorParent.SetCmdMask(ExecStateCmds.TRIG_SOUR Or ExecStateCmds.TRIG_SLOP Or ExecStateCmds.TRIG_LEV Or ExecStateCmds.TRIG_HYST Or ExecStateCmds.TRIG_DELAY Or ExecStateCmds.TRIG_DELAY_AUTO Or ExecStateCmds.INP_TRIG_IMP)
                PrepareToChangeStateInfo()
                _triggerLevel = Value
                ' Globals.DoubleToSensorString formats the number here, unlike DutyCycle and
                ' Gain2Correction, which use Double.ToString.
                cmd = "TRIG:LEV " & Globals.DoubleToSensorString(_triggerLevel)
                _snsrComm.SendCommand(THREADING_MODEL.UNTHREADED_PSEUDO, cmd)
                RefreshStateAfterPropertyChange()
                RestartAfterChangeStateInfo()
                _sensorParent.SetCmdMask(ExecStateCmds.SERV_SENS_SNUM Or ExecStateCmds.SERV_SENS_TYPE Or ExecStateCmds.SERV_VERS_SYST Or ExecStateCmds.SERV_VERS_PROC Or ExecStateCmds.OPT Or ExecStateCmds.SERV_SENS_FREQ_MAX Or ExecStateCmds.SERV_SENS_FREQ_MIN Or ExecStateCmds.SERV_SENS_POW_USAB_MAX Or ExecStateCmds.SERV_SENS_POW_USAB_MIN Or ExecStateCmds.AVER_COUN Or ExecStateCmds.AVER_COUN_AUTO Or ExecStateCmds.AVER_STAT Or ExecStateCmds.AVER_SDET Or ExecStateCmds.MRAT Or ExecStateCmds.FREQ Or ExecStateCmds.SENS_POW_AC_RANG Or ExecStateCmds.SENS_POW_AC_RANG_AUTO Or ExecStateCmds.CORR_DCYC Or ExecStateCmds.CORR_DYCC_STAT Or ExecStateCmds.CORR_GAIN2 Or ExecStateCmds.CORR_GAIN2_STAT Or ExecStateCmds.UNIT_POW Or ExecStateCmds.INIT_CONT Or ExecStateCmds.TRIG_SOUR Or ExecStateCmds.TRIG_SLOP Or ExecStateCmds.TRIG_LEV Or ExecStateCmds.TRIG_HYST Or ExecStateCmds.TRIG_DELAY Or ExecStateCmds.TRIG_DELAY_AUTO Or ExecStateCmds.INP_TRIG_IMP Or ExecStateCmds.OUTP_REC_LIM_LOW Or ExecStateCmds.OUTP_REC_LIM_UPP Or ExecStateCmds.OUTP_REC_STAT Or ExecStateCmds.UOP_BAS_ROEN Or ExecStateCmds.SYST_DATE Or ExecStateCmds.SYST_TIME Or ExecStateCmds.OUTP_REC_FC)

            End If

        End Set
    End Property

    ''' <summary>
    ''' Hysteresis is the only trigger row typed Single. Its getter returns
    ''' _baseSensorState._triggerHysteresis.
    ''' </summary>
    <System.ComponentModel.Category("Trigger"), System.ComponentModel.Browsable(True), System.ComponentModel.DisplayName("Hysteresis (dB)"), ModesAttr(41I), System.ComponentModel.ReadOnly(True), System.ComponentModel.Bindable(False), System.ComponentModel.DesignOnly(False), System.ComponentModel.Description("If the trigger source is INT, hysteresis determines the additional signal level change required before the next trigger can be recognized." & ControlChars.CrLf & ControlChars.CrLf & "SICL = TRIG:HSYT value")> Overrides Property TriggerHysteresis() As Single
        Get
            Return _baseSensorState._triggerHysteresis
        End Get
        Set(ByVal Value As Single)

            If _refreshingPropertyPage = False Then
                _sensorParent.SetCmdMask(ExecStateCmds.TRIG_SOUR Or ExecStateCmds.TRIG_SLOP Or ExecStateCmds.TRIG_LEV Or ExecStateCmds.TRIG_HYST Or ExecStateCmds.TRIG_DELAY Or ExecStateCmds.TRIG_DELAY_AUTO Or ExecStateCmds.INP_TRIG_IMP)
                PrepareToChangeStateInfo()
                _triggerHysteresis = Value
                ' The Single is widened to Double before formatting. For example, 0.1F widens to
                ' 0.100000001490116, and that longer number is what gets formatted.
                cmd = "TRIG:HYST " & Globals.DoubleToSensorString(_triggerHysteresis)
                _snsrComm.SendCommand(THREADING_MODEL.UNTHREADED_PSEUDO, cmd)
                RefreshStateAfterPropertyChange()
                RestartAfterChangeStateInfo()
                _sensorParent.SetCmdMask(ExecStateCmds.SERV_SENS_SNUM Or ExecStateCmds.SERV_SENS_TYPE Or ExecStateCmds.SERV_VERS_SYST Or ExecStateCmds.SERV_VERS_PROC Or ExecStateCmds.OPT Or ExecStateCmds.SERV_SENS_FREQ_MAX Or ExecStateCmds.SERV_SENS_FREQ_MIN Or ExecStateCmds.SERV_SENS_POW_USAB_MAX Or ExecStateCmds.SERV_SENS_POW_USAB_MIN Or ExecStateCmds.AVER_COUN Or ExecStateCmds.AVER_COUN_AUTO Or ExecStateCmds.AVER_STAT Or ExecStateCmds.AVER_SDET Or ExecStateCmds.MRAT Or ExecStateCmds.FREQ Or ExecStateCmds.SENS_POW_AC_RANG Or ExecStateCmds.SENS_POW_AC_RANG_AUTO Or ExecStateCmds.CORR_DCYC Or ExecStateCmds.CORR_DYCC_STAT Or ExecStateCmds.CORR_GAIN2 Or ExecStateCmds.CORR_GAIN2_STAT Or ExecStateCmds.UNIT_POW Or ExecStateCmds.INIT_CONT Or ExecStateCmds.TRIG_SOUR Or ExecStateCmds.TRIG_SLOP Or ExecStateCmds.TRIG_LEV Or ExecStateCmds.TRIG_HYST Or ExecStateCmds.TRIG_DELAY Or ExecStateCmds.TRIG_DELAY_AUTO Or ExecStateCmds.INP_TRIG_IMP Or ExecStateCmds.OUTP_REC_LIM_LOW Or ExecStateCmds.OUTP_REC_LIM_UPP Or ExecStateCmds.OUTP_REC_STAT Or ExecStateCmds.UOP_BAS_ROEN Or ExecStateCmds.SYST_DATE Or ExecStateCmds.SYST_TIME Or ExecStateCmds.OUTP_REC_FC)

            End If

        End Set
    End Property

    ''' <summary>
    ''' Browsable(False) hides this row from the property grid, so only code that assigns the
    ''' property reaches the setter.
    ''' </summary>
    <System.ComponentModel.Category("Trigger"), System.ComponentModel.Browsable(False), System.ComponentModel.DisplayName("Trig Delay Auto"), ModesAttr(41I), System.ComponentModel.ReadOnly(True), System.ComponentModel.Bindable(False), System.ComponentModel.DesignOnly(False), System.ComponentModel.Description("Enables or disables automatic trigger delay." & ControlChars.CrLf & ControlChars.CrLf & "SICL = TRIG:DELAY:AUTO [0|1]")> Overrides Property TriggerDelayAuto() As Boolean
        Get
            Return _baseSensorState._triggerDelayAuto
        End Get
        Set(ByVal Value As Boolean)
            If _refreshingPropertyPage = False Then
                _sensorParent.SetCmdMask(ExecStateCmds.TRIG_SOUR Or ExecStateCmds.TRIG_SLOP Or ExecStateCmds.TRIG_LEV Or ExecStateCmds.TRIG_HYST Or ExecStateCmds.TRIG_DELAY Or ExecStateCmds.TRIG_DELAY_AUTO Or ExecStateCmds.INP_TRIG_IMP)
                PrepareToChangeStateInfo()
                _triggerDelayAuto = Value
                ' True sends "TRIG:DELAY:AUTO 1" and False sends "TRIG:DELAY:AUTO 0".
                cmd = "TRIG:DELAY:AUTO " & IIf(_triggerDelayAuto, "1", "0")
                _snsrComm.SendCommand(THREADING_MODEL.UNTHREADED_PSEUDO, cmd)
                RefreshStateAfterPropertyChange()
                RestartAfterChangeStateInfo()
                _sensorParent.SetCmdMask(ExecStateCmds.SERV_SENS_SNUM Or ExecStateCmds.SERV_SENS_TYPE Or ExecStateCmds.SERV_VERS_SYST Or ExecStateCmds.SERV_VERS_PROC Or ExecStateCmds.OPT Or ExecStateCmds.SERV_SENS_FREQ_MAX Or ExecStateCmds.SERV_SENS_FREQ_MIN Or ExecStateCmds.SERV_SENS_POW_USAB_MAX Or ExecStateCmds.SERV_SENS_POW_USAB_MIN Or ExecStateCmds.AVER_COUN Or ExecStateCmds.AVER_COUN_AUTO Or ExecStateCmds.AVER_STAT Or ExecStateCmds.AVER_SDET Or ExecStateCmds.MRAT Or ExecStateCmds.FREQ Or ExecStateCmds.SENS_POW_AC_RANG Or ExecStateCmds.SENS_POW_AC_RANG_AUTO Or ExecStateCmds.CORR_DCYC Or ExecStateCmds.CORR_DYCC_STAT Or ExecStateCmds.CORR_GAIN2 Or ExecStateCmds.CORR_GAIN2_STAT Or ExecStateCmds.UNIT_POW Or ExecStateCmds.INIT_CONT Or ExecStateCmds.TRIG_SOUR Or ExecStateCmds.TRIG_SLOP Or ExecStateCmds.TRIG_LEV Or ExecStateCmds.TRIG_HYST Or ExecStateCmds.TRIG_DELAY Or ExecStateCmds.TRIG_DELAY_AUTO Or ExecStateCmds.INP_TRIG_IMP Or ExecStateCmds.OUTP_REC_LIM_LOW Or ExecStateCmds.OUTP_REC_LIM_UPP Or ExecStateCmds.OUTP_REC_STAT Or ExecStateCmds.UOP_BAS_ROEN Or ExecStateCmds.SYST_DATE Or ExecStateCmds.SYST_TIME Or ExecStateCmds.OUTP_REC_FC)

            End If

        End Set
    End Property

    ''' <summary>
    ''' The setter makes no range check of its own. The delay is formatted by
    ''' Globals.DoubleToSensorString and sent as given.
    ''' </summary>
    <System.ComponentModel.Category("Trigger"), System.ComponentModel.Browsable(True), System.ComponentModel.DisplayName("Trig Delay (s)"), ModesAttr(41I), System.ComponentModel.ReadOnly(True), System.ComponentModel.Bindable(False), System.ComponentModel.DesignOnly(False), System.ComponentModel.Description("Delay sets the time between a trigger and the beginning of a measurement.Delay is limited to -0.15s to +0.15s." & ControlChars.CrLf & ControlChars.CrLf & "SICL = TRIG:DELAY value")> Overrides Property TriggerDelay() As Double
        Get
            Return _baseSensorState._triggerDelay
        End Get
        Set(ByVal Value As Double)
            If _refreshingPropertyPage = False Then
                _sensorParent.SetCmdMask(ExecStateCmds.TRIG_SOUR Or ExecStateCmds.TRIG_SLOP Or ExecStateCmds.TRIG_LEV Or ExecStateCmds.TRIG_HYST Or ExecStateCmds.TRIG_DELAY Or ExecStateCmds.TRIG_DELAY_AUTO Or ExecStateCmds.INP_TRIG_IMP)
                PrepareToChangeStateInfo()
                _triggerDelay = Value
                cmd = "TRIG:DEL " & Globals.DoubleToSensorString(_triggerDelay)
                _snsrComm.SendCommand(THREADING_MODEL.UNTHREADED_PSEUDO, cmd)
                RefreshStateAfterPropertyChange()
                RestartAfterChangeStateInfo()
                _sensorParent.SetCmdMask(ExecStateCmds.SERV_SENS_SNUM Or ExecStateCmds.SERV_SENS_TYPE Or ExecStateCmds.SERV_VERS_SYST Or ExecStateCmds.SERV_VERS_PROC Or ExecStateCmds.OPT Or ExecStateCmds.SERV_SENS_FREQ_MAX Or ExecStateCmds.SERV_SENS_FREQ_MIN Or ExecStateCmds.SERV_SENS_POW_USAB_MAX Or ExecStateCmds.SERV_SENS_POW_USAB_MIN Or ExecStateCmds.AVER_COUN Or ExecStateCmds.AVER_COUN_AUTO Or ExecStateCmds.AVER_STAT Or ExecStateCmds.AVER_SDET Or ExecStateCmds.MRAT Or ExecStateCmds.FREQ Or ExecStateCmds.SENS_POW_AC_RANG Or ExecStateCmds.SENS_POW_AC_RANG_AUTO Or ExecStateCmds.CORR_DCYC Or ExecStateCmds.CORR_DYCC_STAT Or ExecStateCmds.CORR_GAIN2 Or ExecStateCmds.CORR_GAIN2_STAT Or ExecStateCmds.UNIT_POW Or ExecStateCmds.INIT_CONT Or ExecStateCmds.TRIG_SOUR Or ExecStateCmds.TRIG_SLOP Or ExecStateCmds.TRIG_LEV Or ExecStateCmds.TRIG_HYST Or ExecStateCmds.TRIG_DELAY Or ExecStateCmds.TRIG_DELAY_AUTO Or ExecStateCmds.INP_TRIG_IMP Or ExecStateCmds.OUTP_REC_LIM_LOW Or ExecStateCmds.OUTP_REC_LIM_UPP Or ExecStateCmds.OUTP_REC_STAT Or ExecStateCmds.UOP_BAS_ROEN Or ExecStateCmds.SYST_DATE Or ExecStateCmds.SYST_TIME Or ExecStateCmds.OUTP_REC_FC)

            End If

        End Set
    End Property

    ''' <summary>
    ''' The impedance setter uses the same seven-command trigger mask as the other trigger setters.
    ''' </summary>
    <System.ComponentModel.Category("Trigger"), System.ComponentModel.Browsable(True), System.ComponentModel.DisplayName("Trigger Impedance"), ModesAttr(41I), System.ComponentModel.ReadOnly(True), System.ComponentModel.Bindable(False), System.ComponentModel.DesignOnly(False), System.ComponentModel.Description("Sets input trigger impedance to High or Low (50 ohms)." & ControlChars.CrLf & ControlChars.CrLf & "SICL = INP:TRIG:IMP [HIGH|LOW]")> Overrides Property TriggerImpedance() As TRIGGER_IMPEDANCE
        Get
            Return _baseSensorState._inputTriggerImpedance
        End Get
        Set(ByVal Value As TRIGGER_IMPEDANCE)


            If _refreshingPropertyPage = False Then
                _sensorParent.SetCmdMask(ExecStateCmds.TRIG_SOUR Or ExecStateCmds.TRIG_SLOP Or ExecStateCmds.TRIG_LEV Or ExecStateCmds.TRIG_HYST Or ExecStateCmds.TRIG_DELAY Or ExecStateCmds.TRIG_DELAY_AUTO Or ExecStateCmds.INP_TRIG_IMP)
                PrepareToChangeStateInfo()
                _inputTriggerImpedance = Value
                ' The enum member name is sent exactly as written, so TRIGGER_IMPEDANCE names must
                ' match the instrument's HIGH and LOW tokens.
                cmd = "INP:TRIG:IMP " & _inputTriggerImpedance.ToString
                _snsrComm.SendCommand(THREADING_MODEL.UNTHREADED_PSEUDO, cmd)
                RefreshStateAfterPropertyChange()
                RestartAfterChangeStateInfo()
                _sensorParent.SetCmdMask(ExecStateCmds.SERV_SENS_SNUM Or ExecStateCmds.SERV_SENS_TYPE Or ExecStateCmds.SERV_VERS_SYST Or ExecStateCmds.SERV_VERS_PROC Or ExecStateCmds.OPT Or ExecStateCmds.SERV_SENS_FREQ_MAX Or ExecStateCmds.SERV_SENS_FREQ_MIN Or ExecStateCmds.SERV_SENS_POW_USAB_MAX Or ExecStateCmds.SERV_SENS_POW_USAB_MIN Or ExecStateCmds.AVER_COUN Or ExecStateCmds.AVER_COUN_AUTO Or ExecStateCmds.AVER_STAT Or ExecStateCmds.AVER_SDET Or ExecStateCmds.MRAT Or ExecStateCmds.FREQ Or ExecStateCmds.SENS_POW_AC_RANG Or ExecStateCmds.SENS_POW_AC_RANG_AUTO Or ExecStateCmds.CORR_DCYC Or ExecStateCmds.CORR_DYCC_STAT Or ExecStateCmds.CORR_GAIN2 Or ExecStateCmds.CORR_GAIN2_STAT Or ExecStateCmds.UNIT_POW Or ExecStateCmds.INIT_CONT Or ExecStateCmds.TRIG_SOUR Or ExecStateCmds.TRIG_SLOP Or ExecStateCmds.TRIG_LEV Or ExecStateCmds.TRIG_HYST Or ExecStateCmds.TRIG_DELAY Or ExecStateCmds.TRIG_DELAY_AUTO Or ExecStateCmds.INP_TRIG_IMP Or ExecStateCmds.OUTP_REC_LIM_LOW Or ExecStateCmds.OUTP_REC_LIM_UPP Or ExecStateCmds.OUTP_REC_STAT Or ExecStateCmds.UOP_BAS_ROEN Or ExecStateCmds.SYST_DATE Or ExecStateCmds.SYST_TIME Or ExecStateCmds.OUTP_REC_FC)

            End If

        End Set
    End Property

    ''' <summary>
    ''' Editing happens in PropertiesEditor_FDO. The setter is empty, so the value the editor
    ''' returns is discarded and "Edit..." is always shown.
    ''' </summary>
    <System.ComponentModel.Category("Memory"), System.ComponentModel.Browsable(True), System.ComponentModel.DisplayName("FDO Tables"), System.ComponentModel.Editor(GetType(PropertiesEditor_FDO), GetType(System.Drawing.Design.UITypeEditor)), System.ComponentModel.ReadOnly(True), System.ComponentModel.Bindable(False), System.ComponentModel.DefaultValue(False), System.ComponentModel.DesignOnly(False), System.ComponentModel.Description("Provides for the editing and saving of frequency dependent offset tables")> Overrides Property FDOEditor() As String
        Get
            ' The getter returns fixed text every time. The grid's editor for this row is
            ' PropertiesEditor_FDO.
            Return "Edit..."
        End Get
        Set(ByVal Value As String)

        End Set
    End Property

    ''' <summary>
    ''' The setter expects "M,D,YYYY|H:M:S". The date part is month, day, year, and the time part
    ''' may use ':' or ',' as separators. Date and time go out as separate SYST:DATE and SYST:TIME
    ''' commands, with the date first.
    ''' </summary>
    <System.ComponentModel.Category("System"), System.ComponentModel.Browsable(True), System.ComponentModel.DisplayName("Sensor Clock"), System.ComponentModel.ReadOnly(True), System.ComponentModel.Bindable(False), System.ComponentModel.DesignOnly(False), System.ComponentModel.DefaultValue("Set"), System.ComponentModel.Description("Sets the sensor's internal calender to be the same as the PC's clock" & ControlChars.CrLf & ControlChars.CrLf & "SICL = SYST:DATE YYYY,MM,DD")> Overrides Property Clock() As String
        Get
            ' The getter always returns "Set", so the row holds no clock value. Only the setter
            ' reads the text it is given.
            Return "Set"
        End Get
        Set(ByVal value As String)
            ' The whole body is guarded, so loading the page during a refresh never resets the
            ' sensor clock.
            If _refreshingPropertyPage = False Then

                ' A string compared with Nothing is also equal when it is "", so an empty value
                ' leaves without touching the sensor.
                If value = Nothing Then Exit Property
                ' A zero mask selects no ExecStateCmds entry during this edit. The full mask is
                ' set again at the end.
                _sensorParent.SetCmdMask(0)
                ' PrepareToChangeStateInfo follows the zero mask, in the same order as DispRes.
                PrepareToChangeStateInfo()
                Dim S() As String
                Dim sDate() As String
                Dim sTime() As String

                ' Only the first two parts are used. Without a "|" there is only one part, and
                ' S(1) in the time step throws IndexOutOfRangeException after the date has already
                ' been sent.
                S = value.Split("|"c)
                ' The date part needs three comma fields. With only two, sDate(2) throws
                ' IndexOutOfRangeException before any command is sent, though
                ' PrepareToChangeStateInfo has already run.
                sDate = S(0).Split(","c)

                ' The date fields are reordered from M,D,Y into the Year, Month, Day arguments of
                ' the Date constructor. An impossible month or day throws
                ' ArgumentOutOfRangeException before any command is sent.
                _date = New Date(CInt(Globals.SensorStringToLong(sDate(2))), CInt(Globals.SensorStringToLong(sDate(0))), CInt(Globals.SensorStringToLong(sDate(1))))
                ' Month and day go out without leading zeros, so month 3 is sent as 3.
                cmd = "SYST:DATE " & _date.Year & "," & _date.Month & "," & _date.Day
                _snsrComm.SendCommand(THREADING_MODEL.UNTHREADED_PSEUDO, cmd)
                ' NUL characters and spaces at either end are removed before the split. Hours,
                ' minutes and seconds need all three fields. A missing field throws
                ' IndexOutOfRangeException, and by then the date has already been sent.
                sTime = S(1).Replace(":", ",").Trim(Chr(0)).Trim.Split(","c)
                _time = New HHMMSS(sTime(0), sTime(1), sTime(2))
                ' The three fields of _time are joined with commas, so SYST:TIME carries hours,
                ' minutes and seconds in that order.
                cmd = "SYST:TIME " & _time.HRS & "," & _time.MIN & "," & _time.SEC
                _snsrComm.SendCommand(THREADING_MODEL.UNTHREADED_PSEUDO, cmd)
                ' The refresh runs under the zero mask set at the start, and only after both the
                ' date and the time have gone out.
                RefreshStateAfterPropertyChange()
                RestartAfterChangeStateInfo()
                _sensorParent.SetCmdMask(ExecStateCmds.SERV_SENS_SNUM Or ExecStateCmds.SERV_SENS_TYPE Or ExecStateCmds.SERV_VERS_SYST Or ExecStateCmds.SERV_VERS_PROC Or ExecStateCmds.OPT Or ExecStateCmds.SERV_SENS_FREQ_MAX Or ExecStateCmds.SERV_SENS_FREQ_MIN Or ExecStateCmds.SERV_SENS_POW_USAB_MAX Or ExecStateCmds.SERV_SENS_POW_USAB_MIN Or ExecStateCmds.AVER_COUN Or ExecStateCmds.AVER_COUN_AUTO Or ExecStateCmds.AVER_STAT Or ExecStateCmds.AVER_SDET Or ExecStateCmds.MRAT Or ExecStateCmds.FREQ Or ExecStateCmds.SENS_POW_AC_RANG Or ExecStateCmds.SENS_POW_AC_RANG_AUTO Or ExecStateCmds.CORR_DCYC Or ExecStateCmds.CORR_DYCC_STAT Or ExecStateCmds.CORR_GAIN2 Or ExecStateCmds.CORR_GAIN2_STAT Or ExecStateCmds.UNIT_POW Or ExecStateCmds.INIT_CONT Or ExecStateCmds.TRIG_SOUR Or ExecStateCmds.TRIG_SLOP Or ExecStateCmds.TRIG_LEV Or ExecStateCmds.TRIG_HYST Or ExecStateCmds.TRIG_DELAY Or ExecStateCmds.TRIG_DELAY_AUTO Or ExecStateCmds.INP_TRIG_IMP Or ExecStateCmds.OUTP_REC_LIM_LOW Or ExecStateCmds.OUTP_REC_LIM_UPP Or ExecStateCmds.OUTP_REC_STAT Or ExecStateCmds.UOP_BAS_ROEN Or ExecStateCmds.SYST_DATE Or ExecStateCmds.SYST_TIME Or ExecStateCmds.OUTP_REC_FC)
            End If

        End Set
    End Property

    ''' <summary>
    ''' Both recorder limits are sent only when Opt_001 is set. Without it the value is dropped and
    ''' no refresh runs, but PrepareToChangeStateInfo and RestartAfterChangeStateInfo still run as a
    ''' pair.
    ''' </summary>
    <System.ComponentModel.Category("Output"), System.ComponentModel.Browsable(True), System.ComponentModel.DisplayName("Recorder Out Lower Limit"), ModesAttr(41I), System.ComponentModel.ReadOnly(True), System.ComponentModel.Bindable(False), System.ComponentModel.DefaultValue(-33.0R), System.ComponentModel.DesignOnly(False), System.ComponentModel.Description("Sets the lower limit of recorder out in dBm" & ControlChars.CrLf & ControlChars.CrLf & "SICL = OUTP:REC:LIM:LOW value")> Overrides Property RecorderOutLowerLimit() As Double
        Get
            ' The getter reads _baseSensorState. Both limit setters select the same three
            ' recorder-out commands.
            Return _baseSensorState._recorderOutLowerLimit
        End Get
        Set(ByVal Value As Double)
            If _refreshingPropertyPage = False Then
                PrepareToChangeStateInfo()
                _sensorParent.SetCmdMask(ExecStateCmds.OUTP_REC_LIM_LOW Or ExecStateCmds.OUTP_REC_LIM_UPP Or ExecStateCmds.OUTP_REC_STAT)
                ' Opt_001 = True and the plain Opt_001 used in RecorderOutState are the same test.
                If Opt_001 = True Then
                    _recorderOutLowerLimit = Value
                    cmd = "OUTP:REC:LIM:LOW " & Globals.DoubleToSensorString(_recorderOutLowerLimit)
                    _snsrComm.SendCommand(THREADING_MODEL.UNTHREADED_PSEUDO, cmd)
                    ' The refresh sits inside the option test, so without Opt_001 the state is not
                    ' re-read at all.
                    RefreshStateAfterPropertyChange()
                End If
                RestartAfterChangeStateInfo()
                _sensorParent.SetCmdMask(ExecStateCmds.SERV_SENS_SNUM Or ExecStateCmds.SERV_SENS_TYPE Or ExecStateCmds.SERV_VERS_SYST Or ExecStateCmds.SERV_VERS_PROC Or ExecStateCmds.OPT Or ExecStateCmds.SERV_SENS_FREQ_MAX Or ExecStateCmds.SERV_SENS_FREQ_MIN Or ExecStateCmds.SERV_SENS_POW_USAB_MAX Or ExecStateCmds.SERV_SENS_POW_USAB_MIN Or ExecStateCmds.AVER_COUN Or ExecStateCmds.AVER_COUN_AUTO Or ExecStateCmds.AVER_STAT Or ExecStateCmds.AVER_SDET Or ExecStateCmds.MRAT Or ExecStateCmds.FREQ Or ExecStateCmds.SENS_POW_AC_RANG Or ExecStateCmds.SENS_POW_AC_RANG_AUTO Or ExecStateCmds.CORR_DCYC Or ExecStateCmds.CORR_DYCC_STAT Or ExecStateCmds.CORR_GAIN2 Or ExecStateCmds.CORR_GAIN2_STAT Or ExecStateCmds.UNIT_POW Or ExecStateCmds.INIT_CONT Or ExecStateCmds.TRIG_SOUR Or ExecStateCmds.TRIG_SLOP Or ExecStateCmds.TRIG_LEV Or ExecStateCmds.TRIG_HYST Or ExecStateCmds.TRIG_DELAY Or ExecStateCmds.TRIG_DELAY_AUTO Or ExecStateCmds.INP_TRIG_IMP Or ExecStateCmds.OUTP_REC_LIM_LOW Or ExecStateCmds.OUTP_REC_LIM_UPP Or ExecStateCmds.OUTP_REC_STAT Or ExecStateCmds.UOP_BAS_ROEN Or ExecStateCmds.SYST_DATE Or ExecStateCmds.SYST_TIME Or ExecStateCmds.OUTP_REC_FC)
            End If


        End Set
    End Property

    ''' <summary>
    ''' This mirrors RecorderOutLowerLimit, with OUTP:REC:LIM:UPP as the command.
    ''' </summary>
    <System.ComponentModel.Category("Output"), System.ComponentModel.Browsable(True), System.ComponentModel.DisplayName("Recorder Out Upper Limit"), ModesAttr(41I), System.ComponentModel.ReadOnly(True), System.ComponentModel.Bindable(False), System.ComponentModel.DefaultValue(20.0R), System.ComponentModel.DesignOnly(False), System.ComponentModel.Description("Sets the upper limit of recorder out in dBm" & ControlChars.CrLf & ControlChars.CrLf & "SICL = OUTP:REC:LIM:UPP value")> Overrides Property RecorderOutUpperLimit() As Double
        Get
            Return _baseSensorState._recorderOutUpperLimit
        End Get
        Set(ByVal Value As Double)
            If _refreshingPropertyPage = False Then
                PrepareToChangeStateInfo()
                _sensorParent.SetCmdMask(ExecStateCmds.OUTP_REC_LIM_LOW Or ExecStateCmds.OUTP_REC_LIM_UPP Or ExecStateCmds.OUTP_REC_STAT)

                If Opt_001 = True Then
                    _recorderOutUpperLimit = Value
                    cmd = "OUTP:REC:LIM:UPP " & Globals.DoubleToSensorString(_recorderOutUpperLimit)
                    _snsrComm.SendCommand(THREADING_MODEL.UNTHREADED_PSEUDO, cmd)
                    RefreshStateAfterPropertyChange()
                End If
                RestartAfterChangeStateInfo()
                _sensorParent.SetCmdMask(ExecStateCmds.SERV_SENS_SNUM Or ExecStateCmds.SERV_SENS_TYPE Or ExecStateCmds.SERV_VERS_SYST Or ExecStateCmds.SERV_VERS_PROC Or ExecStateCmds.OPT Or ExecStateCmds.SERV_SENS_FREQ_MAX Or ExecStateCmds.SERV_SENS_FREQ_MIN Or ExecStateCmds.SERV_SENS_POW_USAB_MAX Or ExecStateCmds.SERV_SENS_POW_USAB_MIN Or ExecStateCmds.AVER_COUN Or ExecStateCmds.AVER_COUN_AUTO Or ExecStateCmds.AVER_STAT Or ExecStateCmds.AVER_SDET Or ExecStateCmds.MRAT Or ExecStateCmds.FREQ Or ExecStateCmds.SENS_POW_AC_RANG Or ExecStateCmds.SENS_POW_AC_RANG_AUTO Or ExecStateCmds.CORR_DCYC Or ExecStateCmds.CORR_DYCC_STAT Or ExecStateCmds.CORR_GAIN2 Or ExecStateCmds.CORR_GAIN2_STAT Or ExecStateCmds.UNIT_POW Or ExecStateCmds.INIT_CONT Or ExecStateCmds.TRIG_SOUR Or ExecStateCmds.TRIG_SLOP Or ExecStateCmds.TRIG_LEV Or ExecStateCmds.TRIG_HYST Or ExecStateCmds.TRIG_DELAY Or ExecStateCmds.TRIG_DELAY_AUTO Or ExecStateCmds.INP_TRIG_IMP Or ExecStateCmds.OUTP_REC_LIM_LOW Or ExecStateCmds.OUTP_REC_LIM_UPP Or ExecStateCmds.OUTP_REC_STAT Or ExecStateCmds.UOP_BAS_ROEN Or ExecStateCmds.SYST_DATE Or ExecStateCmds.SYST_TIME Or ExecStateCmds.OUTP_REC_FC)
            End If


        End Set
    End Property

    ''' <summary>
    ''' With Opt_001 set, there are two paths. When RecorderOutCallBack is True, the form's menu
    ''' items are clicked and _recorderOutState is left as it was. When it is False, the setter
    ''' sends OUTP:REC:STAT, queries it and stores what the reply says.
    ''' </summary>
    <System.ComponentModel.Category("Output"), System.ComponentModel.Browsable(True), System.ComponentModel.DisplayName("Recorder Out State"), ModesAttr(25I), System.ComponentModel.ReadOnly(True), System.ComponentModel.Bindable(False), System.ComponentModel.DefaultValue(False), System.ComponentModel.DesignOnly(False), System.ComponentModel.Description("Disables (0) or enables (1) recorder out" & ControlChars.CrLf & ControlChars.CrLf & "SICL = OUTP:REC:STAT [0|1]")> Overrides Property RecorderOutState() As Boolean
        Get
            Return _baseSensorState._recorderOutState
        End Get
        Set(ByVal Value As Boolean)
            If _refreshingPropertyPage = False Then
                ' PrepareToChangeStateInfo runs before the option test, so
                ' RestartAfterChangeStateInfo below runs on every path to keep the two paired.
                PrepareToChangeStateInfo()


                ' Both limits and the state are selected, though this setter never calls
                ' RefreshStateAfterPropertyChange itself. The full mask is restored below.
                _sensorParent.SetCmdMask(ExecStateCmds.OUTP_REC_LIM_LOW Or ExecStateCmds.OUTP_REC_LIM_UPP Or ExecStateCmds.OUTP_REC_STAT)

                ' Without Opt_001 no command is sent, but the restart and the full mask below
                ' still run.
                If Opt_001 Then

                    ' With RecorderOutCallBack True, the change is handed to the form: the
                    ' recorder-out mode item and the start item are clicked, and no command is
                    ' sent from here. On this path the assigned value is not stored.
                    If RecorderOutCallBack Then
                        ' The mode item is clicked first and the start item second. Value plays no
                        ' part on this path, so assigning True or False has the same effect.
                        _sensorParent.mnuModeRecorderOut.PerformClick()
                        _sensorParent.mnuStartRO.PerformClick()
                    Else
                        ' The value is stored before sending. The read-back below then overwrites
                        ' it with what the sensor's reply says.
                        _recorderOutState = Value

                        ' True sends "OUTP:REC:STAT 1" and does nothing more here. Only the False
                        ' branch can switch the form back to normal mode.
                        If _recorderOutState = True Then
                            cmd = "OUTP:REC:STAT 1"
                            _snsrComm.SendCommand(THREADING_MODEL.UNTHREADED_PSEUDO, cmd)
                        Else
                            cmd = "OUTP:REC:STAT 0"
                            _snsrComm.SendCommand(THREADING_MODEL.UNTHREADED_PSEUDO, cmd)
                            ' DoEvents lets queued window messages run before
                            ' cmdROTogglePhysicallyClicked is read, so a pending click on the
                            ' toggle is counted first.
                            Application.DoEvents()
                            ' The fall back to normal mode happens only when recorder out was
                            ' turned off by something other than a physical press of the toggle.
                            If Not _sensorParent.cmdROTogglePhysicallyClicked Then
                                _sensorParent.mnuModeNormal.PerformClick()
                            End If

                        End If

                        'Here we need to find out it the sensor accepted the recorder out mode
                        cmd = "OUTP:REC:STAT?"
                        Dim rtn As String = Space(65535)
                        ' Reading the state back makes _recorderOutState follow what the sensor
                        ' reports rather than what was requested. The reply replaces the
                        ' Space(65535) buffer.
                        rtn = _snsrComm.SendCommand(THREADING_MODEL.UNTHREADED_PSEUDO, cmd).rtnData

                        ' NUL padding is trimmed first, and any "1" in the reply counts as
                        ' enabled. For example, a reply of "1" gives True and "0" gives False.
                        If rtn.Trim(Chr(0)).ToUpper.Contains("1") Then
                            _recorderOutState = True
                        Else
                            _recorderOutState = False
                        End If
                    End If

                End If
                ' This runs on every path, including the menu-item path and the path without the
                ' option, and closes the PrepareToChangeStateInfo call at the top.
                RestartAfterChangeStateInfo()
                _sensorParent.SetCmdMask(ExecStateCmds.SERV_SENS_SNUM Or ExecStateCmds.SERV_SENS_TYPE Or ExecStateCmds.SERV_VERS_SYST Or ExecStateCmds.SERV_VERS_PROC Or ExecStateCmds.OPT Or ExecStateCmds.SERV_SENS_FREQ_MAX Or ExecStateCmds.SERV_SENS_FREQ_MIN Or ExecStateCmds.SERV_SENS_POW_USAB_MAX Or ExecStateCmds.SERV_SENS_POW_USAB_MIN Or ExecStateCmds.AVER_COUN Or ExecStateCmds.AVER_COUN_AUTO Or ExecStateCmds.AVER_STAT Or ExecStateCmds.AVER_SDET Or ExecStateCmds.MRAT Or ExecStateCmds.FREQ Or ExecStateCmds.SENS_POW_AC_RANG Or ExecStateCmds.SENS_POW_AC_RANG_AUTO Or ExecStateCmds.CORR_DCYC Or ExecStateCmds.CORR_DYCC_STAT Or ExecStateCmds.CORR_GAIN2 Or ExecStateCmds.CORR_GAIN2_STAT Or ExecStateCmds.UNIT_POW Or ExecStateCmds.INIT_CONT Or ExecStateCmds.TRIG_SOUR Or ExecStateCmds.TRIG_SLOP Or ExecStateCmds.TRIG_LEV Or ExecStateCmds.TRIG_HYST Or ExecStateCmds.TRIG_DELAY Or ExecStateCmds.TRIG_DELAY_AUTO Or ExecStateCmds.INP_TRIG_IMP Or ExecStateCmds.OUTP_REC_LIM_LOW Or ExecStateCmds.OUTP_REC_LIM_UPP Or ExecStateCmds.OUTP_REC_STAT Or ExecStateCmds.UOP_BAS_ROEN Or ExecStateCmds.SYST_DATE Or ExecStateCmds.SYST_TIME Or ExecStateCmds.OUTP_REC_FC)

                ' This setter does not call RefreshStateAfterPropertyChange, so the main form's
                ' grid is redrawn here instead.
                frmMain.pg.Refresh()
            End If


        End Set
    End Property

    ''' <summary>
    ''' This output setter does not change the command mask, so the refresh uses whatever mask is
    ''' current at the time.
    ''' </summary>
    <System.ComponentModel.Category("Output"), System.ComponentModel.Browsable(True), System.ComponentModel.DisplayName("Trigger Out Enabled"), ModesAttr(41I), System.ComponentModel.ReadOnly(True), System.ComponentModel.Bindable(False), System.ComponentModel.DefaultValue(False), System.ComponentModel.DesignOnly(False), System.ComponentModel.Description("Disables (0) or enables (1) trigger out" & ControlChars.CrLf & ControlChars.CrLf & "SICL = OUTP:TRIG:STAT [0:1]")> Overrides Property TriggerOutState() As Boolean
        Get
            ' The getter reads _baseSensorState. The setter sends OUTP:TRIG:STAT and refreshes
            ' without narrowing the mask.
            Return _baseSensorState._triggerOutState
        End Get
        Set(ByVal Value As Boolean)

            If _refreshingPropertyPage = False Then
                PrepareToChangeStateInfo()
                _triggerOutState = Value
                ' IIf picks the whole command string, so True sends "OUTP:TRIG:STAT 1" and False
                ' sends "OUTP:TRIG:STAT 0".
                cmd = IIf(_triggerOutState, "OUTP:TRIG:STAT 1", "OUTP:TRIG:STAT 0")
                _snsrComm.SendCommand(THREADING_MODEL.UNTHREADED_PSEUDO, cmd)
                RefreshStateAfterPropertyChange()
                RestartAfterChangeStateInfo()
            End If

        End Set
    End Property

    ''' <summary>
    ''' The trigger-out slope follows the same pattern as TriggerOutState, with no mask change of
    ''' its own.
    ''' </summary>
    <System.ComponentModel.Category("Output"), System.ComponentModel.Browsable(True), System.ComponentModel.DisplayName("Trigger Out Slope"), ModesAttr(41I), System.ComponentModel.ReadOnly(True), System.ComponentModel.Bindable(False), System.ComponentModel.DefaultValue(False), System.ComponentModel.DesignOnly(False), System.ComponentModel.Description("Sets the trigger output to positive or negative" & ControlChars.CrLf & ControlChars.CrLf & "SICL = OUTP:TRIG:SLOP [POS:NEG]")> Overrides Property TriggerOutSlope() As TRIGGER_SLOPE
        Get
            Return _baseSensorState._triggerOutSlope
        End Get
        Set(ByVal Value As TRIGGER_SLOPE)
            If _refreshingPropertyPage = False Then
                PrepareToChangeStateInfo()
                _triggerOutSlope = Value
                ' Any value other than POSITIVE, NEGATIVE included, sends "OUTP:TRIG:SLOP NEG".
                cmd = IIf(_triggerOutSlope = TRIGGER_SLOPE.POSITIVE, "OUTP:TRIG:SLOP POS", "OUTP:TRIG:SLOP NEG")
                _snsrComm.SendCommand(THREADING_MODEL.UNTHREADED_PSEUDO, cmd)
                RefreshStateAfterPropertyChange()
                RestartAfterChangeStateInfo()
            End If


        End Set
    End Property

    ''' <summary>
    ''' The getter and setter both use _baseSensorState._FDOEnabled, so an edit here shows in the
    ''' grid even before the refresh.
    ''' </summary>
    <System.ComponentModel.Category("Sense"), System.ComponentModel.Browsable(True), System.ComponentModel.DisplayName("FDO Enabled"), ModesAttr(41I), System.ComponentModel.ReadOnly(True), System.ComponentModel.Bindable(False), System.ComponentModel.DefaultValue(False), System.ComponentModel.DesignOnly(False), System.ComponentModel.Description("Enabled or disabled frequency dependent offset" & ControlChars.CrLf & ControlChars.CrLf & "SENS:CORR:CSET2:STAT [0:1]")> Overrides Property FDOEnabled() As Boolean
        Get
            Return _baseSensorState._FDOEnabled
        End Get
        Set(ByVal Value As Boolean)
            If _refreshingPropertyPage = False Then
                PrepareToChangeStateInfo()
                ' The flag is written straight to _baseSensorState, unlike most setters here,
                ' which write this instance's field.
                _baseSensorState._FDOEnabled = Value
                ' The command is built from Value itself, which equals the field just written.
                cmd = IIf(Value, "SENS:CORR:CSET2:STAT 1", "SENS:CORR:CSET2:STAT 0")
                _snsrComm.SendCommand(THREADING_MODEL.UNTHREADED_PSEUDO, cmd)
                RefreshStateAfterPropertyChange()
                RestartAfterChangeStateInfo()
            End If

        End Set
    End Property

    ''' <summary>
    ''' The table name is held only in _baseSensorState. Unlike FDOEnabled, this setter has no send
    ''' or refresh step, so the sensor's table selection does not change from this row.
    ''' </summary>
    <System.ComponentModel.Category("Sense"), System.ComponentModel.Browsable(True), System.ComponentModel.DisplayName("FDO Table Selected"), System.ComponentModel.ReadOnly(True), System.ComponentModel.Bindable(False), System.ComponentModel.DefaultValue(False), System.ComponentModel.DesignOnly(False), System.ComponentModel.Description("Selects the FDO (frequency dependent offset) table that is to be used " & ControlChars.CrLf & ControlChars.CrLf & "SENS:CORR:CSET2 ""TABLE_NAME""")> Overrides Property SelectedFDOTable() As String
        Get
            Return _baseSensorState._FDOTable
        End Get
        Set(ByVal Value As String)
            ' Only the name stored in _baseSensorState changes. No command is sent, and there is
            ' no refresh check.
            _baseSensorState._FDOTable = Value
        End Set
    End Property

    ''' <summary>
    ''' Like FDOEnabled, the latency row reads and writes _baseSensorState._UOP_Latency directly.
    ''' </summary>
    <System.ComponentModel.Category("Basic Unattended Operation"), System.ComponentModel.Browsable(True), System.ComponentModel.DisplayName("UOP Latency (sec)"), System.ComponentModel.ReadOnly(True), System.ComponentModel.DefaultValue(0.0R), System.ComponentModel.Bindable(False), System.ComponentModel.DesignOnly(False), System.ComponentModel.Description("UOP measurement latency or the time between UOP measurements (0.000 to 86400.000sec)")> Overrides Property UOPLatency_sec() As Single
        Get
            Return _baseSensorState._UOP_Latency
        End Get
        Set(ByVal Value As Single)
            ' 86400 seconds is one day. Values outside 0..86400 are ignored with no message.
            If Value >= 0.0# And Value <= 86400.0# Then
                ' The MIL check comes before the refresh check, so the message box can appear even
                ' while the page is being refreshed.
                If Opt_MIL Then
                    MessageBox.Show("Option ""MIL"" does not support UOP functions", "UOP", MessageBoxButtons.OK, MessageBoxIcon.Error)
                    ' This exit comes before PrepareToChangeStateInfo, so no
                    ' RestartAfterChangeStateInfo is owed.
                    Exit Property
                End If

                If _refreshingPropertyPage = False Then
                    PrepareToChangeStateInfo()
                    ' The latency is stored on _baseSensorState, so the grid shows the new value
                    ' even before the refresh.
                    _baseSensorState._UOP_Latency = Value
                    ' Three decimals are always sent, so 12.25 gives "UOP:INT 12.250".
                    cmd = "UOP:INT " & _baseSensorState._UOP_Latency.ToString("#.000", Globalization.CultureInfo.InvariantCulture)
                    ' The "#" in the format drops a zero integer part, so 0.5 goes out as "UOP:INT
                    ' .500" and 0 as "UOP:INT .000".
                    _snsrComm.SendCommand(THREADING_MODEL.UNTHREADED_PSEUDO, cmd)
                    ' No mask is narrowed or restored here, so the refresh runs under whatever
                    ' mask is current.
                    RefreshStateAfterPropertyChange()
                    RestartAfterChangeStateInfo()
                End If
            End If

        End Set
    End Property

    ''' <summary>
    ''' The setter writes this instance's _UOCROEn and sends UOP:BAS:ROEN, with no mask change.
    ''' </summary>
    <System.ComponentModel.Category("Basic Unattended Operation"), System.ComponentModel.Browsable(True), System.ComponentModel.DisplayName("UOP Recorder Out State"), ModesAttr(41I), System.ComponentModel.ReadOnly(True), System.ComponentModel.Bindable(False), System.ComponentModel.DefaultValue(False), System.ComponentModel.DesignOnly(False), System.ComponentModel.Description("Disables (0) or enables (1) recorder output when UOP is started")> Overrides Property UOPRecorderOutEnabled() As Boolean
        Get
            Return _baseSensorState._UOCROEn
        End Get
        Set(ByVal Value As Boolean)
            If _refreshingPropertyPage = False Then
                PrepareToChangeStateInfo()
                _UOCROEn = Value
                ' True sends "UOP:BAS:ROEN 1" and False sends "UOP:BAS:ROEN 0".
                cmd = IIf(_UOCROEn, "UOP:BAS:ROEN 1", "UOP:BAS:ROEN 0")
                _snsrComm.SendCommand(THREADING_MODEL.UNTHREADED_PSEUDO, cmd)
                RefreshStateAfterPropertyChange()
                RestartAfterChangeStateInfo()
            End If

        End Set
    End Property

    ''' <summary>
    ''' Value is a command string, either "RCL,n,name" or "SAV,n,name". It must split into exactly
    ''' three comma fields with n numeric and in 0..9, or no instrument command is sent. For
    ''' example, "SAV,3,Bench" sends MEM:STAT:DEF "Bench",3 and then *SAV 3. A name that contains a
    ''' comma makes four fields and is rejected.
    ''' </summary>
    <System.ComponentModel.Category("Memory"), System.ComponentModel.Browsable(True), System.ComponentModel.DisplayName("Save/Recall State"), System.ComponentModel.Editor(GetType(PropertiesEditor_SaveRecall), GetType(System.Drawing.Design.UITypeEditor)), ModesAttr(41I), System.ComponentModel.ReadOnly(True), System.ComponentModel.Bindable(False), System.ComponentModel.DefaultValue(False), System.ComponentModel.DesignOnly(False), System.ComponentModel.Description("Saves current state to a register, recalls a register to current state and/or renames a register in the sensor" & ControlChars.CrLf & ControlChars.CrLf & "SICL = *SAV [0..9]" & ControlChars.CrLf & "SICL = *RCL [0..9]")> Overrides Property SaveRecall() As String
        Get
            ' The getter returns fixed text. Values entered through the
            ' PropertiesEditor_SaveRecall editor reach the setter below as strings.
            Return "Click button"
        End Get
        Set(ByVal Value As String)

            ' IsNothing is tested first and OrElse short-circuits, so Trim never runs on Nothing.
            ' Value = Nothing is also True for an empty string. Leaving here happens before
            ' PrepareToChangeStateInfo, so no restart is owed.
            If IsNothing(Value) = True OrElse Value = Nothing OrElse Value.Trim.Length = 0 Then Exit Property

            ' From here on, each path calls RestartAfterChangeStateInfo exactly once, in the RCL
            ' branch, the SAV branch or the fallback branch.
            PrepareToChangeStateInfo()

            Dim Arr() As String
            Dim regNum As Integer

            ' Contains is used rather than StartsWith, so the keyword matches anywhere in the
            ' string. "RCL," is tested before "SAV,".
            If Value.Contains("RCL,") Then

                ' Split keeps empty fields. "RCL,,Bench" yields three fields with an empty
                ' register text, which IsNumeric rejects.
                Arr = Value.Split(","c)
                ' An upper bound of 2 means exactly three fields. "RCL,4,Bench" passes, while
                ' "RCL,4" and "RCL,4,a,b" do not.
                If Arr.GetUpperBound(0) = 2 Then
                    ' If IsNumeric rejects the register field, as with "x", neither MEM:STAT:DEF
                    ' nor *RCL is sent. The label updates, refresh and restart below still run.
                    If IsNumeric(Arr(1)) Then
                        ' CInt rounds a fractional register number, so "2.6" becomes 3 and then
                        ' passes the 0..9 check.
                        regNum = CInt(Arr(1))
                        ' Worked example: "RCL,12,Bench" gives 12 and fails this test, so nothing
                        ' is sent. "RCL,0,Bench" sends MEM:STAT:DEF "Bench",0 and then *RCL 0.
                        If regNum >= 0 And regNum <= 9 Then
                            'IF NAME DOESNT EXIST THEN NAME IT
                            _snsrComm.SendCommand(THREADING_MODEL.UNTHREADED_PSEUDO, "MEM:STAT:DEF " & Chr(34) & Arr(2).Trim & Chr(34) & "," & regNum.ToString)
                            'THEN RECALL IT
                            _snsrComm.SendCommand(THREADING_MODEL.UNTHREADED_PSEUDO, "*RCL " & regNum.ToString)
                        End If
                    End If
                End If
                ' A recall can change every setting, so the labels are updated and the full mask
                ' is selected before the refresh instead of a narrowed one.
                _sensorParent.UpdateAveragesLabel()
                _sensorParent.UpdateFrequencyLabel()
                ' The full mask is set both before and after the refresh here, so the re-read
                ' after a recall covers every setting.
                _sensorParent.SetCmdMask(ExecStateCmds.SERV_SENS_SNUM Or ExecStateCmds.SERV_SENS_TYPE Or ExecStateCmds.SERV_VERS_SYST Or ExecStateCmds.SERV_VERS_PROC Or ExecStateCmds.OPT Or ExecStateCmds.SERV_SENS_FREQ_MAX Or ExecStateCmds.SERV_SENS_FREQ_MIN Or ExecStateCmds.SERV_SENS_POW_USAB_MAX Or ExecStateCmds.SERV_SENS_POW_USAB_MIN Or ExecStateCmds.AVER_COUN Or ExecStateCmds.AVER_COUN_AUTO Or ExecStateCmds.AVER_STAT Or ExecStateCmds.AVER_SDET Or ExecStateCmds.MRAT Or ExecStateCmds.FREQ Or ExecStateCmds.SENS_POW_AC_RANG Or ExecStateCmds.SENS_POW_AC_RANG_AUTO Or ExecStateCmds.CORR_DCYC Or ExecStateCmds.CORR_DYCC_STAT Or ExecStateCmds.CORR_GAIN2 Or ExecStateCmds.CORR_GAIN2_STAT Or ExecStateCmds.UNIT_POW Or ExecStateCmds.INIT_CONT Or ExecStateCmds.TRIG_SOUR Or ExecStateCmds.TRIG_SLOP Or ExecStateCmds.TRIG_LEV Or ExecStateCmds.TRIG_HYST Or ExecStateCmds.TRIG_DELAY Or ExecStateCmds.TRIG_DELAY_AUTO Or ExecStateCmds.INP_TRIG_IMP Or ExecStateCmds.OUTP_REC_LIM_LOW Or ExecStateCmds.OUTP_REC_LIM_UPP Or ExecStateCmds.OUTP_REC_STAT Or ExecStateCmds.UOP_BAS_ROEN Or ExecStateCmds.SYST_DATE Or ExecStateCmds.SYST_TIME Or ExecStateCmds.OUTP_REC_FC)
                ' The labels are updated once before this refresh and again after ReadSensorState
                ' at the end of the setter.
                RefreshStateAfterPropertyChange()
                RestartAfterChangeStateInfo()
                _sensorParent.SetCmdMask(ExecStateCmds.SERV_SENS_SNUM Or ExecStateCmds.SERV_SENS_TYPE Or ExecStateCmds.SERV_VERS_SYST Or ExecStateCmds.SERV_VERS_PROC Or ExecStateCmds.OPT Or ExecStateCmds.SERV_SENS_FREQ_MAX Or ExecStateCmds.SERV_SENS_FREQ_MIN Or ExecStateCmds.SERV_SENS_POW_USAB_MAX Or ExecStateCmds.SERV_SENS_POW_USAB_MIN Or ExecStateCmds.AVER_COUN Or ExecStateCmds.AVER_COUN_AUTO Or ExecStateCmds.AVER_STAT Or ExecStateCmds.AVER_SDET Or ExecStateCmds.MRAT Or ExecStateCmds.FREQ Or ExecStateCmds.SENS_POW_AC_RANG Or ExecStateCmds.SENS_POW_AC_RANG_AUTO Or ExecStateCmds.CORR_DCYC Or ExecStateCmds.CORR_DYCC_STAT Or ExecStateCmds.CORR_GAIN2 Or ExecStateCmds.CORR_GAIN2_STAT Or ExecStateCmds.UNIT_POW Or ExecStateCmds.INIT_CONT Or ExecStateCmds.TRIG_SOUR Or ExecStateCmds.TRIG_SLOP Or ExecStateCmds.TRIG_LEV Or ExecStateCmds.TRIG_HYST Or ExecStateCmds.TRIG_DELAY Or ExecStateCmds.TRIG_DELAY_AUTO Or ExecStateCmds.INP_TRIG_IMP Or ExecStateCmds.OUTP_REC_LIM_LOW Or ExecStateCmds.OUTP_REC_LIM_UPP Or ExecStateCmds.OUTP_REC_STAT Or ExecStateCmds.UOP_BAS_ROEN Or ExecStateCmds.SYST_DATE Or ExecStateCmds.SYST_TIME Or ExecStateCmds.OUTP_REC_FC)
            ElseIf Value.Contains("SAV,") Then

                Arr = Value.Split(","c)
                Arr = Value.Split(","c)
                ' The SAV branch applies the same tests as RCL: three fields, a numeric register
                ' and the 0..9 range.
                If Arr.GetUpperBound(0) = 2 Then
                    If IsNumeric(Arr(1)) Then
                        regNum = CInt(Arr(1))
                        ' "SAV,10,Bench" fails here and nothing is saved. The restart, mask reset,
                        ' ReadSensorState and label updates still run.
                        If regNum >= 0 And regNum <= 9 Then
                            'IF NAME DOESNT EXIST THEN NAME IT
                            _snsrComm.SendCommand(THREADING_MODEL.UNTHREADED_PSEUDO, "MEM:STAT:DEF " & Chr(34) & Arr(2).Trim & Chr(34) & "," & regNum.ToString)
                            'THEN SAVE IT
                            _snsrComm.SendCommand(THREADING_MODEL.UNTHREADED_PSEUDO, "*SAV " & regNum.ToString)
                        End If
                    End If
                End If
                ' Saving changes no live setting, so no refresh is requested. Only the restart and
                ' the mask reset run.
                RestartAfterChangeStateInfo()
                _sensorParent.SetCmdMask(ExecStateCmds.SERV_SENS_SNUM Or ExecStateCmds.SERV_SENS_TYPE Or ExecStateCmds.SERV_VERS_SYST Or ExecStateCmds.SERV_VERS_PROC Or ExecStateCmds.OPT Or ExecStateCmds.SERV_SENS_FREQ_MAX Or ExecStateCmds.SERV_SENS_FREQ_MIN Or ExecStateCmds.SERV_SENS_POW_USAB_MAX Or ExecStateCmds.SERV_SENS_POW_USAB_MIN Or ExecStateCmds.AVER_COUN Or ExecStateCmds.AVER_COUN_AUTO Or ExecStateCmds.AVER_STAT Or ExecStateCmds.AVER_SDET Or ExecStateCmds.MRAT Or ExecStateCmds.FREQ Or ExecStateCmds.SENS_POW_AC_RANG Or ExecStateCmds.SENS_POW_AC_RANG_AUTO Or ExecStateCmds.CORR_DCYC Or ExecStateCmds.CORR_DYCC_STAT Or ExecStateCmds.CORR_GAIN2 Or ExecStateCmds.CORR_GAIN2_STAT Or ExecStateCmds.UNIT_POW Or ExecStateCmds.INIT_CONT Or ExecStateCmds.TRIG_SOUR Or ExecStateCmds.TRIG_SLOP Or ExecStateCmds.TRIG_LEV Or ExecStateCmds.TRIG_HYST Or ExecStateCmds.TRIG_DELAY Or ExecStateCmds.TRIG_DELAY_AUTO Or ExecStateCmds.INP_TRIG_IMP Or ExecStateCmds.OUTP_REC_LIM_LOW Or ExecStateCmds.OUTP_REC_LIM_UPP Or ExecStateCmds.OUTP_REC_STAT Or ExecStateCmds.UOP_BAS_ROEN Or ExecStateCmds.SYST_DATE Or ExecStateCmds.SYST_TIME Or ExecStateCmds.OUTP_REC_FC)
            Else
                ' Text with neither keyword only closes the PrepareToChangeStateInfo call. No
                ' command is sent, and the mask is not reset in this branch.
                RestartAfterChangeStateInfo()
            End If
            ' The state re-read and the label updates run for every non-empty value, whichever
            ' branch was taken.
            _sensorParent.ReadSensorState()

            _sensorParent.UpdateAveragesLabel()

            _sensorParent.UpdateFrequencyLabel()

            ' Assigning Me to frmMain.PropertyPageObject points the main form's page at this
            ' instance again once the state has been re-read.
            frmMain.PropertyPageObject = Me


        End Set
    End Property


    ''' <summary>
    ''' This setter has no _refreshingPropertyPage check and sends through DIAG:POKE rather than an
    ''' OUTP command.
    ''' </summary>
    <System.ComponentModel.Category("Output"), System.ComponentModel.Browsable(True), System.ComponentModel.DisplayName("RO Cutoff Freq (Hz)"), ModesAttr(41I), System.ComponentModel.ReadOnly(True), System.ComponentModel.Bindable(False), System.ComponentModel.DefaultValue(32.0R), System.ComponentModel.DesignOnly(False), System.ComponentModel.Description("Recorder out cutoff frequency (0.001Hz to 120.000Hz)")> Overrides Property ROCutOffFreq() As Double
        Get
            Return _baseSensorState._recorderOutFC
        End Get
        Set(ByVal Value As Double)
            ' The mask adds OUTP_REC_FC to the three recorder-out commands, so the refresh
            ' re-reads the cutoff along with both limits and the state. Here the mask is narrowed
            ' before PrepareToChangeStateInfo.
            _sensorParent.SetCmdMask(ExecStateCmds.OUTP_REC_LIM_LOW Or ExecStateCmds.OUTP_REC_LIM_UPP Or ExecStateCmds.OUTP_REC_STAT Or ExecStateCmds.OUTP_REC_FC)
            PrepareToChangeStateInfo()
            ' Only values from 0.001 to 32 Hz inclusive are sent. Outside that range the value is
            ' dropped, but the refresh, restart and mask reset still run. This setter has no
            ' _refreshingPropertyPage check.
            If Value <= 32.0# And Value >= 0.001 Then
                _recorderOutFC = Value
                ' Globals.DoubleToSensorString formats the cutoff, which is appended after the
                ' fixed "DIAG:POKE f,1," prefix.
                _snsrComm.SendCommand(THREADING_MODEL.UNTHREADED_PSEUDO, "DIAG:POKE f,1," & Globals.DoubleToSensorString(_recorderOutFC))
            End If
            ' Worked values: 50 is above 32, so nothing is stored or sent, yet this refresh still
            ' runs. 0.001 and 32 are both accepted.
            RefreshStateAfterPropertyChange()
            RestartAfterChangeStateInfo()
            _sensorParent.SetCmdMask(ExecStateCmds.SERV_SENS_SNUM Or ExecStateCmds.SERV_SENS_TYPE Or ExecStateCmds.SERV_VERS_SYST Or ExecStateCmds.SERV_VERS_PROC Or ExecStateCmds.OPT Or ExecStateCmds.SERV_SENS_FREQ_MAX Or ExecStateCmds.SERV_SENS_FREQ_MIN Or ExecStateCmds.SERV_SENS_POW_USAB_MAX Or ExecStateCmds.SERV_SENS_POW_USAB_MIN Or ExecStateCmds.AVER_COUN Or ExecStateCmds.AVER_COUN_AUTO Or ExecStateCmds.AVER_STAT Or ExecStateCmds.AVER_SDET Or ExecStateCmds.MRAT Or ExecStateCmds.FREQ Or ExecStateCmds.SENS_POW_AC_RANG Or ExecStateCmds.SENS_POW_AC_RANG_AUTO Or ExecStateCmds.CORR_DCYC Or ExecStateCmds.CORR_DYCC_STAT Or ExecStateCmds.CORR_GAIN2 Or ExecStateCmds.CORR_GAIN2_STAT Or ExecStateCmds.UNIT_POW Or ExecStateCmds.INIT_CONT Or ExecStateCmds.TRIG_SOUR Or ExecStateCmds.TRIG_SLOP Or ExecStateCmds.TRIG_LEV Or ExecStateCmds.TRIG_HYST Or ExecStateCmds.TRIG_DELAY Or ExecStateCmds.TRIG_DELAY_AUTO Or ExecStateCmds.INP_TRIG_IMP Or ExecStateCmds.OUTP_REC_LIM_LOW Or ExecStateCmds.OUTP_REC_LIM_UPP Or ExecStateCmds.OUTP_REC_STAT Or ExecStateCmds.UOP_BAS_ROEN Or ExecStateCmds.SYST_DATE Or ExecStateCmds.SYST_TIME Or ExecStateCmds.OUTP_REC_FC)
        End Set
    End Property

    ''' <summary>
    ''' The timeout stays in the application and no command is sent. The value is written both here
    ''' and to _baseSensorState, and the getter returns the copy in _baseSensorState.
    ''' </summary>
    <System.ComponentModel.Category("Application"), System.ComponentModel.Browsable(True), System.ComponentModel.DisplayName("Time Out (ms)"), ModesAttr(41I), System.ComponentModel.ReadOnly(True), System.ComponentModel.Bindable(False), System.ComponentModel.DefaultValue(False), System.ComponentModel.DesignOnly(False), System.ComponentModel.Description("Sets maximum measurmeent time or timeout which is an Application setting")> Overrides Property TimeOut_ms() As Integer
        Get
            ' This reads the TimeOut_ms property of _baseSensorState, not a field, so that
            ' object's own getter decides the value.
            Return _baseSensorState.TimeOut_ms
        End Get
        Set(ByVal Value As Integer)
            _timeOut_mS = Value
            ' The assignment goes through that object's TimeOut_ms property, so its own setter
            ' runs with the same value.
            _baseSensorState.TimeOut_ms = Value
        End Set
    End Property

    <System.ComponentModel.Category("Trace"), System.ComponentModel.Browsable(False), System.ComponentModel.DisplayName("Trace time (seconds)"), System.ComponentModel.ReadOnly(True), System.ComponentModel.DefaultValue(-10.0R), System.ComponentModel.Bindable(False), System.ComponentModel.DesignOnly(False), System.ComponentModel.Description("Trace sweep time (0.0001 sec to +10.0 sec)")> Overrides Property TraceTime_sec() As Double
        Get
            ' The getter uses _baseSensorState's TraceTime_sec property. Browsable(False) hides
            ' the row, so only code reaches the setter.
            Return _baseSensorState.TraceTime_sec
        End Get
        Set(ByVal Value As Double)
            ' Values from 0.0005 to 10 s are sent as SENS:TRAC:TIME and all others are ignored.
            ' The getter reads _baseSensorState.TraceTime_sec, not the _traceWidth_sec field
            ' written here.
            If Value >= 0.0005 And Value <= 10.0# Then
                ' The range test comes first. An out-of-range value is dropped whether or not a
                ' refresh is in progress, and an in-range value is dropped while the page is
                ' refreshing.
                If _refreshingPropertyPage = False Then
                    PrepareToChangeStateInfo()
                    ' Worked values: 0.0005 and 10 are accepted, while 0.0001 and 10.5 are not.
                    _traceWidth_sec = Value
                    cmd = "SENS:TRAC:TIME " & Globals.DoubleToSensorString(_traceWidth_sec)
                    _snsrComm.SendCommand(THREADING_MODEL.UNTHREADED_PSEUDO, cmd)
                    RefreshStateAfterPropertyChange()
                    RestartAfterChangeStateInfo()
                    ' This setter never narrowed the mask, yet the full mask is set anyway after
                    ' the restart.
                    _sensorParent.SetCmdMask(ExecStateCmds.SERV_SENS_SNUM Or ExecStateCmds.SERV_SENS_TYPE Or ExecStateCmds.SERV_VERS_SYST Or ExecStateCmds.SERV_VERS_PROC Or ExecStateCmds.OPT Or ExecStateCmds.SERV_SENS_FREQ_MAX Or ExecStateCmds.SERV_SENS_FREQ_MIN Or ExecStateCmds.SERV_SENS_POW_USAB_MAX Or ExecStateCmds.SERV_SENS_POW_USAB_MIN Or ExecStateCmds.AVER_COUN Or ExecStateCmds.AVER_COUN_AUTO Or ExecStateCmds.AVER_STAT Or ExecStateCmds.AVER_SDET Or ExecStateCmds.MRAT Or ExecStateCmds.FREQ Or ExecStateCmds.SENS_POW_AC_RANG Or ExecStateCmds.SENS_POW_AC_RANG_AUTO Or ExecStateCmds.CORR_DCYC Or ExecStateCmds.CORR_DYCC_STAT Or ExecStateCmds.CORR_GAIN2 Or ExecStateCmds.CORR_GAIN2_STAT Or ExecStateCmds.UNIT_POW Or ExecStateCmds.INIT_CONT Or ExecStateCmds.TRIG_SOUR Or ExecStateCmds.TRIG_SLOP Or ExecStateCmds.TRIG_LEV Or ExecStateCmds.TRIG_HYST Or ExecStateCmds.TRIG_DELAY Or ExecStateCmds.TRIG_DELAY_AUTO Or ExecStateCmds.INP_TRIG_IMP Or ExecStateCmds.OUTP_REC_LIM_LOW Or ExecStateCmds.OUTP_REC_LIM_UPP Or ExecStateCmds.OUTP_REC_STAT Or ExecStateCmds.UOP_BAS_ROEN Or ExecStateCmds.SYST_DATE Or ExecStateCmds.SYST_TIME Or ExecStateCmds.OUTP_REC_FC)
                End If

            End If

        End Set
    End Property

    <System.ComponentModel.Category("Trace"), System.ComponentModel.Browsable(False), System.ComponentModel.DisplayName("Trace resolution"), System.ComponentModel.ReadOnly(True), System.ComponentModel.DefaultValue(0), System.ComponentModel.Bindable(False), System.ComponentModel.DesignOnly(False), System.ComponentModel.Description("Trace resolution can be low res (up to 230 points), MRES (up to 1000 points) or XRES (up to 16000 points)")> Overrides Property TraceResolution() As TRACE_RESOLUTION
        Get
            ' Trace resolution is stored only through _baseSensorState's property and is never
            ' sent from this class.
            Return _baseSensorState.TraceResolution
        End Get
        Set(ByVal Value As TRACE_RESOLUTION)
            ' Passes straight through to _baseSensorState, with no command sent.
            _baseSensorState.TraceResolution = Value
        End Set
    End Property
    ''' <summary>
    ''' CSensorState is a class, so this stores a reference. Fields written through _baseSensorState
    ''' are seen by whoever owns that object.
    ''' </summary>
    Public Sub SetBaseSensorState(ByVal _snsrState As CSensorState)
        ' No Nothing check is made. Passing Nothing makes every getter throw
        ' NullReferenceException when it dereferences _baseSensorState.
        _baseSensorState = _snsrState
    End Sub

    ''' <summary>
    ''' _baseSensorState stays Nothing until SetBaseSensorState runs.
    ''' </summary>
    Public Sub New(ByVal parent As frmSensor, ByVal snsr As C_iWrite_iRead)
        ' The parent form and the C_iWrite_iRead object go to the CSensorState constructor. Here
        ' cmd stays Nothing, RecorderOutCallBack starts True and _timeOut_mS starts at 0.
        MyBase.New(parent, snsr)

    End Sub

End Class
