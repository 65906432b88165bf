' Backs a property-grid view of a simulated power sensor and a few helpers for related windows.
' CSimSensorState holds the simulated settings, range-checks most setters (an out-of-range value
' is ignored without error), and pushes changes to its owning frmSimSensor through UpdateOffsets,
' UpdateAverages or UpdateFrequency, or by writing the form's trace fields and timer directly.
' Setters that change what is measured raise a one-shot flag that ResetAveraging reads and clears.
' CSpanList supplies a fixed drop-down of span strings, CUOPControl applies display settings to a
' frmUOPData by clicking its menu items, and CTimeOutManager turns a stopwatch, polled every 100
' ms, into percentage progress and a TimedOut event.
Imports System.ComponentModel


''' <summary>
''' Setters for Averages, Frequency, the duty cycle and the gain correction call into the form given
''' here, so an instance must be built with a form before those setters run.
''' </summary>
Public Class CSimSensorState
    Private _parent As frmSimSensor
    Sub New(parent As frmSimSensor)
        _parent = parent
    End Sub

    ''' <summary>
    ''' Only stored: changing the display resolution neither resets averaging nor notifies the form.
    ''' </summary>
    Private _dispRes As DISPLSAY_RESOLUTION = DISPLSAY_RESOLUTION.Digits_2
    <CategoryAttribute("Simulated"),
   DisplayName("Disp Res"),
   BrowsableAttribute(True),
   BindableAttribute(False),
   DefaultValueAttribute(DISPLSAY_RESOLUTION.Digits_2),
   DesignOnly(False),
    DescriptionAttribute("Number of displayed digits after the decimal point")>
    Public Property DispRes As DISPLSAY_RESOLUTION
        Get
            Return _dispRes
        End Get
        Set(value As DISPLSAY_RESOLUTION)
            _dispRes = value
        End Set
    End Property

    ''' <summary>
    ''' One-shot flag set by the setters of Averages, DutyCycle, DutyCycleState, Gain2Correction,
    ''' Gain2CorrectionState, SimulatedPower, Pk2PkSignalNoise and Frequency, and cleared only by
    ''' ResetAveraging.
    ''' </summary>
    Private _resetAverging As Boolean = False
    ''' <summary>
    ''' Test-and-clear: returns True once after one or more flagged changes, then False until the
    ''' next change. Two changes between calls still yield a single True.
    ''' </summary>
    Friend Function ResetAveraging() As Boolean
        If (_resetAverging = True) Then
            _resetAverging = False
            ResetAveraging = True
            Exit Function
        End If
        ResetAveraging = False
    End Function

    Private _averages As Integer = 10
    <CategoryAttribute("Simulated"),
    Editor(GetType(PropertiesEditor_Averages), GetType(System.Drawing.Design.UITypeEditor)),
    DisplayName("Averages"),
    BrowsableAttribute(True),
    BindableAttribute(False),
    DefaultValueAttribute(10),
    DesignOnly(False),
    DescriptionAttribute("Number of measurements to averages together to create a final measurement")>
    Public Property Averages As Integer

        Get
            Return _averages
        End Get

        Set(value As Integer)
            ' No range check here. The flag is raised before UpdateAverages runs, so the form is
            ' told the new count after the reset is already pending.
            _averages = value
            _resetAverging = True
            _parent.UpdateAverages(_averages)
        End Set
    End Property

    Private _dutyCycle As Double = 1
    <CategoryAttribute("Simulated"),
    DisplayName("Duty Cycle %"),
    BrowsableAttribute(True),
    ReadOnlyAttribute(False),
    DefaultValueAttribute(1.0),
    BindableAttribute(False),
    DesignOnly(False),
    DescriptionAttribute("The duty cycle used to calculate correction (1%..99%)." & vbCrLf & vbCrLf & "SICL = CORR:DCYC value")>
    Public Property DutyCycle As Double
        Get
            Return (_dutyCycle)
        End Get
        Set(value As Double)
            ' Accepts 1 to 99 inclusive. For example, 0.5 or 100 leaves the old value in place and
            ' skips both the averaging reset and UpdateOffsets.
            If value >= 1 And value <= 99 Then
                _dutyCycle = value
                _resetAverging = True
                ' Me.Parent returns the same form as _parent, so offsets are recomputed on the
                ' owning form.
                Me.Parent.UpdateOffsets()
            End If
        End Set
    End Property

    Private _dutyCycleState As Boolean
    <CategoryAttribute("Simulated"),
    DisplayName("Duty Cycle On/Off"),
    BrowsableAttribute(True),
    ReadOnlyAttribute(False),
    BindableAttribute(False),
    DesignOnly(False),
    DescriptionAttribute("Inidicates if duty cycle correction is applied" & vbCrLf & vbCrLf & "SICL = CORR:DCYC:STAT [0|1]")>
    Public Property DutyCycleState As Boolean
        Get
            Return (_dutyCycleState)
        End Get
        Set(value As Boolean)
            ' Any Boolean is accepted. Toggling always resets averaging and recomputes offsets,
            ' even if the value did not change.
            _dutyCycleState = value
            _resetAverging = True
            Me.Parent.UpdateOffsets()
        End Set
    End Property

    Private _gain2Corr As Double
    <CategoryAttribute("Simulated"),
    DisplayName("Correction (dB)"),
    BrowsableAttribute(True),
    ReadOnlyAttribute(False),
    DefaultValueAttribute(0.0),
    BindableAttribute(False),
    DesignOnly(False),
    DescriptionAttribute("The correction (in dB) applied to the measured signal. If MLP is selected 5.719dB will be applied. The allowable range is -100dB to +100dB." & vbCrLf & vbCrLf &
    "SICL = CORR:GAIN2 value")>
    Public Property Gain2Correction As Double
        Get
            Return (_gain2Corr)
        End Get
        Set(value As Double)
            ' Accepts -200 to +200 dB inclusive. Values outside that range are dropped with no
            ' reset and no offset update.
            If value >= -200.0 And value <= 200.0 Then
                _gain2Corr = value
                _resetAverging = True
                Me.Parent.UpdateOffsets()
            End If

        End Set
    End Property

    Private _gain2CorrState As Boolean
    <CategoryAttribute("Simulated"),
    DisplayName("Correction (dB) On/Off"),
   BrowsableAttribute(True),
    ModesAttr(41),
    ReadOnlyAttribute(False),
    DefaultValueAttribute(False),
    BindableAttribute(False),
    DesignOnly(False),
    DescriptionAttribute("Inidicates if correction (dB) is applied" & vbCrLf & vbCrLf & "SICL = CORR:GAIN2:STAT [0|1]")>
    Public Property Gain2CorrectionState As Boolean
        Get
            Return (_gain2CorrState)
        End Get
        Set(value As Boolean)
            _gain2CorrState = value
            _resetAverging = True
            Me.Parent.UpdateOffsets()
        End Set
    End Property

    <CategoryAttribute("Simulated"),
    BrowsableAttribute(True),
    DisplayName("Trace delay (seconds)"),
    ReadOnlyAttribute(False),
    DefaultValueAttribute(-10.0),
    BindableAttribute(False),
    DesignOnly(False),
    DescriptionAttribute("Simulated trace delay or offset (-10 to +10)")>
    Public Property TraceDelay_sec As Double
        Get
            ' No backing field here: delay and time are read from and written to the form's trace
            ' fields. Setting them neither resets averaging nor calls an update method.
            Return (_parent._traceStart_sec)
        End Get
        Set(value As Double)
            ' Accepts -10 to +10 seconds inclusive; anything else leaves the form's value
            ' unchanged.
            If value >= -10 And value <= 10 Then
                _parent._traceStart_sec = value
            End If
        End Set
    End Property

    <CategoryAttribute("Simulated"),
    BrowsableAttribute(True),
    DisplayName("Trace time (seconds)"),
    ReadOnlyAttribute(False),
    DefaultValueAttribute(-10.0),
    BindableAttribute(False),
    DesignOnly(False),
    DescriptionAttribute("Simulated trace time (0.001 to +10)")>
    Public Property TraceTime_sec As Double
        Get
            Return (_parent._traceWidth_sec)
        End Get
        Set(value As Double)
            ' The lower bound is a Single literal widened to Double, so the limit is Single's
            ' nearest value to 0.001 rather than exactly 0.001.
            If value >= 0.001F And value <= 10 Then
                _parent._traceWidth_sec = value
            End If
        End Set
    End Property

    <CategoryAttribute("Simulated"),
    BrowsableAttribute(True),
    DisplayName("Trace size (points)"),
    ReadOnlyAttribute(False),
    DefaultValueAttribute(-10.0),
    BindableAttribute(False),
    DesignOnly(False),
    DescriptionAttribute("Simulated trace length (230, 1000, 14,000)")>
    Public Property TraceSize_pixels As Double
        Get
            Return (_parent._traceLength)
        End Get
        Set(value As Double)
            ' Only the three exact sizes are accepted. For example, 500 or 999.9 is ignored and
            ' the form keeps its current trace length.
            If value = 230 Or value = 1000 Or value = 14000 Then
                _parent._traceLength = value
            End If
        End Set
    End Property

    ''' <summary>
    ''' Stored as Single although the property is Double, so a set value keeps only about seven
    ''' significant digits when read back.
    ''' </summary>
    Private _pulseTopPower_dBm As Single = -10.0
    <CategoryAttribute("Simulated"),
    BrowsableAttribute(True),
    DisplayName("Pulse top power (dBm)"),
    ReadOnlyAttribute(False),
    DefaultValueAttribute(-10.0),
    BindableAttribute(False),
    DesignOnly(False),
    DescriptionAttribute("Simulated pulse top power in dBm (-60 to +24)")>
    Public Property PulseTopPower As Double
        Get
            Return (_pulseTopPower_dBm)
        End Get
        Set(value As Double)
            ' Accepts -60 to +24 dBm inclusive; other values are ignored.
            If value >= -60 And value <= 24 Then
                _pulseTopPower_dBm = value
            End If
        End Set
    End Property

    Private _pulseWidth_sec As Single = 0.025
    <CategoryAttribute("Simulated"),
    BrowsableAttribute(True),
    DisplayName("Pulse width (sec)"),
    ReadOnlyAttribute(False),
    DefaultValueAttribute(0.025),
    BindableAttribute(False),
    DesignOnly(False),
    DescriptionAttribute("Simulated pulse width in seconds (0.000001 to 10)")>
    Public Property PulseWidth_sec As Double
        Get
            Return (_pulseWidth_sec)
        End Get
        Set(value As Double)
            ' Accepts 1 µs to 10 s inclusive. Like the top power, it is narrowed to Single on
            ' store.
            If value >= 0.000001 And value <= 10 Then
                _pulseWidth_sec = value
            End If
        End Set
    End Property


    Private simPower_dBm As Double = -50
    <CategoryAttribute("Simulated"),
    BrowsableAttribute(True),
    DisplayName("Signal Power (dBm)"),
    ReadOnlyAttribute(False),
    DefaultValueAttribute(-50.0),
    BindableAttribute(False),
    DesignOnly(False),
    DescriptionAttribute("Average simulated signal power in dBm (-90 to +24)")>
    Public Property SimulatedPower As Double
        Get
            Return (simPower_dBm)
        End Get
        Set(value As Double)
            ' Accepts -90 to +24 dBm inclusive. A valid change resets averaging but makes no call
            ' to the form.
            If value >= -90 And value <= 24 Then
                simPower_dBm = value
                _resetAverging = True
            End If
        End Set
    End Property

    Private simSourceNoise_dB As Double = 1
    <CategoryAttribute("Simulated"),
    BrowsableAttribute(True),
    DisplayName("Signal peak-to-peak noise (dB)"),
    ReadOnlyAttribute(False),
    DefaultValueAttribute(1.0),
    BindableAttribute(False),
    DesignOnly(False),
    DescriptionAttribute("Simulated peak-to-peak noise added to signal power and sensor noise (0.0 - 30.0 dB)")>
    Public Property Pk2PkSignalNoise As Double
        Get
            Return (simSourceNoise_dB)
        End Get
        Set(value As Double)
            ' Accepts 0 to 30 dB inclusive; a valid change resets averaging.
            If value >= 0 And value <= 30.0 Then
                simSourceNoise_dB = value
                _resetAverging = True
            End If
        End Set
    End Property

    ''' <summary>
    ''' Only stored: a unit change does not reset averaging or notify the form.
    ''' </summary>
    Dim _units As MEAS_UNITS = MEAS_UNITS.dBm
    <CategoryAttribute("Simulated"),
    DisplayName("Units (W or dBm)"),
    BrowsableAttribute(True),
    ModesAttr(41),
    ReadOnlyAttribute(False),
    BindableAttribute(False),
    DefaultValueAttribute(0),
    DesignOnly(False),
    DescriptionAttribute("Power measurement unuts (dBm or W)")>
    Public Property Units As MEAS_UNITS
        Get
            Return (_units)
        End Get
        Set(value As MEAS_UNITS)
            _units = value

        End Set
    End Property

    Private _frequency As Double = 1 * 10 ^ 9
    <CategoryAttribute("Simulated"),
    Editor(GetType(PropertiesEditor_Frequency), GetType(System.Drawing.Design.UITypeEditor)),
    BrowsableAttribute(True),
    DisplayName("Frequency (Hz)"),
    ModesAttr(41),
    ReadOnlyAttribute(False),
    BindableAttribute(False),
    DefaultValueAttribute(5 * 10 ^ 7),
    DesignOnly(False),
    DescriptionAttribute("The frequency of measurement, no measurement effect in the simulator")>
    Public Property Frequency As Double
        Get
            Return (_frequency)
        End Get
        Set(value As Double)
            ' No range check. The value is stored, averaging is reset, and then the form receives
            ' the new frequency.
            _frequency = value
            _resetAverging = True
            _parent.UpdateFrequency(_frequency)
        End Set
    End Property

    <CategoryAttribute("Simulated"),
    DisplayName("Interval (ms)"),
    BrowsableAttribute(True),
    DefaultValueAttribute(100)>
    Public Property MeasurementInterval As Single
        Get
            ' Reads and writes the form's tmrSimGen.Interval directly with no check here, so
            ' whatever that timer accepts is what takes effect.
            Return ((_parent.tmrSimGen.Interval))
        End Get
        Set(value As Single)
            _parent.tmrSimGen.Interval = value
        End Set
    End Property

    ''' <summary>
    ''' Reassigning the form redirects every later setter call and trace-field access to the new
    ''' form.
    ''' </summary>
    Friend Property Parent As frmSimSensor
        Get
            Return _parent
        End Get
        Set(value As frmSimSensor)
            _parent = value
        End Set
    End Property
End Class

''' <summary>
''' Closed list of span strings for a property grid. Because the values are exclusive, the grid
''' offers only these entries, in array order. The array is Shared, so all instances present the
''' same list.
''' </summary>
Public Class CSpanList
    Inherits StringConverter
    Friend Shared _spans() As String = {"1 sec", "3 sec", "10 sec", "30 sec", "1 min", "3 min", "10 min", "30 min", "1 hr", "3 hr", "10 hr"}

    Public Overrides Function GetStandardValuesSupported(ByVal context As ITypeDescriptorContext) As Boolean
        Return True
    End Function

    Public Overrides Function GetStandardValues(ByVal context As ITypeDescriptorContext) As TypeConverter.StandardValuesCollection
        GetStandardValues = New TypeConverter.StandardValuesCollection(_spans)
    End Function

    Public Overrides Function GetStandardValuesExclusive(ByVal context As ITypeDescriptorContext) As Boolean
        Return True
    End Function
End Class

#Region "Drawing Region"

    ''' <summary>
    ''' Applies settings to a frmUOPData by clicking its menu items, so the form's own click
    ''' handlers apply the change rather than this class setting fields.
    ''' </summary>
    Public Class CUOPControl
        Sub New(pf As frmUOPData)
            parentForm = pf
        End Sub
        Friend parentForm As frmUOPData
        Public Property Units As frmLogger.MEAS_UNITS
            Get
                Units = parentForm.displayUnits
            End Get
            Set(value As frmLogger.MEAS_UNITS)
                ' Pumps the message queue before the click and again after it, so pending UI work
                ' runs first and messages produced by the click's handler are processed before the
                ' setter returns.
                Application.DoEvents()

                ' A value matching none of the three cases clicks nothing and leaves the units
                ' unchanged.
                Select Case value
                    Case frmLogger.MEAS_UNITS.dBm
                        parentForm.DBmToolStripMenuItem.PerformClick()
                    Case frmLogger.MEAS_UNITS.W_ENG
                        parentForm.WToolStripMenuItem_Eng.PerformClick()

                    Case frmLogger.MEAS_UNITS.W_SCI
                        parentForm.WToolStripMenuItem_Sci.PerformClick()
                End Select
                Application.DoEvents()
            End Set
        End Property

        Public Property DisplayFont As frmLogger.DISPLAY_FONT
            Get
                ' The getter reads the form's field directly, while the setter goes through the
                ' menu items. A value other than the two listed has no effect.
                DisplayFont = parentForm._displayFont
            End Get
            Set(value As frmLogger.DISPLAY_FONT)
                Select Case value
                    Case frmLogger.DISPLAY_FONT.FIXED_PITCH
                        parentForm.FixedPitchToolStripMenuItem.PerformClick()
                    Case frmLogger.DISPLAY_FONT.VARIABLE_PITCH
                        parentForm.VariablePitchToolStripMenuItem.PerformClick()
                End Select
            End Set
        End Property

        Public Property SelectedFont As Font
            Get
                ' Unlike the other properties, this works on the list's Font directly, with no
                ' menu click.
                SelectedFont = parentForm.lv.Font
            End Get
            Set(value As Font)
                parentForm.lv.Font = value
            End Set
        End Property
    End Class

    ''' <summary>
    ''' Holds no state; the constructor does nothing.
    ''' </summary>
    Public Class CUserDefinedState
        Public Sub New()

        End Sub
    End Class

#End Region

    ''' <summary>
    ''' Timeout progress tracker. A System.Timers.Timer raises Elapsed on a thread-pool thread, so
    ''' ValueChange and TimedOut handlers run off the UI thread and must marshal before touching
    ''' controls.
    ''' </summary>
    Public Class CTimeOutManager
        Implements IDisposable
        Public Const MAX_TIME_OUT_ms As Int64 = 1000000
        Public Const MIN_TIME_OUT_ms As Int64 = 100
        Public Const DEFAULT_TIME_OUT_ms As Int64 = 5000
        Public Const UPDATE_RATE_ms As Int64 = 100
        Friend Event TimedOut()
        Friend Event ValueChange(value As Integer)

        Friend Sub [Stop]()
            ' Halts timing without zeroing the elapsed time. Reporting 0 lets a progress display
            ' clear at once; Start is what zeroes the stopwatch.
            _sw.Stop()


            RaiseEvent ValueChange(0)
        End Sub
        Friend Sub Start()
            ' Restart zeroes and starts the stopwatch, so each Start begins a fresh timeout from
            ' zero.
            _currentProgress = 0
            _sw.Restart()
        End Sub

        Friend Function IsRunning() As Boolean
            Return (_sw.IsRunning)
        End Function

        Private WithEvents _updateTimer As Timers.Timer

        Private Sub updateTimer_Elapsed(sender As Object, e As System.Timers.ElapsedEventArgs) Handles _updateTimer.Elapsed
            Threading.Thread.Yield()
            ' Ticks arrive every 100 ms from construction onward but do nothing while the
            ' stopwatch is stopped.
            If _sw.IsRunning Then
                ' Percentage of the timeout elapsed. For example, with 5000 ms and 1234 ms
                ' elapsed, 24.68 is reported as 25.
                _currentProgress = _sw.ElapsedMilliseconds / _timeout_ms * 100
                ' CInt rounds halves to even. With a 5000 ms timeout, 5025 ms gives 100.5, which
                ' becomes 100 and is still reported as progress; 5030 ms gives 100.6, which
                ' becomes 101 and times out.
                If CInt(_currentProgress) <= 100 Then
                    RaiseEvent ValueChange(CInt(_currentProgress))
                Else
                    RaiseEvent TimedOut()
                    ' Stopping the stopwatch after the event means TimedOut is raised at most once
                    ' per Start.
                    _sw.Stop()
                End If
            End If
        End Sub

        Private _sw As Stopwatch
        Private _progressIncrement As Double
        Private _currentProgress As Double

        ''' <summary>
        ''' Accepts 100 to 1,000,000 ms inclusive; for example, 50 is ignored and the previous
        ''' timeout stays. Progress is recomputed on each tick, so a change made mid-run rescales
        ''' the percentage immediately.
        ''' </summary>
        Friend Property Timeout_ms As UInt32
            Get
                Timeout_ms = CUInt(_timeout_ms)
            End Get
            Set(ByVal value As UInt32)
                If (value >= MIN_TIME_OUT_ms) And (value <= MAX_TIME_OUT_ms) Then
                    _timeout_ms = CDbl(value)
                End If
            End Set
        End Property
        Private _timeout_ms As Double
        Private _enabled As Boolean = False
        Friend Property Enabled As Boolean
            Get
                Return _enabled
            End Get
            Set(value As Boolean)
                _enabled = value
            End Set
        End Property
        Sub New(Optional ByVal initialTimeOut As Double = DEFAULT_TIME_OUT_ms)
            ' The constructor's timeout is not range-checked, unlike the Timeout_ms setter.
            _timeout_ms = initialTimeOut

            _enabled = True
            ' The polling timer runs for the object's whole life, whether or not a timeout is in
            ' progress, until Dispose stops it.
            _updateTimer = New Timers.Timer(UPDATE_RATE_ms)

            _sw = New Stopwatch
            _updateTimer.AutoReset = True
            _updateTimer.Enabled = True
            _updateTimer.Start()
        End Sub


#Region "IDisposable Support"
        Private disposedValue As Boolean ' To detect redundant calls

        ' IDisposable
        Protected Overridable Sub Dispose(disposing As Boolean)
            ' Only the polling timer needs releasing. The guard makes a second Dispose call do
            ' nothing.
            If Not Me.disposedValue Then
                If disposing Then
                    _updateTimer.Enabled = False
                    _updateTimer.Dispose()

                End If

            End If
            Me.disposedValue = True
        End Sub


        ' This code added by Visual Basic to correctly implement the disposable pattern.
        Public Sub Dispose() Implements IDisposable.Dispose
            ' Do not change this code.  Put cleanup code in Dispose(disposing As Boolean) above.
            Dispose(True)
            GC.SuppressFinalize(Me)
        End Sub
#End Region
    End Class
