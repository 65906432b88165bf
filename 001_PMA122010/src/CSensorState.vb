' Holds the host-side copy of one sensor's settings and shows it in a property grid, turning each
' edit into a text command sent through the C_iWrite_iRead object. Most setters follow one order:
' narrow the parent form's command mask, pause measurements, store the value, send the command,
' read the sensor state back with _refreshingPropertyPage set, resume, then restore the broad
' mask. The flag makes setters ignore values the grid pushes back during that read-back. Grid
' ReadOnly flags are switched at run time by reflection, driven by the firmware version string and
' the MIL option. The same version string, parsed into a number, chooses which recorder-out filter
' command is sent.
#Region "Imports"
Imports System
Imports System.IO
Imports System.IO.Ports
Imports System.Diagnostics
Imports System.Threading
Imports System.ComponentModel
Imports System.Text
Imports DevComponents
Imports System.Reflection
Imports System.Drawing.Printing
Imports ExecStateCmds = PMA_12_2010.frmSensor.ExecStateCmds

#End Region

''' <summary>
''' Each instance is bound to one frmSensor and one C_iWrite_iRead, both passed to the constructor
''' and used by nearly every setter. Most getters return cached fields and do no I/O. The two
''' detector getters are the exception: they query the sensor on every read, and both are hidden
''' from the grid.
''' </summary>
Public Class CSensorState

#Region "Constants"

    ''' <summary>
    ''' Sentinel table name meaning that no FDO table is chosen. It is the initial _FDOTable.
    ''' FDOEnabled refuses to enable FDO while _FDOTable equals it. SelectedFDOTable skips every
    ''' sensor check for it and sends no selection command, so choosing it only clears the local
    ''' name. Changing the text also changes what the grid shows and what the selection editor must
    ''' pass to mean "none".
    ''' </summary>
    Friend Const FDO_NOT_SELECTED_TABLE_NAME As String = "Not selected"
    ''' <summary>
    ''' These three thresholds are compared with VersionValue in ROCutOffFreq. VersionValue turns
    ''' "0.99.77_x" into 0*100 + 99 + 77/100 = 99.77, so each threshold lines up with the third
    ''' dotted field divided by 100. Below the first threshold no filter command is sent. From the
    ''' first up to the second, nothing is sent either. From the second up to the third, DIAG:POKE
    ''' is used. At the third and above, OUTP:REC:FILT is used.
    ''' </summary>
    Friend Const BEFORE_RO_FILTER_VER As Double = 99.76
    Friend Const INTERIM_RO_FILTER_VER As Double = 99.77
    Friend Const PERMANANT_RO_FILTER_VER As Double = 99.79

    ''' <summary>
    ''' These span registers 0 to 9, the same bounds that SaveRecall checks with literal numbers.
    ''' Changing them here alone does not change what SaveRecall accepts.
    ''' </summary>
    Private Const FIRST_REGISTER As Integer = 0
    Private Const LAST_REGISTER As Integer = 9
    ''' <summary>
    ''' Inclusive bounds, in hertz, that ROCutOffFreq accepts in both firmware branches. The maximum
    ''' is also the initial _recorderOutFC. A value outside them is dropped with no message, and no
    ''' command is sent.
    ''' </summary>
    Friend Const RECORDER_OUT_AVG_CUTOFF_MAX As Double = 32
    Friend Const RECORDER_OUT_AVG_CUTOFF_MIN As Double = 0.001
    Friend Const RECORDER_OUT_NORM_CUTOFF_MAX As Double = 81
    Friend Const RECORDER_OUT_NORM_CUTOFF_MIN As Double = 0.001

#End Region


#Region "Declarations of state variables"

    'The main state vaiable that is also used to decide which version specific aspects of the state to handle
    Protected _snsrComm As C_iWrite_iRead
    ''' <summary>
    ''' The owning sensor form. Setters use it to pause and resume measurements, set the command
    ''' mask, call ReadSensorState and update labels, so it must be assigned, by the constructor or
    ''' ChildForm, before any property is written. ChildForm and Parent both return this same field.
    ''' </summary>
    Friend _sensorParent As frmSensor

    ''' <summary>
    ''' The serial and model defaults are the starting values of _serialNumber and _modelNumber and
    ''' are shown until the sensor's identity is stored. DEFAULT_TIME_OUT_ms is not used to
    ''' initialise _timeOut_mS, which starts at zero.
    ''' </summary>
    Friend Const DEFAULT_TIME_OUT_ms As Integer = 10000, DEFAULT_SERIAL_NUMBER As String = "00C000", DEFAULT_MODEL_NUMBER As String = "DFLT_LB5900A"

    'Sensor options - order of Init_Opt_str must be iaw Option_Type. Defines valid values of _options
    Friend Opt_001_STR As String = "001", Opt_003_STR As String = "003", Opt_CW3_STR As String = "CW3", Opt_C03_STR As String = "C03", Opt_SPI_STR As String = "SPI", Opt_UOP_STR As String = "UOP", Opt_MIL_STR As String = "MIL", Opt_ML2_STR As String = "ML2"

    'General sensor state parameters descriptions are below in the property region

    'IDENTIFICATION
    Friend _serialNumber As String = DEFAULT_SERIAL_NUMBER, _modelNumber As String = DEFAULT_MODEL_NUMBER, __fwVer As String = "", _HW_FPGAVer As String = ""
    ''' <summary>
    ''' Scratch text shared by many setters. Each setter assigns it just before sending, so its
    ''' value between calls means nothing. Because it is one field per instance, two setters running
    ''' at once on different threads would overwrite each other's command.
    ''' </summary>
    Private cmd As String

    ''' <summary>
    ''' The raw option reply. It stays Nothing until something stores it, and in that case
    ''' CopyServiceInfo's _options.ToString throws, which its Try swallows, so nothing is copied.
    ''' </summary>
    Friend _options As String = Nothing

    ''' <summary>
    ''' Cached option flags, read through the Opt_ properties. Opt_MIL blocks UOP, FDO, clock and
    ''' save-state operations. Opt_001 lets the recorder-out setters reach the sensor. Opt_UOP lets
    ''' UOPInProgress report and hold True. Only Opt_001 and Opt_UOP have setters, so the others
    ''' change only through these Friend fields.
    ''' </summary>
    Friend _opt_001 As Boolean = False, _opt_003 As Boolean = False, _opt_CW3 As Boolean = False, _opt_C03 As Boolean = False, _opt_SPI As Boolean = False, _opt_UOP As Boolean = False, _opt_MIL As Boolean = False, _opt_ML2 As Boolean = False

    'SENSE
    Friend _averages As Integer = 100, _autoAverage As Boolean = False, _averageState As Boolean = True, _stepDetect As Boolean = True, _MRAT As MEASUREMENT_RATE = MEASUREMENT_RATE.NORMAL, _frequency As Double = 50000000.0, _frequencyMaximum As Double = 18000000000.0, _frequencyMinimum As Double = 10000000.0, _powerMaximum As Double = 20, _powerMinimum As Double = -60, _range As SENSOR_RANGE = SENSOR_RANGE.AUTO_RANGE, _dutyCycle As Double = 50, _dutyCycleState As Boolean = False, _gain2Corr As Double = 0, _gain2CorrState As Boolean = False, _units As MEAS_UNITS = MEAS_UNITS.dBm, _continuousTrigger As Boolean = True, _triggerSource As TRIGGER_SOURCE = TRIGGER_SOURCE.IMMEDIATE, _triggerSlope As TRIGGER_SLOPE = TRIGGER_SLOPE.POSITIVE, _triggerLevel As Double = 0, _triggerHysteresis As Double = 0, _triggerDelay As Double = 0, _triggerDelayAuto As Boolean = True, _inputTriggerImpedance As TRIGGER_IMPEDANCE = TRIGGER_IMPEDANCE.HIGH, _recorderOutLowerLimit As Double = -33, _recorderOutUpperLimit As Double = 20, _recorderOutState As Boolean = False, _recorderOutFC As Double = RECORDER_OUT_AVG_CUTOFF_MAX, _date As Date = Now, _time As New HHMMSS(Now.Hour, Now.Minute, Now.Second), _UOCROEn As Boolean, _resolution As DISPLSAY_RESOLUTION = DISPLSAY_RESOLUTION.Digits_3, _triggerOutState As Boolean, _triggerOutSlope As TRIGGER_SLOPE = TRIGGER_SLOPE.POSITIVE, _traceWidth_sec As Double = 0.05 'in seconds range 0.0001 to 10.0 seconds.
    ''' <summary>
    ''' _FDOEnabled and _MLPEnabled mirror the last state sent. _FDOTable holds either a table name
    ''' that passed SelectedFDOTable's checks or the "Not selected" sentinel.
    ''' </summary>
    Friend _FDOEnabled As Boolean = False, _FDOTable As String = FDO_NOT_SELECTED_TABLE_NAME, _MLPEnabled As Boolean = False

    'The following properties are used to emulate UOP for testing and shold not be used (they could be and can be used but then EVERYTHING must be verified
    Friend _traceResolution As TRACE_RESOLUTION = TRACE_RESOLUTION.LRES 'Trace length (under test)
    ''' <summary>
    ''' Read by TotalOffset and FDOOffset. No member in this file writes it, so it holds whatever
    ''' the owning code stores, and 0 until then.
    ''' </summary>
    Friend _lastCalculatedOffset As Single = 0
    ''' <summary>
    ''' Simulation values kept as Single. Their setters only range-check and store them; neither is
    ''' sent to the sensor.
    ''' </summary>
    Private _pulseTopPower_dBm As Single = -10, _pulseWidth_sec As Single = 0.025

    ''' <summary>
    ''' Set True by RefreshStateAfterPropertyChange for the whole read-back. Most setters exit at
    ''' once while it is set, so values the grid pushes back while it redraws are not sent to the
    ''' sensor again. Averages, Frequency, SelectedFDOTable, SaveRecall, ROCutOffFreq and the trace
    ''' and simulation setters do not test it.
    ''' </summary>
    Friend _refreshingPropertyPage As Boolean = False
    Private _tmrContinuousSaved As Boolean, _tmrrestartContinuosIfRequiredSaved As Boolean

    'UOP
    Friend _UOPInProgress As Boolean = False

    ''' <summary>
    ''' When True, RecorderOutState drives the form's recorder-out menu items and sends nothing
    ''' itself. When False, it sends OUTP:REC:STAT directly and then reads the state back from the
    ''' sensor.
    ''' </summary>
    Public RecorderOutCallBack As Boolean = True

#End Region

#Region "Declarations of internal timers"

    'Provide flow control for UOP
    Friend _UOP_Latency As Single = 0.0001
#End Region

#Region "Version checking to create unique property versional updates"

    ''' <summary>
    ''' Holds the Boolean that PauseMeasurements returned, from PrepareToChangeStateInfo until
    ''' RestartAfterChangeStateInfo. A second Prepare before the matching Restart replaces the
    ''' stored value. This happens when a setter assigns another property whose setter runs its own
    ''' pair, such as INT_CONT_TRIG or TriggerSource.
    ''' </summary>
    Private _restartMeasurements As Boolean = False

#End Region

#Region "Property grid interface controls"


    ''' <summary>
    ''' This switches the grid's ReadOnly flag on five properties at run time. True locks them and
    ''' False unlocks them. It writes the private flag field of the ReadOnlyAttribute that
    ''' TypeDescriptor returns for the type, so the change is not tied to this one object.
    ''' </summary>
    Private Sub UpdateReadOnlyStates(stat As Boolean)

        ' Property names are looked up as strings. If UOPLatency_sec, FDOEditor, FDOEnabled,
        ' SelectedFDOTable or MLPEnabled is renamed without updating these strings, the lookup
        ' returns Nothing and the next member access throws NullReferenceException. The flag is the
        ' attribute's only private instance field (isReadOnly in .NET, a property's backing field in
        ' Mono).
        Dim attrL As System.ComponentModel.ReadOnlyAttribute = System.ComponentModel.TypeDescriptor.GetProperties(Me.GetType)("UOPLatency_sec").Attributes(GetType(System.ComponentModel.ReadOnlyAttribute))

        attrL.GetType.GetFields(BindingFlags.NonPublic Or BindingFlags.Instance)(0).SetValue(attrL, stat)

        attrL = System.ComponentModel.TypeDescriptor.GetProperties(Me.GetType)("FDOEditor").Attributes(GetType(System.ComponentModel.ReadOnlyAttribute))

        attrL.GetType.GetFields(BindingFlags.NonPublic Or BindingFlags.Instance)(0).SetValue(attrL, stat)

        attrL = System.ComponentModel.TypeDescriptor.GetProperties(Me.GetType)("FDOEnabled").Attributes(GetType(System.ComponentModel.ReadOnlyAttribute))

        attrL.GetType.GetFields(BindingFlags.NonPublic Or BindingFlags.Instance)(0).SetValue(attrL, stat)

        attrL = System.ComponentModel.TypeDescriptor.GetProperties(Me.GetType)("SelectedFDOTable").Attributes(GetType(System.ComponentModel.ReadOnlyAttribute))

        attrL.GetType.GetFields(BindingFlags.NonPublic Or BindingFlags.Instance)(0).SetValue(attrL, stat)

        attrL = System.ComponentModel.TypeDescriptor.GetProperties(Me.GetType)("MLPEnabled").Attributes(GetType(System.ComponentModel.ReadOnlyAttribute))

        attrL.GetType.GetFields(BindingFlags.NonPublic Or BindingFlags.Instance)(0).SetValue(attrL, stat)

    End Sub

    ''' <summary>
    ''' Re-applies the lock that the _fwVer setter applies, without assigning a version. SaveRecall
    ''' calls it after a recall re-reads the state. The test is a substring match, so any version
    ''' text containing "0.99.128" locks the five properties, and anything else unlocks them. Unlike
    ''' the setter it has no Try, so a Nothing version throws NullReferenceException to the caller.
    ''' </summary>
    Public Sub CheckVersion()

        If __fwVer.Contains("0.99.128") Then
            UpdateReadOnlyStates(True)
        Else
            UpdateReadOnlyStates(False)

        End If

    End Sub

    ''' <summary>
    ''' The setter stores the value first and then sets the lock. Assigning Nothing stores Nothing,
    ''' after which Contains throws and the catch leaves the flags as they were. Unlocking also
    ''' clears the ReadOnly flag on UOPLatency_sec, FDOEditor, FDOEnabled and SelectedFDOTable, four
    ''' of the properties SetUpForMIL locks, so SetUpForMIL has to run after the version is assigned
    ''' for its lock on them to hold.
    ''' </summary>
    Friend Property _fwVer As String
        'Item has been changed to store the firmware version and set read-only stats based on firmware version.
        'Read-only is reset when the mode is changed
        Get
            Return __fwVer
        End Get
        Set(value As String)
            Try
                __fwVer = value

                If __fwVer.Contains("0.99.128") Then
                    UpdateReadOnlyStates(True)
                Else
                    UpdateReadOnlyStates(False)

                End If
            Catch ex As Exception

            End Try


        End Set
    End Property

    ''' <summary>
    ''' Delegates to Globals.IsFWOld on the backing field each time it is called, with no caching,
    ''' so the answer follows the version currently stored.
    ''' </summary>
    Friend Function _fwIsOld() As Boolean
        _fwIsOld = Globals.IsFWOld(__fwVer)
    End Function


    ''' <summary>
    ''' Locks eight grid properties by writing True into each one's shared ReadOnlyAttribute, which
    ''' affects every instance of the type. It never unlocks. In this file only UpdateReadOnlyStates
    ''' clears any of these flags, and only for the four names both methods share. The field is
    ''' found by the name "isReadOnly". If that name is absent, GetField returns Nothing and the
    ''' following SetValue throws NullReferenceException, leaving the later properties unlocked.
    ''' </summary>
    Friend Sub SetUpForMIL()
        'Setup PROPGRID 
        Dim attr As System.ComponentModel.ReadOnlyAttribute
        attr = System.ComponentModel.TypeDescriptor.GetProperties(Me.GetType)("UOPInProgress").Attributes(GetType(System.ComponentModel.ReadOnlyAttribute))
        attr.GetType.GetField("isReadOnly", BindingFlags.NonPublic Or BindingFlags.Instance).SetValue(attr, True)

        attr = System.ComponentModel.TypeDescriptor.GetProperties(Me.GetType)("UOPLatency_sec").Attributes(GetType(System.ComponentModel.ReadOnlyAttribute))
        attr.GetType.GetField("isReadOnly", BindingFlags.NonPublic Or BindingFlags.Instance).SetValue(attr, True)

        attr = System.ComponentModel.TypeDescriptor.GetProperties(Me.GetType)("UOPRecorderOutEnabled").Attributes(GetType(System.ComponentModel.ReadOnlyAttribute))
        attr.GetType.GetField("isReadOnly", BindingFlags.NonPublic Or BindingFlags.Instance).SetValue(attr, True)

        attr = System.ComponentModel.TypeDescriptor.GetProperties(Me.GetType)("FDOEditor").Attributes(GetType(System.ComponentModel.ReadOnlyAttribute))
        attr.GetType.GetField("isReadOnly", BindingFlags.NonPublic Or BindingFlags.Instance).SetValue(attr, True)

        attr = System.ComponentModel.TypeDescriptor.GetProperties(Me.GetType)("SaveRecall").Attributes(GetType(System.ComponentModel.ReadOnlyAttribute))
        attr.GetType.GetField("isReadOnly", BindingFlags.NonPublic Or BindingFlags.Instance).SetValue(attr, True)

        attr = System.ComponentModel.TypeDescriptor.GetProperties(Me.GetType)("FDOEnabled").Attributes(GetType(System.ComponentModel.ReadOnlyAttribute))
        attr.GetType.GetField("isReadOnly", BindingFlags.NonPublic Or BindingFlags.Instance).SetValue(attr, True)

        attr = System.ComponentModel.TypeDescriptor.GetProperties(Me.GetType)("SelectedFDOTable").Attributes(GetType(System.ComponentModel.ReadOnlyAttribute))
        attr.GetType.GetField("isReadOnly", BindingFlags.NonPublic Or BindingFlags.Instance).SetValue(attr, True)

        attr = System.ComponentModel.TypeDescriptor.GetProperties(Me.GetType)("Clock").Attributes(GetType(System.ComponentModel.ReadOnlyAttribute))
        attr.GetType.GetField("isReadOnly", BindingFlags.NonPublic Or BindingFlags.Instance).SetValue(attr, True)


    End Sub


    ''' <summary>
    ''' Hidden from the grid. It reads and writes the parent form's _traceStart_sec and sends
    ''' nothing to the sensor. Values from -10 to 10 inclusive are accepted; others are dropped
    ''' silently. The value passes through a Single before it is stored, so 0.1 is stored as the
    ''' nearest Single, not the exact Double.
    ''' </summary>
    <Category("Trace"), Browsable(False), System.ComponentModel.DisplayName("Delay after triger delay(seconds)"), [ReadOnly](False), System.ComponentModel.DefaultValue(-10.0), System.ComponentModel.Bindable(False), System.ComponentModel.DesignOnly(False), System.ComponentModel.Description("Trace delay or offset in addition to the trigger and trigger delay (-10 to +10)")> _
    Public Property TraceDelay_sec() As Double
        Get
            Return CType(Parent._traceStart_sec, Double)
        End Get
        Set(ByVal Value As Double)
            Dim startInSeconds As Single
            If Not (Value >= -10 And Value <= 10) Then 'Check sweep time max and min values 0 to +/- 10 Seconds
                Exit Property
            End If
            startInSeconds = Value
            Parent._traceStart_sec = startInSeconds
        End Set
    End Property

    ''' <summary>
    ''' Range-checks before testing _refreshingPropertyPage, so out-of-range values are rejected
    ''' even during a read-back. The mask is not narrowed before the send, so the read-back runs
    ''' under whatever mask is current. The setter ends by restoring the broad mask and updating the
    ''' averages label.
    ''' </summary>
    <Category("Trace"), Browsable(False), System.ComponentModel.DisplayName("Trace time (seconds)"), [ReadOnly](False), System.ComponentModel.DefaultValue(-10.0), System.ComponentModel.Bindable(False), System.ComponentModel.DesignOnly(False), System.ComponentModel.Description("Trace sweep time (0.0001 sec to +10.0 sec)")> _
    Public Overridable Property TraceTime_sec() As Double
        Get
            ' Rounds to whole microseconds. For example, 0.0500000007 becomes
            ' Round(50000.0007)/1000000 = 0.05, which hides float noise from the grid.
            Return Math.Round(_traceWidth_sec * 1000000) / 1000000
        End Get
        Set(ByVal Value As Double)
            If Not (Value >= 0.0001 And Value <= 10) Then 'Check sweep time max and min values 0.0001 to 10 Seconds
                Exit Property
            End If
            If _refreshingPropertyPage Then Exit Property
            PrepareToChangeStateInfo()
            _traceWidth_sec = Value
            cmd = "SENS:TRAC:TIME " & DoubleToSensorString(_traceWidth_sec)
            _snsrComm.SendCommand(THREADING_MODEL.UNTHREADED_PSEUDO, cmd)
            RefreshStateAfterPropertyChange()
            RestartAfterChangeStateInfo()
            _sensorParent.SetCmdMask(ExecStateCmds.SERV_SENS_SNUM Or ExecStateCmds.SERV_SENS_TYPE Or ExecStateCmds.SERV_VERS_SYST Or ExecStateCmds.SERV_VERS_PROC Or ExecStateCmds.OPT Or ExecStateCmds.SERV_SENS_FREQ_MAX Or ExecStateCmds.SERV_SENS_FREQ_MIN Or ExecStateCmds.SERV_SENS_POW_USAB_MAX Or ExecStateCmds.SERV_SENS_POW_USAB_MIN Or ExecStateCmds.AVER_COUN Or ExecStateCmds.AVER_COUN_AUTO Or ExecStateCmds.AVER_STAT Or ExecStateCmds.AVER_SDET Or ExecStateCmds.MRAT Or ExecStateCmds.FREQ Or ExecStateCmds.SENS_POW_AC_RANG Or ExecStateCmds.SENS_POW_AC_RANG_AUTO Or ExecStateCmds.CORR_DCYC Or ExecStateCmds.CORR_DYCC_STAT Or ExecStateCmds.CORR_GAIN2 Or ExecStateCmds.CORR_GAIN2_STAT Or ExecStateCmds.UNIT_POW Or ExecStateCmds.INIT_CONT Or ExecStateCmds.TRIG_SOUR Or ExecStateCmds.TRIG_SLOP Or ExecStateCmds.TRIG_LEV Or ExecStateCmds.TRIG_HYST Or ExecStateCmds.TRIG_DELAY Or ExecStateCmds.TRIG_DELAY_AUTO Or ExecStateCmds.INP_TRIG_IMP Or ExecStateCmds.OUTP_REC_LIM_LOW Or ExecStateCmds.OUTP_REC_LIM_UPP Or ExecStateCmds.OUTP_REC_STAT Or ExecStateCmds.UOP_BAS_ROEN Or ExecStateCmds.SYST_DATE Or ExecStateCmds.SYST_TIME Or ExecStateCmds.OUTP_REC_FC)

            _sensorParent.UpdateAveragesLabel()
        End Set
    End Property

    ''' <summary>
    ''' Local value only. It is read-only in the grid, no command is sent, and it does not affect
    ''' TraceSize_pixels.
    ''' </summary>
    <Category("Trace"), Browsable(False), System.ComponentModel.DisplayName("Trace resolution"), [ReadOnly](True), System.ComponentModel.DefaultValue(0), System.ComponentModel.Bindable(False), System.ComponentModel.DesignOnly(False), System.ComponentModel.Description("Trace resolution can be low res (up to 230 points), MRES (up to 1000 points) or XRES (up to 16000 points)")> _
    Public Overridable Property TraceResolution() As TRACE_RESOLUTION
        Get
            Return _traceResolution
        End Get
        Set(ByVal Value As TRACE_RESOLUTION)
            _traceResolution = Value
        End Set
    End Property

    ''' <summary>
    ''' Accepts only 230, 1000 or 14000, compared exactly as Doubles: 1000.0 passes and 999.9 is
    ''' dropped silently. It is stored in the parent's _traceLength and is not sent to the sensor.
    ''' </summary>
    <Category("Simulated"), Browsable(False), System.ComponentModel.DisplayName("Trace size (points)"), [ReadOnly](False), System.ComponentModel.DefaultValue(-10.0), System.ComponentModel.Bindable(False), System.ComponentModel.DesignOnly(False), System.ComponentModel.Description("Simulated trace length (230, 1000, 14,000)")> _
    Public Property TraceSize_pixels() As Double
        Get
            Return CType(Parent._traceLength, Double)
        End Get
        Set(ByVal Value As Double)
            If Not (Value = 230 Or Value = 1000 Or Value = 14000) Then 'Check for valid trace length
                Exit Property
            End If
            Parent._traceLength = Value
        End Set
    End Property

    ''' <summary>
    ''' Accepts -60 to 24 inclusive and drops other values silently. The value is narrowed to the
    ''' Single field.
    ''' </summary>
    <Category("Simulated"), Browsable(False), System.ComponentModel.DisplayName("Pulse top power (dBm)"), [ReadOnly](False), System.ComponentModel.DefaultValue(-10.0), System.ComponentModel.Bindable(False), System.ComponentModel.DesignOnly(False), System.ComponentModel.Description("Simulated pulse top power in dBm (-60 to +24)")> _
    Public Property PulseTopPower() As Double
        Get
            Return _pulseTopPower_dBm
        End Get
        Set(ByVal Value As Double)
            If Not (Value >= -60 And Value <= 24) Then
                Exit Property
            End If
            _pulseTopPower_dBm = Value
        End Set
    End Property

    ''' <summary>
    ''' Accepts 0.000001 to 10 seconds inclusive and drops other values silently. It is stored as
    ''' Single and is not sent.
    ''' </summary>
    <Category("Simulated"), Browsable(False), System.ComponentModel.DisplayName("Pulse width (sec)"), [ReadOnly](False), System.ComponentModel.DefaultValue(0.025), System.ComponentModel.Bindable(False), System.ComponentModel.DesignOnly(False), System.ComponentModel.Description("Simulated pulse width in seconds (0.000001 to 10)")> _
    Public Property PulseWidth_sec() As Double
        Get
            Return _pulseWidth_sec
        End Get
        Set(ByVal Value As Double)
            If Not (Value >= 0.000001 And Value <= 10) Then
                Exit Property
            End If
            _pulseWidth_sec = Value
        End Set
    End Property

    ''' <summary>
    ''' Raised by the TimeOut_ms setter after it stores a value in range. The argument is the new
    ''' value in milliseconds, boxed as Object.
    ''' </summary>
    Public Event TimeOutChanged(_timeOut_mS As Object)

    ''' <summary>
    ''' Starts at the Integer default of 0, so TimeOut_ms reads 0 until a value from 1000 to 100000
    ''' is assigned.
    ''' </summary>
    Private _timeOut_mS As Integer

#End Region


    ''' <summary>
    ''' Returns the same field as the ChildForm getter. The trace properties use it to reach the
    ''' form's trace fields.
    ''' </summary>
    Friend Function Parent() As frmSensor
        Return _sensorParent
    End Function


    'Version info
#Region "Version info"

    ''' <summary>
    ''' Returns 0 unless the version has a "_" and its first part has exactly three dotted fields;
    ''' otherwise it returns major*100 + minor + third/100. For example, "0.99.128_x" gives 0 + 99 +
    ''' 1.28 = 100.28, and "1.2.5_x" gives 100 + 2 + 0.05 = 102.05. CDbl parses with the current
    ''' culture, and a field that is not numeric throws from the getter.
    ''' </summary>
    Friend ReadOnly Property VersionValue() As Double
        Get
            Dim vers As String
            Dim rtn As Double = 0
            If IsNothing(Me._fwVer) OrElse Me._fwVer = Nothing OrElse Not Me._fwVer.Contains("_") Then
                Return rtn
            End If
            ' Only the part before the first "_" is kept, so suffix text never reaches the numeric
            ' conversion. The three count checks that follow all return 0 for anything other than
            ' three fields.
            vers = Me._fwVer.Split("_")(0)
            If vers.Split(".").Count = 1 Then
                Return rtn
            End If
            If vers.Split(".").Count = 2 Then
                Return rtn
            End If
            If vers.Split(".").Count <> 3 Then
                Return rtn
            End If
            rtn = CDbl(vers.Split(".")(0)) * 100
            rtn += CDbl(vers.Split(".")(1))
            rtn += CDbl(vers.Split(".")(2)) / 100
            Return rtn
        End Get
    End Property


#End Region

#Region "UOP pubic Properties"

    ''' <summary>
    ''' When False, RecorderOutLowerLimit, RecorderOutUpperLimit and RecorderOutState store nothing
    ''' and send nothing, though they still pause, resume and reset the mask.
    ''' </summary>
    Friend Property Opt_001 As Boolean
        Get
            Return _opt_001
        End Get
        Set(value As Boolean)
            _opt_001 = value
        End Set
    End Property


    Friend ReadOnly Property Opt_003 As Boolean
        Get
            Return _opt_003
        End Get
    End Property

    Friend ReadOnly Property Opt_CW3 As Boolean
        Get
            Return _opt_CW3
        End Get
    End Property

    Friend ReadOnly Property Opt_C03 As Boolean
        Get
            Return _opt_C03
        End Get
    End Property

    Friend ReadOnly Property Opt_SPI As Boolean
        Get
            Return _opt_SPI
        End Get
    End Property


    ''' <summary>
    ''' UOPInProgress reads False and cannot be set True while this is False.
    ''' </summary>
    Friend Property Opt_UOP As Boolean
        Get
            Return _opt_UOP
        End Get
        Set(value As Boolean)
            _opt_UOP = value
        End Set
    End Property


    ''' <summary>
    ''' Checked by ClearUOPMemory, the UOPInProgress setter, Clock, FDOEnabled, SelectedFDOTable,
    ''' UOPRecorderOutEnabled and UOPLatency_sec. Each of these either shows a message and stops, or
    ''' forces False.
    ''' </summary>
    Friend ReadOnly Property Opt_MIL As Boolean
        Get
            Return _opt_MIL
        End Get
    End Property

    Friend ReadOnly Property Opt_ML2 As Boolean
        Get
            Return _opt_ML2
        End Get
    End Property

#End Region

#Region "UOP Internal Methods"

    ''' <summary>
    ''' Every sending setter calls this after its command and before RestartAfterChangeStateInfo.
    ''' The narrow mask that setter chose is in force while ReadSensorState runs. The main form is
    ''' found through the sensor form's MdiParent. With no MDI parent the method exits before
    ''' reading anything, and the Finally still clears the flag. If _sensorParent is Nothing, the
    ''' MdiParent access throws before the flag is ever set.
    ''' </summary>
    Protected Sub RefreshStateAfterPropertyChange()
        Dim p As frmMain = Nothing
        p = ChildForm.MdiParent
        ' The flag is set before ReadSensorState and cleared when the read-back ends, also when it
        ' stops early or fails. Setters that test it drop any write made while the state is read
        ' back and the grid is redrawn, instead of sending it to the sensor.
        Thread.VolatileWrite(_refreshingPropertyPage, True)
        Try
        If IsNothing(p) Then Exit Sub
        _sensorParent.ReadSensorState()
        If IsNothing(p) Then Exit Sub
        p.pg.Refresh()
        If IsNothing(_sensorParent) Then Exit Sub
        _sensorParent.UpdateGUIPropertyValues()

        Finally
            Thread.VolatileWrite(_refreshingPropertyPage, False)
        End Try

    End Sub

    ''' <summary>
    ''' Pausing first keeps a running measurement from overlapping the command and the read-back.
    ''' The Boolean result decides whether RestartAfterChangeStateInfo resumes.
    ''' </summary>
    Friend Sub PrepareToChangeStateInfo()

        _restartMeasurements = _sensorParent.PauseMeasurements()

    End Sub

    ''' <summary>
    ''' Resumes at most once per pause. Clearing the flag makes a second call without a new Prepare
    ''' do nothing. Calling Restart without an earlier Prepare is also harmless.
    ''' </summary>
    Friend Sub RestartAfterChangeStateInfo()

        If _restartMeasurements Then

            _sensorParent.ResumeMeasurements()

            _restartMeasurements = False

        End If

    End Sub

    ''' <summary>
    ''' Replacing the form here changes which form every setter pauses and reads through, and whose
    ''' MdiParent RefreshStateAfterPropertyChange uses to reach the grid.
    ''' </summary>
    Friend Property ChildForm As frmSensor
        Get
            Return _sensorParent
        End Get
        Set(value As frmSensor)
            _sensorParent = value
        End Set
    End Property

    ''' <summary>
    ''' Sends UOP:ACT RESET only when MIL is not set. The reply is ignored, and there is no pause,
    ''' read-back or change to _UOPInProgress.
    ''' </summary>
    Friend Sub ClearUOPMemory()
        Dim ss As ReturnStruct
        If Not Opt_MIL Then
            ss = _snsrComm.SendCommand(THREADING_MODEL.UNTHREADED_PSEUDO, "UOP:ACT RESET")
        End If
    End Sub

#End Region

#Region "UOP Public property Accessors"

    ''' <summary>
    ''' The getter reports False whenever the UOP option is absent, whatever the field holds. The
    ''' setter only changes the local flag and sends nothing. MIL, or the absence of UOP, forces it
    ''' to False. The sensor-side start and stop go through StartUOP_SAVE, StartUOP_NOSAVE and
    ''' HaltUOP.
    ''' </summary>
    <Category("Basic Unattended Operation"), _
   ModesAttr(ModeFlags.UOP), _
   System.ComponentModel.DisplayName("UOP In Progress"), _
   System.ComponentModel.Browsable(True), _
   System.ComponentModel.ReadOnly(True), _
   System.ComponentModel.Bindable(False), _
   System.ComponentModel.DefaultValue(""), _
   System.ComponentModel.DesignOnly(False), _
   System.ComponentModel.Description("Inidicate if UOP is in progress" & vbCrLf & vbCrLf & "SICL = UOP:ACT?")> _
    Public Overridable Property UOPInProgress() As Boolean
        Get
            If _opt_UOP Then
                Return _UOPInProgress
            Else
                Return False
            End If
        End Get
        Set(ByVal Value As Boolean)
            'Always stop UOP before changing newwork configuration/state
            If Opt_MIL Then
                _UOPInProgress = False
            Else
                If _opt_UOP Then
                    _UOPInProgress = Value
                Else
                    _UOPInProgress = False
                End If
            End If
        End Set
    End Property

    ''' <summary>
    ''' Assigning INT_CONT_TRIG runs that whole setter first, which sends INIT:CONT 1 with its own
    ''' pause, read-back and restart, unless a read-back is already in progress. UOP:ACT BAS
    ''' follows, and the flag is set without checking the reply. StartUOP_NOSAVE differs only in
    ''' sending NSAV.
    ''' </summary>
    Friend Sub StartUOP_SAVE()
        Dim ss As ReturnStruct
        INT_CONT_TRIG = True
        ss = _snsrComm.SendCommand(THREADING_MODEL.UNTHREADED_PSEUDO, "UOP:ACT BAS")
        _UOPInProgress = True
    End Sub

    Friend Sub StartUOP_NOSAVE()
        Dim ss As ReturnStruct
        INT_CONT_TRIG = True
        ss = _snsrComm.SendCommand(THREADING_MODEL.UNTHREADED_PSEUDO, "UOP:ACT NSAV")
        _UOPInProgress = True
    End Sub


    ''' <summary>
    ''' Sends UOP:ACT OFF only when the local flag says UOP is running, then blocks the calling
    ''' thread for one second. ReadSensorState runs in every case, and it runs directly, without
    ''' setting _refreshingPropertyPage, so setters the grid triggers during this read are not
    ''' suppressed.
    ''' </summary>
    Friend Sub HaltUOP()

        If _UOPInProgress Then
            _snsrComm.SendCommand(THREADING_MODEL.UNTHREADED_PSEUDO, "UOP:ACT OFF")
            _UOPInProgress = False
            System.Threading.Thread.Sleep(1000)
        End If

        _sensorParent.ReadSensorState()
        Exit Sub

    End Sub


#End Region

#Region "State variable Accessors"

    ''' <summary>
    ''' Returns the raw option text, which is Nothing until it has been stored.
    ''' </summary>
    <Category("Service"), Browsable(True), ModesAttr(ModeFlags.UOP), System.ComponentModel.ReadOnly(True), System.ComponentModel.Bindable(False), System.ComponentModel.DefaultValue(""), System.ComponentModel.DesignOnly(False), System.ComponentModel.Description("Option string" & vbCrLf & vbCrLf & "SICL = *OPT?")> _
    Public Overridable ReadOnly Property Options() As String
        Get
            Return _options
        End Get
    End Property

#Region "APPLICATION Properties"
    ''' <summary>
    ''' Stores the resolution locally and sends nothing to the sensor. The mask is set to 0 before
    ''' the pause, so the read-back runs with no mask flags, and the broad mask is restored
    ''' afterwards.
    ''' </summary>
    <Category("Application"), ModesAttr(ModeFlags.selLB4010A), DisplayName("Disp Res"), System.ComponentModel.Browsable(True), System.ComponentModel.ReadOnly(False), System.ComponentModel.Bindable(False), System.ComponentModel.DefaultValue(DISPLSAY_RESOLUTION.Digits_2), System.ComponentModel.DesignOnly(False), System.ComponentModel.Description("Number of displayed digits after the decimal point")> _
    Public Overridable Property DispRes() As DISPLSAY_RESOLUTION
        Get
            Return CType(_resolution, DISPLSAY_RESOLUTION)
        End Get
        Set(ByVal Value As DISPLSAY_RESOLUTION)
            If _refreshingPropertyPage Then Exit Property

            'Always stop UOP before changing newwork configuration/state
            _sensorParent.SetCmdMask(0)
            PrepareToChangeStateInfo()
            _resolution = Value
            RefreshStateAfterPropertyChange()
            RestartAfterChangeStateInfo()
            _sensorParent.SetCmdMask(ExecStateCmds.SERV_SENS_SNUM Or ExecStateCmds.SERV_SENS_TYPE Or ExecStateCmds.SERV_VERS_SYST Or ExecStateCmds.SERV_VERS_PROC Or ExecStateCmds.OPT Or ExecStateCmds.SERV_SENS_FREQ_MAX Or ExecStateCmds.SERV_SENS_FREQ_MIN Or ExecStateCmds.SERV_SENS_POW_USAB_MAX Or ExecStateCmds.SERV_SENS_POW_USAB_MIN Or ExecStateCmds.AVER_COUN Or ExecStateCmds.AVER_COUN_AUTO Or ExecStateCmds.AVER_STAT Or ExecStateCmds.AVER_SDET Or ExecStateCmds.MRAT Or ExecStateCmds.FREQ Or ExecStateCmds.SENS_POW_AC_RANG Or ExecStateCmds.SENS_POW_AC_RANG_AUTO Or ExecStateCmds.CORR_DCYC Or ExecStateCmds.CORR_DYCC_STAT Or ExecStateCmds.CORR_GAIN2 Or ExecStateCmds.CORR_GAIN2_STAT Or ExecStateCmds.UNIT_POW Or ExecStateCmds.INIT_CONT Or ExecStateCmds.TRIG_SOUR Or ExecStateCmds.TRIG_SLOP Or ExecStateCmds.TRIG_LEV Or ExecStateCmds.TRIG_HYST Or ExecStateCmds.TRIG_DELAY Or ExecStateCmds.TRIG_DELAY_AUTO Or ExecStateCmds.INP_TRIG_IMP Or ExecStateCmds.OUTP_REC_LIM_LOW Or ExecStateCmds.OUTP_REC_LIM_UPP Or ExecStateCmds.OUTP_REC_STAT Or ExecStateCmds.UOP_BAS_ROEN Or ExecStateCmds.SYST_DATE Or ExecStateCmds.SYST_TIME Or ExecStateCmds.OUTP_REC_FC)
        End Set
    End Property
#End Region

#Region "SENSE Properties"
    ''' <summary>
    ''' Values outside 1 to 1024 are dropped silently, before anything is paused. This setter does
    ''' not test _refreshingPropertyPage. The getter's Debugger.Break only stops in an attached
    ''' debugger when the stored count is negative; the value is still returned.
    ''' </summary>
    <Category("Sense"), Browsable(True), System.ComponentModel.Editor(GetType(PropertiesEditor_Averages), GetType(System.Drawing.Design.UITypeEditor)), DisplayName("Averages per Measurement"), ModesAttr(ModeFlags.selLB4010A), [ReadOnly](False), Bindable(False), DefaultValue(100), DesignOnly(False), Description("The number of averages to complete a measurement. Valid range 1..1024" & vbCrLf & vbCrLf & "SICL = SENS:AVER:COUN value")> _
    Public Overridable Property Averages() As Integer
        Get
            If _averages < 0 Then Debugger.Break()
            Return _averages
        End Get
        Set(ByVal Value As Integer)

            If Value < 1 Or Value > 1024 Then Exit Property
            PrepareToChangeStateInfo()

            ' In FAST rate nothing is stored or sent. The read-back under the AVER_COUN mask
            ' reloads the sensor's own count, so the grid falls back to it.
            If _MRAT = MEASUREMENT_RATE.FAST Then
                'measurement rate is fast
                'sending average commnad will result in and error and possible timeout
                _sensorParent.SetCmdMask(ExecStateCmds.AVER_COUN)
                RefreshStateAfterPropertyChange()
                RestartAfterChangeStateInfo()
                _sensorParent.SetCmdMask(ExecStateCmds.SERV_SENS_SNUM Or ExecStateCmds.SERV_SENS_TYPE Or ExecStateCmds.SERV_VERS_SYST Or ExecStateCmds.SERV_VERS_PROC Or ExecStateCmds.OPT Or ExecStateCmds.SERV_SENS_FREQ_MAX Or ExecStateCmds.SERV_SENS_FREQ_MIN Or ExecStateCmds.SERV_SENS_POW_USAB_MAX Or ExecStateCmds.SERV_SENS_POW_USAB_MIN Or ExecStateCmds.AVER_COUN Or ExecStateCmds.AVER_COUN_AUTO Or ExecStateCmds.AVER_STAT Or ExecStateCmds.AVER_SDET Or ExecStateCmds.MRAT Or ExecStateCmds.FREQ Or ExecStateCmds.SENS_POW_AC_RANG Or ExecStateCmds.SENS_POW_AC_RANG_AUTO Or ExecStateCmds.CORR_DCYC Or ExecStateCmds.CORR_DYCC_STAT Or ExecStateCmds.CORR_GAIN2 Or ExecStateCmds.CORR_GAIN2_STAT Or ExecStateCmds.UNIT_POW Or ExecStateCmds.INIT_CONT Or ExecStateCmds.TRIG_SOUR Or ExecStateCmds.TRIG_SLOP Or ExecStateCmds.TRIG_LEV Or ExecStateCmds.TRIG_HYST Or ExecStateCmds.TRIG_DELAY Or ExecStateCmds.TRIG_DELAY_AUTO Or ExecStateCmds.INP_TRIG_IMP Or ExecStateCmds.OUTP_REC_LIM_LOW Or ExecStateCmds.OUTP_REC_LIM_UPP Or ExecStateCmds.OUTP_REC_STAT Or ExecStateCmds.UOP_BAS_ROEN Or ExecStateCmds.SYST_DATE Or ExecStateCmds.SYST_TIME Or ExecStateCmds.OUTP_REC_FC)
                _sensorParent.UpdateAveragesLabel()
                Return
            End If

            'measurement rate is either normal or double
            'Prepare for sensor error wherein TOPD and TOPU may not be exxecuted (not sure of this but) - SICL LIbrary could return an error that may cause a time out so sending a command known to be executable must be sent first
            _sensorParent.SetCmdMask(ExecStateCmds.AVER_COUN)

            _averages = Value
            If _averages < 0 Then Debugger.Break()
            _snsrComm.SendCommand(THREADING_MODEL.UNTHREADED_PSEUDO, "SENS:AVER:COUN " & _averages.ToString)
            RefreshStateAfterPropertyChange()
            RestartAfterChangeStateInfo()
            _sensorParent.UpdateAveragesLabel()
            _sensorParent.SetCmdMask(ExecStateCmds.SERV_SENS_SNUM Or ExecStateCmds.SERV_SENS_TYPE Or ExecStateCmds.SERV_VERS_SYST Or ExecStateCmds.SERV_VERS_PROC Or ExecStateCmds.OPT Or ExecStateCmds.SERV_SENS_FREQ_MAX Or ExecStateCmds.SERV_SENS_FREQ_MIN Or ExecStateCmds.SERV_SENS_POW_USAB_MAX Or ExecStateCmds.SERV_SENS_POW_USAB_MIN Or ExecStateCmds.AVER_COUN Or ExecStateCmds.AVER_COUN_AUTO Or ExecStateCmds.AVER_STAT Or ExecStateCmds.AVER_SDET Or ExecStateCmds.MRAT Or ExecStateCmds.FREQ Or ExecStateCmds.SENS_POW_AC_RANG Or ExecStateCmds.SENS_POW_AC_RANG_AUTO Or ExecStateCmds.CORR_DCYC Or ExecStateCmds.CORR_DYCC_STAT Or ExecStateCmds.CORR_GAIN2 Or ExecStateCmds.CORR_GAIN2_STAT Or ExecStateCmds.UNIT_POW Or ExecStateCmds.INIT_CONT Or ExecStateCmds.TRIG_SOUR Or ExecStateCmds.TRIG_SLOP Or ExecStateCmds.TRIG_LEV Or ExecStateCmds.TRIG_HYST Or ExecStateCmds.TRIG_DELAY Or ExecStateCmds.TRIG_DELAY_AUTO Or ExecStateCmds.INP_TRIG_IMP Or ExecStateCmds.OUTP_REC_LIM_LOW Or ExecStateCmds.OUTP_REC_LIM_UPP Or ExecStateCmds.OUTP_REC_STAT Or ExecStateCmds.UOP_BAS_ROEN Or ExecStateCmds.SYST_DATE Or ExecStateCmds.SYST_TIME Or ExecStateCmds.OUTP_REC_FC)

        End Set
    End Property

    ''' <summary>
    ''' Rounds the stored offset to three decimals, for example 1.23456 to 1.235. The result is
    ''' narrowed back to Single on return.
    ''' </summary>
    <Category("Sense"), Browsable(True), DisplayName("Total Offset (dB)"), [ReadOnly](True), Bindable(False), DefaultValue(0.0), DesignOnly(False), Description("Total offset applied to measurements by the sensor. Includes duty cycle, correction and FDO (frequency dependent offset)")> _
    Public Overridable ReadOnly Property TotalOffset() As Single
        Get
            Return Math.Round(_lastCalculatedOffset, 3)
        End Get
    End Property


    ''' <summary>
    ''' Starts from the stored offset, adds 10*log10(duty/100) when duty-cycle correction is on, and
    ''' subtracts the correction when that is on. For example, offset 0, duty 50 % on and correction
    ''' 1 dB on give 0 - 3.0103 - 1 = -4.010. A duty cycle of 0 with the state on gives negative
    ''' infinity.
    ''' </summary>
    <Category("Sense"), Browsable(True), DisplayName("FDO Offset (dB)"), [ReadOnly](True), Bindable(False), DefaultValue(0.0), DesignOnly(False), Description("Total FDO (frequency dependent offset) offset applied to measurements by the sensor.")> _
    Public Overridable ReadOnly Property FDOOffset() As Single
        Get
            Dim tmp As Single = _lastCalculatedOffset 'Initialize with FDO value

            If _dutyCycleState Then tmp += 10 * System.Math.Log10(_dutyCycle / 100)
            If _gain2CorrState Then tmp -= _gain2Corr
            Return Math.Round(tmp, 3)
        End Get
    End Property

    ''' <summary>
    ''' Friend and read-only in the grid, so only code sets it. Enabling it in FAST rate shows a
    ''' message and sends nothing; disabling it is always sent. This setter does not call
    ''' RefreshStateAfterPropertyChange itself; the only read-back comes from the INT_CONT_TRIG
    ''' assignment below.
    ''' </summary>
    <Category("Sense"), Browsable(True), DisplayName("Auto-Averaging Enabled"), ModesAttr(ModeFlags.selLB4010A), [ReadOnly](True), Bindable(False), DefaultValue(False), DesignOnly(False), Description("Indicates if automatic averageing is enabled or disabled" & vbCrLf & vbCrLf & "SCIL = AVER:COUN:AUTO [0|1]")> _
    Friend Property AutoAverage() As Boolean
        Get
            Return _autoAverage
        End Get
        Set(ByVal Value As Boolean)
            If _refreshingPropertyPage Then Exit Property
            PrepareToChangeStateInfo()
            _sensorParent.SetCmdMask(ExecStateCmds.AVER_COUN Or ExecStateCmds.AVER_COUN_AUTO Or ExecStateCmds.AVER_STAT Or ExecStateCmds.AVER_SDET Or ExecStateCmds.MRAT)

            If Value = True AndAlso _MRAT = MEASUREMENT_RATE.FAST Then
                MessageBox.Show("Before setting enabling auto-averaging, measurement rate (MRATE) must be set to either NORMAL or DOUBLE." & vbCrLf & vbCrLf & "Change measurement rate (MRATE) to NORMAL or DOUBLE and retry", "Enabled Auto-Averaging", MessageBoxButtons.OK, MessageBoxIcon.Stop)
                _sensorParent.SetCmdMask(ExecStateCmds.SERV_SENS_SNUM Or ExecStateCmds.SERV_SENS_TYPE Or ExecStateCmds.SERV_VERS_SYST Or ExecStateCmds.SERV_VERS_PROC Or ExecStateCmds.OPT Or ExecStateCmds.SERV_SENS_FREQ_MAX Or ExecStateCmds.SERV_SENS_FREQ_MIN Or ExecStateCmds.SERV_SENS_POW_USAB_MAX Or ExecStateCmds.SERV_SENS_POW_USAB_MIN Or ExecStateCmds.AVER_COUN Or ExecStateCmds.AVER_COUN_AUTO Or ExecStateCmds.AVER_STAT Or ExecStateCmds.AVER_SDET Or ExecStateCmds.MRAT Or ExecStateCmds.FREQ Or ExecStateCmds.SENS_POW_AC_RANG Or ExecStateCmds.SENS_POW_AC_RANG_AUTO Or ExecStateCmds.CORR_DCYC Or ExecStateCmds.CORR_DYCC_STAT Or ExecStateCmds.CORR_GAIN2 Or ExecStateCmds.CORR_GAIN2_STAT Or ExecStateCmds.UNIT_POW Or ExecStateCmds.INIT_CONT Or ExecStateCmds.TRIG_SOUR Or ExecStateCmds.TRIG_SLOP Or ExecStateCmds.TRIG_LEV Or ExecStateCmds.TRIG_HYST Or ExecStateCmds.TRIG_DELAY Or ExecStateCmds.TRIG_DELAY_AUTO Or ExecStateCmds.INP_TRIG_IMP Or ExecStateCmds.OUTP_REC_LIM_LOW Or ExecStateCmds.OUTP_REC_LIM_UPP Or ExecStateCmds.OUTP_REC_STAT Or ExecStateCmds.UOP_BAS_ROEN Or ExecStateCmds.SYST_DATE Or ExecStateCmds.SYST_TIME Or ExecStateCmds.OUTP_REC_FC)
                Exit Property
            End If

            'First save the current triggering state
            'When done, reset triggering to previous state
            Dim saveContinuous As Boolean = INT_CONT_TRIG
            _autoAverage = Value
            ' IIf returns a boxed 1 or 0, so the command ends in "1" or "0".
            _snsrComm.SendCommand(THREADING_MODEL.UNTHREADED_PSEUDO, "AVER:COUN:AUTO " & IIf(_autoAverage, 1, 0).ToString)
            ' This assignment runs the full INT_CONT_TRIG setter. It resends INIT:CONT with the
            ' saved value, replaces the mask with the trigger flags, and runs its own pause,
            ' read-back and restart before this setter's restart and its broad-mask restore.
            INT_CONT_TRIG = saveContinuous
            RestartAfterChangeStateInfo()
            _sensorParent.SetCmdMask(ExecStateCmds.SERV_SENS_SNUM Or ExecStateCmds.SERV_SENS_TYPE Or ExecStateCmds.SERV_VERS_SYST Or ExecStateCmds.SERV_VERS_PROC Or ExecStateCmds.OPT Or ExecStateCmds.SERV_SENS_FREQ_MAX Or ExecStateCmds.SERV_SENS_FREQ_MIN Or ExecStateCmds.SERV_SENS_POW_USAB_MAX Or ExecStateCmds.SERV_SENS_POW_USAB_MIN Or ExecStateCmds.AVER_COUN Or ExecStateCmds.AVER_COUN_AUTO Or ExecStateCmds.AVER_STAT Or ExecStateCmds.AVER_SDET Or ExecStateCmds.MRAT Or ExecStateCmds.FREQ Or ExecStateCmds.SENS_POW_AC_RANG Or ExecStateCmds.SENS_POW_AC_RANG_AUTO Or ExecStateCmds.CORR_DCYC Or ExecStateCmds.CORR_DYCC_STAT Or ExecStateCmds.CORR_GAIN2 Or ExecStateCmds.CORR_GAIN2_STAT Or ExecStateCmds.UNIT_POW Or ExecStateCmds.INIT_CONT Or ExecStateCmds.TRIG_SOUR Or ExecStateCmds.TRIG_SLOP Or ExecStateCmds.TRIG_LEV Or ExecStateCmds.TRIG_HYST Or ExecStateCmds.TRIG_DELAY Or ExecStateCmds.TRIG_DELAY_AUTO Or ExecStateCmds.INP_TRIG_IMP Or ExecStateCmds.OUTP_REC_LIM_LOW Or ExecStateCmds.OUTP_REC_LIM_UPP Or ExecStateCmds.OUTP_REC_STAT Or ExecStateCmds.UOP_BAS_ROEN Or ExecStateCmds.SYST_DATE Or ExecStateCmds.SYST_TIME Or ExecStateCmds.OUTP_REC_FC)

        End Set
    End Property

    ''' <summary>
    ''' Each read sends DET:FUNC? and waits for the reply. It returns True when the upper-cased
    ''' reply contains "AVER". Browsable(False) keeps it out of the grid, so it is queried only when
    ''' code reads it.
    ''' </summary>
    <Category("Sense"), Browsable(False)> _
    Public ReadOnly Property DetectorIsAverage() As Boolean
        'Checks Sensor to see if the detector is averaging
        Get
            'Get info
            Dim rtnS As ReturnStruct, stmp As String, c As String
            Dim rslt As Boolean
            stmp = "DET:FUNC?"
            c = New String(" ", 65535)
            rtnS = _snsrComm.SendCommand(THREADING_MODEL.UNTHREADED_PSEUDO, stmp)
            rslt = rtnS.rtnData.Trim("").ToUpper.Contains("AVER")

            Return rslt
        End Get
    End Property

    ''' <summary>
    ''' Uses the same query as DetectorIsAverage but looks for "NORM". A reply containing neither
    ''' word makes both properties False.
    ''' </summary>
    <Category("Sense"), Browsable(False)> _
    Public ReadOnly Property DetectorIsNormal() As Boolean
        Get
            'Get info
            Dim rtnS As ReturnStruct, stmp As String, c As String
            Dim rslt As Boolean
            stmp = "DET:FUNC?"
            c = New String(" ", 65535)
            rtnS = _snsrComm.SendCommand(THREADING_MODEL.UNTHREADED_PSEUDO, stmp)
            rslt = rtnS.rtnData.Trim("").ToUpper.Contains("NORM")

            Return rslt
        End Get
    End Property

    ''' <summary>
    ''' In FAST rate nothing is stored or sent, and the read-back under the averaging mask restores
    ''' the sensor's actual state in the grid. Otherwise "AVER:STAT 1" or "AVER:STAT 0" is sent and
    ''' read back.
    ''' </summary>
    <ModesAttr(ModeFlags.selLB4010A), Category("Sense"), Browsable(True), DisplayName("Averaging Enabled"), [ReadOnly](False), Bindable(False), DefaultValue(True), DesignOnly(False), Description("Indicates if averageing is enabled or disabled" & vbCrLf & vbCrLf & "SICL = AVER:STAT [0|1]")> _
    Public Overridable Property AverageState() As Boolean
        Get
            Return _averageState
        End Get
        Set(ByVal Value As Boolean)
            If _refreshingPropertyPage Then Exit Property
            PrepareToChangeStateInfo()
            _sensorParent.SetCmdMask(ExecStateCmds.AVER_COUN Or ExecStateCmds.AVER_COUN_AUTO Or ExecStateCmds.AVER_STAT Or ExecStateCmds.AVER_SDET Or ExecStateCmds.MRAT)

            If _MRAT = MEASUREMENT_RATE.FAST Then
                'measurement rate is fast - setting the average state will result in an error and possible timeout. Actual average state is normal
                RefreshStateAfterPropertyChange()
                RestartAfterChangeStateInfo()
                _sensorParent.SetCmdMask(ExecStateCmds.SERV_SENS_SNUM Or ExecStateCmds.SERV_SENS_TYPE Or ExecStateCmds.SERV_VERS_SYST Or ExecStateCmds.SERV_VERS_PROC Or ExecStateCmds.OPT Or ExecStateCmds.SERV_SENS_FREQ_MAX Or ExecStateCmds.SERV_SENS_FREQ_MIN Or ExecStateCmds.SERV_SENS_POW_USAB_MAX Or ExecStateCmds.SERV_SENS_POW_USAB_MIN Or ExecStateCmds.AVER_COUN Or ExecStateCmds.AVER_COUN_AUTO Or ExecStateCmds.AVER_STAT Or ExecStateCmds.AVER_SDET Or ExecStateCmds.MRAT Or ExecStateCmds.FREQ Or ExecStateCmds.SENS_POW_AC_RANG Or ExecStateCmds.SENS_POW_AC_RANG_AUTO Or ExecStateCmds.CORR_DCYC Or ExecStateCmds.CORR_DYCC_STAT Or ExecStateCmds.CORR_GAIN2 Or ExecStateCmds.CORR_GAIN2_STAT Or ExecStateCmds.UNIT_POW Or ExecStateCmds.INIT_CONT Or ExecStateCmds.TRIG_SOUR Or ExecStateCmds.TRIG_SLOP Or ExecStateCmds.TRIG_LEV Or ExecStateCmds.TRIG_HYST Or ExecStateCmds.TRIG_DELAY Or ExecStateCmds.TRIG_DELAY_AUTO Or ExecStateCmds.INP_TRIG_IMP Or ExecStateCmds.OUTP_REC_LIM_LOW Or ExecStateCmds.OUTP_REC_LIM_UPP Or ExecStateCmds.OUTP_REC_STAT Or ExecStateCmds.UOP_BAS_ROEN Or ExecStateCmds.SYST_DATE Or ExecStateCmds.SYST_TIME Or ExecStateCmds.OUTP_REC_FC)
                Exit Property
            End If

            _averageState = Value
            _snsrComm.SendCommand(THREADING_MODEL.UNTHREADED_PSEUDO, "AVER:STAT " & IIf(_averageState, 1, 0).ToString)
            RefreshStateAfterPropertyChange()
            RestartAfterChangeStateInfo()
            _sensorParent.SetCmdMask(ExecStateCmds.SERV_SENS_SNUM Or ExecStateCmds.SERV_SENS_TYPE Or ExecStateCmds.SERV_VERS_SYST Or ExecStateCmds.SERV_VERS_PROC Or ExecStateCmds.OPT Or ExecStateCmds.SERV_SENS_FREQ_MAX Or ExecStateCmds.SERV_SENS_FREQ_MIN Or ExecStateCmds.SERV_SENS_POW_USAB_MAX Or ExecStateCmds.SERV_SENS_POW_USAB_MIN Or ExecStateCmds.AVER_COUN Or ExecStateCmds.AVER_COUN_AUTO Or ExecStateCmds.AVER_STAT Or ExecStateCmds.AVER_SDET Or ExecStateCmds.MRAT Or ExecStateCmds.FREQ Or ExecStateCmds.SENS_POW_AC_RANG Or ExecStateCmds.SENS_POW_AC_RANG_AUTO Or ExecStateCmds.CORR_DCYC Or ExecStateCmds.CORR_DYCC_STAT Or ExecStateCmds.CORR_GAIN2 Or ExecStateCmds.CORR_GAIN2_STAT Or ExecStateCmds.UNIT_POW Or ExecStateCmds.INIT_CONT Or ExecStateCmds.TRIG_SOUR Or ExecStateCmds.TRIG_SLOP Or ExecStateCmds.TRIG_LEV Or ExecStateCmds.TRIG_HYST Or ExecStateCmds.TRIG_DELAY Or ExecStateCmds.TRIG_DELAY_AUTO Or ExecStateCmds.INP_TRIG_IMP Or ExecStateCmds.OUTP_REC_LIM_LOW Or ExecStateCmds.OUTP_REC_LIM_UPP Or ExecStateCmds.OUTP_REC_STAT Or ExecStateCmds.UOP_BAS_ROEN Or ExecStateCmds.SYST_DATE Or ExecStateCmds.SYST_TIME Or ExecStateCmds.OUTP_REC_FC)

        End Set
    End Property

    ''' <summary>
    ''' Sends AVER:SDET with 1 or 0, then reads back under the averaging mask, which includes
    ''' AVER_SDET.
    ''' </summary>
    <ModesAttr(ModeFlags.selLB4010A), Category("Sense"), Browsable(True), DisplayName("Step Detect Enabled"), [ReadOnly](False), Bindable(False), DefaultValue(True), DesignOnly(False), Description("Indicates if step detector is enabled during averaging" & vbCrLf & vbCrLf & "SICL = AVER:SDET [0|1]")> _
    Public Overridable Property StepDetect() As Boolean
        Get
            Return _stepDetect
        End Get
        Set(ByVal Value As Boolean)
            If _refreshingPropertyPage Then Exit Property
            PrepareToChangeStateInfo()
            _sensorParent.SetCmdMask(ExecStateCmds.AVER_COUN Or ExecStateCmds.AVER_COUN_AUTO Or ExecStateCmds.AVER_STAT Or ExecStateCmds.AVER_SDET Or ExecStateCmds.MRAT)

            _stepDetect = Value
            _snsrComm.SendCommand(THREADING_MODEL.UNTHREADED_PSEUDO, "AVER:SDET " & IIf(_stepDetect, 1, 0).ToString)
            RefreshStateAfterPropertyChange()
            RestartAfterChangeStateInfo()
            _sensorParent.SetCmdMask(ExecStateCmds.SERV_SENS_SNUM Or ExecStateCmds.SERV_SENS_TYPE Or ExecStateCmds.SERV_VERS_SYST Or ExecStateCmds.SERV_VERS_PROC Or ExecStateCmds.OPT Or ExecStateCmds.SERV_SENS_FREQ_MAX Or ExecStateCmds.SERV_SENS_FREQ_MIN Or ExecStateCmds.SERV_SENS_POW_USAB_MAX Or ExecStateCmds.SERV_SENS_POW_USAB_MIN Or ExecStateCmds.AVER_COUN Or ExecStateCmds.AVER_COUN_AUTO Or ExecStateCmds.AVER_STAT Or ExecStateCmds.AVER_SDET Or ExecStateCmds.MRAT Or ExecStateCmds.FREQ Or ExecStateCmds.SENS_POW_AC_RANG Or ExecStateCmds.SENS_POW_AC_RANG_AUTO Or ExecStateCmds.CORR_DCYC Or ExecStateCmds.CORR_DYCC_STAT Or ExecStateCmds.CORR_GAIN2 Or ExecStateCmds.CORR_GAIN2_STAT Or ExecStateCmds.UNIT_POW Or ExecStateCmds.INIT_CONT Or ExecStateCmds.TRIG_SOUR Or ExecStateCmds.TRIG_SLOP Or ExecStateCmds.TRIG_LEV Or ExecStateCmds.TRIG_HYST Or ExecStateCmds.TRIG_DELAY Or ExecStateCmds.TRIG_DELAY_AUTO Or ExecStateCmds.INP_TRIG_IMP Or ExecStateCmds.OUTP_REC_LIM_LOW Or ExecStateCmds.OUTP_REC_LIM_UPP Or ExecStateCmds.OUTP_REC_STAT Or ExecStateCmds.UOP_BAS_ROEN Or ExecStateCmds.SYST_DATE Or ExecStateCmds.SYST_TIME Or ExecStateCmds.OUTP_REC_FC)

        End Set
    End Property

    ''' <summary>
    ''' Only a real change stores the value and sends "MRAT " followed by the enum member's name
    ''' with leading and trailing underscores trimmed. Choosing the current rate sends nothing, but
    ''' it still pauses and reads back. Averages, AverageState and AutoAverage test _MRAT for FAST,
    ''' so changing it here changes how they behave on the next edit.
    ''' </summary>
    <ModesAttr(ModeFlags.selLB4010A), Category("Sense"), Browsable(True), DisplayName("Measurement Rate"), [ReadOnly](False), Bindable(False), DefaultValue(MEASUREMENT_RATE.NORMAL), DesignOnly(False), Description("Measurement rate MRAT where: normal = 20/s: double = 40/s: fast = 110/s" & vbCrLf & vbCrLf & "SICL = MRAT [NORMAL|DOUBLE|FAST]")> _
    Public Overridable Property MeasuremntRate() As MEASUREMENT_RATE
        Get
            Return _MRAT
        End Get
        Set(ByVal Value As MEASUREMENT_RATE)
            If _refreshingPropertyPage Then Exit Property
            PrepareToChangeStateInfo()
            _sensorParent.SetCmdMask(ExecStateCmds.AVER_COUN Or ExecStateCmds.AVER_COUN_AUTO Or ExecStateCmds.AVER_STAT Or ExecStateCmds.AVER_SDET Or ExecStateCmds.MRAT)

            Select Case _MRAT
                Case MEASUREMENT_RATE.NORMAL
                    Select Case Value
                        Case MEASUREMENT_RATE.NORMAL
                        Case MEASUREMENT_RATE.DOUBLE
                            _MRAT = Value
                            _snsrComm.SendCommand(THREADING_MODEL.UNTHREADED_PSEUDO, "MRAT " & _MRAT.ToString.Trim("_"))
                        Case MEASUREMENT_RATE.FAST
                            _MRAT = Value
                            _snsrComm.SendCommand(THREADING_MODEL.UNTHREADED_PSEUDO, "MRAT " & _MRAT.ToString.Trim("_"))
                    End Select
                Case MEASUREMENT_RATE.DOUBLE
                    Select Case Value
                        Case MEASUREMENT_RATE.NORMAL
                            _MRAT = Value
                            _snsrComm.SendCommand(THREADING_MODEL.UNTHREADED_PSEUDO, "MRAT " & _MRAT.ToString.Trim("_"))
                        Case MEASUREMENT_RATE.FAST
                            _MRAT = Value
                            _snsrComm.SendCommand(THREADING_MODEL.UNTHREADED_PSEUDO, "MRAT " & _MRAT.ToString.Trim("_"))
                    End Select
                Case MEASUREMENT_RATE.FAST
                    Select Case Value
                        Case MEASUREMENT_RATE.FAST
                        Case MEASUREMENT_RATE.NORMAL
                            _MRAT = Value
                            _snsrComm.SendCommand(THREADING_MODEL.UNTHREADED_PSEUDO, "MRAT " & _MRAT.ToString.Trim("_"))
                        Case MEASUREMENT_RATE.DOUBLE
                            _MRAT = Value
                            _snsrComm.SendCommand(THREADING_MODEL.UNTHREADED_PSEUDO, "MRAT " & _MRAT.ToString.Trim("_"))
                    End Select
            End Select

            RefreshStateAfterPropertyChange()
            RestartAfterChangeStateInfo()
            _sensorParent.SetCmdMask(ExecStateCmds.SERV_SENS_SNUM Or ExecStateCmds.SERV_SENS_TYPE Or ExecStateCmds.SERV_VERS_SYST Or ExecStateCmds.SERV_VERS_PROC Or ExecStateCmds.OPT Or ExecStateCmds.SERV_SENS_FREQ_MAX Or ExecStateCmds.SERV_SENS_FREQ_MIN Or ExecStateCmds.SERV_SENS_POW_USAB_MAX Or ExecStateCmds.SERV_SENS_POW_USAB_MIN Or ExecStateCmds.AVER_COUN Or ExecStateCmds.AVER_COUN_AUTO Or ExecStateCmds.AVER_STAT Or ExecStateCmds.AVER_SDET Or ExecStateCmds.MRAT Or ExecStateCmds.FREQ Or ExecStateCmds.SENS_POW_AC_RANG Or ExecStateCmds.SENS_POW_AC_RANG_AUTO Or ExecStateCmds.CORR_DCYC Or ExecStateCmds.CORR_DYCC_STAT Or ExecStateCmds.CORR_GAIN2 Or ExecStateCmds.CORR_GAIN2_STAT Or ExecStateCmds.UNIT_POW Or ExecStateCmds.INIT_CONT Or ExecStateCmds.TRIG_SOUR Or ExecStateCmds.TRIG_SLOP Or ExecStateCmds.TRIG_LEV Or ExecStateCmds.TRIG_HYST Or ExecStateCmds.TRIG_DELAY Or ExecStateCmds.TRIG_DELAY_AUTO Or ExecStateCmds.INP_TRIG_IMP Or ExecStateCmds.OUTP_REC_LIM_LOW Or ExecStateCmds.OUTP_REC_LIM_UPP Or ExecStateCmds.OUTP_REC_STAT Or ExecStateCmds.UOP_BAS_ROEN Or ExecStateCmds.SYST_DATE Or ExecStateCmds.SYST_TIME Or ExecStateCmds.OUTP_REC_FC)

        End Set
    End Property

    ''' <summary>
    ''' This setter does not test _refreshingPropertyPage. CType to Long rounds half to even, so
    ''' 50000000.5 sends "FREQ 50000000" and 50000001.5 sends "FREQ 50000002", while _frequency
    ''' keeps the unrounded Double until the read-back replaces it.
    ''' </summary>
    <Category("Sense"), Browsable(True), System.ComponentModel.Editor(GetType(PropertiesEditor_Frequency), GetType(System.Drawing.Design.UITypeEditor)), DisplayName("Frequency (Hz)"), ModesAttr(ModeFlags.selLB4010A), [ReadOnly](False), Bindable(False), DefaultValue(50000000.0), DesignOnly(False), Description("The frequency of measurement" & vbCrLf & vbCrLf & "SICL = FREQ value")> _
    Public Overridable Property Frequency() As Double
        Get
            Return _frequency
        End Get
        Set(ByVal Value As Double)

            _sensorParent.SetCmdMask(ExecStateCmds.FREQ)
            PrepareToChangeStateInfo()
            _frequency = Value
            _snsrComm.SendCommand(THREADING_MODEL.UNTHREADED_PSEUDO, "FREQ " & CType(Value, Long).ToString)
            RefreshStateAfterPropertyChange()
            RestartAfterChangeStateInfo()
            _sensorParent.SetCmdMask(ExecStateCmds.SERV_SENS_SNUM Or ExecStateCmds.SERV_SENS_TYPE Or ExecStateCmds.SERV_VERS_SYST Or ExecStateCmds.SERV_VERS_PROC Or ExecStateCmds.OPT Or ExecStateCmds.SERV_SENS_FREQ_MAX Or ExecStateCmds.SERV_SENS_FREQ_MIN Or ExecStateCmds.SERV_SENS_POW_USAB_MAX Or ExecStateCmds.SERV_SENS_POW_USAB_MIN Or ExecStateCmds.AVER_COUN Or ExecStateCmds.AVER_COUN_AUTO Or ExecStateCmds.AVER_STAT Or ExecStateCmds.AVER_SDET Or ExecStateCmds.MRAT Or ExecStateCmds.FREQ Or ExecStateCmds.SENS_POW_AC_RANG Or ExecStateCmds.SENS_POW_AC_RANG_AUTO Or ExecStateCmds.CORR_DCYC Or ExecStateCmds.CORR_DYCC_STAT Or ExecStateCmds.CORR_GAIN2 Or ExecStateCmds.CORR_GAIN2_STAT Or ExecStateCmds.UNIT_POW Or ExecStateCmds.INIT_CONT Or ExecStateCmds.TRIG_SOUR Or ExecStateCmds.TRIG_SLOP Or ExecStateCmds.TRIG_LEV Or ExecStateCmds.TRIG_HYST Or ExecStateCmds.TRIG_DELAY Or ExecStateCmds.TRIG_DELAY_AUTO Or ExecStateCmds.INP_TRIG_IMP Or ExecStateCmds.OUTP_REC_LIM_LOW Or ExecStateCmds.OUTP_REC_LIM_UPP Or ExecStateCmds.OUTP_REC_STAT Or ExecStateCmds.UOP_BAS_ROEN Or ExecStateCmds.SYST_DATE Or ExecStateCmds.SYST_TIME Or ExecStateCmds.OUTP_REC_FC)
            ' The frequency label is updated after the broad mask is restored, so it shows the
            ' value that has just been read back.
            _sensorParent.UpdateFrequencyLabel()
        End Set
    End Property

    ''' <summary>
    ''' There is no range check here; the value is formatted by DoubleToSensorString and sent as
    ''' given. The same field feeds the log term in FDOOffset.
    ''' </summary>
    <Category("Sense"), Browsable(True), DisplayName("Duty Cycle %"), ModesAttr(ModeFlags.selLB4010A), [ReadOnly](False), Bindable(False), DesignOnly(False), Description("The duty cycle value (in %) used to calculate offsets for pulsed signals" & vbCrLf & vbCrLf & "SICL = CORR:DCYC value")> _
    Public Overridable Property DutyCycle() As Double
        Get
            Return _dutyCycle
        End Get
        Set(ByVal Value As Double)
            If _refreshingPropertyPage Then Exit Property
            _sensorParent.SetCmdMask(ExecStateCmds.CORR_DCYC Or ExecStateCmds.CORR_DYCC_STAT)
            PrepareToChangeStateInfo()
            _dutyCycle = Value
            _snsrComm.SendCommand(THREADING_MODEL.UNTHREADED_PSEUDO, "CORR:DCYC " & DoubleToSensorString(_dutyCycle))
            RefreshStateAfterPropertyChange()
            RestartAfterChangeStateInfo()
            _sensorParent.SetCmdMask(ExecStateCmds.SERV_SENS_SNUM Or ExecStateCmds.SERV_SENS_TYPE Or ExecStateCmds.SERV_VERS_SYST Or ExecStateCmds.SERV_VERS_PROC Or ExecStateCmds.OPT Or ExecStateCmds.SERV_SENS_FREQ_MAX Or ExecStateCmds.SERV_SENS_FREQ_MIN Or ExecStateCmds.SERV_SENS_POW_USAB_MAX Or ExecStateCmds.SERV_SENS_POW_USAB_MIN Or ExecStateCmds.AVER_COUN Or ExecStateCmds.AVER_COUN_AUTO Or ExecStateCmds.AVER_STAT Or ExecStateCmds.AVER_SDET Or ExecStateCmds.MRAT Or ExecStateCmds.FREQ Or ExecStateCmds.SENS_POW_AC_RANG Or ExecStateCmds.SENS_POW_AC_RANG_AUTO Or ExecStateCmds.CORR_DCYC Or ExecStateCmds.CORR_DYCC_STAT Or ExecStateCmds.CORR_GAIN2 Or ExecStateCmds.CORR_GAIN2_STAT Or ExecStateCmds.UNIT_POW Or ExecStateCmds.INIT_CONT Or ExecStateCmds.TRIG_SOUR Or ExecStateCmds.TRIG_SLOP Or ExecStateCmds.TRIG_LEV Or ExecStateCmds.TRIG_HYST Or ExecStateCmds.TRIG_DELAY Or ExecStateCmds.TRIG_DELAY_AUTO Or ExecStateCmds.INP_TRIG_IMP Or ExecStateCmds.OUTP_REC_LIM_LOW Or ExecStateCmds.OUTP_REC_LIM_UPP Or ExecStateCmds.OUTP_REC_STAT Or ExecStateCmds.UOP_BAS_ROEN Or ExecStateCmds.SYST_DATE Or ExecStateCmds.SYST_TIME Or ExecStateCmds.OUTP_REC_FC)
        End Set
    End Property

    ''' <summary>
    ''' Sends CORR:DCYC:STAT with "1" or "0". When it is on, FDOOffset includes the duty-cycle term.
    ''' </summary>
    <Category("Sense"), Browsable(True), DisplayName("Duty Cycle Enabled"), ModesAttr(ModeFlags.selLB4010A), [ReadOnly](False), Bindable(False), DesignOnly(False), Description("Inidicates if duty cycle correction is applied" & vbCrLf & vbCrLf & "SICL = CORR:DCYC:STAT [0|1]")> _
    Public Overridable Property DutyCycleState() As Boolean
        Get
            Return _dutyCycleState
        End Get
        Set(ByVal Value As Boolean)
            If _refreshingPropertyPage Then Exit Property
            _sensorParent.SetCmdMask(ExecStateCmds.CORR_DCYC Or ExecStateCmds.CORR_DYCC_STAT)
            PrepareToChangeStateInfo()
            _dutyCycleState = Value
            _snsrComm.SendCommand(THREADING_MODEL.UNTHREADED_PSEUDO, "CORR:DCYC:STAT " & IIf(_dutyCycleState, "1", "0"))
            RefreshStateAfterPropertyChange()
            RestartAfterChangeStateInfo()
            _sensorParent.SetCmdMask(ExecStateCmds.SERV_SENS_SNUM Or ExecStateCmds.SERV_SENS_TYPE Or ExecStateCmds.SERV_VERS_SYST Or ExecStateCmds.SERV_VERS_PROC Or ExecStateCmds.OPT Or ExecStateCmds.SERV_SENS_FREQ_MAX Or ExecStateCmds.SERV_SENS_FREQ_MIN Or ExecStateCmds.SERV_SENS_POW_USAB_MAX Or ExecStateCmds.SERV_SENS_POW_USAB_MIN Or ExecStateCmds.AVER_COUN Or ExecStateCmds.AVER_COUN_AUTO Or ExecStateCmds.AVER_STAT Or ExecStateCmds.AVER_SDET Or ExecStateCmds.MRAT Or ExecStateCmds.FREQ Or ExecStateCmds.SENS_POW_AC_RANG Or ExecStateCmds.SENS_POW_AC_RANG_AUTO Or ExecStateCmds.CORR_DCYC Or ExecStateCmds.CORR_DYCC_STAT Or ExecStateCmds.CORR_GAIN2 Or ExecStateCmds.CORR_GAIN2_STAT Or ExecStateCmds.UNIT_POW Or ExecStateCmds.INIT_CONT Or ExecStateCmds.TRIG_SOUR Or ExecStateCmds.TRIG_SLOP Or ExecStateCmds.TRIG_LEV Or ExecStateCmds.TRIG_HYST Or ExecStateCmds.TRIG_DELAY Or ExecStateCmds.TRIG_DELAY_AUTO Or ExecStateCmds.INP_TRIG_IMP Or ExecStateCmds.OUTP_REC_LIM_LOW Or ExecStateCmds.OUTP_REC_LIM_UPP Or ExecStateCmds.OUTP_REC_STAT Or ExecStateCmds.UOP_BAS_ROEN Or ExecStateCmds.SYST_DATE Or ExecStateCmds.SYST_TIME Or ExecStateCmds.OUTP_REC_FC)

        End Set
    End Property

    ''' <summary>
    ''' There is no range check in the setter; whatever value the editor supplies is sent. When its
    ''' state is on, FDOOffset subtracts this value.
    ''' </summary>
    <Category("Sense"), Browsable(True), System.ComponentModel.Editor(GetType(GainCorrection2PropertyEditor), GetType(System.Drawing.Design.UITypeEditor)), DisplayName("Correction (dB)"), ModesAttr(ModeFlags.selLB4010A), [ReadOnly](False), Bindable(False), DesignOnly(False), Description("The correction (in dB) applied to the measured signal. If MLP is selected 5.719dB will be applied. The allowable range is -100dB to +100dB." & vbCrLf & vbCrLf & "SICL = CORR:GAIN2 value")> _
    Public Overridable Property Gain2Correction() As Double
        Get
            Return _gain2Corr
        End Get
        Set(ByVal Value As Double)
            If _refreshingPropertyPage Then Exit Property
            _sensorParent.SetCmdMask(ExecStateCmds.CORR_GAIN2 Or ExecStateCmds.CORR_GAIN2_STAT)
            PrepareToChangeStateInfo()
            _gain2Corr = Value
            _snsrComm.SendCommand(THREADING_MODEL.UNTHREADED_PSEUDO, "CORR:GAIN2 " & DoubleToSensorString(_gain2Corr))
            RefreshStateAfterPropertyChange()
            RestartAfterChangeStateInfo()
            _sensorParent.SetCmdMask(ExecStateCmds.SERV_SENS_SNUM Or ExecStateCmds.SERV_SENS_TYPE Or ExecStateCmds.SERV_VERS_SYST Or ExecStateCmds.SERV_VERS_PROC Or ExecStateCmds.OPT Or ExecStateCmds.SERV_SENS_FREQ_MAX Or ExecStateCmds.SERV_SENS_FREQ_MIN Or ExecStateCmds.SERV_SENS_POW_USAB_MAX Or ExecStateCmds.SERV_SENS_POW_USAB_MIN Or ExecStateCmds.AVER_COUN Or ExecStateCmds.AVER_COUN_AUTO Or ExecStateCmds.AVER_STAT Or ExecStateCmds.AVER_SDET Or ExecStateCmds.MRAT Or ExecStateCmds.FREQ Or ExecStateCmds.SENS_POW_AC_RANG Or ExecStateCmds.SENS_POW_AC_RANG_AUTO Or ExecStateCmds.CORR_DCYC Or ExecStateCmds.CORR_DYCC_STAT Or ExecStateCmds.CORR_GAIN2 Or ExecStateCmds.CORR_GAIN2_STAT Or ExecStateCmds.UNIT_POW Or ExecStateCmds.INIT_CONT Or ExecStateCmds.TRIG_SOUR Or ExecStateCmds.TRIG_SLOP Or ExecStateCmds.TRIG_LEV Or ExecStateCmds.TRIG_HYST Or ExecStateCmds.TRIG_DELAY Or ExecStateCmds.TRIG_DELAY_AUTO Or ExecStateCmds.INP_TRIG_IMP Or ExecStateCmds.OUTP_REC_LIM_LOW Or ExecStateCmds.OUTP_REC_LIM_UPP Or ExecStateCmds.OUTP_REC_STAT Or ExecStateCmds.UOP_BAS_ROEN Or ExecStateCmds.SYST_DATE Or ExecStateCmds.SYST_TIME Or ExecStateCmds.OUTP_REC_FC)

        End Set
    End Property

    ''' <summary>
    ''' Sends CORR:GAIN2:STAT with "1" or "0". When it is on, FDOOffset subtracts Gain2Correction.
    ''' </summary>
    <Category("Sense"), Browsable(True), DisplayName("Correction (dB) Enabled"), ModesAttr(ModeFlags.selLB4010A), [ReadOnly](False), Bindable(False), DesignOnly(False), Description("Indicates if correction (dB) is applied" & vbCrLf & vbCrLf & "SICL = CORR:GAIN2:STAT [0|1]")> _
    Public Overridable Property Gain2CorrectionState() As Boolean
        Get
            Return _gain2CorrState
        End Get
        Set(ByVal Value As Boolean)
            If _refreshingPropertyPage Then Exit Property
            _sensorParent.SetCmdMask(ExecStateCmds.CORR_GAIN2 Or ExecStateCmds.CORR_GAIN2_STAT)
            PrepareToChangeStateInfo()
            _gain2CorrState = Value
            _snsrComm.SendCommand(THREADING_MODEL.UNTHREADED_PSEUDO, "CORR:GAIN2:STAT " & IIf(_gain2CorrState, "1", "0"))
            RefreshStateAfterPropertyChange()
            RestartAfterChangeStateInfo()
            _sensorParent.SetCmdMask(ExecStateCmds.SERV_SENS_SNUM Or ExecStateCmds.SERV_SENS_TYPE Or ExecStateCmds.SERV_VERS_SYST Or ExecStateCmds.SERV_VERS_PROC Or ExecStateCmds.OPT Or ExecStateCmds.SERV_SENS_FREQ_MAX Or ExecStateCmds.SERV_SENS_FREQ_MIN Or ExecStateCmds.SERV_SENS_POW_USAB_MAX Or ExecStateCmds.SERV_SENS_POW_USAB_MIN Or ExecStateCmds.AVER_COUN Or ExecStateCmds.AVER_COUN_AUTO Or ExecStateCmds.AVER_STAT Or ExecStateCmds.AVER_SDET Or ExecStateCmds.MRAT Or ExecStateCmds.FREQ Or ExecStateCmds.SENS_POW_AC_RANG Or ExecStateCmds.SENS_POW_AC_RANG_AUTO Or ExecStateCmds.CORR_DCYC Or ExecStateCmds.CORR_DYCC_STAT Or ExecStateCmds.CORR_GAIN2 Or ExecStateCmds.CORR_GAIN2_STAT Or ExecStateCmds.UNIT_POW Or ExecStateCmds.INIT_CONT Or ExecStateCmds.TRIG_SOUR Or ExecStateCmds.TRIG_SLOP Or ExecStateCmds.TRIG_LEV Or ExecStateCmds.TRIG_HYST Or ExecStateCmds.TRIG_DELAY Or ExecStateCmds.TRIG_DELAY_AUTO Or ExecStateCmds.INP_TRIG_IMP Or ExecStateCmds.OUTP_REC_LIM_LOW Or ExecStateCmds.OUTP_REC_LIM_UPP Or ExecStateCmds.OUTP_REC_STAT Or ExecStateCmds.UOP_BAS_ROEN Or ExecStateCmds.SYST_DATE Or ExecStateCmds.SYST_TIME Or ExecStateCmds.OUTP_REC_FC)

        End Set
    End Property

    ''' <summary>
    ''' _range is set to Value even when the transition sends nothing, for example when choosing the
    ''' current range. The narrow mask holds only SENS_POW_AC_RANG, so the read-back reloads the
    ''' range flag alone.
    ''' </summary>
    <Category("Sense"), Browsable(True), DisplayName("Range"), System.ComponentModel.ReadOnly(False), Bindable(False), DefaultValue(1), DesignOnly(False), Description("Selects range 0 = LOW range, 1 = HIGH range or AUTO range.Normally set to AUTO." & vbCrLf & vbCrLf & "SICL = POW:AC:RANG:AUTO [0|1] & POW:AC:RANGE [0|1]")> _
    Public Overridable Property Range() As SENSOR_RANGE
        Get
            Return _range
        End Get
        Set(ByVal Value As SENSOR_RANGE)
            If _refreshingPropertyPage Then Exit Property
            _sensorParent.SetCmdMask(ExecStateCmds.SENS_POW_AC_RANG)
            PrepareToChangeStateInfo()
            ' Leaving AUTO needs "POW:AC:RANG:AUTO 0" before the fixed range. Entering AUTO needs
            ' only "POW:AC:RANG:AUTO 1". For example, UPPER to LOWER sends AUTO 0 and then RANG 0,
            ' and LOWER to AUTO sends only AUTO 1.
            Select Case _range
                Case SENSOR_RANGE.LOWER_RANGE
                    Select Case Value
                        Case SENSOR_RANGE.LOWER_RANGE
                        Case SENSOR_RANGE.UPPER_RANGE
                            _snsrComm.SendCommand(THREADING_MODEL.UNTHREADED_PSEUDO, "POW:AC:RANG:AUTO 0")
                            _snsrComm.SendCommand(THREADING_MODEL.UNTHREADED_PSEUDO, "POW:AC:RANG 1")
                        Case SENSOR_RANGE.AUTO_RANGE
                            _snsrComm.SendCommand(THREADING_MODEL.UNTHREADED_PSEUDO, "POW:AC:RANG:AUTO 1")
                    End Select
                Case SENSOR_RANGE.UPPER_RANGE
                    Select Case Value
                        Case SENSOR_RANGE.LOWER_RANGE
                            _snsrComm.SendCommand(THREADING_MODEL.UNTHREADED_PSEUDO, "POW:AC:RANG:AUTO 0")
                            _snsrComm.SendCommand(THREADING_MODEL.UNTHREADED_PSEUDO, "POW:AC:RANG 0")
                        Case SENSOR_RANGE.AUTO_RANGE
                            _snsrComm.SendCommand(THREADING_MODEL.UNTHREADED_PSEUDO, "POW:AC:RANG:AUTO 1")
                    End Select
                Case SENSOR_RANGE.AUTO_RANGE
                    Select Case Value
                        Case SENSOR_RANGE.AUTO_RANGE
                        Case SENSOR_RANGE.LOWER_RANGE
                            _snsrComm.SendCommand(THREADING_MODEL.UNTHREADED_PSEUDO, "POW:AC:RANG:AUTO 0")
                            _snsrComm.SendCommand(THREADING_MODEL.UNTHREADED_PSEUDO, "POW:AC:RANG 0")
                        Case SENSOR_RANGE.UPPER_RANGE
                            _snsrComm.SendCommand(THREADING_MODEL.UNTHREADED_PSEUDO, "POW:AC:RANG:AUTO 0")
                            _snsrComm.SendCommand(THREADING_MODEL.UNTHREADED_PSEUDO, "POW:AC:RANG 1")
                    End Select
            End Select
            _range = Value
            RefreshStateAfterPropertyChange()
            RestartAfterChangeStateInfo()
            _sensorParent.SetCmdMask(ExecStateCmds.SERV_SENS_SNUM Or ExecStateCmds.SERV_SENS_TYPE Or ExecStateCmds.SERV_VERS_SYST Or ExecStateCmds.SERV_VERS_PROC Or ExecStateCmds.OPT Or ExecStateCmds.SERV_SENS_FREQ_MAX Or ExecStateCmds.SERV_SENS_FREQ_MIN Or ExecStateCmds.SERV_SENS_POW_USAB_MAX Or ExecStateCmds.SERV_SENS_POW_USAB_MIN Or ExecStateCmds.AVER_COUN Or ExecStateCmds.AVER_COUN_AUTO Or ExecStateCmds.AVER_STAT Or ExecStateCmds.AVER_SDET Or ExecStateCmds.MRAT Or ExecStateCmds.FREQ Or ExecStateCmds.SENS_POW_AC_RANG Or ExecStateCmds.SENS_POW_AC_RANG_AUTO Or ExecStateCmds.CORR_DCYC Or ExecStateCmds.CORR_DYCC_STAT Or ExecStateCmds.CORR_GAIN2 Or ExecStateCmds.CORR_GAIN2_STAT Or ExecStateCmds.UNIT_POW Or ExecStateCmds.INIT_CONT Or ExecStateCmds.TRIG_SOUR Or ExecStateCmds.TRIG_SLOP Or ExecStateCmds.TRIG_LEV Or ExecStateCmds.TRIG_HYST Or ExecStateCmds.TRIG_DELAY Or ExecStateCmds.TRIG_DELAY_AUTO Or ExecStateCmds.INP_TRIG_IMP Or ExecStateCmds.OUTP_REC_LIM_LOW Or ExecStateCmds.OUTP_REC_LIM_UPP Or ExecStateCmds.OUTP_REC_STAT Or ExecStateCmds.UOP_BAS_ROEN Or ExecStateCmds.SYST_DATE Or ExecStateCmds.SYST_TIME Or ExecStateCmds.OUTP_REC_FC)
        End Set
    End Property

#End Region

    ''' <summary>
    ''' The cached calibration limit, read with no query. CopyServiceInfo formats it through
    ''' LongToSensorString.
    ''' </summary>
    <Category("Service"), Browsable(True), DisplayName("Maximum Frequency (Hz)"), ModesAttr(ModeFlags.UOP), [ReadOnly](True), Bindable(False), DefaultValue(18000000000.0), DesignOnly(False), Description("Maximum calibrated frequency" & vbCrLf & vbCrLf & "SICL = SERV:SENS:FREQ:MAX?")> _
    Public Overridable ReadOnly Property FrequencyMaximum() As Double
        Get
            Return _frequencyMaximum
        End Get
    End Property

    <Category("Service"), Browsable(True), DisplayName("Sensor FW Update"), ModesAttr(ModeFlags.UOP), [ReadOnly](True), Bindable(False), DefaultValue("Ok"), DesignOnly(False), Description("Indicates the state of the firmware")> _
    Public Overridable ReadOnly Property SensorFWUpdate() As String
        Get

            Dim vrs() As String, rtn As String

            ' IsNothing reads the _fwVer property, which returns __fwVer, so a version assigned as
            ' Nothing reports "Ok".
            If IsNothing(_fwVer) Then
                rtn = "Ok"
            Else
                ' Up to three leading characters of the third dot-separated piece are read as a
                ' number, up to the first non-digit, and compared with 34. For "0.99.128_x" the
                ' piece is "128", which is at least 34, so the result is "Ok"; "2.3.24" gives 24,
                ' "Upgrade Available"; "0.99.77_x" gives "77_", read as 77. Fewer than three
                ' pieces, including the default empty string, gives "Upgrade Available".
                vrs = _fwVer.Split(".")
                If vrs.GetUpperBound(0) < 2 Then
                    rtn = "Upgrade Available"
                ElseIf Val(vrs(2).Substring(0, Math.Min(3, vrs(2).Length))) < 34 Then
                    rtn = "Upgrade Available"
                Else
                    rtn = "Ok"
                End If
            End If

            Return rtn
        End Get
    End Property

    <Category("Service"), Browsable(True), DisplayName("Minimum Frequency (Hz)"), ModesAttr(ModeFlags.UOP), [ReadOnly](True), Bindable(False), DefaultValue(True), DesignOnly(False), Description("Minimum calibrated frequency" & vbCrLf & vbCrLf & "SICL = SERV:SENS:FREQ:MIN?")> _
    Public Overridable ReadOnly Property FrequencyMinimum() As Double
        Get
            Return _frequencyMinimum
        End Get
    End Property

    <Category("Service"), Browsable(True), DisplayName("Maximum Power (dBm)"), ModesAttr(ModeFlags.UOP), [ReadOnly](True), Bindable(False), DefaultValue(20.0), DesignOnly(False), Description("Maximum calibrated power" & vbCrLf & vbCrLf & "SICL = SERV:SENS:POW:AVER:MAX?")> _
    Public Overridable ReadOnly Property PowerMaximum() As Double
        Get
            Return _powerMaximum
        End Get
    End Property

    <Category("Service"), Browsable(True), DisplayName("Minimum Power (dBm)"), ModesAttr(ModeFlags.UOP), [ReadOnly](True), Bindable(False), DefaultValue(-60.0), DesignOnly(False), Description("Minimum calibrated power" & vbCrLf & vbCrLf & "SICL = SERV:SENS:POW:AVER:MIN?")> _
    Public Overridable ReadOnly Property PowerMinimum() As Double
        Get
            Return _powerMinimum
        End Get
    End Property


    ''' <summary>
    ''' The cached identity string. It starts as DEFAULT_SERIAL_NUMBER until the sensor's reply is
    ''' stored.
    ''' </summary>
    <Category("Service"), System.ComponentModel.DisplayName("Serial Number"), Browsable(True), ModesAttr(ModeFlags.UOP), [ReadOnly](True), Bindable(False), DefaultValue(""), DesignOnly(False), Description("Sensor serial number" & vbCrLf & vbCrLf & "SICL = SERV:SENS:SNUM?")> _
    Public Overridable ReadOnly Property SerialNumber() As String
        Get
            Return _serialNumber
        End Get
    End Property


    <Category("Service"), System.ComponentModel.DisplayName("Firmware Version"), Browsable(True), ModesAttr(ModeFlags.UOP), [ReadOnly](True), Bindable(False), DefaultValue(""), DesignOnly(False), Description("Version information" & vbCrLf & vbCrLf & "SICL = SERV:VERS:SYST?")> _
    Public Overridable ReadOnly Property FirmwareVersion() As String
        Get
            Return _fwVer
        End Get
    End Property

    ''' <summary>
    ''' The value given to the setter is ignored. Writing it clears _HW_FPGAVer to Nothing and reads
    ''' back under the SERV_VERS_PROC mask, so an edit in the grid acts as a re-query. If the
    ''' read-back does not refill the field, it stays Nothing, and CopyServiceInfo's ToString on it
    ''' throws and is swallowed.
    ''' </summary>
    <Category("Service"), System.ComponentModel.DisplayName("Processor && FPGA Version Info"), Browsable(True), ModesAttr(ModeFlags.UOP), [ReadOnly](True), Bindable(False), DefaultValue(""), DesignOnly(False), Description("Processor and FPGA version information" & vbCrLf & vbCrLf & "SICL = SERV:VERS:PROC?")> _
    Public Overridable Property OtherVerionInfo() As String
        Get
            Return _HW_FPGAVer
        End Get
        Set(ByVal value As String)
            If _refreshingPropertyPage Then Exit Property

            PrepareToChangeStateInfo()

            _HW_FPGAVer = Nothing
            _sensorParent.SetCmdMask(ExecStateCmds.SERV_VERS_PROC)

            RefreshStateAfterPropertyChange()
            RestartAfterChangeStateInfo()
            _sensorParent.SetCmdMask(ExecStateCmds.SERV_SENS_SNUM Or ExecStateCmds.SERV_SENS_TYPE Or ExecStateCmds.SERV_VERS_SYST Or ExecStateCmds.SERV_VERS_PROC Or ExecStateCmds.OPT Or ExecStateCmds.SERV_SENS_FREQ_MAX Or ExecStateCmds.SERV_SENS_FREQ_MIN Or ExecStateCmds.SERV_SENS_POW_USAB_MAX Or ExecStateCmds.SERV_SENS_POW_USAB_MIN Or ExecStateCmds.AVER_COUN Or ExecStateCmds.AVER_COUN_AUTO Or ExecStateCmds.AVER_STAT Or ExecStateCmds.AVER_SDET Or ExecStateCmds.MRAT Or ExecStateCmds.FREQ Or ExecStateCmds.SENS_POW_AC_RANG Or ExecStateCmds.SENS_POW_AC_RANG_AUTO Or ExecStateCmds.CORR_DCYC Or ExecStateCmds.CORR_DYCC_STAT Or ExecStateCmds.CORR_GAIN2 Or ExecStateCmds.CORR_GAIN2_STAT Or ExecStateCmds.UNIT_POW Or ExecStateCmds.INIT_CONT Or ExecStateCmds.TRIG_SOUR Or ExecStateCmds.TRIG_SLOP Or ExecStateCmds.TRIG_LEV Or ExecStateCmds.TRIG_HYST Or ExecStateCmds.TRIG_DELAY Or ExecStateCmds.TRIG_DELAY_AUTO Or ExecStateCmds.INP_TRIG_IMP Or ExecStateCmds.OUTP_REC_LIM_LOW Or ExecStateCmds.OUTP_REC_LIM_UPP Or ExecStateCmds.OUTP_REC_STAT Or ExecStateCmds.UOP_BAS_ROEN Or ExecStateCmds.SYST_DATE Or ExecStateCmds.SYST_TIME Or ExecStateCmds.OUTP_REC_FC)

        End Set
    End Property

    ''' <summary>
    ''' The getter returns a fixed prompt. The setter copies only when the trimmed, upper-cased
    ''' value contains "Y", so "yes" copies and "n" does not. A Nothing value throws at ToUpper,
    ''' before the Try.
    ''' </summary>
    <Category("Service"), Browsable(True), System.ComponentModel.DisplayName("Copy Service Info"), ModesAttr(ModeFlags.UOP), [ReadOnly](False), Bindable(False), DefaultValue(""), DesignOnly(False), Description("Sensor model number" & vbCrLf & vbCrLf & "SICL = SERV:SENS:TYPE?")> _
    Public Overridable Property CopyServiceInfo As String
        Get
            Return "Copy Service Info (Y/N)?"
        End Get
        Set(value As String)
            If Not value.ToUpper.Trim.Contains("Y") Then Exit Property

            Try
                Dim sb As New StringBuilder

                sb.AppendLine("Model Number = " & _modelNumber.ToString)
                sb.AppendLine("Serial Number = " & _serialNumber.ToString)
                sb.AppendLine("Options = " & _options.ToString)
                sb.AppendLine("Firmware Version = " & _fwVer.ToString)
                sb.AppendLine("Processor & FPGA Version Info = " & _HW_FPGAVer.ToString)

                ' Both frequency limits are passed to LongToSensorString, so they are converted
                ' from Double to Long first.
                sb.AppendLine("Maximimum Frequency = " & LongToSensorString(_frequencyMaximum))
                sb.AppendLine("Minimum Frequency = " & LongToSensorString(_frequencyMinimum))
                sb.AppendLine("Maximum Power = " & DoubleToSensorString(_powerMaximum))
                sb.AppendLine("Minimum Power = " & DoubleToSensorString(_powerMinimum))

                ' Reads the SensorFWUpdate getter, so the copied text uses the same rule the grid
                ' shows.
                sb.AppendLine("Sensor FW Update = " & SensorFWUpdate)

                ' Any exception from the field ToString calls or from the clipboard lands in the
                ' empty Catch, so a failure copies nothing and shows nothing.
                Clipboard.Clear()
                Clipboard.SetText(sb.ToString)

            Catch ex As Exception

            End Try

        End Set
    End Property

    <Category("Service"), Browsable(True), System.ComponentModel.DisplayName("Model Number"), ModesAttr(ModeFlags.UOP), [ReadOnly](True), Bindable(False), DefaultValue(""), DesignOnly(False), Description("Sensor model number" & vbCrLf & vbCrLf & "SICL = SERV:SENS:TYPE?")> _
    Public Overridable ReadOnly Property ModelNumber() As String
        Get
            Return _modelNumber
        End Get
    End Property

    ''' <summary>
    ''' dBm sends "DBM" and every other unit sends "W", then the read-back runs under the UNIT_POW
    ''' mask.
    ''' </summary>
    <Category("Units"), System.ComponentModel.DisplayName("Units (W or dBm)"), Browsable(True), ModesAttr(ModeFlags.selLB4010A), [ReadOnly](False), Bindable(False), DefaultValue(0), DesignOnly(False), Description("Power measurement unuts (dBm or W)" & vbCrLf & vbCrLf & "SCIP = UNIT:POW [DBM|W]")> _
    Public Overridable Property Units() As MEAS_UNITS
        Get
            Return _units
        End Get
        Set(ByVal Value As MEAS_UNITS)
            If _refreshingPropertyPage Then Exit Property
            _sensorParent.SetCmdMask(ExecStateCmds.UNIT_POW)
            PrepareToChangeStateInfo()
            _units = Value
            _snsrComm.SendCommand(THREADING_MODEL.UNTHREADED_PSEUDO, "UNIT:POW " & IIf(_units = MEAS_UNITS.dBm, "DBM", "W"))
            RefreshStateAfterPropertyChange()
            RestartAfterChangeStateInfo()
            _sensorParent.SetCmdMask(ExecStateCmds.SERV_SENS_SNUM Or ExecStateCmds.SERV_SENS_TYPE Or ExecStateCmds.SERV_VERS_SYST Or ExecStateCmds.SERV_VERS_PROC Or ExecStateCmds.OPT Or ExecStateCmds.SERV_SENS_FREQ_MAX Or ExecStateCmds.SERV_SENS_FREQ_MIN Or ExecStateCmds.SERV_SENS_POW_USAB_MAX Or ExecStateCmds.SERV_SENS_POW_USAB_MIN Or ExecStateCmds.AVER_COUN Or ExecStateCmds.AVER_COUN_AUTO Or ExecStateCmds.AVER_STAT Or ExecStateCmds.AVER_SDET Or ExecStateCmds.MRAT Or ExecStateCmds.FREQ Or ExecStateCmds.SENS_POW_AC_RANG Or ExecStateCmds.SENS_POW_AC_RANG_AUTO Or ExecStateCmds.CORR_DCYC Or ExecStateCmds.CORR_DYCC_STAT Or ExecStateCmds.CORR_GAIN2 Or ExecStateCmds.CORR_GAIN2_STAT Or ExecStateCmds.UNIT_POW Or ExecStateCmds.INIT_CONT Or ExecStateCmds.TRIG_SOUR Or ExecStateCmds.TRIG_SLOP Or ExecStateCmds.TRIG_LEV Or ExecStateCmds.TRIG_HYST Or ExecStateCmds.TRIG_DELAY Or ExecStateCmds.TRIG_DELAY_AUTO Or ExecStateCmds.INP_TRIG_IMP Or ExecStateCmds.OUTP_REC_LIM_LOW Or ExecStateCmds.OUTP_REC_LIM_UPP Or ExecStateCmds.OUTP_REC_STAT Or ExecStateCmds.UOP_BAS_ROEN Or ExecStateCmds.SYST_DATE Or ExecStateCmds.SYST_TIME Or ExecStateCmds.OUTP_REC_FC)

        End Set
    End Property

    ''' <summary>
    ''' Read-only in the grid, so it is set from code: AutoAverage, StartUOP_SAVE and
    ''' StartUOP_NOSAVE assign it. Each assignment outside a read-back sends INIT:CONT with 1 or 0
    ''' and runs its own pause, read-back and restart.
    ''' </summary>
    <Category("Trigger"), Browsable(True), DisplayName("Continuous Trigger Enabled"), ModesAttr(ModeFlags.selLB4010A), [ReadOnly](True), Bindable(False), DefaultValue(True), DesignOnly(False), Description("Inidicates if continuous triggering of measurments will occur. If set to true, constant, intermediate will be displayed. If false, results are returned upon completion of the entire measurement." & vbCrLf & vbCrLf & "SICL = INIT:CONT [0|1]")> _
    Public Overridable Property INT_CONT_TRIG() As Boolean
        Get
            Return _continuousTrigger
        End Get
        Set(ByVal Value As Boolean)

            If _refreshingPropertyPage Then Exit Property
            _sensorParent.SetCmdMask(ExecStateCmds.TRIG_SOUR Or ExecStateCmds.TRIG_DELAY Or ExecStateCmds.TRIG_DELAY_AUTO)
            PrepareToChangeStateInfo()
            _continuousTrigger = Value
            _snsrComm.SendCommand(THREADING_MODEL.UNTHREADED_PSEUDO, "INIT:CONT " & IIf(_continuousTrigger, 1, 0).ToString)
            RefreshStateAfterPropertyChange()
            RestartAfterChangeStateInfo()
            _sensorParent.SetCmdMask(ExecStateCmds.SERV_SENS_SNUM Or ExecStateCmds.SERV_SENS_TYPE Or ExecStateCmds.SERV_VERS_SYST Or ExecStateCmds.SERV_VERS_PROC Or ExecStateCmds.OPT Or ExecStateCmds.SERV_SENS_FREQ_MAX Or ExecStateCmds.SERV_SENS_FREQ_MIN Or ExecStateCmds.SERV_SENS_POW_USAB_MAX Or ExecStateCmds.SERV_SENS_POW_USAB_MIN Or ExecStateCmds.AVER_COUN Or ExecStateCmds.AVER_COUN_AUTO Or ExecStateCmds.AVER_STAT Or ExecStateCmds.AVER_SDET Or ExecStateCmds.MRAT Or ExecStateCmds.FREQ Or ExecStateCmds.SENS_POW_AC_RANG Or ExecStateCmds.SENS_POW_AC_RANG_AUTO Or ExecStateCmds.CORR_DCYC Or ExecStateCmds.CORR_DYCC_STAT Or ExecStateCmds.CORR_GAIN2 Or ExecStateCmds.CORR_GAIN2_STAT Or ExecStateCmds.UNIT_POW Or ExecStateCmds.INIT_CONT Or ExecStateCmds.TRIG_SOUR Or ExecStateCmds.TRIG_SLOP Or ExecStateCmds.TRIG_LEV Or ExecStateCmds.TRIG_HYST Or ExecStateCmds.TRIG_DELAY Or ExecStateCmds.TRIG_DELAY_AUTO Or ExecStateCmds.INP_TRIG_IMP Or ExecStateCmds.OUTP_REC_LIM_LOW Or ExecStateCmds.OUTP_REC_LIM_UPP Or ExecStateCmds.OUTP_REC_STAT Or ExecStateCmds.UOP_BAS_ROEN Or ExecStateCmds.SYST_DATE Or ExecStateCmds.SYST_TIME Or ExecStateCmds.OUTP_REC_FC)

        End Set
    End Property

    ''' <summary>
    ''' Checks every character against [0-9a-fA-F] using Like. An empty string or Nothing has length
    ''' 0 and returns False. For example, "1aF" returns True, while "0x1" returns False at the "x".
    ''' </summary>
    Public Function IsHex(ByVal strInput As String) As Boolean
        If Len(strInput) <= 0 Then
            Return False
        End If
        Dim i As Integer
        For i = 1 To Len(strInput)
            If Not Mid(strInput, i, 1) Like "[0-9a-fA-F]" Then
                Return False
            End If
        Next i
        Return True
    End Function

    ''' <summary>
    ''' The text sent is INT, EXT or IMM, matching the stored source. The form's trigger display is
    ''' updated before the read-back, then the read-back runs under the TRIG_SOUR mask.
    ''' </summary>
    <Category("Trigger"), Browsable(True), DisplayName("Trigger Source"), ModesAttr(ModeFlags.selLB4010A), [ReadOnly](False), Bindable(False), DefaultValue(TRIGGER_SOURCE.INTERNAL), DesignOnly(False), Description("Determines the source of the measurement trigger" & vbCrLf & vbCrLf & "SICL = TRIG:SEQ:SOUR [BUS|INT|EXT|HOLD|IMM]")> _
    Public Overridable Property TriggerSource() As TRIGGER_SOURCE
        Get
            Return _triggerSource
        End Get
        Set(ByVal Value As TRIGGER_SOURCE)
            If _refreshingPropertyPage Then Exit Property
            _sensorParent.SetCmdMask(ExecStateCmds.TRIG_SOUR)
            PrepareToChangeStateInfo()

            If Value = TRIGGER_SOURCE.INTERNAL Then
                Dim internalSupported As Integer = 1
                Dim internalEnabled As Boolean = True
                If (internalSupported And If(internalEnabled, 1, 0)) <> 0 Then
                    _triggerSource = Value
                Else
                    MessageBox.Show("Internal trigger not supported by this version of firmware/FPGA. Trigger source forced to immediate. Consult the factory for upgrade information.", "Set Trigger Source", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                    _triggerSource = TRIGGER_SOURCE.IMMEDIATE
                End If
            Else
                _triggerSource = Value
            End If

            Select Case _triggerSource
                Case TRIGGER_SOURCE.INTERNAL : cmd = "TRIG:SOUR INT"
                Case TRIGGER_SOURCE.EXTERNAL : cmd = "TRIG:SOUR EXT"
                Case TRIGGER_SOURCE.IMMEDIATE : cmd = "TRIG:SOUR IMM"
            End Select
            _snsrComm.SendCommand(THREADING_MODEL.UNTHREADED_PSEUDO, cmd)
            _sensorParent.UpdateTriggerSource(_triggerSource)
            RefreshStateAfterPropertyChange()
            RestartAfterChangeStateInfo()

            _sensorParent.SetCmdMask(ExecStateCmds.SERV_SENS_SNUM Or ExecStateCmds.SERV_SENS_TYPE Or ExecStateCmds.SERV_VERS_SYST Or ExecStateCmds.SERV_VERS_PROC Or ExecStateCmds.OPT Or ExecStateCmds.SERV_SENS_FREQ_MAX Or ExecStateCmds.SERV_SENS_FREQ_MIN Or ExecStateCmds.SERV_SENS_POW_USAB_MAX Or ExecStateCmds.SERV_SENS_POW_USAB_MIN Or ExecStateCmds.AVER_COUN Or ExecStateCmds.AVER_COUN_AUTO Or ExecStateCmds.AVER_STAT Or ExecStateCmds.AVER_SDET Or ExecStateCmds.MRAT Or ExecStateCmds.FREQ Or ExecStateCmds.SENS_POW_AC_RANG Or ExecStateCmds.SENS_POW_AC_RANG_AUTO Or ExecStateCmds.CORR_DCYC Or ExecStateCmds.CORR_DYCC_STAT Or ExecStateCmds.CORR_GAIN2 Or ExecStateCmds.CORR_GAIN2_STAT Or ExecStateCmds.UNIT_POW Or ExecStateCmds.INIT_CONT Or ExecStateCmds.TRIG_SOUR Or ExecStateCmds.TRIG_SLOP Or ExecStateCmds.TRIG_LEV Or ExecStateCmds.TRIG_HYST Or ExecStateCmds.TRIG_DELAY Or ExecStateCmds.TRIG_DELAY_AUTO Or ExecStateCmds.INP_TRIG_IMP Or ExecStateCmds.OUTP_REC_LIM_LOW Or ExecStateCmds.OUTP_REC_LIM_UPP Or ExecStateCmds.OUTP_REC_STAT Or ExecStateCmds.UOP_BAS_ROEN Or ExecStateCmds.SYST_DATE Or ExecStateCmds.SYST_TIME Or ExecStateCmds.OUTP_REC_FC)

        End Set
    End Property

    ''' <summary>
    ''' If the source is EXTERNAL, it is switched to IMMEDIATE around the slope command and then
    ''' restored. tmp holds the source as an Integer, and -1 means no switch was made. Each switch
    ''' goes through the TriggerSource setter, which sends, reads back and restores the broad mask
    ''' itself, so the trigger mask set here has been replaced by the time this setter's own
    ''' read-back runs.
    ''' </summary>
    <Category("Trigger"), Browsable(True), DisplayName("Trigger Slope"), ModesAttr(ModeFlags.selLB4010A), [ReadOnly](False), Bindable(False), DefaultValue(TRIGGER_SLOPE.POSITIVE), DesignOnly(False), Description("If external or internal triggering is enabled, it determines if the trigger will occur on the positive or negave slope of the triger source" & vbCrLf & vbCrLf & "SICL = TRIG:SLOP [POS|NEG]")> _
    Public Overridable Property TriggerSlope() As TRIGGER_SLOPE
        Get
            Return _triggerSlope
        End Get
        Set(ByVal Value As TRIGGER_SLOPE)
            If _refreshingPropertyPage Then Exit Property
            Dim tmp As Integer = -1
            _sensorParent.SetCmdMask(ExecStateCmds.TRIG_SOUR Or ExecStateCmds.TRIG_SLOP Or ExecStateCmds.TRIG_LEV Or ExecStateCmds.TRIG_HYST Or ExecStateCmds.TRIG_DELAY Or ExecStateCmds.TRIG_DELAY_AUTO Or ExecStateCmds.INP_TRIG_IMP)
            PrepareToChangeStateInfo()
            If TriggerSource = TRIGGER_SOURCE.EXTERNAL Then
                tmp = TriggerSource
                TriggerSource = TRIGGER_SOURCE.IMMEDIATE
            End If
            _triggerSlope = Value
            Select Case _triggerSlope
                Case TRIGGER_SLOPE.NEGATIVE : cmd = "TRIG:SLOP NEG"
                Case TRIGGER_SLOPE.POSITIVE : cmd = "TRIG:SLOP POS"
            End Select
            _snsrComm.SendCommand(THREADING_MODEL.UNTHREADED_PSEUDO, cmd)
            If Not (tmp = -1) Then
                TriggerSource = tmp
                ' A click is simulated only when the continuous menu item is already checked,
                ' after the source has been restored.
                If _sensorParent.mnuTSContinuous.Checked = True Then 'Restart measurements after continuous trig is reset
                    _sensorParent.mnuTSContinuous.PerformClick()
                End If
            End If
            RefreshStateAfterPropertyChange()
            RestartAfterChangeStateInfo()
            _sensorParent.SetCmdMask(ExecStateCmds.SERV_SENS_SNUM Or ExecStateCmds.SERV_SENS_TYPE Or ExecStateCmds.SERV_VERS_SYST Or ExecStateCmds.SERV_VERS_PROC Or ExecStateCmds.OPT Or ExecStateCmds.SERV_SENS_FREQ_MAX Or ExecStateCmds.SERV_SENS_FREQ_MIN Or ExecStateCmds.SERV_SENS_POW_USAB_MAX Or ExecStateCmds.SERV_SENS_POW_USAB_MIN Or ExecStateCmds.AVER_COUN Or ExecStateCmds.AVER_COUN_AUTO Or ExecStateCmds.AVER_STAT Or ExecStateCmds.AVER_SDET Or ExecStateCmds.MRAT Or ExecStateCmds.FREQ Or ExecStateCmds.SENS_POW_AC_RANG Or ExecStateCmds.SENS_POW_AC_RANG_AUTO Or ExecStateCmds.CORR_DCYC Or ExecStateCmds.CORR_DYCC_STAT Or ExecStateCmds.CORR_GAIN2 Or ExecStateCmds.CORR_GAIN2_STAT Or ExecStateCmds.UNIT_POW Or ExecStateCmds.INIT_CONT Or ExecStateCmds.TRIG_SOUR Or ExecStateCmds.TRIG_SLOP Or ExecStateCmds.TRIG_LEV Or ExecStateCmds.TRIG_HYST Or ExecStateCmds.TRIG_DELAY Or ExecStateCmds.TRIG_DELAY_AUTO Or ExecStateCmds.INP_TRIG_IMP Or ExecStateCmds.OUTP_REC_LIM_LOW Or ExecStateCmds.OUTP_REC_LIM_UPP Or ExecStateCmds.OUTP_REC_STAT Or ExecStateCmds.UOP_BAS_ROEN Or ExecStateCmds.SYST_DATE Or ExecStateCmds.SYST_TIME Or ExecStateCmds.OUTP_REC_FC)

        End Set
    End Property

    <Category("Trigger"), Browsable(True), DisplayName("Trigger Level (dBm)"), ModesAttr(ModeFlags.selLB4010A), [ReadOnly](False), Bindable(False), DesignOnly(False), Description("When trigger source is INT, a trigger is recognized when the signal level transits this value." & vbCrLf & vbCrLf & "SICL = TRIG:LEV [MIN|MAX|DEF|Value]")> _
    Public Overridable Property TriggerLevel() As Double
        Get
            Return _triggerLevel
        End Get
        Set(ByVal Value As Double)
            If _refreshingPropertyPage Then Exit Property
            _sensorParent.SetCmdMask(ExecStateCmds.TRIG_SOUR Or ExecStateCmds.TRIG_SLOP Or ExecStateCmds.TRIG_LEV Or ExecStateCmds.TRIG_HYST Or ExecStateCmds.TRIG_DELAY Or ExecStateCmds.TRIG_DELAY_AUTO Or ExecStateCmds.INP_TRIG_IMP)
            PrepareToChangeStateInfo()
            _triggerLevel = Value
            cmd = "TRIG:LEV " & DoubleToSensorString(_triggerLevel)
            _snsrComm.SendCommand(THREADING_MODEL.UNTHREADED_PSEUDO, cmd)
            RefreshStateAfterPropertyChange()
            RestartAfterChangeStateInfo()
            _sensorParent.SetCmdMask(ExecStateCmds.SERV_SENS_SNUM Or ExecStateCmds.SERV_SENS_TYPE Or ExecStateCmds.SERV_VERS_SYST Or ExecStateCmds.SERV_VERS_PROC Or ExecStateCmds.OPT Or ExecStateCmds.SERV_SENS_FREQ_MAX Or ExecStateCmds.SERV_SENS_FREQ_MIN Or ExecStateCmds.SERV_SENS_POW_USAB_MAX Or ExecStateCmds.SERV_SENS_POW_USAB_MIN Or ExecStateCmds.AVER_COUN Or ExecStateCmds.AVER_COUN_AUTO Or ExecStateCmds.AVER_STAT Or ExecStateCmds.AVER_SDET Or ExecStateCmds.MRAT Or ExecStateCmds.FREQ Or ExecStateCmds.SENS_POW_AC_RANG Or ExecStateCmds.SENS_POW_AC_RANG_AUTO Or ExecStateCmds.CORR_DCYC Or ExecStateCmds.CORR_DYCC_STAT Or ExecStateCmds.CORR_GAIN2 Or ExecStateCmds.CORR_GAIN2_STAT Or ExecStateCmds.UNIT_POW Or ExecStateCmds.INIT_CONT Or ExecStateCmds.TRIG_SOUR Or ExecStateCmds.TRIG_SLOP Or ExecStateCmds.TRIG_LEV Or ExecStateCmds.TRIG_HYST Or ExecStateCmds.TRIG_DELAY Or ExecStateCmds.TRIG_DELAY_AUTO Or ExecStateCmds.INP_TRIG_IMP Or ExecStateCmds.OUTP_REC_LIM_LOW Or ExecStateCmds.OUTP_REC_LIM_UPP Or ExecStateCmds.OUTP_REC_STAT Or ExecStateCmds.UOP_BAS_ROEN Or ExecStateCmds.SYST_DATE Or ExecStateCmds.SYST_TIME Or ExecStateCmds.OUTP_REC_FC)
        End Set
    End Property

    ''' <summary>
    ''' The property is Single while the field is Double. The value is widened on store, and the
    ''' getter narrows it again.
    ''' </summary>
    <Category("Trigger"), Browsable(True), DisplayName("Hysteresis (dB)"), ModesAttr(ModeFlags.selLB4010A), [ReadOnly](False), Bindable(False), DesignOnly(False), Description("If the trigger source is INT, hysteresis determines the additional signal level change required before the next trigger can be recognized." & vbCrLf & vbCrLf & "SICL = TRIG:HSYT value")> _
    Public Overridable Property TriggerHysteresis() As Single
        Get
            Return CType(_triggerHysteresis, Single)
        End Get
        Set(ByVal Value As Single)
            If _refreshingPropertyPage Then Exit Property
            _sensorParent.SetCmdMask(ExecStateCmds.TRIG_SOUR Or ExecStateCmds.TRIG_SLOP Or ExecStateCmds.TRIG_LEV Or ExecStateCmds.TRIG_HYST Or ExecStateCmds.TRIG_DELAY Or ExecStateCmds.TRIG_DELAY_AUTO Or ExecStateCmds.INP_TRIG_IMP)
            PrepareToChangeStateInfo()
            _triggerHysteresis = Value
            cmd = "TRIG:HYST " & DoubleToSensorString(_triggerHysteresis)
            _snsrComm.SendCommand(THREADING_MODEL.UNTHREADED_PSEUDO, cmd)
            RefreshStateAfterPropertyChange()
            RestartAfterChangeStateInfo()
            _sensorParent.SetCmdMask(ExecStateCmds.SERV_SENS_SNUM Or ExecStateCmds.SERV_SENS_TYPE Or ExecStateCmds.SERV_VERS_SYST Or ExecStateCmds.SERV_VERS_PROC Or ExecStateCmds.OPT Or ExecStateCmds.SERV_SENS_FREQ_MAX Or ExecStateCmds.SERV_SENS_FREQ_MIN Or ExecStateCmds.SERV_SENS_POW_USAB_MAX Or ExecStateCmds.SERV_SENS_POW_USAB_MIN Or ExecStateCmds.AVER_COUN Or ExecStateCmds.AVER_COUN_AUTO Or ExecStateCmds.AVER_STAT Or ExecStateCmds.AVER_SDET Or ExecStateCmds.MRAT Or ExecStateCmds.FREQ Or ExecStateCmds.SENS_POW_AC_RANG Or ExecStateCmds.SENS_POW_AC_RANG_AUTO Or ExecStateCmds.CORR_DCYC Or ExecStateCmds.CORR_DYCC_STAT Or ExecStateCmds.CORR_GAIN2 Or ExecStateCmds.CORR_GAIN2_STAT Or ExecStateCmds.UNIT_POW Or ExecStateCmds.INIT_CONT Or ExecStateCmds.TRIG_SOUR Or ExecStateCmds.TRIG_SLOP Or ExecStateCmds.TRIG_LEV Or ExecStateCmds.TRIG_HYST Or ExecStateCmds.TRIG_DELAY Or ExecStateCmds.TRIG_DELAY_AUTO Or ExecStateCmds.INP_TRIG_IMP Or ExecStateCmds.OUTP_REC_LIM_LOW Or ExecStateCmds.OUTP_REC_LIM_UPP Or ExecStateCmds.OUTP_REC_STAT Or ExecStateCmds.UOP_BAS_ROEN Or ExecStateCmds.SYST_DATE Or ExecStateCmds.SYST_TIME Or ExecStateCmds.OUTP_REC_FC)

        End Set
    End Property

    ''' <summary>
    ''' Hidden from the grid. It sends TRIG:DELAY:AUTO with "1" or "0" and reads back under the
    ''' trigger mask.
    ''' </summary>
    <Category("Trigger"), Browsable(False), DisplayName("Trig Delay Auto"), ModesAttr(ModeFlags.selLB4010A), [ReadOnly](False), Bindable(False), DesignOnly(False), Description("Enables or disables automatic trigger delay." & vbCrLf & vbCrLf & "SICL = TRIG:DELAY:AUTO [0|1]")> _
    Public Overridable Property TriggerDelayAuto() As Boolean
        Get
            Return _triggerDelayAuto
        End Get
        Set(ByVal Value As Boolean)
            If _refreshingPropertyPage Then Exit Property
            _sensorParent.SetCmdMask(ExecStateCmds.TRIG_SOUR Or ExecStateCmds.TRIG_SLOP Or ExecStateCmds.TRIG_LEV Or ExecStateCmds.TRIG_HYST Or ExecStateCmds.TRIG_DELAY Or ExecStateCmds.TRIG_DELAY_AUTO Or ExecStateCmds.INP_TRIG_IMP)
            PrepareToChangeStateInfo()
            _triggerDelayAuto = Value
            cmd = "TRIG:DELAY:AUTO " & IIf(_triggerDelayAuto, "1", "0")
            _snsrComm.SendCommand(THREADING_MODEL.UNTHREADED_PSEUDO, cmd)
            RefreshStateAfterPropertyChange()
            RestartAfterChangeStateInfo()
            _sensorParent.SetCmdMask(ExecStateCmds.SERV_SENS_SNUM Or ExecStateCmds.SERV_SENS_TYPE Or ExecStateCmds.SERV_VERS_SYST Or ExecStateCmds.SERV_VERS_PROC Or ExecStateCmds.OPT Or ExecStateCmds.SERV_SENS_FREQ_MAX Or ExecStateCmds.SERV_SENS_FREQ_MIN Or ExecStateCmds.SERV_SENS_POW_USAB_MAX Or ExecStateCmds.SERV_SENS_POW_USAB_MIN Or ExecStateCmds.AVER_COUN Or ExecStateCmds.AVER_COUN_AUTO Or ExecStateCmds.AVER_STAT Or ExecStateCmds.AVER_SDET Or ExecStateCmds.MRAT Or ExecStateCmds.FREQ Or ExecStateCmds.SENS_POW_AC_RANG Or ExecStateCmds.SENS_POW_AC_RANG_AUTO Or ExecStateCmds.CORR_DCYC Or ExecStateCmds.CORR_DYCC_STAT Or ExecStateCmds.CORR_GAIN2 Or ExecStateCmds.CORR_GAIN2_STAT Or ExecStateCmds.UNIT_POW Or ExecStateCmds.INIT_CONT Or ExecStateCmds.TRIG_SOUR Or ExecStateCmds.TRIG_SLOP Or ExecStateCmds.TRIG_LEV Or ExecStateCmds.TRIG_HYST Or ExecStateCmds.TRIG_DELAY Or ExecStateCmds.TRIG_DELAY_AUTO Or ExecStateCmds.INP_TRIG_IMP Or ExecStateCmds.OUTP_REC_LIM_LOW Or ExecStateCmds.OUTP_REC_LIM_UPP Or ExecStateCmds.OUTP_REC_STAT Or ExecStateCmds.UOP_BAS_ROEN Or ExecStateCmds.SYST_DATE Or ExecStateCmds.SYST_TIME Or ExecStateCmds.OUTP_REC_FC)

        End Set
    End Property

    ''' <summary>
    ''' There is no range check in the setter. The value is sent as "TRIG:DEL" with
    ''' DoubleToSensorString formatting.
    ''' </summary>
    <Category("Trigger"), Browsable(True), DisplayName("Trig Delay (s)"), ModesAttr(ModeFlags.selLB4010A), [ReadOnly](False), Bindable(False), DesignOnly(False), Description("Delay sets the time between a trigger and the beginning of a measurement.Delay is limited to -0.15s to +0.15s." & vbCrLf & vbCrLf & "SICL = TRIG:DELAY value")> _
    Public Overridable Property TriggerDelay() As Double
        Get
            Return _triggerDelay
        End Get
        Set(ByVal Value As Double)
            If _refreshingPropertyPage Then Exit Property
            _sensorParent.SetCmdMask(ExecStateCmds.TRIG_SOUR Or ExecStateCmds.TRIG_SLOP Or ExecStateCmds.TRIG_LEV Or ExecStateCmds.TRIG_HYST Or ExecStateCmds.TRIG_DELAY Or ExecStateCmds.TRIG_DELAY_AUTO Or ExecStateCmds.INP_TRIG_IMP)
            PrepareToChangeStateInfo()
            _triggerDelay = Value
            cmd = "TRIG:DEL " & DoubleToSensorString(_triggerDelay)
            _snsrComm.SendCommand(THREADING_MODEL.UNTHREADED_PSEUDO, cmd)
            RefreshStateAfterPropertyChange()
            RestartAfterChangeStateInfo()
            _sensorParent.SetCmdMask(ExecStateCmds.SERV_SENS_SNUM Or ExecStateCmds.SERV_SENS_TYPE Or ExecStateCmds.SERV_VERS_SYST Or ExecStateCmds.SERV_VERS_PROC Or ExecStateCmds.OPT Or ExecStateCmds.SERV_SENS_FREQ_MAX Or ExecStateCmds.SERV_SENS_FREQ_MIN Or ExecStateCmds.SERV_SENS_POW_USAB_MAX Or ExecStateCmds.SERV_SENS_POW_USAB_MIN Or ExecStateCmds.AVER_COUN Or ExecStateCmds.AVER_COUN_AUTO Or ExecStateCmds.AVER_STAT Or ExecStateCmds.AVER_SDET Or ExecStateCmds.MRAT Or ExecStateCmds.FREQ Or ExecStateCmds.SENS_POW_AC_RANG Or ExecStateCmds.SENS_POW_AC_RANG_AUTO Or ExecStateCmds.CORR_DCYC Or ExecStateCmds.CORR_DYCC_STAT Or ExecStateCmds.CORR_GAIN2 Or ExecStateCmds.CORR_GAIN2_STAT Or ExecStateCmds.UNIT_POW Or ExecStateCmds.INIT_CONT Or ExecStateCmds.TRIG_SOUR Or ExecStateCmds.TRIG_SLOP Or ExecStateCmds.TRIG_LEV Or ExecStateCmds.TRIG_HYST Or ExecStateCmds.TRIG_DELAY Or ExecStateCmds.TRIG_DELAY_AUTO Or ExecStateCmds.INP_TRIG_IMP Or ExecStateCmds.OUTP_REC_LIM_LOW Or ExecStateCmds.OUTP_REC_LIM_UPP Or ExecStateCmds.OUTP_REC_STAT Or ExecStateCmds.UOP_BAS_ROEN Or ExecStateCmds.SYST_DATE Or ExecStateCmds.SYST_TIME Or ExecStateCmds.OUTP_REC_FC)
        End Set
    End Property

    ''' <summary>
    ''' The enum member's name is sent as the impedance word, so renaming a TRIGGER_IMPEDANCE member
    ''' changes the command text.
    ''' </summary>
    <Category("Trigger"), Browsable(True), DisplayName("Trigger Impedance"), ModesAttr(ModeFlags.selLB4010A), [ReadOnly](False), Bindable(False), DesignOnly(False), Description("Sets input trigger impedance to High or Low (50 ohms)." & vbCrLf & vbCrLf & "SICL = INP:TRIG:IMP [HIGH|LOW]")> _
    Public Overridable Property TriggerImpedance() As TRIGGER_IMPEDANCE
        Get
            Return _inputTriggerImpedance
        End Get
        Set(ByVal Value As TRIGGER_IMPEDANCE)
            If _refreshingPropertyPage Then Exit Property
            _sensorParent.SetCmdMask(ExecStateCmds.TRIG_SOUR Or ExecStateCmds.TRIG_SLOP Or ExecStateCmds.TRIG_LEV Or ExecStateCmds.TRIG_HYST Or ExecStateCmds.TRIG_DELAY Or ExecStateCmds.TRIG_DELAY_AUTO Or ExecStateCmds.INP_TRIG_IMP)
            PrepareToChangeStateInfo()
            _inputTriggerImpedance = Value
            cmd = "INP:TRIG:IMP " & _inputTriggerImpedance.ToString
            _snsrComm.SendCommand(THREADING_MODEL.UNTHREADED_PSEUDO, cmd)
            RefreshStateAfterPropertyChange()
            RestartAfterChangeStateInfo()
            _sensorParent.SetCmdMask(ExecStateCmds.SERV_SENS_SNUM Or ExecStateCmds.SERV_SENS_TYPE Or ExecStateCmds.SERV_VERS_SYST Or ExecStateCmds.SERV_VERS_PROC Or ExecStateCmds.OPT Or ExecStateCmds.SERV_SENS_FREQ_MAX Or ExecStateCmds.SERV_SENS_FREQ_MIN Or ExecStateCmds.SERV_SENS_POW_USAB_MAX Or ExecStateCmds.SERV_SENS_POW_USAB_MIN Or ExecStateCmds.AVER_COUN Or ExecStateCmds.AVER_COUN_AUTO Or ExecStateCmds.AVER_STAT Or ExecStateCmds.AVER_SDET Or ExecStateCmds.MRAT Or ExecStateCmds.FREQ Or ExecStateCmds.SENS_POW_AC_RANG Or ExecStateCmds.SENS_POW_AC_RANG_AUTO Or ExecStateCmds.CORR_DCYC Or ExecStateCmds.CORR_DYCC_STAT Or ExecStateCmds.CORR_GAIN2 Or ExecStateCmds.CORR_GAIN2_STAT Or ExecStateCmds.UNIT_POW Or ExecStateCmds.INIT_CONT Or ExecStateCmds.TRIG_SOUR Or ExecStateCmds.TRIG_SLOP Or ExecStateCmds.TRIG_LEV Or ExecStateCmds.TRIG_HYST Or ExecStateCmds.TRIG_DELAY Or ExecStateCmds.TRIG_DELAY_AUTO Or ExecStateCmds.INP_TRIG_IMP Or ExecStateCmds.OUTP_REC_LIM_LOW Or ExecStateCmds.OUTP_REC_LIM_UPP Or ExecStateCmds.OUTP_REC_STAT Or ExecStateCmds.UOP_BAS_ROEN Or ExecStateCmds.SYST_DATE Or ExecStateCmds.SYST_TIME Or ExecStateCmds.OUTP_REC_FC)
        End Set
    End Property

    ''' <summary>
    ''' The value format parsed here is "month,day,year|hour:minute:second". Fewer than three date
    ''' or time parts, or a missing "|" part, throws an index exception from the setter after
    ''' measurements have been paused. The date is sent before the time, each as its own command.
    ''' The mask is set to 0 for the read-back.
    ''' </summary>
    <Category("System"), Browsable(True), DisplayName("Sensor Clock"), System.ComponentModel.ReadOnly(False), Bindable(False), DesignOnly(False), System.ComponentModel.Editor(GetType(SensorClockPropertyEditor), GetType(System.Drawing.Design.UITypeEditor)), DefaultValue("Set"), Description("Sets the sensor's internal calender to be the same as the PC's clock" & vbCrLf & vbCrLf & "SICL = SYST:DATE YYYY,MM,DD")> _
    Public Overridable Property Clock() As String
        Get
            Return "Set"
        End Get
        Set(ByVal value As String)

            If _refreshingPropertyPage Then Exit Property
            If value = Nothing Then Exit Property
            If Opt_MIL Then
                MessageBox.Show("Option ""MIL"" does not support Save/Recall State functions", "Save/Recall", MessageBoxButtons.OK, MessageBoxIcon.Stop)
                Exit Property
            End If

            'Always stop UOP before changing newwork configuration/state
            _sensorParent.SetCmdMask(0)
            PrepareToChangeStateInfo()

            Dim tmp As String() = value.Split("|")

            'Date first
            Dim tmpD() As String = tmp(0).Split(",")

            ' The year is the third comma field, the month the first and the day the second, each
            ' converted by SensorStringToLong. An impossible date throws from the Date
            ' constructor.
            _date = New Date(SensorStringToLong(tmpD(2)), SensorStringToLong(tmpD(0)), SensorStringToLong(tmpD(1)))

            cmd = "SYST:DATE " & _date.Year & "," & _date.Month & "," & _date.Day
            _snsrComm.SendCommand(THREADING_MODEL.UNTHREADED_PSEUDO, cmd)

            ' Colons become commas so that one Split yields hour, minute and second. The three
            ' pieces are passed to HHMMSS as strings.
            Dim tmpT() As String = tmp(1).Replace(":", ",").Trim("").Trim.Split(",")

            _time = New HHMMSS(tmpT(0), tmpT(1), tmpT(2))

            cmd = "SYST:TIME " & _time.HRS & "," & _time.MIN & "," & _time.SEC
            _snsrComm.SendCommand(THREADING_MODEL.UNTHREADED_PSEUDO, cmd)

            RefreshStateAfterPropertyChange()
            RestartAfterChangeStateInfo()
            _sensorParent.SetCmdMask(ExecStateCmds.SERV_SENS_SNUM Or ExecStateCmds.SERV_SENS_TYPE Or ExecStateCmds.SERV_VERS_SYST Or ExecStateCmds.SERV_VERS_PROC Or ExecStateCmds.OPT Or ExecStateCmds.SERV_SENS_FREQ_MAX Or ExecStateCmds.SERV_SENS_FREQ_MIN Or ExecStateCmds.SERV_SENS_POW_USAB_MAX Or ExecStateCmds.SERV_SENS_POW_USAB_MIN Or ExecStateCmds.AVER_COUN Or ExecStateCmds.AVER_COUN_AUTO Or ExecStateCmds.AVER_STAT Or ExecStateCmds.AVER_SDET Or ExecStateCmds.MRAT Or ExecStateCmds.FREQ Or ExecStateCmds.SENS_POW_AC_RANG Or ExecStateCmds.SENS_POW_AC_RANG_AUTO Or ExecStateCmds.CORR_DCYC Or ExecStateCmds.CORR_DYCC_STAT Or ExecStateCmds.CORR_GAIN2 Or ExecStateCmds.CORR_GAIN2_STAT Or ExecStateCmds.UNIT_POW Or ExecStateCmds.INIT_CONT Or ExecStateCmds.TRIG_SOUR Or ExecStateCmds.TRIG_SLOP Or ExecStateCmds.TRIG_LEV Or ExecStateCmds.TRIG_HYST Or ExecStateCmds.TRIG_DELAY Or ExecStateCmds.TRIG_DELAY_AUTO Or ExecStateCmds.INP_TRIG_IMP Or ExecStateCmds.OUTP_REC_LIM_LOW Or ExecStateCmds.OUTP_REC_LIM_UPP Or ExecStateCmds.OUTP_REC_STAT Or ExecStateCmds.UOP_BAS_ROEN Or ExecStateCmds.SYST_DATE Or ExecStateCmds.SYST_TIME Or ExecStateCmds.OUTP_REC_FC)

        End Set
    End Property

    ''' <summary>
    ''' Without option 001 nothing is stored, sent or read back; only the pause, the resume and the
    ''' mask reset happen, so the grid keeps the old limit. No check compares this limit with the
    ''' upper limit.
    ''' </summary>
    <Category("Output"), Browsable(True), DisplayName("Recorder Out Lower Limit"), ModesAttr(ModeFlags.selLB4010A), [ReadOnly](False), Bindable(False), DefaultValue(-33.0), DesignOnly(False), Description("Sets the lower limit of recorder out in dBm" & vbCrLf & vbCrLf & "SICL = OUTP:REC:LIM:LOW value")> _
    Public Overridable Property RecorderOutLowerLimit() As Double
        Get
            Return _recorderOutLowerLimit
        End Get
        Set(ByVal Value As Double)
            If _refreshingPropertyPage Then Exit Property
            PrepareToChangeStateInfo()
            _sensorParent.SetCmdMask(ExecStateCmds.OUTP_REC_LIM_LOW Or ExecStateCmds.OUTP_REC_LIM_UPP Or ExecStateCmds.OUTP_REC_STAT)

            If Opt_001 Then
                _recorderOutLowerLimit = Value
                cmd = "OUTP:REC:LIM:LOW " & DoubleToSensorString(_recorderOutLowerLimit)
                _snsrComm.SendCommand(THREADING_MODEL.UNTHREADED_PSEUDO, cmd)
                RefreshStateAfterPropertyChange()
            End If
            RestartAfterChangeStateInfo()
            _sensorParent.SetCmdMask(ExecStateCmds.SERV_SENS_SNUM Or ExecStateCmds.SERV_SENS_TYPE Or ExecStateCmds.SERV_VERS_SYST Or ExecStateCmds.SERV_VERS_PROC Or ExecStateCmds.OPT Or ExecStateCmds.SERV_SENS_FREQ_MAX Or ExecStateCmds.SERV_SENS_FREQ_MIN Or ExecStateCmds.SERV_SENS_POW_USAB_MAX Or ExecStateCmds.SERV_SENS_POW_USAB_MIN Or ExecStateCmds.AVER_COUN Or ExecStateCmds.AVER_COUN_AUTO Or ExecStateCmds.AVER_STAT Or ExecStateCmds.AVER_SDET Or ExecStateCmds.MRAT Or ExecStateCmds.FREQ Or ExecStateCmds.SENS_POW_AC_RANG Or ExecStateCmds.SENS_POW_AC_RANG_AUTO Or ExecStateCmds.CORR_DCYC Or ExecStateCmds.CORR_DYCC_STAT Or ExecStateCmds.CORR_GAIN2 Or ExecStateCmds.CORR_GAIN2_STAT Or ExecStateCmds.UNIT_POW Or ExecStateCmds.INIT_CONT Or ExecStateCmds.TRIG_SOUR Or ExecStateCmds.TRIG_SLOP Or ExecStateCmds.TRIG_LEV Or ExecStateCmds.TRIG_HYST Or ExecStateCmds.TRIG_DELAY Or ExecStateCmds.TRIG_DELAY_AUTO Or ExecStateCmds.INP_TRIG_IMP Or ExecStateCmds.OUTP_REC_LIM_LOW Or ExecStateCmds.OUTP_REC_LIM_UPP Or ExecStateCmds.OUTP_REC_STAT Or ExecStateCmds.UOP_BAS_ROEN Or ExecStateCmds.SYST_DATE Or ExecStateCmds.SYST_TIME Or ExecStateCmds.OUTP_REC_FC)
        End Set
    End Property

    ''' <summary>
    ''' Uses the same option 001 gate as the lower limit. Nothing checks that the upper limit is
    ''' above the lower limit before OUTP:REC:LIM:UPP is sent.
    ''' </summary>
    <Category("Output"), Browsable(True), DisplayName("Recorder Out Upper Limit"), ModesAttr(ModeFlags.selLB4010A), [ReadOnly](False), Bindable(False), DefaultValue(20.0), DesignOnly(False), Description("Sets the upper limit of recorder out in dBm" & vbCrLf & vbCrLf & "SICL = OUTP:REC:LIM:UPP value")> _
    Public Overridable Property RecorderOutUpperLimit() As Double
        Get
            Return _recorderOutUpperLimit
        End Get
        Set(ByVal Value As Double)
            If _refreshingPropertyPage Then Exit Property
            PrepareToChangeStateInfo()
            _sensorParent.SetCmdMask(ExecStateCmds.OUTP_REC_LIM_LOW Or ExecStateCmds.OUTP_REC_LIM_UPP Or ExecStateCmds.OUTP_REC_STAT)

            If Opt_001 Then
                _recorderOutUpperLimit = Value
                cmd = "OUTP:REC:LIM:UPP " & DoubleToSensorString(_recorderOutUpperLimit)
                _snsrComm.SendCommand(THREADING_MODEL.UNTHREADED_PSEUDO, cmd)
                RefreshStateAfterPropertyChange()
            End If
            RestartAfterChangeStateInfo()
            _sensorParent.SetCmdMask(ExecStateCmds.SERV_SENS_SNUM Or ExecStateCmds.SERV_SENS_TYPE Or ExecStateCmds.SERV_VERS_SYST Or ExecStateCmds.SERV_VERS_PROC Or ExecStateCmds.OPT Or ExecStateCmds.SERV_SENS_FREQ_MAX Or ExecStateCmds.SERV_SENS_FREQ_MIN Or ExecStateCmds.SERV_SENS_POW_USAB_MAX Or ExecStateCmds.SERV_SENS_POW_USAB_MIN Or ExecStateCmds.AVER_COUN Or ExecStateCmds.AVER_COUN_AUTO Or ExecStateCmds.AVER_STAT Or ExecStateCmds.AVER_SDET Or ExecStateCmds.MRAT Or ExecStateCmds.FREQ Or ExecStateCmds.SENS_POW_AC_RANG Or ExecStateCmds.SENS_POW_AC_RANG_AUTO Or ExecStateCmds.CORR_DCYC Or ExecStateCmds.CORR_DYCC_STAT Or ExecStateCmds.CORR_GAIN2 Or ExecStateCmds.CORR_GAIN2_STAT Or ExecStateCmds.UNIT_POW Or ExecStateCmds.INIT_CONT Or ExecStateCmds.TRIG_SOUR Or ExecStateCmds.TRIG_SLOP Or ExecStateCmds.TRIG_LEV Or ExecStateCmds.TRIG_HYST Or ExecStateCmds.TRIG_DELAY Or ExecStateCmds.TRIG_DELAY_AUTO Or ExecStateCmds.INP_TRIG_IMP Or ExecStateCmds.OUTP_REC_LIM_LOW Or ExecStateCmds.OUTP_REC_LIM_UPP Or ExecStateCmds.OUTP_REC_STAT Or ExecStateCmds.UOP_BAS_ROEN Or ExecStateCmds.SYST_DATE Or ExecStateCmds.SYST_TIME Or ExecStateCmds.OUTP_REC_FC)
        End Set
    End Property

    ''' <summary>
    ''' With option 001 and RecorderOutCallBack True, Value is ignored and the form's mode and start
    ''' menu items are clicked instead. With the callback False, the state is sent, then queried,
    ''' and _recorderOutState ends as whatever the sensor reports. Without option 001 nothing is
    ''' sent. The grid is refreshed through frmMain's default instance.
    ''' </summary>
    <Category("Output"), Browsable(True), DisplayName("Recorder Out State"), ModesAttr(25), [ReadOnly](True), Bindable(False), DefaultValue(False), DesignOnly(False), Description("Disables (0) or enables (1) recorder out" & vbCrLf & vbCrLf & "SICL = OUTP:REC:STAT [0|1]")> _
    Public Overridable Property RecorderOutState() As Boolean
        Get
            Return _recorderOutState
        End Get
        Set(ByVal Value As Boolean)

            Dim rtnSTruct As ReturnStruct, s As String = ""

            If _refreshingPropertyPage Then Exit Property
            PrepareToChangeStateInfo()
            _sensorParent.SetCmdMask(ExecStateCmds.OUTP_REC_LIM_LOW Or ExecStateCmds.OUTP_REC_LIM_UPP Or ExecStateCmds.OUTP_REC_STAT)
            If Opt_001 Then
                'RecorderOutCallBack = False causes only a state change (i.e., sales the command but does not try to start the recorder out task
                If RecorderOutCallBack = True Then
                    _sensorParent.mnuModeRecorderOut.PerformClick()
                    _sensorParent.mnuStartRO.PerformClick()
                Else
                    _recorderOutState = Value
                    If _recorderOutState Then
                        cmd = "OUTP:REC:STAT 1"
                        rtnSTruct = _snsrComm.SendCommand(THREADING_MODEL.UNTHREADED_PSEUDO, cmd)
                    Else
                        cmd = "OUTP:REC:STAT 0"
                        rtnSTruct = _snsrComm.SendCommand(THREADING_MODEL.UNTHREADED_PSEUDO, cmd)
                        ' Processes pending window messages before reading
                        ' cmdROTogglePhysicallyClicked, so any queued UI events run here in the
                        ' middle of the setter.
                        Application.DoEvents()
                        If _sensorParent.cmdROTogglePhysicallyClicked = False Then
                            _sensorParent.mnuModeNormal.PerformClick()
                        End If
                    End If
                    ' The query overwrites the requested value: a reply containing "1" means on,
                    ' and anything else means off.
                    cmd = "OUTP:REC:STAT?"
                    s = New String(" ", 65535)
                    rtnSTruct = _snsrComm.SendCommand(THREADING_MODEL.UNTHREADED_PSEUDO, cmd)
                    If rtnSTruct.rtnData.Trim("").ToUpper.Contains("1") Then
                        _recorderOutState = True
                    Else
                        _recorderOutState = False
                    End If
                End If
            End If

            RestartAfterChangeStateInfo()

            _sensorParent.SetCmdMask(ExecStateCmds.SERV_SENS_SNUM Or ExecStateCmds.SERV_SENS_TYPE Or ExecStateCmds.SERV_VERS_SYST Or ExecStateCmds.SERV_VERS_PROC Or ExecStateCmds.OPT Or ExecStateCmds.SERV_SENS_FREQ_MAX Or ExecStateCmds.SERV_SENS_FREQ_MIN Or ExecStateCmds.SERV_SENS_POW_USAB_MAX Or ExecStateCmds.SERV_SENS_POW_USAB_MIN Or ExecStateCmds.AVER_COUN Or ExecStateCmds.AVER_COUN_AUTO Or ExecStateCmds.AVER_STAT Or ExecStateCmds.AVER_SDET Or ExecStateCmds.MRAT Or ExecStateCmds.FREQ Or ExecStateCmds.SENS_POW_AC_RANG Or ExecStateCmds.SENS_POW_AC_RANG_AUTO Or ExecStateCmds.CORR_DCYC Or ExecStateCmds.CORR_DYCC_STAT Or ExecStateCmds.CORR_GAIN2 Or ExecStateCmds.CORR_GAIN2_STAT Or ExecStateCmds.UNIT_POW Or ExecStateCmds.INIT_CONT Or ExecStateCmds.TRIG_SOUR Or ExecStateCmds.TRIG_SLOP Or ExecStateCmds.TRIG_LEV Or ExecStateCmds.TRIG_HYST Or ExecStateCmds.TRIG_DELAY Or ExecStateCmds.TRIG_DELAY_AUTO Or ExecStateCmds.INP_TRIG_IMP Or ExecStateCmds.OUTP_REC_LIM_LOW Or ExecStateCmds.OUTP_REC_LIM_UPP Or ExecStateCmds.OUTP_REC_STAT Or ExecStateCmds.UOP_BAS_ROEN Or ExecStateCmds.SYST_DATE Or ExecStateCmds.SYST_TIME Or ExecStateCmds.OUTP_REC_FC)
            frmMain.pg.Refresh()

        End Set
    End Property

    ''' <summary>
    ''' No mask change is made, so the read-back runs under whatever mask was set last, normally the
    ''' broad one.
    ''' </summary>
    <Category("Output"), Browsable(True), DisplayName("Trigger Out Enabled"), ModesAttr(ModeFlags.selLB4010A), [ReadOnly](False), Bindable(False), DefaultValue(False), DesignOnly(False), Description("Disables (0) or enables (1) trigger out" & vbCrLf & vbCrLf & "SICL = OUTP:TRIG:STAT [0:1]")> _
    Public Overridable Property TriggerOutState() As Boolean
        Get
            Return _triggerOutState
        End Get
        Set(ByVal Value As Boolean)
            If _refreshingPropertyPage Then Exit Property
            PrepareToChangeStateInfo()
            _triggerOutState = Value
            cmd = IIf(_triggerOutState, "OUTP:TRIG:STAT 1", "OUTP:TRIG:STAT 0")
            _snsrComm.SendCommand(THREADING_MODEL.UNTHREADED_PSEUDO, cmd)
            RefreshStateAfterPropertyChange()
            RestartAfterChangeStateInfo()

        End Set
    End Property

    ''' <summary>
    ''' Any slope other than POSITIVE sends NEG.
    ''' </summary>
    <Category("Output"), Browsable(True), DisplayName("Trigger Out Slope"), ModesAttr(ModeFlags.selLB4010A), [ReadOnly](False), Bindable(False), DefaultValue(False), DesignOnly(False), Description("The polarity of the trigger out signal (TTL) " & vbCrLf & vbCrLf & "SICL = OUTP:TRIG:SLOP [POS:NEG]")> _
    Public Overridable Property TriggerOutSlope() As TRIGGER_SLOPE
        Get
            Return _triggerOutSlope
        End Get
        Set(ByVal Value As TRIGGER_SLOPE)
            If _refreshingPropertyPage Then Exit Property
            PrepareToChangeStateInfo()
            _triggerOutSlope = Value
            cmd = IIf(_triggerOutSlope = TRIGGER_SLOPE.POSITIVE, "OUTP:TRIG:SLOP POS", "OUTP:TRIG:SLOP NEG")
            _snsrComm.SendCommand(THREADING_MODEL.UNTHREADED_PSEUDO, cmd)
            RefreshStateAfterPropertyChange()
            RestartAfterChangeStateInfo()

        End Set
    End Property

    ''' <summary>
    ''' Enabling or disabling needs a selected table, a catalogue reply that contains its name, a
    ''' CSET2? reply, and frequency and gain point counts that parse and are equal. Each failure
    ''' shows a message, reads back, resumes and stops, except the outer table-name catch, which
    ''' stops without the read-back and resume. MIL stops the setter before measurements are paused.
    ''' </summary>
    <Category("Sense"), Browsable(True), DisplayName("FDO Enabled"), ModesAttr(ModeFlags.selLB4010A), [ReadOnly](False), Bindable(False), DefaultValue(False), DesignOnly(False), Description("Indicates if FDO correction is applied to measurements" & vbCrLf & vbCrLf & "SENS:CORR:CSET2:STAT [0:1]")> _
    Public Overridable Property FDOEnabled() As Boolean
        Get
            Return _FDOEnabled
        End Get
        Set(ByVal Value As Boolean)

            Dim ss As ReturnStruct
            Dim UIFreqPts, UIGainPts As Integer

            If _refreshingPropertyPage Then Exit Property
            If Opt_MIL Then
                MessageBox.Show("Option ""MIL"" does not support FDO functions", "FDO Enabled", MessageBoxButtons.OK, MessageBoxIcon.Stop)
                Exit Property
            End If

            PrepareToChangeStateInfo()

            If Not _FDOTable = FDO_NOT_SELECTED_TABLE_NAME Then

                ' The catalogue check is a substring test on the reply, so a name that forms part
                ' of another listed name also passes.
                ss = _snsrComm.SendCommand(THREADING_MODEL.UNTHREADED_PSEUDO, "MEM:CAT:TABL?")

                If ss.rtnType = RETURN_TYPES.STRING_RETURN Then

                    If ss.rtnData.Trim("").Trim.Contains(_FDOTable) Then

                        ss = _snsrComm.SendCommand(THREADING_MODEL.UNTHREADED_PSEUDO, "CORR:CSET2?")

                        If ss.rtnType = RETURN_TYPES.STRING_RETURN Then

                            Dim s As String = ss.rtnData.Trim("").Trim.Contains(_FDOTable)

                            Try

                                ' Makes the named table the current one so that the two POIN?
                                ' queries that follow count that table's points.
                                ss = _snsrComm.SendCommand(THREADING_MODEL.UNTHREADED_PSEUDO, "MEM:TABL:SEL """ & _FDOTable & """")
                                cmd = "MEM:TABL:SEL """ & _FDOTable & """"
                                _snsrComm.SendCommand(THREADING_MODEL.UNTHREADED_PSEUDO, cmd)

                                ss = _snsrComm.SendCommand(THREADING_MODEL.UNTHREADED_PSEUDO, "MEM:TABL:FREQ:POIN?")

                                If ss.rtnType = RETURN_TYPES.STRING_RETURN Then
                                    Try
                                        UIFreqPts = CInt(SensorStringToDouble(ss.rtnData.Trim("").Trim))

                                        ss = _snsrComm.SendCommand(THREADING_MODEL.UNTHREADED_PSEUDO, "MEM:TABL:GAIN:POIN?")

                                        Try
                                            UIGainPts = CInt(SensorStringToDouble(ss.rtnData.Trim("").Trim))
                                        Catch ex As Exception
                                            MessageBox.Show("Problem with number of gain points. Edit table to correct problems and then retry", "FDO Enable", MessageBoxButtons.OK, MessageBoxIcon.Stop)
                                            Me.RefreshStateAfterPropertyChange()
                                            Me.RestartAfterChangeStateInfo()
                                            Exit Property
                                        End Try

                                    Catch ex As Exception
                                        MessageBox.Show("Problem with number of frequency points. Edit table to correct problems and then retry", "FDO Enable", MessageBoxButtons.OK, MessageBoxIcon.Stop)
                                        Me.RefreshStateAfterPropertyChange()
                                        Me.RestartAfterChangeStateInfo()
                                        Exit Property
                                    End Try
                                Else
                                    MessageBox.Show("Problem with number of frequency points. Edit table to correct problems and then retry", "FDO Enable", MessageBoxButtons.OK, MessageBoxIcon.Stop)
                                    Me.RefreshStateAfterPropertyChange()
                                    Me.RestartAfterChangeStateInfo()
                                    Exit Property
                                End If
                            Catch ex As Exception
                                MessageBox.Show("Problem with table name. Check, rename or reselect table and then retry", "FDO Enable", MessageBoxButtons.OK, MessageBoxIcon.Stop)
                                Exit Property
                            End Try

                        Else
                            MessageBox.Show("Problem with selected table. Check, rename or reselect table and then retry", "FDO Enable", MessageBoxButtons.OK, MessageBoxIcon.Stop)
                            Me.RefreshStateAfterPropertyChange()
                            Me.RestartAfterChangeStateInfo()
                            Exit Property
                        End If
                    Else
                        MessageBox.Show("Problem with table name. Check, rename or reselect table and then retry", "FDO Enable", MessageBoxButtons.OK, MessageBoxIcon.Stop)
                        Me.RefreshStateAfterPropertyChange()
                        Me.RestartAfterChangeStateInfo()
                        Exit Property
                    End If

                End If

                ' Both counts must be equal before the state is sent. For example, 12 frequency
                ' points and 11 gain points stop the setter with a message.
                If UIFreqPts <> UIGainPts Then
                    MessageBox.Show("Freqeuncy and gain point count differ. Edit table to fix the error and then retry", "FDO Enable", MessageBoxButtons.OK, MessageBoxIcon.Stop)
                    Me.RefreshStateAfterPropertyChange()
                    Me.RestartAfterChangeStateInfo()
                    Exit Property
                End If

                _FDOEnabled = Value
                cmd = IIf(_FDOEnabled, "SENS:CORR:CSET2:STAT 1", "SENS:CORR:CSET2:STAT 0")
                _snsrComm.SendCommand(THREADING_MODEL.UNTHREADED_PSEUDO, cmd)
                RefreshStateAfterPropertyChange()
                RestartAfterChangeStateInfo()

            Else
                MessageBox.Show("An FDO table must selected before enabling FDO. Select an FDO table and retry", "Enable FDO", MessageBoxButtons.OK, MessageBoxIcon.Stop)
                Me.RefreshStateAfterPropertyChange()
                Me.RestartAfterChangeStateInfo()
                Exit Property
            End If

            'Do not let the user enable FDO unless the FDO table exsists and the number of frequency reference points match the number of gain reference points
            'Give appropriate warnings (otherwise known as error checking
            'Only then can FDO be enabled/disabled

        End Set
    End Property

    ''' <summary>
    ''' There is no MIL check and no validation; the state is sent directly and read back.
    ''' UpdateReadOnlyStates also locks this property in the grid.
    ''' </summary>
    <Category("Sense"), Browsable(True), DisplayName("MLP Enabled"), [ReadOnly](False), Bindable(False), DefaultValue(False), DesignOnly(False), Description("Minimum loss pad enabled " & vbCrLf & "SENS:CORR:MLP:INP:STAT [0:1]")> _
    Public Overridable Property MLPEnabled() As Boolean
        Get
            Return _MLPEnabled
        End Get
        Set(ByVal Value As Boolean)
            If _refreshingPropertyPage Then Exit Property
            PrepareToChangeStateInfo()
            _MLPEnabled = Value
            cmd = IIf(_MLPEnabled, "SENS:CORR:MLP:INP:STAT 1", "SENS:CORR:MLP:INP:STAT 0")
            _snsrComm.SendCommand(THREADING_MODEL.UNTHREADED_PSEUDO, cmd)
            RefreshStateAfterPropertyChange()
            RestartAfterChangeStateInfo()
        End Set
    End Property

    ''' <summary>
    ''' Runs the same table checks as FDOEnabled, adds a requirement of more than zero points, and
    ''' only then sends the selection and stores the name. For the "Not selected" sentinel every
    ''' check and the command are skipped, and only the field changes. This setter tests neither
    ''' _refreshingPropertyPage nor calls PrepareToChangeStateInfo.
    ''' </summary>
    <Category("Sense"), Browsable(True), DisplayName("FDO Table Selected"), [ReadOnly](False), System.ComponentModel.Editor(GetType(PropertiesEditor_FDOSelection), GetType(System.Drawing.Design.UITypeEditor)), Bindable(False), DefaultValue(False), DesignOnly(False), Description("Indicates the FDO (frequency dependent offset) table that is to be used " & vbCrLf & vbCrLf & "SENS:CORR:CSET2 ""TABLE_NAME""")> _
    Public Overridable Property SelectedFDOTable() As String
        Get
            Return _FDOTable
        End Get
        Set(ByVal Value As String)

            Dim ss As ReturnStruct
            Dim UIFreqPts, UIGainPts As Integer

            If Opt_MIL Then
                MessageBox.Show("Option ""MIL"" does not support FDO functions", "FDO Enabled", MessageBoxButtons.OK, MessageBoxIcon.Stop)
                Exit Property
            End If

            'Do not let the user enter a name unless a table exists and the number of frequency reference pints matches the number of gain reference pints
            'Give appropriate warnings (otherwise known as error checking
            'Only then is the name stored in the local variable

            If Not Value = FDO_NOT_SELECTED_TABLE_NAME Then

                ss = _snsrComm.SendCommand(THREADING_MODEL.UNTHREADED_PSEUDO, "MEM:CAT:TABL?")

                If ss.rtnType = RETURN_TYPES.STRING_RETURN Then

                    If ss.rtnData.Trim("").Trim.Contains(Value) Then

                        ss = _snsrComm.SendCommand(THREADING_MODEL.UNTHREADED_PSEUDO, "CORR:CSET2?")

                        If ss.rtnType = RETURN_TYPES.STRING_RETURN Then
                            Dim Selected As String = ss.rtnData.Trim("").Trim.Contains(Value)

                            Try
                                'setting will only succeed if the file name is correct
                                ss = _snsrComm.SendCommand(THREADING_MODEL.UNTHREADED_PSEUDO, "MEM:TABL:SEL """ & Value & """")
                                cmd = "MEM:TABL:SEL """ & Value & """"
                                _snsrComm.SendCommand(THREADING_MODEL.UNTHREADED_PSEUDO, cmd)

                                ss = _snsrComm.SendCommand(THREADING_MODEL.UNTHREADED_PSEUDO, "MEM:TABL:FREQ:POIN?")
                                'getting the number of points will only succeed if there is a  name match
                                If ss.rtnType = RETURN_TYPES.STRING_RETURN Then
                                    'If the number of points can be read, the number of gain poins must match

                                    Try
                                        UIFreqPts = CInt(SensorStringToDouble(ss.rtnData.Trim("").Trim))

                                        ss = _snsrComm.SendCommand(THREADING_MODEL.UNTHREADED_PSEUDO, "MEM:TABL:GAIN:POIN?")

                                        Try
                                            UIGainPts = CInt(SensorStringToDouble(ss.rtnData.Trim("").Trim))
                                        Catch ex As Exception
                                            MessageBox.Show("Problem with number of gain points. Edit table to correct problems and then retry", "FDO Enable", MessageBoxButtons.OK, MessageBoxIcon.Stop)
                                            Me.RefreshStateAfterPropertyChange()
                                            Me.RestartAfterChangeStateInfo()
                                            Exit Property
                                        End Try

                                    Catch ex As Exception
                                        MessageBox.Show("Problem with number of frequency points. Edit table to correct problems and then retry", "FDO Enable", MessageBoxButtons.OK, MessageBoxIcon.Stop)
                                        Me.RefreshStateAfterPropertyChange()
                                        Me.RestartAfterChangeStateInfo()
                                        Exit Property
                                    End Try
                                Else
                                    MessageBox.Show("Problem with number of frequency points. Edit table to correct problems and then retry", "FDO Enable", MessageBoxButtons.OK, MessageBoxIcon.Stop)
                                    Me.RefreshStateAfterPropertyChange()
                                    Me.RestartAfterChangeStateInfo()
                                    Exit Property
                                End If
                            Catch ex As Exception
                                MessageBox.Show("Problem with table name. Check, rename or reselect table and then retry", "FDO Enable", MessageBoxButtons.OK, MessageBoxIcon.Stop)
                                Exit Property
                            End Try

                        Else
                            MessageBox.Show("Problem with selected table. Check, rename or reselect table and then retry", "FDO Enable", MessageBoxButtons.OK, MessageBoxIcon.Stop)
                            Me.RefreshStateAfterPropertyChange()
                            Me.RestartAfterChangeStateInfo()
                            Exit Property
                        End If
                    Else
                        MessageBox.Show("Problem with table name. Check, rename or reselect table and then retry", "FDO Enable", MessageBoxButtons.OK, MessageBoxIcon.Stop)
                        Me.RefreshStateAfterPropertyChange()
                        Me.RestartAfterChangeStateInfo()
                        Exit Property
                    End If

                End If

                If UIFreqPts <> UIGainPts Then
                    MessageBox.Show("Freqeuncy and gain point count differ. Edit table to fix the error and then retry", "FDO Enable", MessageBoxButtons.OK, MessageBoxIcon.Stop)
                    Me.RefreshStateAfterPropertyChange()
                    Me.RestartAfterChangeStateInfo()
                    Exit Property
                End If

                ' The counts are already equal here, so this rejects the case where both are 0 or
                ' negative.
                If UIFreqPts <= 0 Then
                    MessageBox.Show("The freqeuncy and gain point must be match and be greater than zero. Edit table to fix the error and then retry", "FDO Enable", MessageBoxButtons.OK, MessageBoxIcon.Stop)
                    Me.RefreshStateAfterPropertyChange()
                    Me.RestartAfterChangeStateInfo()
                    Exit Property
                End If

            End If

            ' SENS:CORR:CSET2:SEL is sent only for a real table name. The assignment after this
            ' block stores the value in every case that reaches it, sentinel included.
            If Not Value = FDO_NOT_SELECTED_TABLE_NAME Then
                _FDOTable = Value
                cmd = "SENS:CORR:CSET2:SEL """ & _FDOTable & """"
                _snsrComm.SendCommand(THREADING_MODEL.UNTHREADED_PSEUDO, cmd)
            End If

            _FDOTable = Value

        End Set
    End Property

    ''' <summary>
    ''' MIL is tested before _refreshingPropertyPage, so under MIL its message can appear even when
    ''' the grid pushes a value back. The command is built from the getter, which already returns
    ''' the value just stored.
    ''' </summary>
    <Category("Basic Unattended Operation"), Browsable(True), DisplayName("UOP Recorder Out Enabled"), ModesAttr(ModeFlags.UOP), [ReadOnly](False), Bindable(False), DefaultValue(False), DesignOnly(False), Description("Disables or enables recorder out during UOP measurements" & vbCrLf & vbCrLf & "SICL = UOP:BAS:ROEN [0|1]")> _
    Public Overridable Property UOPRecorderOutEnabled() As Boolean
        Get
            Return _UOCROEn
        End Get
        Set(ByVal Value As Boolean)
            If Opt_MIL Then
                MessageBox.Show("Option ""MIL"" does not support UOP functions", "UOP", MessageBoxButtons.OK, MessageBoxIcon.Stop)
                Exit Property
            End If
            If _refreshingPropertyPage Then Exit Property
            PrepareToChangeStateInfo()
            _UOCROEn = Value
            Dim ss As ReturnStruct
            cmd = IIf(UOPRecorderOutEnabled, "UOP:BAS:ROEN 1", "UOP:BAS:ROEN 0")
            _snsrComm.SendCommand(THREADING_MODEL.UNTHREADED_PSEUDO, cmd)
            RefreshStateAfterPropertyChange()
            RestartAfterChangeStateInfo()
        End Set
    End Property

    ''' <summary>
    ''' The range check and its message come first, then the MIL check, then the refresh guard. An
    ''' out-of-range value therefore shows a message even during a read-back.
    ''' </summary>
    <Category("Basic Unattended Operation"), Browsable(True), DisplayName("UOP Latency (sec)"), ModesAttr(ModeFlags.selLB4010A), [ReadOnly](False), DefaultValue(0.0), Bindable(False), DesignOnly(False), Description("Time between UOP measurements in seconds. Valid range: 0.001s to 86400s." & vbCrLf & vbCrLf & "SICL = UOP:INT VALUE")> _
    Public Overridable Property UOPLatency_sec() As Single
        Get
            Return _UOP_Latency
        End Get
        Set(ByVal Value As Single)
            If Not (Value >= 0.001 And Value <= 86400) Then 'Check for valid latencyn values
                MessageBox.Show("UOP latency values must be between 0.001s and 86400s", "Sensor Timeout", MessageBoxButtons.OK, MessageBoxIcon.Stop)
                Exit Property
            End If
            If Opt_MIL Then
                MessageBox.Show("Option ""MIL"" does not support UOP functions", "UOP", MessageBoxButtons.OK, MessageBoxIcon.Stop)
                Exit Property
            End If
            If _refreshingPropertyPage Then Exit Property
            PrepareToChangeStateInfo()
            _UOP_Latency = Value
            Dim ss As ReturnStruct
            ' The format "#.000" gives three decimals and no leading zero below 1. For example,
            ' 0.5 sends "UOP:INT .500" and 12.3456 sends "UOP:INT 12.346", with a point in any
            ' culture.
            cmd = "UOP:INT " & _UOP_Latency.ToString("#.000", Globalization.CultureInfo.InvariantCulture)
            _snsrComm.SendCommand(THREADING_MODEL.UNTHREADED_PSEUDO, cmd)
            RefreshStateAfterPropertyChange()
            RestartAfterChangeStateInfo()
        End Set
    End Property

    ''' <summary>
    ''' Accepts "RCL,n,name" or "SAV,n,name" with exactly three comma fields and n from 0 to 9. It
    ''' names the register with MEM:STAT:DEF and then recalls or saves. For example, "SAV,3,Bench"
    ''' sends MEM:STAT:DEF "Bench",3 and then *SAV 3. A name that itself contains a comma makes more
    ''' than three fields and is ignored. Every non-empty value ends with a full state read and a
    ''' CheckVersion.
    ''' </summary>
    <Category("Memory"), Browsable(True), DisplayName("Save/Recall State"), System.ComponentModel.Editor(GetType(PropertiesEditor_SaveRecall), GetType(System.Drawing.Design.UITypeEditor)), ModesAttr(ModeFlags.selLB4010A), [ReadOnly](False), Bindable(False), DefaultValue(False), DesignOnly(False), Description("Saves current state to a register, recalls a register to current state and/or renames a register in the sensor" & vbCrLf & vbCrLf & "SICL = *SAV [0..9]" & vbCrLf & "SICL = *RCL [0..9]")> _
    Public Overridable Property SaveRecall() As String
        Get
            Return "Save/recall/name..."
        End Get
        Set(ByVal value As String)
            If IsNothing(value) Then Exit Property
            If value = Nothing Then Exit Property
            If value.Trim.Length = 0 Then Exit Property

            PrepareToChangeStateInfo()

            ' The RCL test comes first, so a value containing both "RCL," and "SAV," is treated as
            ' a recall.
            If value.Contains("RCL,") Then
                Dim str() As String = value.Split(",")

                If str.GetUpperBound(0) = 2 Then

                    If IsNumeric(str(1)) Then

                        Dim num As Integer = CType(str(1), Integer)

                        If num >= 0 And num <= 9 Then

                            _snsrComm.SendCommand(THREADING_MODEL.UNTHREADED_PSEUDO, "MEM:STAT:DEF """ & str(2).Trim & """," & num.ToString)
                            _snsrComm.SendCommand(THREADING_MODEL.UNTHREADED_PSEUDO, "*RCL " & num.ToString)

                        End If
                    End If

                End If

                _sensorParent.UpdateAveragesLabel()
                _sensorParent.UpdateFrequencyLabel()
                _sensorParent.SetCmdMask(ExecStateCmds.SERV_SENS_SNUM Or ExecStateCmds.SERV_SENS_TYPE Or ExecStateCmds.SERV_VERS_SYST Or ExecStateCmds.SERV_VERS_PROC Or ExecStateCmds.OPT Or ExecStateCmds.SERV_SENS_FREQ_MAX Or ExecStateCmds.SERV_SENS_FREQ_MIN Or ExecStateCmds.SERV_SENS_POW_USAB_MAX Or ExecStateCmds.SERV_SENS_POW_USAB_MIN Or ExecStateCmds.AVER_COUN Or ExecStateCmds.AVER_COUN_AUTO Or ExecStateCmds.AVER_STAT Or ExecStateCmds.AVER_SDET Or ExecStateCmds.MRAT Or ExecStateCmds.FREQ Or ExecStateCmds.SENS_POW_AC_RANG Or ExecStateCmds.SENS_POW_AC_RANG_AUTO Or ExecStateCmds.CORR_DCYC Or ExecStateCmds.CORR_DYCC_STAT Or ExecStateCmds.CORR_GAIN2 Or ExecStateCmds.CORR_GAIN2_STAT Or ExecStateCmds.UNIT_POW Or ExecStateCmds.INIT_CONT Or ExecStateCmds.TRIG_SOUR Or ExecStateCmds.TRIG_SLOP Or ExecStateCmds.TRIG_LEV Or ExecStateCmds.TRIG_HYST Or ExecStateCmds.TRIG_DELAY Or ExecStateCmds.TRIG_DELAY_AUTO Or ExecStateCmds.INP_TRIG_IMP Or ExecStateCmds.OUTP_REC_LIM_LOW Or ExecStateCmds.OUTP_REC_LIM_UPP Or ExecStateCmds.OUTP_REC_STAT Or ExecStateCmds.UOP_BAS_ROEN Or ExecStateCmds.SYST_DATE Or ExecStateCmds.SYST_TIME Or ExecStateCmds.OUTP_REC_FC)
                ' A recall changes many settings at once, so the read-back runs under the broad
                ' mask, set just before it and again after it.
                RefreshStateAfterPropertyChange()
                RestartAfterChangeStateInfo()
                _sensorParent.SetCmdMask(ExecStateCmds.SERV_SENS_SNUM Or ExecStateCmds.SERV_SENS_TYPE Or ExecStateCmds.SERV_VERS_SYST Or ExecStateCmds.SERV_VERS_PROC Or ExecStateCmds.OPT Or ExecStateCmds.SERV_SENS_FREQ_MAX Or ExecStateCmds.SERV_SENS_FREQ_MIN Or ExecStateCmds.SERV_SENS_POW_USAB_MAX Or ExecStateCmds.SERV_SENS_POW_USAB_MIN Or ExecStateCmds.AVER_COUN Or ExecStateCmds.AVER_COUN_AUTO Or ExecStateCmds.AVER_STAT Or ExecStateCmds.AVER_SDET Or ExecStateCmds.MRAT Or ExecStateCmds.FREQ Or ExecStateCmds.SENS_POW_AC_RANG Or ExecStateCmds.SENS_POW_AC_RANG_AUTO Or ExecStateCmds.CORR_DCYC Or ExecStateCmds.CORR_DYCC_STAT Or ExecStateCmds.CORR_GAIN2 Or ExecStateCmds.CORR_GAIN2_STAT Or ExecStateCmds.UNIT_POW Or ExecStateCmds.INIT_CONT Or ExecStateCmds.TRIG_SOUR Or ExecStateCmds.TRIG_SLOP Or ExecStateCmds.TRIG_LEV Or ExecStateCmds.TRIG_HYST Or ExecStateCmds.TRIG_DELAY Or ExecStateCmds.TRIG_DELAY_AUTO Or ExecStateCmds.INP_TRIG_IMP Or ExecStateCmds.OUTP_REC_LIM_LOW Or ExecStateCmds.OUTP_REC_LIM_UPP Or ExecStateCmds.OUTP_REC_STAT Or ExecStateCmds.UOP_BAS_ROEN Or ExecStateCmds.SYST_DATE Or ExecStateCmds.SYST_TIME Or ExecStateCmds.OUTP_REC_FC)

            ElseIf value.Contains("SAV,") Then

                Dim str() As String = value.Split(",")

                str = value.Split(",")

                If str.GetUpperBound(0) = 2 Then

                    If IsNumeric(str(1)) Then

                        Dim num As Integer = CType(str(1), Integer)

                        If num >= 0 And num <= 9 Then

                            _snsrComm.SendCommand(THREADING_MODEL.UNTHREADED_PSEUDO, "MEM:STAT:DEF """ & str(2).Trim & """," & num.ToString)
                            _snsrComm.SendCommand(THREADING_MODEL.UNTHREADED_PSEUDO, "*SAV " & num.ToString)

                        End If
                    End If

                End If

                RestartAfterChangeStateInfo()
                _sensorParent.SetCmdMask(ExecStateCmds.SERV_SENS_SNUM Or ExecStateCmds.SERV_SENS_TYPE Or ExecStateCmds.SERV_VERS_SYST Or ExecStateCmds.SERV_VERS_PROC Or ExecStateCmds.OPT Or ExecStateCmds.SERV_SENS_FREQ_MAX Or ExecStateCmds.SERV_SENS_FREQ_MIN Or ExecStateCmds.SERV_SENS_POW_USAB_MAX Or ExecStateCmds.SERV_SENS_POW_USAB_MIN Or ExecStateCmds.AVER_COUN Or ExecStateCmds.AVER_COUN_AUTO Or ExecStateCmds.AVER_STAT Or ExecStateCmds.AVER_SDET Or ExecStateCmds.MRAT Or ExecStateCmds.FREQ Or ExecStateCmds.SENS_POW_AC_RANG Or ExecStateCmds.SENS_POW_AC_RANG_AUTO Or ExecStateCmds.CORR_DCYC Or ExecStateCmds.CORR_DYCC_STAT Or ExecStateCmds.CORR_GAIN2 Or ExecStateCmds.CORR_GAIN2_STAT Or ExecStateCmds.UNIT_POW Or ExecStateCmds.INIT_CONT Or ExecStateCmds.TRIG_SOUR Or ExecStateCmds.TRIG_SLOP Or ExecStateCmds.TRIG_LEV Or ExecStateCmds.TRIG_HYST Or ExecStateCmds.TRIG_DELAY Or ExecStateCmds.TRIG_DELAY_AUTO Or ExecStateCmds.INP_TRIG_IMP Or ExecStateCmds.OUTP_REC_LIM_LOW Or ExecStateCmds.OUTP_REC_LIM_UPP Or ExecStateCmds.OUTP_REC_STAT Or ExecStateCmds.UOP_BAS_ROEN Or ExecStateCmds.SYST_DATE Or ExecStateCmds.SYST_TIME Or ExecStateCmds.OUTP_REC_FC)
            Else
                RestartAfterChangeStateInfo()
            End If

            ' This direct ReadSensorState runs without _refreshingPropertyPage set. CheckVersion
            ' then re-applies the firmware lock. Finally this object is assigned to the main
            ' form's PropertyPageObject again.
            _sensorParent.ReadSensorState()
            _sensorParent.UpdateAveragesLabel()
            _sensorParent.UpdateFrequencyLabel()
            CheckVersion()
            frmMain.PropertyPageObject = Me

        End Set
    End Property

    ''' <summary>
    ''' The setter does nothing; the table editing is done by the PropertiesEditor_FDO editor
    ''' attached to this property, and the grid shows "Edit...".
    ''' </summary>
    <Category("Memory"), Browsable(True), DisplayName("FDO Tables"), System.ComponentModel.Editor(GetType(PropertiesEditor_FDO), GetType(System.Drawing.Design.UITypeEditor)), [ReadOnly](False), Bindable(False), DefaultValue(False), DesignOnly(False), Description("Provides for the editing and saving of frequency dependent offset tables")> _
    Public Overridable Property FDOEditor() As String
        Get
            Return "Edit..."
        End Get
        Set(ByVal value As String)

        End Set
    End Property

    ''' <summary>
    ''' VersionValue decides whether a cutoff is sent at all: below 99.77 nothing is sent, from
    ''' 99.77 up to 99.79 DIAG:POKE is used, and from 99.79 up OUTP:REC:FILT is used. For example,
    ''' "0.99.128_x" gives 100.28 and uses OUTP:REC:FILT. _recorderOutFC changes only when a command
    ''' is sent and the value lies from 0.001 to 32.
    ''' </summary>
    <Category("Output"), Browsable(True), DisplayName("RO Cutoff Freq (Hz)"), ModesAttr(ModeFlags.selLB4010A), [ReadOnly](False), Bindable(False), DefaultValue(32.0), DesignOnly(False), Description("Recorder out cutoff frequency (0.001Hz to 32.000Hz)")> _
    Public Overridable Property ROCutOffFreq() As Double
        Get
            Return _recorderOutFC
        End Get
        Set(ByVal Value As Double)
            _sensorParent.SetCmdMask(ExecStateCmds.OUTP_REC_LIM_LOW Or ExecStateCmds.OUTP_REC_LIM_UPP Or ExecStateCmds.OUTP_REC_STAT Or ExecStateCmds.OUTP_REC_FC)
            PrepareToChangeStateInfo()
            ' The version is evaluated once, so both branch tests use the same parsed number.
            Dim ver As Double = Me.VersionValue
            Dim rtnSTruct As ReturnStruct

            If Not ver < BEFORE_RO_FILTER_VER Then
                'versions after 7.02 and before 20.52 the recorder out cutoff frequency API is "0.99.77_SK_LB4010A"
                'versions after 20.52 the recorder out cutoff frequency API is "0.99.79_SK_LB4010A" (OUTP:REC:FILT [val] - same as the other before 20.52 versions
                If ver >= INTERIM_RO_FILTER_VER _
                And ver < PERMANANT_RO_FILTER_VER Then
                    'command is diag:poke f,1,value (f == 0 to disable, f == 1 to enable, value ==
                    If Value <= RECORDER_OUT_AVG_CUTOFF_MAX And Value >= RECORDER_OUT_AVG_CUTOFF_MIN Then
                        _recorderOutFC = Value
                        ' DIAG:POKE is sent with "f,1," ahead of the formatted cutoff. The reply
                        ' is ignored.
                        rtnSTruct = _snsrComm.SendCommand(THREADING_MODEL.UNTHREADED_PSEUDO, "DIAG:POKE f,1," & DoubleToSensorString(_recorderOutFC))
                    End If
                ElseIf ver >= PERMANANT_RO_FILTER_VER Then 'permanent ro filter version
                    If Value <= RECORDER_OUT_AVG_CUTOFF_MAX And Value >= RECORDER_OUT_AVG_CUTOFF_MIN Then
                        _recorderOutFC = Value
                        rtnSTruct = _snsrComm.SendCommand(THREADING_MODEL.UNTHREADED_PSEUDO, "OUTP:REC:FILT " & DoubleToSensorString(_recorderOutFC))

                    End If
                End If
            End If
            RefreshStateAfterPropertyChange()
            RestartAfterChangeStateInfo()
            _sensorParent.SetCmdMask(ExecStateCmds.SERV_SENS_SNUM Or ExecStateCmds.SERV_SENS_TYPE Or ExecStateCmds.SERV_VERS_SYST Or ExecStateCmds.SERV_VERS_PROC Or ExecStateCmds.OPT Or ExecStateCmds.SERV_SENS_FREQ_MAX Or ExecStateCmds.SERV_SENS_FREQ_MIN Or ExecStateCmds.SERV_SENS_POW_USAB_MAX Or ExecStateCmds.SERV_SENS_POW_USAB_MIN Or ExecStateCmds.AVER_COUN Or ExecStateCmds.AVER_COUN_AUTO Or ExecStateCmds.AVER_STAT Or ExecStateCmds.AVER_SDET Or ExecStateCmds.MRAT Or ExecStateCmds.FREQ Or ExecStateCmds.SENS_POW_AC_RANG Or ExecStateCmds.SENS_POW_AC_RANG_AUTO Or ExecStateCmds.CORR_DCYC Or ExecStateCmds.CORR_DYCC_STAT Or ExecStateCmds.CORR_GAIN2 Or ExecStateCmds.CORR_GAIN2_STAT Or ExecStateCmds.UNIT_POW Or ExecStateCmds.INIT_CONT Or ExecStateCmds.TRIG_SOUR Or ExecStateCmds.TRIG_SLOP Or ExecStateCmds.TRIG_LEV Or ExecStateCmds.TRIG_HYST Or ExecStateCmds.TRIG_DELAY Or ExecStateCmds.TRIG_DELAY_AUTO Or ExecStateCmds.INP_TRIG_IMP Or ExecStateCmds.OUTP_REC_LIM_LOW Or ExecStateCmds.OUTP_REC_LIM_UPP Or ExecStateCmds.OUTP_REC_STAT Or ExecStateCmds.UOP_BAS_ROEN Or ExecStateCmds.SYST_DATE Or ExecStateCmds.SYST_TIME Or ExecStateCmds.OUTP_REC_FC)
        End Set
    End Property

    ''' <summary>
    ''' Values outside 1000 to 100000 show a message and are not stored. A stored value raises
    ''' TimeOutChanged; the value is not sent to the sensor.
    ''' </summary>
    <Category("Application"), Browsable(True), DisplayName("Time Out (ms)"), ModesAttr(ModeFlags.selLB4010A), [ReadOnly](False), Bindable(False), DefaultValue(False), DesignOnly(False), Description("Maximum time allowed for a single measurement. Valid range: 1000ms (1s) to 100000ms (100s). This is an application setting.")> _
    Public Overridable Property TimeOut_ms() As Integer
        Set(value As Integer)
            If Not (value >= 1000 And value <= 100000) Then
                MessageBox.Show("Timeout values must be between 1000ms and 100000ms", "Sensor Timeout", MessageBoxButtons.OK, MessageBoxIcon.Stop)
                Exit Property
            End If
            _timeOut_mS = value
            RaiseEvent TimeOutChanged(_timeOut_mS)
        End Set
        Get
            Return _timeOut_mS
        End Get
    End Property

#End Region

    ''' <summary>
    ''' Only stores the form and the comm object. No command is sent and no state is read, so the
    ''' fields keep their declared defaults until the owner reads the sensor.
    ''' </summary>
    Friend Sub New(ByVal parent As frmSensor, ByVal snsr As C_iWrite_iRead)

        'Holds sensor paramministers in one name space
        'Allows code completion
        'Standardizes access
        'Provides base for differences between firmware versions
        _sensorParent = parent
        _snsrComm = snsr
    End Sub

End Class
