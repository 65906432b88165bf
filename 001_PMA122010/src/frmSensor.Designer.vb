<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Class frmSensor
    Inherits System.Windows.Forms.Form
    Implements IMeasurementSource

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    Friend WithEvents bkWrkr As System.ComponentModel.BackgroundWorker
    Friend WithEvents Panel2 As System.Windows.Forms.Panel
    Friend WithEvents toolStrip As System.Windows.Forms.ToolStrip
    Friend WithEvents tssMnuSetup As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents mnuHaltUOP As System.Windows.Forms.ToolStripButton
    Friend WithEvents tssMnuUOP As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents lblUOPInProgress As System.Windows.Forms.Label
    Friend WithEvents mnuUOP As System.Windows.Forms.ToolStripDropDownButton
    Friend WithEvents cmdRetrieveUOP As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents cmdClearUOP As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem1 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents UOPTimerToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuEnableUOPTimer As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents tmrStartup As System.Windows.Forms.Timer
    Friend WithEvents tmrUOP As System.Windows.Forms.Timer
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents lblAveragesValue As System.Windows.Forms.Label
    Friend WithEvents lblAveragesLabel As System.Windows.Forms.Label
    Friend WithEvents lblFreqValue As System.Windows.Forms.Label
    Friend WithEvents lblFreqLabel As System.Windows.Forms.Label
    Friend WithEvents tssMnuHaltRO As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents tssMnuSendDataTo As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents mnuMode As System.Windows.Forms.ToolStripDropDownButton
    Friend WithEvents mnuModeNormal As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuModePresetNormal As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem2 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents mnuModeUOP As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuModeRecorderOut As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuModePowerSweep As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuModeFrequencySweep As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem3 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents tssMnuTrigger As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents tssMnuStartUOP As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents tssMnuHaltUOP As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents tssMnuStartRO As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents mnuSetDataTo As System.Windows.Forms.ToolStripDropDownButton
    Friend WithEvents lblDisconnected As System.Windows.Forms.Label
    Friend WithEvents tmrrestartContinuosIfRequired As System.Windows.Forms.Timer
    Friend WithEvents mnuSendDataToFile As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuLogAppendEnabled As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents dlgSendDataToFile As System.Windows.Forms.SaveFileDialog
    Friend WithEvents mnuLogOverwriteEnabled As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents CurrentLogFileToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents lblReconnecting As System.Windows.Forms.Label
    Friend WithEvents tsTickler As System.Windows.Forms.Label
    Friend WithEvents ToolStripMenuItem8 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ExistingWindowToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem9 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents NewToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents LoggerToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MeterToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents StripChartToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MeasurementToolStripMenuItem1 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents lblMinMaxHold As System.Windows.Forms.Label
    Friend WithEvents pbTimeOut As PMA_12_2010.CustomProgressBar
    Friend WithEvents mnuModeUserDefinedPreset As ToolStripMenuItem
    Friend WithEvents mnuSetup As ToolStripDropDownButton
    Friend WithEvents mnuOptSize As ToolStripMenuItem
    Friend WithEvents cmdOptimizeSize As ToolStripMenuItem
    Friend WithEvents cmdOptimizeAndLock As ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem6 As ToolStripSeparator
    Friend WithEvents cmdLockSize As ToolStripMenuItem
    Friend WithEvents cmdUnlockSize As ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem7 As ToolStripSeparator
    Friend WithEvents mnuDefaultSizeLock As ToolStripMenuItem
    Friend WithEvents mnuTrigger As ToolStripDropDownButton
    Friend WithEvents mnuTSContinuous As ToolStripMenuItem
    Friend WithEvents mnuTSSingle As ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem5 As ToolStripSeparator
    Friend WithEvents mnuTSDisplayUpdateMode As ToolStripMenuItem
    Friend WithEvents mnuTSUpdateCompleteMeasurement As ToolStripMenuItem
    Friend WithEvents mnuTSUpdateIntermediateResults As ToolStripMenuItem
    Friend WithEvents mnuTSClearDisaplyOnStart As ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem4 As ToolStripSeparator
    Friend WithEvents mnuTSTriggerSource As ToolStripMenuItem
    Friend WithEvents mnuTriggerSourceImmediate As ToolStripMenuItem
    Friend WithEvents mnuTriggerSourceExternal As ToolStripMenuItem
    Friend WithEvents mnuTriggerSourceInternal As ToolStripMenuItem
    Friend WithEvents mnuTSLatency As ToolStripMenuItem
    Friend WithEvents mnuTS_5ms As ToolStripMenuItem
    Friend WithEvents mnuTS_10ms As ToolStripMenuItem
    Friend WithEvents mnuTS_20ms As ToolStripMenuItem
    Friend WithEvents mnuTS_50ms As ToolStripMenuItem
    Friend WithEvents mnuTS_100ms As ToolStripMenuItem
    Friend WithEvents mnuTS_200ms As ToolStripMenuItem
    Friend WithEvents mnuTS_500ms As ToolStripMenuItem
    Friend WithEvents mnuTS_1000ms As ToolStripMenuItem
    Friend WithEvents mnuTS_2000ms As ToolStripMenuItem
    Friend WithEvents mnuTS_5000ms As ToolStripMenuItem
    Friend WithEvents cmdMeasure As UButton
    Friend WithEvents cmdRefreshAvgs As UButton
    Friend WithEvents cmdAbort As UButton
    Friend WithEvents cmdErrorMsgs As UButton
    Friend WithEvents ExitToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents ToolTip1 As System.Windows.Forms.ToolTip
    Friend WithEvents mnuLogInsertCommand As ToolStripMenuItem
    Friend WithEvents mnuStartUOP As ToolStripDropDownButton
    Friend WithEvents SaveDataToolStripMenuItem1 As ToolStripMenuItem
    Friend WithEvents DoNotSaveDataToolStripMenuItem1 As ToolStripMenuItem
    Friend WithEvents mnuStartRO As ToolStripButton
    Friend WithEvents mnuHaltRO As ToolStripButton
    Friend WithEvents ToolStripMenuItem12 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents MinMaxOnToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MaxHoldToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MinHoldToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents cmdResetMinMax As UButton
    Friend WithEvents ToolStripMenuItem13 As ToolStripSeparator
    Friend WithEvents ConfigureUserPresetToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents SetAsUserPresetToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents UserPresetOnStartupToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents ClearUserPresetToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents lblAveragesValueHidden As Label
    Friend WithEvents ToolStripMenuItem10 As ToolStripSeparator
    Friend WithEvents RelativeEnabledToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents ovlTimeOut As CMagicCircle
    Friend WithEvents mnuModeTrace As ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem14 As ToolStripSeparator
    Friend WithEvents lblTraceGate As Label
    Friend WithEvents ToolStripMenuItem15 As ToolStripSeparator
    Friend WithEvents FreqeuncyDependentOffsetFDOToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents FDOSelectionToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents SetUOPMeasurementIntervalToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem11 As ToolStripSeparator
    Friend WithEvents mnuOffsets As ToolStripMenuItem

    Public Const PAUSE_REQUESTED As Integer = 1
    Public Const PAUSE_GRANTED As Integer = 1
    Public Const MAX_BUFFER_SIZE As Integer = 65535
    Private Const CMD_MEASURE_TEXT As String = "Measure"
    Private Const CMD_CONTINUOUS_TEXT As String = "Continuous"
    Private Const START_REC_OUT_CAPTION As String = "Start RO"
    Private Const HALT_REC_OUT_CAPTION As String = "Halt RO"
    Private Const READ_CMD As String = "READ?"
    Private Const FETCH_CMD As String = "FETC?"
    Private Const PRESET_CMD As String = "SYST:PRES"
    Private Const MAX_FONT_SIZE As Long = 50
    Private Const MIN_FONT_SIZE As Long = 15
    Private Const FONT_INCR As Long = 5
    Private Const DEFAULT_TIME_OUT_ms As Integer = 10000
    Private _treeNode As TreeNode
    Public devName As String
    Public devPath As String
    Public devSN As String
    Public devAddr As Integer
    Friend WithEvents ifcSICL As HID_SICL.HID_SICL.HID_SICL
    Public TMO_ms As Integer
    Public iwriteInProgress As Boolean
    Public ireadInProgress As Boolean
    Private cmd As String
    Private bytesSent As Integer
    Private Const UPDATE_PROGRESS_BAR_MINIMUM As Integer = 5000
    Private Const UOP_PROGRESS_BAR_UPDATE_INTERVAL As Integer = 1000
    Private intProgBarMin_Saved As Integer
    Private intProgBarMax_Saved As Integer
    Private strTMOLabel_Saved As String
    Public Event Disconnect As IMeasurementSource.DisconnectEventHandler Implements IMeasurementSource.Disconnect
    Public Event NewData As IMeasurementSource.NewDataEventHandler Implements IMeasurementSource.NewData
    Public Event NewOffset As IMeasurementSource.NewOffsetEventHandler Implements IMeasurementSource.NewOffset
    Private commandQue As Object
    Private Const POINTS_PER_INCH As Double = 72
    Private Const INCHES_PER_POINT As Double = 0.013888888888888888
    Private blnExp_StopAllMeasurements As Boolean
    Public Event DeviceChange As DeviceChangeEventHandler
    Private tmrContinuousRestartCntr As Integer
    Friend WithEvents _snsr As C_iWrite_iRead
    Friend _snsrStateRO As CSensorState_RO
    Friend WithEvents _snsrState As CSensorState
    Public Event MeasurementLoopRestart As MeasurementLoopRestartEventHandler
    Public Event TimedOut As TimedOutEventHandler
    Public Event MeasurementLoop As MeasurementLoopEventHandler
    Private _logComment As String
    Private drawingRect As RectangleF
    Private _SensorIdentity As TreeNode
    Friend _ID As CSensorID
    Private savedTriggerSource As TRIGGER_SOURCE
    Private savedTriggerContinuous As Boolean
    Private savedUpdateMeasurementIntermediate As Boolean
    Private saved_RO_AVERAGE_STATE As Boolean
    Private saved_RO_SDET As Boolean
    Private saved_RO_INIT_CONT As Boolean
    Private saved_RO_Continuous_Interval As Integer
    Private saved_RO_Timer_Continuous As Boolean
    Private saved_RO_ContinuousMeasurements As CONTINUOUS_MEASUREMENTS
    Private blnROResumeMeasurements As Boolean
    Private ROExitRecoveryState As CSensorState
    Private frmLastMeter As frmMeter
    Private frmLastStripChart As frmStripChart
    Private logStream As System.IO.StreamWriter
    Private logDataFile As String
    Public Const NoCmds As ExecStateCmds = 0
    Public Const AllCmdsExceptFixedTimeDate As ExecStateCmds = ExecStateCmds.AVER_COUN Or ExecStateCmds.AVER_COUN_AUTO Or ExecStateCmds.AVER_STAT Or ExecStateCmds.AVER_SDET Or
        ExecStateCmds.MRAT Or ExecStateCmds.FREQ Or ExecStateCmds.SENS_POW_AC_RANG Or ExecStateCmds.SENS_POW_AC_RANG_AUTO Or
        ExecStateCmds.CORR_DCYC Or ExecStateCmds.CORR_DYCC_STAT Or ExecStateCmds.CORR_GAIN2 Or ExecStateCmds.CORR_GAIN2_STAT Or
        ExecStateCmds.UNIT_POW Or ExecStateCmds.INIT_CONT Or ExecStateCmds.TRIG_SOUR Or ExecStateCmds.TRIG_SLOP Or
        ExecStateCmds.TRIG_LEV Or ExecStateCmds.TRIG_HYST Or ExecStateCmds.TRIG_DELAY Or ExecStateCmds.TRIG_DELAY_AUTO Or
        ExecStateCmds.INP_TRIG_IMP Or ExecStateCmds.OUTP_REC_LIM_LOW Or ExecStateCmds.OUTP_REC_LIM_UPP Or ExecStateCmds.OUTP_REC_STAT Or
        ExecStateCmds.UOP_BAS_ROEN Or ExecStateCmds.OUTP_REC_FC
    Public Const AllCmdsExceptFixed As ExecStateCmds = ExecStateCmds.AVER_COUN Or ExecStateCmds.AVER_COUN_AUTO Or ExecStateCmds.AVER_STAT Or ExecStateCmds.AVER_SDET Or
        ExecStateCmds.MRAT Or ExecStateCmds.FREQ Or ExecStateCmds.SENS_POW_AC_RANG Or ExecStateCmds.SENS_POW_AC_RANG_AUTO Or
        ExecStateCmds.CORR_DCYC Or ExecStateCmds.CORR_DYCC_STAT Or ExecStateCmds.CORR_GAIN2 Or ExecStateCmds.CORR_GAIN2_STAT Or
        ExecStateCmds.UNIT_POW Or ExecStateCmds.INIT_CONT Or ExecStateCmds.TRIG_SOUR Or ExecStateCmds.TRIG_SLOP Or
        ExecStateCmds.TRIG_LEV Or ExecStateCmds.TRIG_HYST Or ExecStateCmds.TRIG_DELAY Or ExecStateCmds.TRIG_DELAY_AUTO Or
        ExecStateCmds.INP_TRIG_IMP Or ExecStateCmds.OUTP_REC_LIM_LOW Or ExecStateCmds.OUTP_REC_LIM_UPP Or ExecStateCmds.OUTP_REC_STAT Or
        ExecStateCmds.UOP_BAS_ROEN Or ExecStateCmds.SYST_DATE Or ExecStateCmds.SYST_TIME Or ExecStateCmds.OUTP_REC_FC
    Public Const AllCmds As ExecStateCmds = ExecStateCmds.SERV_SENS_SNUM Or ExecStateCmds.SERV_SENS_TYPE Or ExecStateCmds.SERV_VERS_SYST Or ExecStateCmds.SERV_VERS_PROC Or
        ExecStateCmds.OPT Or ExecStateCmds.SERV_SENS_FREQ_MAX Or ExecStateCmds.SERV_SENS_FREQ_MIN Or ExecStateCmds.SERV_SENS_POW_USAB_MAX Or
        ExecStateCmds.SERV_SENS_POW_USAB_MIN Or ExecStateCmds.AVER_COUN Or ExecStateCmds.AVER_COUN_AUTO Or ExecStateCmds.AVER_STAT Or
        ExecStateCmds.AVER_SDET Or ExecStateCmds.MRAT Or ExecStateCmds.FREQ Or ExecStateCmds.SENS_POW_AC_RANG Or
        ExecStateCmds.SENS_POW_AC_RANG_AUTO Or ExecStateCmds.CORR_DCYC Or ExecStateCmds.CORR_DYCC_STAT Or ExecStateCmds.CORR_GAIN2 Or
        ExecStateCmds.CORR_GAIN2_STAT Or ExecStateCmds.UNIT_POW Or ExecStateCmds.INIT_CONT Or ExecStateCmds.TRIG_SOUR Or
        ExecStateCmds.TRIG_SLOP Or ExecStateCmds.TRIG_LEV Or ExecStateCmds.TRIG_HYST Or ExecStateCmds.TRIG_DELAY Or
        ExecStateCmds.TRIG_DELAY_AUTO Or ExecStateCmds.INP_TRIG_IMP Or ExecStateCmds.OUTP_REC_LIM_LOW Or ExecStateCmds.OUTP_REC_LIM_UPP Or
        ExecStateCmds.OUTP_REC_STAT Or ExecStateCmds.UOP_BAS_ROEN Or ExecStateCmds.SYST_DATE Or ExecStateCmds.SYST_TIME Or
        ExecStateCmds.OUTP_REC_FC
    Friend Const SINGLE_MEAS_INTERVAL_ms As Integer = 5
    Friend measState As Meas_State_Def
    Friend savedMeasMode As Meas_State_Def
    Friend savedSetupForChange As Meas_State_Def
    Private parmChangingSavedMeasMode As Meas_State_Def
    Private fadingFormThread As System.Threading.Thread
    Private LastReturnValue As String
    Public Const DEFAULT_TRACE_LEN As Integer = 1000
    Private storedErrorMessages As String()
    Private saveRecallmeasMode As Meas_State_Def
    Public Event StateTransitionManagerEvent_0 As StateTransitionManagerEvent_0EventHandler
    Private fireStateTransitionManagerTimer As System.Timers.Timer
    Private Const TAB_DELIM As Char = ControlChars.Tab
    Private stateString As String
End Class
