Imports System.Threading
Imports System.ComponentModel
Imports Meter_Common.Native_Methods
Imports System.Runtime.InteropServices
Imports System.IO
Imports Newtonsoft.Json
Imports Newtonsoft.Json.Converters

Partial Public Class frmSensor
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' Finally makes sure the base Dispose runs even if disposing the component container
        ' throws.
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Required by the Windows Form Designer

#Region " Member Variables "   'Form specific

    'NOTE: Don't assign a font size smaller than 11
    Dim currFontSize As Long = 26
    Dim DEFAULT_SIZE As New System.Drawing.Size(550, 200)
    Public devCnt As Integer = 0
    Public devIdx As Integer = 0
    Dim btnMeasureBackground As Color = Color.Green
    Dim btnContinuousBackground As Color = Color.Blue
    Dim btnMeasureForeground As Color = Color.White
    ''' <summary>
    ''' The buffer starts as MAX_BUFFER_SIZE (65535) spaces, and bufLen must match its length.
    ''' </summary>
    Dim buf As String = New String(" "c, MAX_BUFFER_SIZE)
    Dim bufLen As Integer = MAX_BUFFER_SIZE
    Dim reason As Short = 0
    Dim bytesReceived As Integer = 0
    Dim requestPauseLock As Integer = 0
    Dim requestPauseGrantedLock As Integer = 0
    ''' <summary>
    ''' 60000 ms, which is 60 s of UOP time in total.
    ''' </summary>
    Dim totalUOPTime_ms As Integer = 60000
    Dim remainingUOPTime_ms As Integer = 0
    Dim blnUpdateProgressBar As Boolean = True
    Dim blnTimedUOPCanceled As Boolean = False
    Friend snsrMode As SENSOR_MODES = SENSOR_MODES.MODE_IS_UNKNOWN
    Friend SurpriseDisconnect As Boolean = False
    Friend _restartContinuous As Boolean = True
    Private testRestartCntr As Integer = 0
    ''' <summary>
    ''' These characters are reset before single measurements so that they do not interfere with the
    ''' first value read.
    ''' </summary>
    Private tickleCharacters() As Char = {"Â"c, "·"c, "¸"c, "¹"c, "º"c, "»"c, "¼"c, "½"c, "¾"c, "¿"c, "À"c, "Á"c}
    Friend HALT_ALL As Boolean = False                                 'Can be used by subclasses that sub to  aborted event occurs
    Friend continuousMeasurements As CONTINUOUS_MEASUREMENTS = CONTINUOUS_MEASUREMENTS.STOPPED
    Private _readCallbackReturned As READ_CALLBACK_RETURNED = READ_CALLBACK_RETURNED.RETURNED
    '-------------------------------------------------------------------------------------------
    'member variables
    Friend _slReadReturned As Object = New Object
    ''' <summary>
    ''' Starts at DEFAULT_TIME_OUT_ms, which is 10 s.
    ''' </summary>
    Private timeOut_ms As Integer = DEFAULT_TIME_OUT_ms
    Private triggerSource As TRIGGER_SOURCE = TRIGGER_SOURCE.INTERNAL
    Private triggerLevel As Double = -20.0
    Private triggerHysterisis As Double = 100.0
    Private triggerOutEnabled As Boolean = False
    Private triggerPolarity As TRIGGER_SLOPE = TRIGGER_SLOPE.POSITIVE

    Private measurementRate As MEASUREMENT_RATE = MEASUREMENT_RATE.FAST
    Private _fetchOrRead As FETCH_READ = FETCH_READ.FETCH
    Private startupSettings As Boolean = False
    Friend ignoreGUIPropertyChange As Boolean = False
    Private _blnStartingUp As Boolean = True
    '-------------------------------------------------------------
    ' This Boolean decides if Continuous or Single measurement
    '-------------------------------------------------------------
    Friend _blnSingleMeasurement As Boolean = False
    ''' <summary>
    ''' Tracks whether a single measurement is under way. It is separate from _blnSingleMeasurement,
    ''' which only selects single or continuous mode.
    ''' </summary>
    Private _blnSingleMeasurementStarted As Boolean = False
    Friend blnMeasurementPauseRequested As Boolean = False
    Friend MeasCntr As Integer = 0
    Friend lastRefresh_ticks As Long = 0
    Friend blnOpenWithCommandLog As Boolean = False


    'Added 31 Oct 2014
    Private _userDefinedPresetWithThisVersion_Ok As Boolean = False

    Private objRefresh As New Object
    Private _blnPerfromARefresh As Boolean = False

    Private stdFont As System.Drawing.Font = New System.Drawing.Font("Lucida Console", 10.0!)
    Private rtnVal As Double = 0.0
    Private t_DockingOffset As Double = 0.0
    Private b_DockingOffset As Double = 0.0
    Private OptimizeSize As Boolean = False
    Private _useFetch As Boolean = False

#End Region

#Region " Properties "

#End Region

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call.
        'Insert code required on object creation below this point.

    End Sub


#Region " State Variables "

    Private _averagesWhenEnteringUOP As Integer = 10
    Private _autoAveragingEnabledWhenEnteringUOP As Boolean = False
    Private _UOPStartedFromRO As Boolean = False
    Private _blnOpenedFirstMeterAndStripChart As Boolean = False

    Friend UsedGUIToChangeFrequencyOrAverages As Boolean = False

    Private saved_RO_MRATE As MEASUREMENT_RATE = MEASUREMENT_RATE.NORMAL
    Private saved_RO_AVERAGE As Integer = 10

    Private _newMeasurementSink As Boolean = False

    ''' <summary>
    ''' Same threading rule as measLatencyTimer: Elapsed runs off the UI thread.
    ''' </summary>
    Private WithEvents _measLatencyRestartTimer As New System.Timers.Timer()

#End Region

#Region " Probe Compensation "

#End Region

#Region " XY Plot "

#End Region

#Region " Form Overrides "

    Friend cmdROTogglePhysicallyClicked As Boolean = False

    Private logData As Boolean = False
    Private logDataIndex As Long = 1

#End Region

#Region " Mouse Functions "

#End Region

#Region " Form Save and load "

#End Region

#Region " Form Preset "

    ''' <summary>True from the loop's request for a reading until its reply (or time-out) reaches ReadReturn.</summary>
    Private _readingInFlight As Boolean = False

    '2014_06_24
    'Due to multiple instances of the same sensor being added
    ' I needed to add some logic to stop the crashes
    Private _cmdMask As ExecStateCmds = ExecStateCmds.SERV_SENS_SNUM Or _
                                        ExecStateCmds.SERV_SENS_TYPE Or _
                                        ExecStateCmds.SERV_VERS_SYST Or _
                                        ExecStateCmds.SERV_VERS_PROC Or _
                                        ExecStateCmds.OPT Or _
                                        ExecStateCmds.SERV_SENS_FREQ_MAX Or _
                                        ExecStateCmds.SERV_SENS_FREQ_MIN Or _
                                        ExecStateCmds.SERV_SENS_POW_USAB_MAX Or _
                                        ExecStateCmds.SERV_SENS_POW_USAB_MIN Or _
                                        ExecStateCmds.AVER_COUN Or _
                                        ExecStateCmds.AVER_COUN_AUTO Or _
                                        ExecStateCmds.AVER_STAT Or _
                                        ExecStateCmds.AVER_SDET Or _
                                        ExecStateCmds.MRAT Or _
                                        ExecStateCmds.FREQ Or _
                                        ExecStateCmds.SENS_POW_AC_RANG Or _
                                        ExecStateCmds.SENS_POW_AC_RANG_AUTO Or _
                                        ExecStateCmds.CORR_DCYC Or _
                                        ExecStateCmds.CORR_DYCC_STAT Or _
                                        ExecStateCmds.CORR_GAIN2 Or _
                                        ExecStateCmds.CORR_GAIN2_STAT Or _
                                        ExecStateCmds.UNIT_POW Or _
                                        ExecStateCmds.INIT_CONT Or _
                                        ExecStateCmds.TRIG_SOUR Or _
                                        ExecStateCmds.TRIG_SLOP Or _
                                        ExecStateCmds.TRIG_LEV Or _
                                        ExecStateCmds.TRIG_HYST Or _
                                        ExecStateCmds.TRIG_DELAY Or _
                                        ExecStateCmds.TRIG_DELAY_AUTO Or _
                                        ExecStateCmds.INP_TRIG_IMP Or _
                                        ExecStateCmds.OUTP_REC_LIM_LOW Or _
                                        ExecStateCmds.OUTP_REC_LIM_UPP Or _
                                        ExecStateCmds.OUTP_REC_STAT Or _
                                        ExecStateCmds.UOP_BAS_ROEN Or _
                                        ExecStateCmds.SYST_DATE Or _
                                        ExecStateCmds.SYST_TIME Or _
                                        ExecStateCmds.OUTP_REC_FC

#End Region

#Region " StopMeasurement "

#End Region

#Region " StartMeasurement "

#End Region

#Region " Handles _rechRemote.CallBack "


#End Region

#Region " Measurement Variables "

    ''' <summary>
    ''' NaN means no value yet. Any comparison with NaN is False, so a min/max test against an unset
    ''' hold value never succeeds on its own.
    ''' </summary>
    Private minMaxHoldValue As Double = Double.NaN
    Private dblRelativeReference As Double = Double.NaN
    Private dblRelativeValue As Double = Double.NaN
    ''' <summary>
    ''' Lock object for the measurement values in this region.
    ''' </summary>
    Private slObject As Object = New Object

#End Region

#Region " Calibration Variables "

#End Region

#Region " XY Plot Variables "

#End Region

#Region " Tracing State Machine Variables "

#End Region

#Region " Measurement Variables "

    ''' <summary>
    ''' Built with a 100 ms interval and no SynchronizingObject, so Elapsed is raised on a
    ''' thread-pool thread, not the UI thread.
    ''' </summary>
    Friend WithEvents measLatencyTimer As New System.Timers.Timer(100)

    ' =======================================================================================================================
    ' Measure state (measState) is altered to create a SINGLE or CONTINUOUS measurement.  In the CONTINUOUS case for, making
    ' the calibration point change from the current value depending if the delta digits is over the threshold or 2 seconds 
    ' passed without a change in the measurement value (Stepped continuous can be dealt with in the calling sub)
    ' =======================================================================================================================

    Friend SUFC As delSetupForChange = _
        Sub()
            'We are changing something that required stopping the a current measurement retry after we finish 
            'changing the property
            savedSetupForChange = measState         'We made this look like the
            measState.measure = False               'of measurement is done.
            ' The watchdog and the countdown bar are stopped before Abort, so neither can time out
            ' while the property change is in progress.
            measLatencyTimer.Stop()                 'Stop the watch dog
            pbTimeOut.StopTMO()                     'Stop the count down timer
            measState.Changing = True               'Give a change is coming command 
            '------------------------------------------------------------------------------------------------------
            ' This call causes a callback when the measurement is aborted.
            'In the callback, StopMeasurement is set
            _snsr.Abort()                       ' Stop the command from completing
        End Sub

    Friend RSML As delReStartMeasurmentLoop = _
        Sub()
            ' The call to "Set up for changes" stopped the measurement to
            'allow changes to be made without error.  Now we need to start 
            'the measurement progress again with the old conditions
            'The Abort sends an imideate return which has to be handled correctly
            'and therefore the call restart might need to be published later in the abbort call back

            measState = savedSetupForChange         'restore the old state (Yes state is a value type)

            ' The watchdog restarts only when INT_CONT_TRIG is set. After a change in any other
            ' trigger mode, measLatencyTimer stays stopped.
            If _snsrState.INT_CONT_TRIG Then
                measLatencyTimer.Start()        'Get those watchdogs working again
            End If
        End Sub

    ''' <summary>
    ''' Switches to continuous with intermediate updates. It sets the meter's INT_CONT_TRIG and the
    ''' Continuous menu check so the meter and the GUI agree, then starts the mode switch delay.
    ''' </summary>
    Friend RSML_Intermediate As delReStartMeasurmentLoop = _
        Sub()

            measState.SWMeasState = STATE_ENUM.CONTINUOUS_INTERMEDIATE_UPDATES
            If _snsrState.INT_CONT_TRIG Then
            Else
                'Make the meter do what the user expects
                _snsrState.INT_CONT_TRIG = True
            End If

            'Possible Cause #2
            If mnuTSContinuous.Checked Then

            Else
                'This should make the GUI do what the meter is doing.
                mnuTSContinuous.Checked = True

            End If

            ' SWMeasState was set a few lines above. This check catches the case where setting
            ' INT_CONT_TRIG or mnuTSContinuous.Checked caused another value to be written back
            ' before the delay starts.
            If measState.SWMeasState = STATE_ENUM.CONTINUOUS_INTERMEDIATE_UPDATES Then

            Else
                System.Diagnostics.Debugger.Break()
            End If


            ' </Update State Vars> ====================================================

            ' <Set-up mode change delay> ==============================================
            _modeSwitchDelay.AutoReset = False
            _modeSwitchDelay.Interval = 500
            _modeSwitchDelay.Start()
            ' </Set-up mode change delay> =============================================

        End Sub

    Private WithEvents _modeSwitchDelay As New System.Timers.Timer()

    ''' <summary>
    ''' Switches to continuous with updates when complete. It clears INT_CONT_TRIG, checks
    ''' Continuous in the menu, then starts the same 500 ms mode switch delay.
    ''' </summary>
    Friend RSML_WhenComplete As delReStartMeasurmentLoop = _
        Sub()

            'It is possible that the GUI already was set to
            ' the "INTERMEDIAT_UPDATES", so reset it . . .

            'Possible Cause #1
            'SwMeasState is a setting added to CSensorState
            ' that tells the GUI to set-up as a 
            ' CONTINUOUS_WHEN_COMPLETE_UPDATES.
            measState.SWMeasState = STATE_ENUM.CONTINUOUS_WHEN_COMPLETE_UPDATES

            'Make the GUI do what the user expects
            If _snsrState.INT_CONT_TRIG Then
                ' Written only when set, so an already cleared INT_CONT_TRIG is not written again.
                _snsrState.INT_CONT_TRIG = False
            End If

            'Possible Cause #2
            If mnuTSContinuous.Checked Then

            Else
                'This should make the GUI do what the meter is doing.
                mnuTSContinuous.Checked = True

            End If

            ' Same guard as in RSML_Intermediate. It catches SWMeasState being rewritten by the
            ' setters above.
            If measState.SWMeasState = STATE_ENUM.CONTINUOUS_WHEN_COMPLETE_UPDATES Then

            Else
                System.Diagnostics.Debugger.Break()
            End If


            ' </Update State Vars> ====================================================

            ' <Set-up mode change delay> ==============================================
            _modeSwitchDelay.AutoReset = False
            _modeSwitchDelay.Interval = 500
            _modeSwitchDelay.Start()
            ' </Set-up mode change delay> =============================================

        End Sub

    Private lastTimeOut As ToolStripMenuItem = mnuTS_100ms

#Region " delegate functions "

    ''' <summary>
    ''' GetMeasurementLatency is evaluated on every Invoke, not once when the delegate is created.
    ''' </summary>
    Friend Latency As delMeasurementLatency = _
                    Function() GetMeasurementLatency()


#End Region

    Friend ClearMeasuredValue As delClearMeasuredValue = _
            Sub()
                ' A cleared reading is marked with negative infinity. This keeps it apart from the
                ' NaN used for the hold and relative values.
                rtnVal = Double.NegativeInfinity
                Me.Refresh()
            End Sub

    ''' <summary>
    ''' Puts the form into single mode. It aborts the sensor, clears the shown value, resets the
    ''' tickle characters, maps a continuous SWMeasState to its single counterpart, and updates the
    ''' buttons and the trigger menu.
    ''' </summary>
    Friend SetupForSingleMeasurements As delSetupForSingleMeasurements = _
        Sub()
            ' This sets menu checks and calls Refresh, so it has to run on the thread that owns
            ' the form's controls. The continuous loop's next tick is called off, or it would still
            ' take a reading in single mode, in step with whatever the caller sends next.
            measLatencyTimer.Stop()
            _snsr.SendAbortDCL()
            ClearMeasuredValue.Invoke()             'Clear out the old reading before taking measurements

            'Reset the tickle characters so they don't confuse the first measured value.
            ResetTickleCharacter()
            'since I've already used the sens:init, I can't measure anything
            'Let's move the meter into a state that should work on a restart.
            'If measurement is set up for single, then we don't need to make any
            'changes, since the switch between change property and pressing the
            ' measurement button will handle the setting for a single.

            'Display that we are in "Single" mode
            mnuTSSingle.Checked = True
            mnuTSContinuous.Checked = False

            'I don't think I need to set the measurement mode. Clicking the Measure
            'buttton looks at the checkbox values for hte button and not 
            'the mnuTS_._._ms selection.
            If measState.SWMeasState = STATE_ENUM.CONTINUOUS_INTERMEDIATE_UPDATES _
                    Or measState.SWMeasState = STATE_ENUM.CONTINUOUS_WHEN_COMPLETE_UPDATES Then

                ' Only the update style carries over. Intermediate maps to single intermediate,
                ' and when complete maps to single when complete. Any other SWMeasState is left as
                ' it is.
                If measState.SWMeasState = STATE_ENUM.CONTINUOUS_INTERMEDIATE_UPDATES Then
                    measState.SWMeasState = STATE_ENUM.SINGLE_INTERMEDIATE_UPDATES
                Else
                    measState.SWMeasState = STATE_ENUM.SINGLE_WHEN_COMPLETE_UPDATES
                End If

            End If

            SetupButtons()
            ' mnuTrigger.Tag must hold a value here. Calling ToString on a Tag of Nothing throws
            ' NullReferenceException.
            mnuTrigger.Text = mnuTrigger.Tag.ToString() & "Single"
            mnuTrigger.ToolTipText = "Trigger mode is single, ""click Measure"""

        End Sub

#End Region

#Region " Calibration State Machine Variables "

#End Region

#Region " Tracing/Profile State Machine Variables "

#End Region

#Region " Error State Machine Variables "

#End Region

#Region " Start up State Machine "

#End Region


#Region " state engine events and delegates "

#End Region

#Region " measurement methods "

    ' ==================================================================================================================
    ' State engine for changing properties in the
    'form.  After the commands are method, measurements continue.
    '-----------------------------------------------------------------------------------------------------------------
    ' NOTE:  Does not work in UOP state during changes (only tested in actual PMA and also HP-FILE scenarios).
    ' ==================================================================================================================

    Private previousUnits As MEAS_UNITS = MEAS_UNITS.dBm

#End Region


#Region " Create Trace Function "

    Private blnTraceCommandSent As Boolean = False
    Public _traceStart_sec As Single = 0.0!
    Public _traceLength As Integer = 1000
    ''' <summary>
    ''' Starts with one point at the origin rather than an empty array, so _trace always has at
    ''' least one element until it is replaced.
    ''' </summary>
    Private _trace() As System.Drawing.PointF = {New System.Drawing.PointF(0.0!, 0.0!)}

#End Region

#Region " CW Sequence "

#End Region

#Region " Calibration "

#End Region

    'Calbraition Resources

#Region "               Calibration State Variables "


#End Region

    Private abortClicked As Boolean = False

#Region " pseudo Class "


#End Region

#Region " Device Class "

#End Region

    Public selectedTableName_SENSOR As String = ""

End Class
