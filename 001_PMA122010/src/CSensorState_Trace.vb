' Presents the sensor's settings to a property grid for trace mode: most properties just read and
' write a second CSensorState held in _baseSensorState, which the constructor takes from the
' parent form and SetBaseSensorState can replace. Grid attributes set each property's category,
' label, visibility and read-only flag, so many of these properties are hidden or locked in the
' grid. The setters that talk to the sensor themselves follow one order: do nothing while
' _refreshingPropertyPage is set, narrow the parent's command mask, PrepareToChangeStateInfo, send
' the SICL command through _snsrComm, RefreshStateAfterPropertyChange,
' RestartAfterChangeStateInfo, and finally widen the mask back to the full list of state queries.
' AutoTrigger and RecorderOutCallBack are held only in this object, and RecorderOutCallBack
' decides whether RecorderOutState sends commands itself or clicks the parent form's menu items.
Imports System.Drawing.Design
Imports System.ComponentModel

''' <summary>
''' Because it inherits CSensorState, this object can stand in wherever a sensor state is expected;
''' SaveRecall hands Me to the main form as its PropertyPageObject.
''' </summary>
Public Class CSensorState_Trace
    Inherits CSensorState
    ''' <summary>
    ''' Holds the SICL string that a setter builds just before sending it. Every setter that uses it
    ''' writes it first, so it carries no meaning from one call to the next.
    ''' </summary>
    Private cmd As String
    ''' <summary>
    ''' The target of every delegating property below. It must be set before any of them runs, or
    ''' the first access throws a NullReferenceException. It must not be this object itself, because
    ''' getters such as Frequency would then call themselves until the stack overflows.
    ''' </summary>
    Friend _baseSensorState As CSensorState
    ''' <summary>
    ''' These limits are public instance fields, not constants, so callers may change them at run
    ''' time. By default they span 20 down to -25, a 45-unit range, and the minimum change is 3.
    ''' </summary>
    Public AUTO_TRIGGER_LEVEL_MAX As Single = 20.0!
    Public AUTO_TRIGGER_LEVEL_MIN As Single = -25.0!
    Public AUTO_TRIGGER_LEVEL_DELTA_MIN As Single = 3.0!

    ''' <summary>
    ''' Set and read only through AutoTrigger. No sensor command depends on it in this class.
    ''' </summary>
    Private _autoTrigger As Boolean = False
    ''' <summary>
    ''' NaN means that no automatic level has been chosen yet. Any comparison with NaN is False, so
    ''' code that tests this field has to use Single.IsNaN rather than equality.
    ''' </summary>
    Private _autoTriggerLevel As Single = Single.NaN

    ''' <summary>
    ''' True by default, so RecorderOutState starts on the menu-click path rather than sending
    ''' OUTP:REC:STAT itself.
    ''' </summary>
    Private _recorderOutCallBack As Boolean = True

    ' Registers start with 0 and end with 9 for most sensor states
    Private Const FIRST_REGISTER As Integer = 0
    ''' <summary>
    ''' SaveRecall checks register indexes against the literals 0 and 9, which give the same range
    ''' as these constants.
    ''' </summary>
    Private Const LAST_REGISTER As Integer = 9

    'Maximum and minimum recorder out cutoff frequencies
    Private Const RECORDER_OUT_AVG_CUTOFF_MAX As Double = 32
    ''' <summary>
    ''' ROCutOffFreq checks against this pair as an inclusive range, 0.001 to 32. The NORM pair
    ''' allows a higher top of 81.
    ''' </summary>
    Private Const RECORDER_OUT_AVG_CUTOFF_MIN As Double = 0.001
    Private Const RECORDER_OUT_NORM_CUTOFF_MAX As Double = 81
    Private Const RECORDER_OUT_NORM_CUTOFF_MIN As Double = 0.001

    Private _timeOut_mS As Integer

    '___________________Basic Unattended Operation_________________________ 
    <Category("Basic Unattended Operation"), _
   [ModesAttr](42UI), _
   [DisplayName]("UOP In Progress"), Browsable(False), _
    [ReadOnly](True), Bindable(False), DefaultValue(""), DesignOnly(False), _
    Description("Inidicate if UOP is in progress" & vbCrLf & vbCrLf & "SICL = UOP:ACT?")> _
    Public Overrides Property UOPInProgress() As Boolean
        Get
            ' The option flag tested here belongs to this object, not to the base state. When it
            ' is False the result is False and the base state is never read.
            If _opt_UOP Then
                Return _baseSensorState.UOPInProgress
            Else
                Return False
            End If
        End Get

        Set(ByVal value As Boolean)
            ' The write is forwarded even when the UOP option is off, so a later read can still
            ' return False.
            _baseSensorState.UOPInProgress = value
        End Set
    End Property
    '*****************************Application************************************************
    <Category("Service"), Browsable(False), _
   [ModesAttr](42UI), _
    [ReadOnly](True), Bindable(False), DefaultValue(""), DesignOnly(False), _
   Description("Option string" & vbCrLf & vbCrLf & "SICL = *OPT?")> _
   Public Overrides ReadOnly Property Options() As String
        Get
            ' Reads the base state's _options field directly rather than calling its Options
            ' property.
            Return _baseSensorState._options
        End Get
    End Property


    <Category("Application"), _
    [ModesAttr](41UI), _
    [DisplayName]("Disp Res"), Browsable(False), _
    [ReadOnly](True), Bindable(False), DefaultValue(2), DesignOnly(False), _
  Description("Number of displayed digits after the decimal point")> _
    Public Overrides Property DispRes() As DISPLSAY_RESOLUTION
        Get
            ' The getter reads the base state's raw field, but the setter calls the base state's
            ' DispRes property, so any handling that property does runs only on writes.
            Return _baseSensorState._resolution
        End Get

        Set(ByVal Value As DISPLSAY_RESOLUTION)
            _baseSensorState.DispRes = Value
        End Set
    End Property

    '**************************sense_averaging*************************
    <Category("Sense"), Browsable(False), _
  Editor(GetType(PropertiesEditor_Averages), GetType(System.Drawing.Design.UITypeEditor)), _
    [DisplayName]("Averages per Measurement"), [ModesAttr](41UI), _
    [ReadOnly](True), [Bindable](False), DefaultValue(100), _
    DesignOnly(False), Description("Number of averages to take for a measurement. Valid range 1..1024" & vbCrLf & vbCrLf & "SICL = SENS:AVER:COUN value")> _
    Public Overrides Property Averages() As Integer
        Get
            ' The debugger break depends on this instance's own inherited _averages, while the
            ' value returned comes from the base state.
            If _averages < 0 Then
                System.Diagnostics.Debugger.Break()
            End If
            ' Returns the base state's stored count without further checks.
            Return _baseSensorState._averages
        End Get

        Set(ByVal Value As Integer)
            ' The write goes through the base state's Averages property, which does any range
            ' checking and sends any command.
            _baseSensorState.Averages = Value
        End Set
    End Property


    <Category("Sense"), Browsable(False), _
      [DisplayName]("Averaging Enabled"), [ModesAttr](41UI), _
      [ReadOnly](True), [Bindable](False), DefaultValue(True), _
      DesignOnly(False), Description("Indicates if averageing is enabled or disabled" & vbCrLf & vbCrLf & "SICL = AVER:STAT [0|1]")> _
    Public Overrides Property AverageState() As Boolean
        Get
            ' Like the other Sense getters, this reads the base state's field directly. Writes go
            ' through the base state's property.
            Return _baseSensorState._averageState
        End Get

        Set(ByVal Value As Boolean)
            ' Forwarded unchanged to the base state.
            _baseSensorState.AverageState = Value
        End Set
    End Property

    <Category("Sense"), Browsable(False), _
      [DisplayName]("Step Detect Enabled"), [ModesAttr](41UI), _
      [ReadOnly](True), [Bindable](False), DefaultValue(True), _
      DesignOnly(False), Description("Indicates if step detector is enabled during averageing" & vbCrLf & vbCrLf & "SICL = AVER:SDET [0|1]")> _
   Public Overrides Property StepDetect() As Boolean
        Get
            ' Reads the base state's _stepDetect field.
            Return _baseSensorState._stepDetect
        End Get

        Set(ByVal Value As Boolean)
            ' Forwarded unchanged to the base state.
            _baseSensorState.StepDetect = Value
        End Set
    End Property
    <Category("Sense"), Browsable(False), _
      [DisplayName]("Measurement Rate"), [ModesAttr](41UI), _
      [ReadOnly](True), [Bindable](False), DefaultValue(0), _
      DesignOnly(False), Description("Measurement rate MRAT where: normal = 20/s: double = 40/s: fast = 110/s" & vbCrLf & vbCrLf & "SICL = MRAT [NORMAL|DOUBLE|FAST]")> _
   Public Overrides Property MeasuremntRate() As MEASUREMENT_RATE
        Get
            ' Reads the base state's _MRAT field, which holds the measurement-rate enum.
            Return _baseSensorState._MRAT
        End Get
        Set(ByVal Value As MEASUREMENT_RATE)
            ' Forwarded unchanged to the base state's MeasuremntRate property.
            _baseSensorState.MeasuremntRate = Value
        End Set
    End Property
    '********************************Sense_Correction*******************************************************

    <Category("Sense"), _
    Editor(GetType(PropertiesEditor_Frequency), GetType(System.Drawing.Design.UITypeEditor)), _
   Browsable(True), [DisplayName]("Frequency (Hz)"), [ModesAttr](41UI), _
   [ReadOnly](False), Bindable(False), DefaultValue(50000000.0), _
    DesignOnly(False), Description("The frequency of measurement" & vbCrLf & vbCrLf & "SICL = FREQ value")> _
   Public Overrides Property Frequency() As Double
        Get
            ' Unlike the getters above, this one calls the base state's property rather than
            ' reading a field, so any logic in that getter runs as well.
            Return _baseSensorState.Frequency
        End Get

        Set(ByVal Value As Double)
            ' This is one of the few grid-editable properties. The value goes straight to the base
            ' state, which handles it from there.
            _baseSensorState.Frequency = Value
        End Set
    End Property


    <Category("Sense"), Browsable(False), _
   [DisplayName]("Duty Cycle %"), [ModesAttr](41UI), _
   [ReadOnly](True), Bindable(False), _
   DesignOnly(False), Description("The duty cycle used to calculate correction (1%..99%)." & vbCrLf & vbCrLf & "SICL = CORR:DCYC value")> _
   Public Overrides Property DutyCycle() As Double
        Get
            ' From here on, the correction getters and setters both go through the base state's
            ' properties.
            Return _baseSensorState.DutyCycle
        End Get

        Set(ByVal Value As Double)
            ' Forwarded unchanged to the base state.
            _baseSensorState.DutyCycle = Value
        End Set
    End Property


    <Category("Sense"), Browsable(False), _
 [DisplayName]("Duty Cycle On/Off"), [ModesAttr](41UI), _
 [ReadOnly](True), Bindable(False), _
 DesignOnly(False), Description("Inidicates if duty cycle correction is applied" & vbCrLf & vbCrLf & "SICL = CORR:DCYC:STAT [0|1]")> _
 Public Overrides Property DutyCycleState() As Boolean
        Get
            ' Reads the base state's DutyCycleState property.
            Return _baseSensorState.DutyCycleState
        End Get

        Set(ByVal Value As Boolean)
            ' Forwarded unchanged to the base state.
            _baseSensorState.DutyCycleState = Value
        End Set
    End Property

    <Category("Sense"), Browsable(False), _
   [DisplayName]("Correction (dB)"), [ModesAttr](41UI), _
   [ReadOnly](True), Bindable(False), _
   DesignOnly(False), Description("The correction (in dB) applied to the measured signal. If MLP is selected 5.719dB will be applied. The allowable range is -100dB to +100dB." & vbCrLf & vbCrLf & "SICL = CORR:GAIN2 value")> _
Public Overrides Property Gain2Correction() As Double
        Get
            ' Reads the base state's Gain2Correction property.
            Return _baseSensorState.Gain2Correction
        End Get

        Set(ByVal Value As Double)
            ' Forwarded unchanged to the base state.
            _baseSensorState.Gain2Correction = Value
        End Set
    End Property


    <Category("Sense"), Browsable(False), _
 [DisplayName]("Correction (dB) On/Off"), [ModesAttr](41UI), _
 [ReadOnly](True), Bindable(False), _
 DesignOnly(False), Description("Inidicates if correction (dB) is applied" & vbCrLf & vbCrLf & "SICL = CORR:GAIN2:STAT [0|1]")> _
Public Overrides Property Gain2CorrectionState() As Boolean
        Get
            ' Reads the base state's Gain2CorrectionState property.
            Return _baseSensorState.Gain2CorrectionState
        End Get

        Set(ByVal Value As Boolean)
            ' Forwarded unchanged to the base state.
            _baseSensorState.Gain2CorrectionState = Value
        End Set
    End Property

    '********************************Sense_Range*******************************************************
    <Category("Sense"), _
   Browsable(True), [DisplayName]("Range"), [ModesAttr](41UI), _
   [ReadOnly](False), Bindable(False), DefaultValue(1), _
    DesignOnly(False), Description("Selects range 0 = LOW RANGE, 1 = HIGH RANGE or AUTO RANGE")> _
 Public Overrides Property Range() As SENSOR_RANGE
        Get
            ' Range is editable in the grid and is handled entirely by the base state's property,
            ' both ways.
            Return _baseSensorState.Range
        End Get

        Set(ByVal Value As SENSOR_RANGE)
            ' Forwarded unchanged to the base state's Range property.
            _baseSensorState.Range = Value
        End Set
    End Property

    '__________________________Service menu Read Only_______________________________________
    <Category("Service"), Browsable(False), _
        [DisplayName]("Maximum Frequency (Hz)"), [ModesAttr](42UI), _
        [ReadOnly](True), [Bindable](False), DefaultValue(18000000000.0), _
        DesignOnly(False), Description("Maximum calibrated frequency" & vbCrLf & vbCrLf & "SICL = SERV:SENS:FREQ:MAX?")> _
   Public Overrides ReadOnly Property FrequencyMaximum() As Double
        Get
            ' The service values that follow are read-only here and are taken from the base
            ' state's properties.
            Return _baseSensorState.FrequencyMaximum
        End Get
    End Property

    <Category("Service"), Browsable(False), _
       [DisplayName]("Sensor FW Update"), [ModesAttr](42UI), _
       [ReadOnly](True), [Bindable](False), DefaultValue("Ok"), _
       DesignOnly(False), Description("Indicates the state of the firmware")> _
    Public Overrides ReadOnly Property SensorFWUpdate() As String
        Get
            ' Judges this instance's own _fwVer, not the base state's. If it is Nothing the result
            ' is "Ok".
            If Not IsNothing(_fwVer) Then
                ' Up to three leading digits of the third dot-separated part count. Fewer than three
                ' parts always means "Upgrade Available". Example: "1.2.033" gives 33 < 34, so
                ' "Upgrade Available"; "1.2.034" gives "Ok".
                Dim verParts As String() = _fwVer.Split("."c)
                If verParts.GetUpperBound(0) < 2 Then Return "Upgrade Available"
                ' Val reads leading numeric characters and stops at the first other one: "1.2.3x"
                ' gives 3, which means an upgrade is available. An empty third part, as in "1.2.",
                ' gives Substring(0, 0) = "" and Val("") = 0, which also means an upgrade is
                ' available.
                If Val(verParts(2).Substring(0, Math.Min(3, verParts(2).Length))) < 34 Then
                    Return "Upgrade Available"
                End If
            End If
            ' Reached when no version is stored or the third part is 34 or more.
            Return "Ok"
        End Get
    End Property

    <Category("Service"), Browsable(False), _
        [DisplayName]("Minimum Frequency (Hz)"), [ModesAttr](42UI), _
        [ReadOnly](True), [Bindable](False), DefaultValue(True), _
        DesignOnly(False), Description("Minimum calibrated frequency" & vbCrLf & vbCrLf & "SICL = SERV:SENS:FREQ:MIN?")> _
   Public Overrides ReadOnly Property FrequencyMinimum() As Double
        Get
            ' Reads the base state's FrequencyMinimum property.
            Return _baseSensorState.FrequencyMinimum
        End Get

    End Property
    <Category("Service"), Browsable(False), _
        [DisplayName]("Maximum Power (dBm)"), [ModesAttr](42UI), _
        [ReadOnly](True), [Bindable](False), DefaultValue(20.0), _
        DesignOnly(False), Description("Maximum calibrated power" & vbCrLf & vbCrLf & "SICL = SERV:SENS:POW:AVER:MAX?")> _
   Public Overrides ReadOnly Property PowerMaximum() As Double
        Get
            ' Reads the base state's PowerMaximum property.
            Return _baseSensorState.PowerMaximum
        End Get
    End Property

    <Category("Service"), Browsable(False), _
   [DisplayName]("Minimum Power (dBm)"), [ModesAttr](42UI), _
   [ReadOnly](True), [Bindable](False), DefaultValue(-60.0), _
   DesignOnly(False), Description("Minimum calibrated power" & vbCrLf & vbCrLf & "SICL = SERV:SENS:POW:AVER:MIN?")> _
   Public Overrides ReadOnly Property PowerMinimum() As Double
        Get
            ' Reads the base state's PowerMinimum property.
            Return _baseSensorState.PowerMinimum
        End Get

    End Property
    <Category("Service"), [DisplayName]("Serial Number"), Browsable(False), _
      [ModesAttr](42UI), _
      [ReadOnly](True), [Bindable](False), DefaultValue(""), _
      DesignOnly(False), Description("Sensor serial number" & vbCrLf & vbCrLf & "SICL = SERV:SENS:SNUM?")> _
   Public Overrides ReadOnly Property SerialNumber() As String
        Get
            ' Reads the base state's SerialNumber property.
            Return _baseSensorState.SerialNumber
        End Get
    End Property

    <Category("Service"), [DisplayName]("Firmware Version"), Browsable(False), _
         [ModesAttr](42UI), _
         [ReadOnly](True), [Bindable](False), DefaultValue(""), _
         DesignOnly(False), Description("Version information" & vbCrLf & vbCrLf & "SICL = SERV:VERS:SYST?")> _
Public Overrides ReadOnly Property FirmwareVersion() As String
        Get
            ' Reads the base state's FirmwareVersion property.
            Return _baseSensorState.FirmwareVersion
        End Get
    End Property
    'Global Item removed in sensor version .12
    <Category("Service"), [DisplayName]("Processor && FPGA Version Info"), Browsable(False), _
        [ModesAttr](42UI), _
        [ReadOnly](True), [Bindable](False), DefaultValue(""), _
        DesignOnly(False), Description("Processor and FPGA version information" & vbCrLf & vbCrLf & "SICL = SERV:VERS:PROC?")> _
   Public Overrides Property OtherVerionInfo() As String
        Get
            ' The getter shows the base state's field, but the setter ignores the value it is
            ' given and works on this object's own field.
            Return _baseSensorState._HW_FPGAVer
        End Get
        Set(ByVal value As String)
            ' While _refreshingPropertyPage is True the assignment does nothing, so values written
            ' while the grid is being refreshed send no sensor traffic.
            If _refreshingPropertyPage = True Then Exit Property
            PrepareToChangeStateInfo() 'sets a lock on the sensor state update thread
            _HW_FPGAVer = Nothing                             'so nothing can happen while it's changing
            ' Narrows the parent's command mask to the processor and FPGA version query only, so
            ' the refresh that follows re-reads just that item. The setter ends without widening
            ' the mask to the full list, unlike the other setters.
            _sensorParent.SetCmdMask(frmSensor.ExecStateCmds.SERV_VERS_PROC)
            RefreshStateAfterPropertyChange()
            RestartAfterChangeStateInfo()
        End Set
    End Property
    <Category("Service"), Browsable(False), _
       [DisplayName]("Copy Service Info"), [ModesAttr](42UI), _
       [ReadOnly](True), [Bindable](False), DefaultValue(""), _
       DesignOnly(False), Description("Sensor model number" & vbCrLf & vbCrLf & "SICL = SERV:SENS:TYPE?")> _
    Public Overrides Property CopyServiceInfo() As String
        Get
            ' A fixed prompt that the grid shows as the value. Assigning anything that contains Y
            ' performs the copy.
            Return "Copy Service Info (Y/N)?"
        End Get
        Set(ByVal value As String)
            ' Any value that contains Y after upper-casing triggers the copy: "y", "yes" and "Yes
            ' please" all do, while "n" and "" do not. A Nothing value throws at ToUpper, which is
            ' outside the Try.
            If value.ToUpper.Trim.Contains("Y") Then
                Try
                    ' Every line uses this instance's fields, not the base state's. If any of them
                    ' is Nothing, its ToString throws, the empty Catch swallows the error, and
                    ' nothing reaches the clipboard.
                    Dim sbServiceInfo As System.Text.StringBuilder = New System.Text.StringBuilder

                    sbServiceInfo.AppendLine("Model Number = " + _modelNumber.ToString)
                    sbServiceInfo.AppendLine("Serial Number = " + _serialNumber.ToString)
                    sbServiceInfo.AppendLine("Firmware Version = " + _fwVer.ToString)
                    sbServiceInfo.AppendLine("Processor & FPGA Version Info = " + _HW_FPGAVer.ToString)  '-Global Item removed in sensor version .12
                    sbServiceInfo.AppendLine("Maximimum Frequency = " + _frequencyMaximum.ToString)
                    sbServiceInfo.AppendLine("Minimum Frequency = " + _frequencyMinimum.ToString)
                    sbServiceInfo.AppendLine("Maximum Power = " + _powerMaximum.ToString)
                    sbServiceInfo.AppendLine("Minimum Power = " + _powerMinimum.ToString)
                    ' Uses the SensorFWUpdate getter, so the copied text uses the same threshold
                    ' of 34 that the grid shows.
                    sbServiceInfo.AppendLine("Sensor FW Update = " + Me.SensorFWUpdate)

                    ' Clears the clipboard first, then writes the text. If either call fails, the
                    ' empty Catch hides the failure.
                    Clipboard.Clear()
                    Clipboard.SetText(sbServiceInfo.ToString)
                Catch ex As Exception

                End Try
            End If
        End Set
    End Property

    <Category("Service"), Browsable(False), _
   [DisplayName]("Model Number"), [ModesAttr](42UI), _
   [ReadOnly](True), [Bindable](False), DefaultValue(""), _
   DesignOnly(False), Description("Sensor model number" & vbCrLf & vbCrLf & "SICL = SERV:SENS:TYPE?")> _
   Public Overrides ReadOnly Property ModelNumber() As String
        Get
            ' Reads the base state's _modelNumber field.
            Return _baseSensorState._modelNumber
        End Get

    End Property
    '___________________Unit_________________________________________
    <Category("Unit"), _
    [DisplayName]("Units (W or dBm)"), _
        Browsable(True), [ModesAttr](41UI), _
        [ReadOnly](True), [Bindable](False), DefaultValue(0), _
        DesignOnly(False), Description("Power measurement unuts (dBm or W)" & vbCrLf & vbCrLf & "SCIP = UNIT:POW [DBM|W]")> _
    Public Overrides Property Units() As MEAS_UNITS
        Get
            ' The getter reads the base state's _units, while the setter below stores into this
            ' object's _units and talks to the sensor itself.
            Return _baseSensorState._units
        End Get
        Set(ByVal value As MEAS_UNITS)
            If _refreshingPropertyPage = True Then Exit Property
            ' Narrows the mask to the power-unit query before PrepareToChangeStateInfo, so the
            ' refresh re-reads only the unit.
            _sensorParent.SetCmdMask(frmSensor.ExecStateCmds.UNIT_POW)
            PrepareToChangeStateInfo() 'sets a lock on the sensor state update thread
            _units = value                          'so nothing can happen while it's changing
            ' dBm maps to "UNIT:POW DBM" and any other MEAS_UNITS value maps to "UNIT:POW W". Both
            ' IIf branches are literals, so evaluating both has no side effects.
            _snsrComm.SendCommand(THREADING_MODEL.UNTHREADED_PSEUDO, "UNIT:POW " & IIf(_units = MEAS_UNITS.dBm, "DBM", "W"))
            ' The refresh must run before RestartAfterChangeStateInfo so that the state is re-read
            ' while the update thread is still held.
            RefreshStateAfterPropertyChange()
            RestartAfterChangeStateInfo()
            ' Widens the mask back to every state query, so the parent's regular reads again cover
            ' the whole sensor state.
            _sensorParent.SetCmdMask(frmSensor.ExecStateCmds.SERV_SENS_SNUM Or frmSensor.ExecStateCmds.SERV_SENS_TYPE Or _
                           frmSensor.ExecStateCmds.SERV_VERS_SYST Or frmSensor.ExecStateCmds.SERV_VERS_PROC Or frmSensor.ExecStateCmds.OPT Or _
                           frmSensor.ExecStateCmds.SERV_SENS_FREQ_MAX Or frmSensor.ExecStateCmds.SERV_SENS_FREQ_MIN Or frmSensor.ExecStateCmds.SERV_SENS_POW_USAB_MAX Or _
                           frmSensor.ExecStateCmds.SERV_SENS_POW_USAB_MIN Or frmSensor.ExecStateCmds.AVER_COUN Or frmSensor.ExecStateCmds.AVER_COUN_AUTO Or _
                           frmSensor.ExecStateCmds.AVER_STAT Or frmSensor.ExecStateCmds.AVER_SDET Or frmSensor.ExecStateCmds.MRAT Or frmSensor.ExecStateCmds.FREQ Or _
                           frmSensor.ExecStateCmds.SENS_POW_AC_RANG Or frmSensor.ExecStateCmds.SENS_POW_AC_RANG_AUTO Or frmSensor.ExecStateCmds.CORR_DCYC Or _
                           frmSensor.ExecStateCmds.CORR_DYCC_STAT Or frmSensor.ExecStateCmds.CORR_GAIN2 Or frmSensor.ExecStateCmds.CORR_GAIN2_STAT Or _
                            frmSensor.ExecStateCmds.UNIT_POW Or frmSensor.ExecStateCmds.INIT_CONT Or frmSensor.ExecStateCmds.TRIG_SOUR Or _
                           frmSensor.ExecStateCmds.TRIG_SLOP Or frmSensor.ExecStateCmds.TRIG_LEV Or frmSensor.ExecStateCmds.TRIG_HYST Or _
                           frmSensor.ExecStateCmds.TRIG_DELAY Or frmSensor.ExecStateCmds.TRIG_DELAY_AUTO Or frmSensor.ExecStateCmds.INP_TRIG_IMP Or _
                           frmSensor.ExecStateCmds.OUTP_REC_LIM_LOW Or frmSensor.ExecStateCmds.OUTP_REC_LIM_UPP Or frmSensor.ExecStateCmds.OUTP_REC_STAT Or _
                           frmSensor.ExecStateCmds.UOP_BAS_ROEN Or frmSensor.ExecStateCmds.SYST_DATE Or _
                           frmSensor.ExecStateCmds.SYST_TIME Or frmSensor.ExecStateCmds.OUTP_REC_FC)
        End Set
    End Property
    '________________________________Trigger_______________________________________________________
    <Category("Trigger"), Browsable(True), _
    [DisplayName]("Continuous Trigger Enabled"), [ModesAttr](41UI), _
    [ReadOnly](False), Bindable(False), DefaultValue(True), _
    DesignOnly(False), Description("Inidicates if continuous triggering of measurments will occur. If set to true, constant, intermediate will be displayed. If false, results are returned upon completion of the entire measurement." & vbCrLf & vbCrLf & "SICL = INIT:CONT [0|1]")> _
    Public Overrides Property INT_CONT_TRIG() As Boolean
        Get
           ' Reads the base state's field. The setter below writes this object's
           ' _continuousTrigger.
           Return _baseSensorState._continuousTrigger
        End Get

        Set(ByVal value As Boolean)
            ' While the grid is refreshing, the write is dropped before any mask change or lock,
            ' so the mask and the lock stay as they were.
            If _refreshingPropertyPage Then Exit Property
            ' The refresh re-reads only continuous trigger, trigger source, trigger delay and auto delay.
            _sensorParent.SetCmdMask(frmSensor.ExecStateCmds.INIT_CONT Or frmSensor.ExecStateCmds.TRIG_SOUR Or frmSensor.ExecStateCmds.TRIG_DELAY Or frmSensor.ExecStateCmds.TRIG_DELAY_AUTO)
            ' Called after the mask is narrowed, so the held update thread later resumes with only
            ' the four trigger queries selected.
            PrepareToChangeStateInfo()
            _continuousTrigger = value
            Dim newTrigger As Boolean = _continuousTrigger
            ' IIf returns an Object holding 1 or 0, and ToString gives "1" or "0". True sends
            ' "INIT:CONT 1".
            _snsrComm.SendCommand(THREADING_MODEL.UNTHREADED_PSEUDO, "INIT:CONT " & IIf(_continuousTrigger, 1, 0).ToString)
            RefreshStateAfterPropertyChange()
            RestartAfterChangeStateInfo()
            ' Widens the mask back to the full set of state queries once the trigger change is
            ' complete.
            _sensorParent.SetCmdMask(frmSensor.ExecStateCmds.SERV_SENS_SNUM Or frmSensor.ExecStateCmds.SERV_SENS_TYPE Or _
                           frmSensor.ExecStateCmds.SERV_VERS_SYST Or frmSensor.ExecStateCmds.SERV_VERS_PROC Or frmSensor.ExecStateCmds.OPT Or _
                           frmSensor.ExecStateCmds.SERV_SENS_FREQ_MAX Or frmSensor.ExecStateCmds.SERV_SENS_FREQ_MIN Or frmSensor.ExecStateCmds.SERV_SENS_POW_USAB_MAX Or _
                           frmSensor.ExecStateCmds.SERV_SENS_POW_USAB_MIN Or frmSensor.ExecStateCmds.AVER_COUN Or frmSensor.ExecStateCmds.AVER_COUN_AUTO Or _
                           frmSensor.ExecStateCmds.AVER_STAT Or frmSensor.ExecStateCmds.AVER_SDET Or frmSensor.ExecStateCmds.MRAT Or frmSensor.ExecStateCmds.FREQ Or _
                           frmSensor.ExecStateCmds.SENS_POW_AC_RANG Or frmSensor.ExecStateCmds.SENS_POW_AC_RANG_AUTO Or frmSensor.ExecStateCmds.CORR_DCYC Or _
                           frmSensor.ExecStateCmds.CORR_DYCC_STAT Or frmSensor.ExecStateCmds.CORR_GAIN2 Or frmSensor.ExecStateCmds.CORR_GAIN2_STAT Or _
                            frmSensor.ExecStateCmds.UNIT_POW Or frmSensor.ExecStateCmds.INIT_CONT Or frmSensor.ExecStateCmds.TRIG_SOUR Or _
                           frmSensor.ExecStateCmds.TRIG_SLOP Or frmSensor.ExecStateCmds.TRIG_LEV Or frmSensor.ExecStateCmds.TRIG_HYST Or _
                           frmSensor.ExecStateCmds.TRIG_DELAY Or frmSensor.ExecStateCmds.TRIG_DELAY_AUTO Or frmSensor.ExecStateCmds.INP_TRIG_IMP Or _
                           frmSensor.ExecStateCmds.OUTP_REC_LIM_LOW Or frmSensor.ExecStateCmds.OUTP_REC_LIM_UPP Or frmSensor.ExecStateCmds.OUTP_REC_STAT Or _
                           frmSensor.ExecStateCmds.UOP_BAS_ROEN Or frmSensor.ExecStateCmds.SYST_DATE Or _
                           frmSensor.ExecStateCmds.SYST_TIME Or frmSensor.ExecStateCmds.OUTP_REC_FC)
        End Set
    End Property
    ''' <summary>
    ''' Returns False for an empty string, and also for Nothing, because Len(Nothing) is 0.
    ''' </summary>
    Public Function IsHex(ByVal strInput As String) As Boolean
        If Len(strInput) <= 0 Then Return False
        ' Mid is 1-based, so the loop runs from the first character to the last.
        For i As Integer = 1 To Len(strInput)
            ' Each character must be a digit or a letter a to f in either case. Example: "1F"
            ' gives True, "1Z" gives False.
            If Mid(strInput, i, 1) Like "[0-9a-fA-F]" = False Then
                Return False
            End If
        Next i
        ' Reached only when every character matched the class, for example "00ff".
        Return True
    End Function
    <Category("Trigger"), Browsable(True), _
        [DisplayName]("Trigger Source"), [ModesAttr](41UI), _
        [ReadOnly](False), [Bindable](False), DefaultValue(0), _
        DesignOnly(False), Description("Determines the source of the measurement trigger" & vbCrLf & vbCrLf & "SICL = TRIG:SEQ:SOUR [BUS|INT|EXT|HOLD|IMM]")> _
    Public Overrides Property TriggerSource() As TRIGGER_SOURCE
        Get
            ' Trigger properties pass straight through to the base state's properties.
            Return _baseSensorState.TriggerSource
        End Get
        Set(ByVal value As TRIGGER_SOURCE)
            ' Forwarded unchanged to the base state.
            _baseSensorState.TriggerSource = value
        End Set
    End Property

    <Category("Trigger"), _
        Browsable(True), [DisplayName]("Auto Trigger"), _
        [ReadOnly](False), [Bindable](False), DefaultValue(0), _
        DesignOnly(False), Description("Determines if the trigger level will be set automatically")> _
    Public Property AutoTrigger As Boolean
        Get
            ' Has no sensor command and no ModesAttr attribute. The value lives only in this
            ' object.
            Return _autoTrigger
        End Get
        Set(ByVal value As Boolean)
            ' Only a change from off to on clears the stored level, so an earlier automatic level
            ' is never reused. Setting True while already True keeps the current level.
            If value And Not _autoTrigger Then
                _autoTriggerLevel = Single.NaN
            End If
            ' Stored in every case, including off, so turning it off leaves _autoTriggerLevel as
            ' it was.
            _autoTrigger = value
        End Set
    End Property

    <Category("Trigger"), _
        Browsable(True), [DisplayName]("Trigger Level (dBm)"), [ModesAttr](41UI), _
        [ReadOnly](False), [Bindable](False), _
        DesignOnly(False), Description("When trigger source is INT, a trigger is recognized when the signal level transits this value." & vbCrLf & vbCrLf & "SICL = TRIG:LEV [MIN|MAX|DEF|Value]")> _
    Public Overrides Property TriggerLevel() As Double
        Get
            ' Reads the base state's TriggerLevel property.
            Return _baseSensorState.TriggerLevel
        End Get
        Set(ByVal value As Double)
            ' Forwarded unchanged to the base state.
            _baseSensorState.TriggerLevel = value
        End Set
    End Property

    <Category("Trigger"), _
        Browsable(True), [DisplayName]("Hysteresis (dB)"), [ModesAttr](41UI), _
        [ReadOnly](False), [Bindable](False), _
        DesignOnly(False), Description("If the trigger source is INT, hysteresis determines the additional signal level change required before the next trigger can be recognized." & vbCrLf & vbCrLf & "SICL = TRIG:HSYT value")> _
    Public Overrides Property TriggerHysteresis() As Single
        Get
            ' Reads the base state's TriggerHysteresis property.
            Return _baseSensorState.TriggerHysteresis
        End Get
        Set(ByVal value As Single)
            ' Forwarded unchanged to the base state.
            _baseSensorState.TriggerHysteresis = value
        End Set
    End Property

    <Category("Trigger"), _
        Browsable(True), [DisplayName]("Trig Delay (s)"), [ModesAttr](41UI), _
        [ReadOnly](False), [Bindable](False), _
        DesignOnly(False), Description("Delay sets the time between a trigger and the beginning of a measurement." & _
        "Delay is limited to -0.15s to +0.15s." & vbCrLf & vbCrLf & "SICL = TRIG:DELAY value")> _
    Public Overrides Property TriggerDelay() As Double
        Get
            ' Reads the base state's TriggerDelay property.
            Return _baseSensorState.TriggerDelay
        End Get
        Set(ByVal value As Double)
            ' Forwarded unchanged to the base state, which handles any limits.
            _baseSensorState.TriggerDelay = value
        End Set
    End Property
    '__________________________System________________________________________________

    <Category("System"), Browsable(False), _
        [DisplayName]("Sensor Clock"), [ModesAttr](41UI), _
         [ReadOnly](True), [Bindable](False), _
        DesignOnly(False), Editor(GetType(SensorClockPropertyEditor), GetType(System.Drawing.Design.UITypeEditor)), _
        DefaultValue("Set"), Description("Sets the sensor's internal calender to be the same as the PC's clock" & vbCrLf & vbCrLf & "SICL = SYST:DATE YYYY,MM,DD")> _
    Public Overrides Property Clock() As String
        Get
            ' A fixed label for the editor button. The setter receives the date and time text that
            ' the editor produces.
            Return "Set"
        End Get
        Set(ByVal value As String)
            If _refreshingPropertyPage = True Then Exit Property
            ' In VB an empty string compares equal to Nothing, so both Nothing and "" leave before
            ' the mask is cleared.
            If value = Nothing Then Exit Property
            ' A mask of 0 selects no state queries while the clock is being set.
            _sensorParent.SetCmdMask(0)
            PrepareToChangeStateInfo()
            ' Expects "month,day,year|hours:minutes:seconds". Without a "|", dateTimeSplit(1)
            ' throws, after the lock has been taken and before the restart runs.
            Dim dateTimeSplit As String() = value.Split("|"c)
            Dim dateSplit As String() = dateTimeSplit(0).Split(","c)
            ' The year is the third comma field, the month the first and the day the second.
            Dim y As Integer = SensorStringToLong(dateSplit(2))
            Dim m As Integer = SensorStringToLong(dateSplit(0))
            Dim d As Integer = SensorStringToLong(dateSplit(1))
            ' An impossible combination, such as month 13, makes the DateTime constructor throw.
            ' As with other malformed input, PrepareToChangeStateInfo has already run and the
            ' restart is never reached.
            _date = New DateTime(y, m, d)
            ' Integer parts are written without zero padding, so a month given as "07" is sent as
            ' 7.
            cmd = "SYST:DATE " & _date.Year & "," & _date.Month & "," & _date.Day
            _snsrComm.SendCommand(THREADING_MODEL.UNTHREADED_PSEUDO, cmd)

            ' Colons become commas, and trailing null characters and spaces are trimmed, so
            ' "h:m:s" and "h,m,s" both split into three parts.
            Dim timeSplit As String() = dateTimeSplit(1).Replace(":", ",").Trim(vbNullChar).Trim.Split(","c)
            _time = New HHMMSS(timeSplit(0), timeSplit(1), timeSplit(2))
            ' The time command follows the date command in its own send, using the HRS, MIN and
            ' SEC parts of the parsed time.
            cmd = "SYST:TIME " & _time.HRS & "," & _time.MIN & "," & _time.SEC
            _snsrComm.SendCommand(THREADING_MODEL.UNTHREADED_PSEUDO, cmd)
            ' Re-reads state while the update thread is still held. With the mask at 0, no state
            ' queries are selected.
            RefreshStateAfterPropertyChange()
            RestartAfterChangeStateInfo()
            ' Restores the full mask, which also ends the quiet period begun by SetCmdMask(0).
            _sensorParent.SetCmdMask(frmSensor.ExecStateCmds.SERV_SENS_SNUM Or frmSensor.ExecStateCmds.SERV_SENS_TYPE Or _
                          frmSensor.ExecStateCmds.SERV_VERS_SYST Or frmSensor.ExecStateCmds.SERV_VERS_PROC Or frmSensor.ExecStateCmds.OPT Or _
                          frmSensor.ExecStateCmds.SERV_SENS_FREQ_MAX Or frmSensor.ExecStateCmds.SERV_SENS_FREQ_MIN Or frmSensor.ExecStateCmds.SERV_SENS_POW_USAB_MAX Or _
                          frmSensor.ExecStateCmds.SERV_SENS_POW_USAB_MIN Or frmSensor.ExecStateCmds.AVER_COUN Or frmSensor.ExecStateCmds.AVER_COUN_AUTO Or _
                          frmSensor.ExecStateCmds.AVER_STAT Or frmSensor.ExecStateCmds.AVER_SDET Or frmSensor.ExecStateCmds.MRAT Or frmSensor.ExecStateCmds.FREQ Or _
                          frmSensor.ExecStateCmds.SENS_POW_AC_RANG Or frmSensor.ExecStateCmds.SENS_POW_AC_RANG_AUTO Or frmSensor.ExecStateCmds.CORR_DCYC Or _
                          frmSensor.ExecStateCmds.CORR_DYCC_STAT Or frmSensor.ExecStateCmds.CORR_GAIN2 Or frmSensor.ExecStateCmds.CORR_GAIN2_STAT Or _
                           frmSensor.ExecStateCmds.UNIT_POW Or frmSensor.ExecStateCmds.INIT_CONT Or frmSensor.ExecStateCmds.TRIG_SOUR Or _
                          frmSensor.ExecStateCmds.TRIG_SLOP Or frmSensor.ExecStateCmds.TRIG_LEV Or frmSensor.ExecStateCmds.TRIG_HYST Or _
                          frmSensor.ExecStateCmds.TRIG_DELAY Or frmSensor.ExecStateCmds.TRIG_DELAY_AUTO Or frmSensor.ExecStateCmds.INP_TRIG_IMP Or _
                          frmSensor.ExecStateCmds.OUTP_REC_LIM_LOW Or frmSensor.ExecStateCmds.OUTP_REC_LIM_UPP Or frmSensor.ExecStateCmds.OUTP_REC_STAT Or _
                          frmSensor.ExecStateCmds.UOP_BAS_ROEN Or frmSensor.ExecStateCmds.SYST_DATE Or _
                          frmSensor.ExecStateCmds.SYST_TIME Or frmSensor.ExecStateCmds.OUTP_REC_FC)
        End Set
    End Property

    '_____________________________Output_______________________________________________________________
    '**************Recorrder_Out*****************
    <Category("Output"), _
        Browsable(False), [DisplayName]("Recorder Out Lower Limit"), [ModesAttr](41UI), _
        [ReadOnly](True), [Bindable](False), DefaultValue(-33.0), _
        DesignOnly(False), Description("Sets the lower limit of recorder out in dBm" & vbCrLf & vbCrLf & "SICL = OUTP:REC:LIM:LOW value")> _
    Public Overrides Property RecorderOutLowerLimit() As Double
        Get
            ' Reads the base state's field. The setter writes this object's
            ' _recorderOutLowerLimit.
            Return _baseSensorState._recorderOutLowerLimit
        End Get

        Set(ByVal value As Double)
            If _refreshingPropertyPage Then Exit Property
            ' Takes the lock before the mask change, the reverse of the order used in Units and
            ' INT_CONT_TRIG.
            PrepareToChangeStateInfo()
            _sensorParent.SetCmdMask(frmSensor.ExecStateCmds.OUTP_REC_LIM_LOW Or frmSensor.ExecStateCmds.OUTP_REC_LIM_UPP _
                                     Or frmSensor.ExecStateCmds.OUTP_REC_STAT)
            ' Without option 001 the store, send and refresh are skipped, but the jump still
            ' reaches RestartAfterChangeStateInfo, so every PrepareToChangeStateInfo is matched by
            ' a restart.
            If Not Opt_001 Then GoTo ReturnPoint
            _recorderOutLowerLimit = value
            ' The value is stored first and then formatted by DoubleToSensorString, so the command
            ' carries the number just stored.
            cmd = "OUTP:REC:LIM:LOW " & DoubleToSensorString(_recorderOutLowerLimit)
            _snsrComm.SendCommand(THREADING_MODEL.UNTHREADED_PSEUDO, cmd)
            RefreshStateAfterPropertyChange()
ReturnPoint:
            RestartAfterChangeStateInfo()
            ' Runs on both paths, so the full mask is restored even when the option is missing.
            _sensorParent.SetCmdMask(frmSensor.ExecStateCmds.SERV_SENS_SNUM Or frmSensor.ExecStateCmds.SERV_SENS_TYPE Or _
                          frmSensor.ExecStateCmds.SERV_VERS_SYST Or frmSensor.ExecStateCmds.SERV_VERS_PROC Or frmSensor.ExecStateCmds.OPT Or _
                          frmSensor.ExecStateCmds.SERV_SENS_FREQ_MAX Or frmSensor.ExecStateCmds.SERV_SENS_FREQ_MIN Or frmSensor.ExecStateCmds.SERV_SENS_POW_USAB_MAX Or _
                          frmSensor.ExecStateCmds.SERV_SENS_POW_USAB_MIN Or frmSensor.ExecStateCmds.AVER_COUN Or frmSensor.ExecStateCmds.AVER_COUN_AUTO Or _
                          frmSensor.ExecStateCmds.AVER_STAT Or frmSensor.ExecStateCmds.AVER_SDET Or frmSensor.ExecStateCmds.MRAT Or frmSensor.ExecStateCmds.FREQ Or _
                          frmSensor.ExecStateCmds.SENS_POW_AC_RANG Or frmSensor.ExecStateCmds.SENS_POW_AC_RANG_AUTO Or frmSensor.ExecStateCmds.CORR_DCYC Or _
                          frmSensor.ExecStateCmds.CORR_DYCC_STAT Or frmSensor.ExecStateCmds.CORR_GAIN2 Or frmSensor.ExecStateCmds.CORR_GAIN2_STAT Or _
                           frmSensor.ExecStateCmds.UNIT_POW Or frmSensor.ExecStateCmds.INIT_CONT Or frmSensor.ExecStateCmds.TRIG_SOUR Or _
                          frmSensor.ExecStateCmds.TRIG_SLOP Or frmSensor.ExecStateCmds.TRIG_LEV Or frmSensor.ExecStateCmds.TRIG_HYST Or _
                          frmSensor.ExecStateCmds.TRIG_DELAY Or frmSensor.ExecStateCmds.TRIG_DELAY_AUTO Or frmSensor.ExecStateCmds.INP_TRIG_IMP Or _
                          frmSensor.ExecStateCmds.OUTP_REC_LIM_LOW Or frmSensor.ExecStateCmds.OUTP_REC_LIM_UPP Or frmSensor.ExecStateCmds.OUTP_REC_STAT Or _
                          frmSensor.ExecStateCmds.UOP_BAS_ROEN Or frmSensor.ExecStateCmds.SYST_DATE Or _
                          frmSensor.ExecStateCmds.SYST_TIME Or frmSensor.ExecStateCmds.OUTP_REC_FC)
        End Set
    End Property

    <Category("Output"), _
        Browsable(False), [DisplayName]("Recorder Out Upper Limit"), [ModesAttr](41UI), _
        [ReadOnly](True), [Bindable](False), DefaultValue(20.0), _
        DesignOnly(False), Description("Sets the upper limit of recorder out in dBm" & vbCrLf & vbCrLf & "SICL = OUTP:REC:LIM:UPP value")> _
    Public Overrides Property RecorderOutUpperLimit() As Double
        Get
            ' Reads the base state's field.
            Return _baseSensorState._recorderOutUpperLimit
        End Get

        Set(ByVal value As Double)
            ' Follows the same order as the lower limit: guard, lock, narrow mask, then the option
            ' check.
            If _refreshingPropertyPage Then Exit Property
            PrepareToChangeStateInfo()
            _sensorParent.SetCmdMask(frmSensor.ExecStateCmds.OUTP_REC_LIM_LOW Or frmSensor.ExecStateCmds.OUTP_REC_LIM_UPP _
                                     Or frmSensor.ExecStateCmds.OUTP_REC_STAT)
            ' Without option 001 the code jumps straight to the restart and mask reset, and the
            ' value is dropped.
            If Not Opt_001 Then
                GoTo ReturnPoint
            End If

            ' Stored in this object, then sent in the upper-limit command.
            _recorderOutUpperLimit = value
            cmd = "OUTP:REC:LIM:UPP " & DoubleToSensorString(_recorderOutUpperLimit)
            _snsrComm.SendCommand(THREADING_MODEL.UNTHREADED_PSEUDO, cmd)
            RefreshStateAfterPropertyChange()
ReturnPoint:
            ' Shared exit that pairs with PrepareToChangeStateInfo on both paths.
            RestartAfterChangeStateInfo()
            _sensorParent.SetCmdMask(frmSensor.ExecStateCmds.SERV_SENS_SNUM Or frmSensor.ExecStateCmds.SERV_SENS_TYPE Or _
                          frmSensor.ExecStateCmds.SERV_VERS_SYST Or frmSensor.ExecStateCmds.SERV_VERS_PROC Or frmSensor.ExecStateCmds.OPT Or _
                          frmSensor.ExecStateCmds.SERV_SENS_FREQ_MAX Or frmSensor.ExecStateCmds.SERV_SENS_FREQ_MIN Or frmSensor.ExecStateCmds.SERV_SENS_POW_USAB_MAX Or _
                          frmSensor.ExecStateCmds.SERV_SENS_POW_USAB_MIN Or frmSensor.ExecStateCmds.AVER_COUN Or frmSensor.ExecStateCmds.AVER_COUN_AUTO Or _
                          frmSensor.ExecStateCmds.AVER_STAT Or frmSensor.ExecStateCmds.AVER_SDET Or frmSensor.ExecStateCmds.MRAT Or frmSensor.ExecStateCmds.FREQ Or _
                          frmSensor.ExecStateCmds.SENS_POW_AC_RANG Or frmSensor.ExecStateCmds.SENS_POW_AC_RANG_AUTO Or frmSensor.ExecStateCmds.CORR_DCYC Or _
                          frmSensor.ExecStateCmds.CORR_DYCC_STAT Or frmSensor.ExecStateCmds.CORR_GAIN2 Or frmSensor.ExecStateCmds.CORR_GAIN2_STAT Or _
                           frmSensor.ExecStateCmds.UNIT_POW Or frmSensor.ExecStateCmds.INIT_CONT Or frmSensor.ExecStateCmds.TRIG_SOUR Or _
                          frmSensor.ExecStateCmds.TRIG_SLOP Or frmSensor.ExecStateCmds.TRIG_LEV Or frmSensor.ExecStateCmds.TRIG_HYST Or _
                          frmSensor.ExecStateCmds.TRIG_DELAY Or frmSensor.ExecStateCmds.TRIG_DELAY_AUTO Or frmSensor.ExecStateCmds.INP_TRIG_IMP Or _
                          frmSensor.ExecStateCmds.OUTP_REC_LIM_LOW Or frmSensor.ExecStateCmds.OUTP_REC_LIM_UPP Or frmSensor.ExecStateCmds.OUTP_REC_STAT Or _
                          frmSensor.ExecStateCmds.UOP_BAS_ROEN Or frmSensor.ExecStateCmds.SYST_DATE Or _
                          frmSensor.ExecStateCmds.SYST_TIME Or frmSensor.ExecStateCmds.OUTP_REC_FC)
        End Set
    End Property
    <Category("Output"), _
        Browsable(False), [DisplayName]("Recorder Out State"), [ModesAttr](25UI), _
        [ReadOnly](True), [Bindable](False), DefaultValue(False), _
        DesignOnly(False), Description("Disables (0) or enables (1) recorder out" & vbCrLf & vbCrLf & "SICL = OUTP:REC:STAT [0|1]")> _
    Public Overrides Property RecorderOutState() As Boolean
        Get
            ' Reads the base state's field.
            Return _baseSensorState._recorderOutState
        End Get

        Set(ByVal value As Boolean)
            If _refreshingPropertyPage = True Then Exit Property
            ' The lock comes before the mask change, and the mask is limited to the three
            ' recorder-out queries.
            PrepareToChangeStateInfo()
            _sensorParent.SetCmdMask(frmSensor.ExecStateCmds.OUTP_REC_LIM_LOW _
                Or frmSensor.ExecStateCmds.OUTP_REC_LIM_UPP Or frmSensor.ExecStateCmds.OUTP_REC_STAT)
            Dim temp As String
            If Not Opt_001 Then
                GoTo ReturnPoint
            End If


            ' On the default callback path the assigned value is ignored. Clicking the parent's
            ' recorder-out mode item and then its start item hands the work to those menu
            ' handlers.
            If RecorderOutCallBack Then
                _sensorParent.mnuModeRecorderOut.PerformClick()
                _sensorParent.mnuStartRO.PerformClick()
            Else
                ' The direct path sends the state change itself and then reads the result back
                ' from the sensor.
                _recorderOutState = value
                If (_recorderOutState = True) Then
                    cmd = "OUTP:REC:STAT 1"
                    _snsrComm.SendCommand(THREADING_MODEL.UNTHREADED_PSEUDO, cmd)
                Else
                    cmd = "OUTP:REC:STAT 0"
                    _snsrComm.SendCommand(THREADING_MODEL.UNTHREADED_PSEUDO, cmd)
                    ' Lets pending window messages run before the toggle button's flag is checked.
                    Application.DoEvents()
                    ' Switches the parent back to normal mode only when turning off did not come
                    ' from the physical toggle button.
                    If _sensorParent.cmdROTogglePhysicallyClicked = False Then
                        _sensorParent.mnuModeNormal.PerformClick()
                    End If
                End If

                cmd = "OUTP:REC:STAT?"
                temp = New String(" "c, 65535)
                ' The trailing null characters are trimmed and the reply is upper-cased before the
                ' test.
                Dim rtn As String = _snsrComm.SendCommand(THREADING_MODEL.UNTHREADED_PSEUDO, cmd).rtnData.Trim(vbNullChar).ToUpper
                ' Any reply containing "1" counts as on, for example "1" or " 1 ". A reply without
                ' one, such as "0", counts as off, so the stored flag reflects what the sensor
                ' reports rather than the value requested.
                If rtn.Contains("1") Then
                    _recorderOutState = True
                Else
                    _recorderOutState = False
                End If
            End If

ReturnPoint:
            ' Both the option-missing path and the normal path end here, so the restart and the
            ' full mask always follow the lock.
            RestartAfterChangeStateInfo()
            _sensorParent.SetCmdMask(frmSensor.ExecStateCmds.SERV_SENS_SNUM Or frmSensor.ExecStateCmds.SERV_SENS_TYPE Or _
                                     frmSensor.ExecStateCmds.SERV_VERS_SYST Or frmSensor.ExecStateCmds.SERV_VERS_PROC Or frmSensor.ExecStateCmds.OPT Or _
                                     frmSensor.ExecStateCmds.SERV_SENS_FREQ_MAX Or frmSensor.ExecStateCmds.SERV_SENS_FREQ_MIN Or frmSensor.ExecStateCmds.SERV_SENS_POW_USAB_MAX Or _
                                     frmSensor.ExecStateCmds.SERV_SENS_POW_USAB_MIN Or frmSensor.ExecStateCmds.AVER_COUN Or frmSensor.ExecStateCmds.AVER_COUN_AUTO Or _
                                     frmSensor.ExecStateCmds.AVER_STAT Or frmSensor.ExecStateCmds.AVER_SDET Or frmSensor.ExecStateCmds.MRAT Or frmSensor.ExecStateCmds.FREQ Or _
                                     frmSensor.ExecStateCmds.SENS_POW_AC_RANG Or frmSensor.ExecStateCmds.SENS_POW_AC_RANG_AUTO Or frmSensor.ExecStateCmds.CORR_DCYC Or _
                                     frmSensor.ExecStateCmds.CORR_DYCC_STAT Or frmSensor.ExecStateCmds.CORR_GAIN2 Or frmSensor.ExecStateCmds.CORR_GAIN2_STAT Or _
                                     frmSensor.ExecStateCmds.UNIT_POW Or frmSensor.ExecStateCmds.INIT_CONT Or frmSensor.ExecStateCmds.TRIG_SOUR Or _
                                     frmSensor.ExecStateCmds.TRIG_SLOP Or frmSensor.ExecStateCmds.TRIG_LEV Or frmSensor.ExecStateCmds.TRIG_HYST Or _
                                     frmSensor.ExecStateCmds.TRIG_DELAY Or frmSensor.ExecStateCmds.TRIG_DELAY_AUTO Or frmSensor.ExecStateCmds.INP_TRIG_IMP Or _
                                     frmSensor.ExecStateCmds.OUTP_REC_LIM_LOW Or frmSensor.ExecStateCmds.OUTP_REC_LIM_UPP Or frmSensor.ExecStateCmds.OUTP_REC_STAT Or _
                                     frmSensor.ExecStateCmds.UOP_BAS_ROEN Or frmSensor.ExecStateCmds.SYST_DATE Or _
                                     frmSensor.ExecStateCmds.SYST_TIME Or frmSensor.ExecStateCmds.OUTP_REC_FC)
            ' Redraws the main form's grid so that it shows the state again after the change.
            My.Forms.frmMain.pg.Refresh()
        End Set
    End Property


    '_________________Trigger out arranged in one line and moved to Output/Trigger folder____________

    <Category("Output"), Browsable(True), _
            [DisplayName]("Trigger Out Enabled"), [ModesAttr](41UI), _
            [ReadOnly](False), [Bindable](False), DefaultValue(False), _
            DesignOnly(False), Description("Disables (0) or enables (1) trigger out" & vbCrLf & vbCrLf & "SICL = OUTP:TRIG:STAT [0:1]")> _
    Public Overrides Property TriggerOutState() As Boolean
        Get
            ' Reads the base state's TriggerOutState property.
            Return _baseSensorState.TriggerOutState
        End Get
        Set(ByVal value As Boolean)
            ' Forwarded unchanged to the base state.
            _baseSensorState.TriggerOutState = value
        End Set
    End Property

    <Category("Output"), Browsable(True), _
        [DisplayName]("Trigger Out Slope"), [ModesAttr](41UI), _
        [ReadOnly](False), [Bindable](False), DefaultValue(False), _
        DesignOnly(False), Description("Sets the trigger output to positive or negative" & vbCrLf & vbCrLf & "SICL = OUTP:TRIG:SLOP [POS:NEG]")> _
    Public Overrides Property TriggerOutSlope() As TRIGGER_SLOPE
        Get
            ' Reads the base state's TriggerOutSlope property.
            Return _baseSensorState.TriggerOutSlope
        End Get
        Set(ByVal value As TRIGGER_SLOPE)
            ' Forwarded unchanged to the base state.
            _baseSensorState.TriggerOutSlope = value
        End Set
    End Property

    '_____________UOP_____________________
    <Category("Basic Unattended Operation"), _
    Browsable(False), [DisplayName]("UOP Recorder Out State"), [ModesAttr](41UI), _
    [ReadOnly](True), [Bindable](False), DefaultValue(False), _
    DesignOnly(False), Description("Disables (0) or enables (1) recorder output when UOP is started")> _
    Public Overrides Property UOPRecorderOutEnabled() As Boolean
        Get
           ' Reads the base state's _UOCROEn field.
           Return _baseSensorState._UOCROEn
        End Get

        Set(ByVal value As Boolean)
            If _refreshingPropertyPage = True Then Exit Property
            ' This setter never changes the command mask, so the refresh uses whatever mask is
            ' already set.
            PrepareToChangeStateInfo() 'sets a lock on the sensor state update thread
            _UOCROEn = value                                   'so nothing can happen while it's changing
            ' Both IIf branches are literal strings, so True gives "UOP:BAS:ROEN 1" and False
            ' gives "UOP:BAS:ROEN 0".
            cmd = IIf(_UOCROEn, "UOP:BAS:ROEN 1", "UOP:BAS:ROEN 0")
            _snsrComm.SendCommand(THREADING_MODEL.UNTHREADED_PSEUDO, cmd)
            ' Refreshes and restarts while the lock is held, as the other direct setters do.
            RefreshStateAfterPropertyChange()
            RestartAfterChangeStateInfo()
        End Set
    End Property

    '_____________________Save_Recall__________________________________
    <Category("Memory"), Browsable(False), _
     [DisplayName]("Save/Recall State"), Editor(GetType(PropertiesEditor_SaveRecall), _
     GetType(System.Drawing.Design.UITypeEditor)), [ModesAttr](41UI), _
    [ReadOnly](True), [Bindable](False), DefaultValue(False), _
    DesignOnly(False), Description("Saves current state to a register, recalls a register to current state and/or renames a register in the sensor" & vbCrLf & vbCrLf & "SICL = *SAV [0..9]" & vbCrLf & "SICL = *RCL [0..9]")> _
     Public Overrides Property SaveRecall() As String
        Get
            ' A fixed label for the editor button. The save/recall editor supplies the text
            ' handled by the setter.
            Return "Click button"
        End Get

        Set(ByVal value As String)
            ' The two Nothing tests and the blank test all run before PrepareToChangeStateInfo, so
            ' ignored input takes no lock.
            If IsNothing(value) Then Exit Property
            If value = Nothing Then Exit Property
            If value.Trim.Length = 0 Then Exit Property

            ' From here on every branch reaches RestartAfterChangeStateInfo, so the lock is always
            ' released.
            PrepareToChangeStateInfo()
            Dim flds() As String
            Dim idx As Integer

            'First update state if save or recall requested.
            If value.Contains("RCL,") Then
                ' The expected form is "RCL,index,name". Splitting on commas must give exactly
                ' three fields, so a name that contains a comma makes a fourth field and the
                ' request is skipped.
                flds = value.Split(","c)
                If flds.GetUpperBound(0) = 2 Then
                    If IsNumeric(flds(1)) Then
                        ' CInt rounds to the nearest even number on halves: "3.6" becomes 4 and
                        ' "2.5" becomes 2. Only the index after rounding is checked against 0 to
                        ' 9.
                        idx = CInt(flds(1))
                        If idx >= 0 And idx <= 9 Then
                            ' Defines the register name first, wrapping it in double quotes with
                            ' Chr(34), and then recalls that register.
                            _snsrComm.SendCommand(THREADING_MODEL.UNTHREADED_PSEUDO, "MEM:STAT:DEF " & Chr(34) & flds(2).Trim & Chr(34) & "," & idx.ToString)
                            _snsrComm.SendCommand(THREADING_MODEL.UNTHREADED_PSEUDO, "*RCL " & idx.ToString)
                        End If
                    End If
                End If
                ' The labels are updated right after the recall, and again after ReadSensorState
                ' at the end of the setter.
                _sensorParent.UpdateAveragesLabel()
                _sensorParent.UpdateFrequencyLabel()
                ' A recall can change any setting, so the full mask is set before the refresh,
                ' which then re-reads everything.
                _sensorParent.SetCmdMask(frmSensor.ExecStateCmds.SERV_SENS_SNUM Or frmSensor.ExecStateCmds.SERV_SENS_TYPE Or _
                 frmSensor.ExecStateCmds.SERV_VERS_SYST Or frmSensor.ExecStateCmds.SERV_VERS_PROC Or frmSensor.ExecStateCmds.OPT Or _
                 frmSensor.ExecStateCmds.SERV_SENS_FREQ_MAX Or frmSensor.ExecStateCmds.SERV_SENS_FREQ_MIN Or frmSensor.ExecStateCmds.SERV_SENS_POW_USAB_MAX Or _
                 frmSensor.ExecStateCmds.SERV_SENS_POW_USAB_MIN Or frmSensor.ExecStateCmds.AVER_COUN Or frmSensor.ExecStateCmds.AVER_COUN_AUTO Or _
                 frmSensor.ExecStateCmds.AVER_STAT Or frmSensor.ExecStateCmds.AVER_SDET Or frmSensor.ExecStateCmds.MRAT Or frmSensor.ExecStateCmds.FREQ Or _
                 frmSensor.ExecStateCmds.SENS_POW_AC_RANG Or frmSensor.ExecStateCmds.SENS_POW_AC_RANG_AUTO Or frmSensor.ExecStateCmds.CORR_DCYC Or _
                 frmSensor.ExecStateCmds.CORR_DYCC_STAT Or frmSensor.ExecStateCmds.CORR_GAIN2 Or frmSensor.ExecStateCmds.CORR_GAIN2_STAT Or _
                  frmSensor.ExecStateCmds.UNIT_POW Or frmSensor.ExecStateCmds.INIT_CONT Or frmSensor.ExecStateCmds.TRIG_SOUR Or _
                 frmSensor.ExecStateCmds.TRIG_SLOP Or frmSensor.ExecStateCmds.TRIG_LEV Or frmSensor.ExecStateCmds.TRIG_HYST Or _
                 frmSensor.ExecStateCmds.TRIG_DELAY Or frmSensor.ExecStateCmds.TRIG_DELAY_AUTO Or frmSensor.ExecStateCmds.INP_TRIG_IMP Or _
                 frmSensor.ExecStateCmds.OUTP_REC_LIM_LOW Or frmSensor.ExecStateCmds.OUTP_REC_LIM_UPP Or frmSensor.ExecStateCmds.OUTP_REC_STAT Or _
                 frmSensor.ExecStateCmds.UOP_BAS_ROEN Or frmSensor.ExecStateCmds.SYST_DATE Or _
                 frmSensor.ExecStateCmds.SYST_TIME Or frmSensor.ExecStateCmds.OUTP_REC_FC)
                ' Runs whether or not the recall command was sent. An invalid index still triggers
                ' a full refresh.
                RefreshStateAfterPropertyChange()
                RestartAfterChangeStateInfo()
                ' Sets the full mask again after the restart, as every other path does before
                ' leaving.
                _sensorParent.SetCmdMask(frmSensor.ExecStateCmds.SERV_SENS_SNUM Or frmSensor.ExecStateCmds.SERV_SENS_TYPE Or _
              frmSensor.ExecStateCmds.SERV_VERS_SYST Or frmSensor.ExecStateCmds.SERV_VERS_PROC Or frmSensor.ExecStateCmds.OPT Or _
              frmSensor.ExecStateCmds.SERV_SENS_FREQ_MAX Or frmSensor.ExecStateCmds.SERV_SENS_FREQ_MIN Or frmSensor.ExecStateCmds.SERV_SENS_POW_USAB_MAX Or _
              frmSensor.ExecStateCmds.SERV_SENS_POW_USAB_MIN Or frmSensor.ExecStateCmds.AVER_COUN Or frmSensor.ExecStateCmds.AVER_COUN_AUTO Or _
              frmSensor.ExecStateCmds.AVER_STAT Or frmSensor.ExecStateCmds.AVER_SDET Or frmSensor.ExecStateCmds.MRAT Or frmSensor.ExecStateCmds.FREQ Or _
              frmSensor.ExecStateCmds.SENS_POW_AC_RANG Or frmSensor.ExecStateCmds.SENS_POW_AC_RANG_AUTO Or frmSensor.ExecStateCmds.CORR_DCYC Or _
              frmSensor.ExecStateCmds.CORR_DYCC_STAT Or frmSensor.ExecStateCmds.CORR_GAIN2 Or frmSensor.ExecStateCmds.CORR_GAIN2_STAT Or _
               frmSensor.ExecStateCmds.UNIT_POW Or frmSensor.ExecStateCmds.INIT_CONT Or frmSensor.ExecStateCmds.TRIG_SOUR Or _
              frmSensor.ExecStateCmds.TRIG_SLOP Or frmSensor.ExecStateCmds.TRIG_LEV Or frmSensor.ExecStateCmds.TRIG_HYST Or _
              frmSensor.ExecStateCmds.TRIG_DELAY Or frmSensor.ExecStateCmds.TRIG_DELAY_AUTO Or frmSensor.ExecStateCmds.INP_TRIG_IMP Or _
              frmSensor.ExecStateCmds.OUTP_REC_LIM_LOW Or frmSensor.ExecStateCmds.OUTP_REC_LIM_UPP Or frmSensor.ExecStateCmds.OUTP_REC_STAT Or _
              frmSensor.ExecStateCmds.UOP_BAS_ROEN Or frmSensor.ExecStateCmds.SYST_DATE Or _
              frmSensor.ExecStateCmds.SYST_TIME Or frmSensor.ExecStateCmds.OUTP_REC_FC)

            ElseIf value.Contains("SAV,") Then
                flds = value.Split(","c)
                flds = value.Split(","c)
                ' A save uses the same three-field "SAV,index,name" format and the same index
                ' rules as a recall.
                If flds.GetUpperBound(0) = 2 Then
                    If IsNumeric(flds(1)) Then
                        idx = CInt(flds(1))
                        If idx >= 0 And idx <= 9 Then
                            ' Names the register and then saves into it, so the saved register has
                            ' the new name.
                            _snsrComm.SendCommand(THREADING_MODEL.UNTHREADED_PSEUDO, "MEM:STAT:DEF " & Chr(34) & flds(2).Trim & Chr(34) & "," & idx.ToString)
                            _snsrComm.SendCommand(THREADING_MODEL.UNTHREADED_PSEUDO, "*SAV " & idx.ToString)
                        End If
                    End If
                End If
                ' The save path restarts without calling RefreshStateAfterPropertyChange.
                RestartAfterChangeStateInfo()
                _sensorParent.SetCmdMask(frmSensor.ExecStateCmds.SERV_SENS_SNUM Or frmSensor.ExecStateCmds.SERV_SENS_TYPE Or _
              frmSensor.ExecStateCmds.SERV_VERS_SYST Or frmSensor.ExecStateCmds.SERV_VERS_PROC Or frmSensor.ExecStateCmds.OPT Or _
              frmSensor.ExecStateCmds.SERV_SENS_FREQ_MAX Or frmSensor.ExecStateCmds.SERV_SENS_FREQ_MIN Or frmSensor.ExecStateCmds.SERV_SENS_POW_USAB_MAX Or _
              frmSensor.ExecStateCmds.SERV_SENS_POW_USAB_MIN Or frmSensor.ExecStateCmds.AVER_COUN Or frmSensor.ExecStateCmds.AVER_COUN_AUTO Or _
              frmSensor.ExecStateCmds.AVER_STAT Or frmSensor.ExecStateCmds.AVER_SDET Or frmSensor.ExecStateCmds.MRAT Or frmSensor.ExecStateCmds.FREQ Or _
              frmSensor.ExecStateCmds.SENS_POW_AC_RANG Or frmSensor.ExecStateCmds.SENS_POW_AC_RANG_AUTO Or frmSensor.ExecStateCmds.CORR_DCYC Or _
              frmSensor.ExecStateCmds.CORR_DYCC_STAT Or frmSensor.ExecStateCmds.CORR_GAIN2 Or frmSensor.ExecStateCmds.CORR_GAIN2_STAT Or _
               frmSensor.ExecStateCmds.UNIT_POW Or frmSensor.ExecStateCmds.INIT_CONT Or frmSensor.ExecStateCmds.TRIG_SOUR Or _
              frmSensor.ExecStateCmds.TRIG_SLOP Or frmSensor.ExecStateCmds.TRIG_LEV Or frmSensor.ExecStateCmds.TRIG_HYST Or _
              frmSensor.ExecStateCmds.TRIG_DELAY Or frmSensor.ExecStateCmds.TRIG_DELAY_AUTO Or frmSensor.ExecStateCmds.INP_TRIG_IMP Or _
              frmSensor.ExecStateCmds.OUTP_REC_LIM_LOW Or frmSensor.ExecStateCmds.OUTP_REC_LIM_UPP Or frmSensor.ExecStateCmds.OUTP_REC_STAT Or _
              frmSensor.ExecStateCmds.UOP_BAS_ROEN Or frmSensor.ExecStateCmds.SYST_DATE Or _
              frmSensor.ExecStateCmds.SYST_TIME Or frmSensor.ExecStateCmds.OUTP_REC_FC)
            Else
                ' Text that is neither a save nor a recall only releases the lock taken above.
                RestartAfterChangeStateInfo()
            End If
            ' Re-reads the sensor state and updates both labels on every path, including the
            ' unrecognised one.
            _sensorParent.ReadSensorState()
            _sensorParent.UpdateAveragesLabel()
            _sensorParent.UpdateFrequencyLabel()

            CheckVersion()                      'Does the version control stuff
            ' Assigns this object to the main form's grid object again, so the grid shows it after
            ' the change.
            My.Forms.frmMain.PropertyPageObject = Me
        End Set

    End Property

#Region "                                          ROCutoffFreq"

    <Category("Output"), _
   Browsable(False), [DisplayName]("RO Cutoff Freq (Hz)"), [ModesAttr](41UI), _
    [ReadOnly](True), [Bindable](False), DefaultValue(32.0), _
   DesignOnly(False), Description("Recorder out cutoff frequency (0.001Hz to 120.000Hz)")> _
   Public Overrides Property ROCutOffFreq() As Double
        Get
            ' Reads the base state's _recorderOutFC field.
            Return _baseSensorState._recorderOutFC
        End Get

        Set(ByVal Value As Double)
            ' The mask is narrowed before the lock is taken. The cutoff query is added to the
            ' three recorder-out queries.
            _sensorParent.SetCmdMask(frmSensor.ExecStateCmds.OUTP_REC_LIM_LOW Or frmSensor.ExecStateCmds.OUTP_REC_LIM_UPP Or frmSensor.ExecStateCmds.OUTP_REC_STAT Or _
                                   frmSensor.ExecStateCmds.OUTP_REC_FC)
            PrepareToChangeStateInfo()
            'No space is allowed between parameters of the SICL string.
            'The minimum recorder out cutoff frequency is 0.001 and the maximum is 32.
            If Value <= RECORDER_OUT_AVG_CUTOFF_MAX And Value >= RECORDER_OUT_AVG_CUTOFF_MIN Then
                ' The range check is inclusive: 0.001 and 32 are accepted, while 50 and 0.0005 are
                ' silently dropped. NaN fails both comparisons and is dropped too.
                _recorderOutFC = Value
                ' The cutoff is sent in a DIAG:POKE command with the value formatted by
                ' DoubleToSensorString.
                _snsrComm.SendCommand(THREADING_MODEL.UNTHREADED_PSEUDO, "DIAG:POKE f,1," & DoubleToSensorString(_recorderOutFC))
            End If
            ' The refresh and restart run even when the value was rejected, so the field is read
            ' back from the sensor either way.
            RefreshStateAfterPropertyChange()
            RestartAfterChangeStateInfo()

            ' Restores the full query mask after every cutoff write.
            _sensorParent.SetCmdMask(frmSensor.ExecStateCmds.SERV_SENS_SNUM Or frmSensor.ExecStateCmds.SERV_SENS_TYPE Or _
                            frmSensor.ExecStateCmds.SERV_VERS_SYST Or frmSensor.ExecStateCmds.SERV_VERS_PROC Or frmSensor.ExecStateCmds.OPT Or _
                            frmSensor.ExecStateCmds.SERV_SENS_FREQ_MAX Or frmSensor.ExecStateCmds.SERV_SENS_FREQ_MIN Or frmSensor.ExecStateCmds.SERV_SENS_POW_USAB_MAX Or _
                            frmSensor.ExecStateCmds.SERV_SENS_POW_USAB_MIN Or frmSensor.ExecStateCmds.AVER_COUN Or frmSensor.ExecStateCmds.AVER_COUN_AUTO Or _
                            frmSensor.ExecStateCmds.AVER_STAT Or frmSensor.ExecStateCmds.AVER_SDET Or frmSensor.ExecStateCmds.MRAT Or frmSensor.ExecStateCmds.FREQ Or _
                            frmSensor.ExecStateCmds.SENS_POW_AC_RANG Or frmSensor.ExecStateCmds.SENS_POW_AC_RANG_AUTO Or frmSensor.ExecStateCmds.CORR_DCYC Or _
                            frmSensor.ExecStateCmds.CORR_DYCC_STAT Or frmSensor.ExecStateCmds.CORR_GAIN2 Or frmSensor.ExecStateCmds.CORR_GAIN2_STAT Or _
                             frmSensor.ExecStateCmds.UNIT_POW Or frmSensor.ExecStateCmds.INIT_CONT Or frmSensor.ExecStateCmds.TRIG_SOUR Or _
                            frmSensor.ExecStateCmds.TRIG_SLOP Or frmSensor.ExecStateCmds.TRIG_LEV Or frmSensor.ExecStateCmds.TRIG_HYST Or _
                            frmSensor.ExecStateCmds.TRIG_DELAY Or frmSensor.ExecStateCmds.TRIG_DELAY_AUTO Or frmSensor.ExecStateCmds.INP_TRIG_IMP Or _
                            frmSensor.ExecStateCmds.OUTP_REC_LIM_LOW Or frmSensor.ExecStateCmds.OUTP_REC_LIM_UPP Or frmSensor.ExecStateCmds.OUTP_REC_STAT Or _
                            frmSensor.ExecStateCmds.UOP_BAS_ROEN Or frmSensor.ExecStateCmds.SYST_DATE Or _
                            frmSensor.ExecStateCmds.SYST_TIME Or frmSensor.ExecStateCmds.OUTP_REC_FC)
        End Set
    End Property
#End Region

#Region "                                         SWEEP_TIMEOUT Parameter Collection"

    <Category("Application"), Browsable(True), [DisplayName]("Time Out (ms)"), [ModesAttr](41UI), _
    [ReadOnly](False), [Bindable](False), DefaultValue(False), _
    DesignOnly(False), Description("Sets maximum measurmeent time or timeout which is an Application setting")> _
    Public Overrides Property TimeOut_ms() As Integer
        Get
            ' The timeout belongs to the application and lives in the base state. Assigning it
            ' sends nothing from this class.
            Return _baseSensorState.TimeOut_ms
        End Get

        Set(ByVal Value As Integer)
            _baseSensorState.TimeOut_ms = Value
            ' The base state's parent must sit on a frmMain. Any other form type makes this cast
            ' throw InvalidCastException, after the value has already been stored.
            CType(_baseSensorState.Parent().ParentForm, frmMain).pg.Refresh()
        End Set
    End Property

#End Region

#Region "_________________________________Trace sweep parameters__________________________________"
    <Category("Trace"), Browsable(True), _
      [DisplayName]("Trace time (seconds)"), _
      [ReadOnly](False), [Bindable](False), _
      DesignOnly(False), _
      Description("Trace sweep time (0.0001 sec to +10.0 sec)")> _
    Public Overrides Property TraceTime_sec() As Double
        Get
            ' Reads the base state's TraceTime_sec property.
            Return _baseSensorState.TraceTime_sec
        End Get
        Set(ByVal value As Double)
            ' Forwarded unchanged to the base state's TraceTime_sec property.
            _baseSensorState.TraceTime_sec = value
        End Set
    End Property

    <Category("Trace"), Browsable(True), _
      [DisplayName]("Trace resolution"), [ReadOnly](False), _
      DefaultValue(0), [Bindable](False), DesignOnly(False), _
      Description("Trace resolution can be low res (up to 230 points), MRES (up to 1000 points) or XRES (up to 16000 points)")> _
    Public Overrides Property TraceResolution() As TRACE_RESOLUTION
        Get
            ' Reads the base state's TraceResolution property.
            Return _baseSensorState.TraceResolution
        End Get
        Set(ByVal value As TRACE_RESOLUTION)
            ' After the base state stores the resolution, the grid is refreshed through the same
            ' cast to frmMain that TimeOut_ms uses.
            _baseSensorState.TraceResolution = value
            CType(_baseSensorState.Parent().ParentForm, frmMain).pg.Refresh()
        End Set
    End Property
#End Region

    ''' <summary>
    ''' Not shown in the grid. It chooses between the two paths in the RecorderOutState setter.
    ''' </summary>
    Public Property RecorderOutCallBack() As Boolean
        Get
            Return _recorderOutCallBack
        End Get
        Set(ByVal value As Boolean)
            _recorderOutCallBack = value
        End Set
    End Property

    Public Sub SetBaseSensorState(ByVal _snsrState As CSensorState)
        ' Swaps which state all the delegating properties use, effective from their next access.
        ' Passing Nothing makes those properties throw, and passing this object makes the
        ' property-based getters recurse without end.
        _baseSensorState = _snsrState
    End Sub

    Sub New(ByVal parent As frmSensor, ByVal snsr As C_iWrite_iRead)
        ' The base constructor must run first. It receives the same parent form and sensor
        ' interface.
        MyBase.New(parent, snsr)
        ' Takes the parent form's current state object as the delegation target. This object is
        ' not stored back into parent._snsrState.
        _baseSensorState = parent._snsrState
    End Sub

End Class
