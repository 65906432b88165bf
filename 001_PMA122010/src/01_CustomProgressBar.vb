' Turns a ProgressBar into a timeout indicator. StartTMO starts a stopwatch and a one-shot timer,
' and each tick moves Value toward the maximum in proportion to elapsed time over TMO
' milliseconds, so the bar fills when the timeout passes. Ticks are marshalled onto the control's
' thread. A lock shared with StartTMO and StopTMO guards the running flag, the stopwatch and the
' timer restart. Each tick raises Update with a percentage and copies it to an optional child bar;
' reaching the maximum stops the run and raises TimedOut.
#Region "imports"

Imports System.ComponentModel
Imports System.Timers
Imports System.Threading

#End Region

Public Class CustomProgressBar
    Inherits ProgressBar
#Region "CTor/Dtor"

    Sub New()
        MyBase.New()

        ' Field initializers have already run, so the base range becomes 0 to 1000 and Value moves
        ' in thousandths of the timeout.
        MyBase.Minimum = _min
        MyBase.Maximum = _max
        Me.Value = 0
        childProgressBar = Nothing
    End Sub

#End Region

#Region "Constants"

    Private Const ABSOLUTE_MAX As Integer = 1000
    Private Const ABSOLUTE_MIN As Integer = 0
    Private Const ABSOLUTE_MIN_TMO_ms As Integer = 500
    Private Const ABSOLUTE_MAX_TMO_ms As Integer = 500000
    Private Const DEFAULT_TMO_ms As Integer = 1000
    Private Const ABSOLUTE_MIN_INTERVAL_ms As Integer = 16
    Private Const DEFAULT_INTERFVAL_ms As Integer = 100

#End Region

#Region "Vars"
    '
    Private WithEvents tmrTMO As System.Timers.Timer
    Private sw As New Stopwatch
    Private _running As Boolean = False
    '
    Private _slRunning = New Object()
    '
    '
    Private _max As Integer = ABSOLUTE_MAX
    Private _min As Integer = ABSOLUTE_MIN
    Private _tmo_ms As Integer = DEFAULT_TMO_ms
    Private _LastRunTimedOut As Boolean = False
    Private _interval_ms As Integer = DEFAULT_INTERFVAL_ms
    '
    Event Update(ByVal sender As Object, ByVal e As CustomProgressBarEventArgs)
    Event TimedOut(ByVal sender As Object, ByVal e As CustomProgressBarEventArgs)
    '
    Friend childProgressBar As ProgressBar
    '

#End Region

#Region "Methods"

    Protected Overrides Sub OnPaint(ByVal e As System.Windows.Forms.PaintEventArgs)
        MyBase.OnPaint(e)
    End Sub

    Public Shadows Property Maximum() As Integer
        Get
            Return _max
        End Get
        Set(ByVal value As Integer)

        End Set
    End Property

    Public Shadows ReadOnly Property Minimum() As Integer
        Get
            Return _min
        End Get

    End Property

    Public Property TMO() As Integer
        Get
            Return _tmo_ms
        End Get
        Set(ByVal value As Integer)
            ' Values outside 500 to 500000 ms are ignored and the previous timeout stays.
            If value >= ABSOLUTE_MIN_TMO_ms And value <= ABSOLUTE_MAX_TMO_ms Then _tmo_ms = value
        End Set
    End Property

    Protected Overrides Sub OnPaintBackground(ByVal pevent As System.Windows.Forms.PaintEventArgs)
        MyBase.OnPaintBackground(pevent)
    End Sub

    Public Sub StartTMO()
        Thread.VolatileWrite(_LastRunTimedOut, False)
        If IsNothing(tmrTMO) Then tmrTMO = New System.Timers.Timer
        ' One tick per unit of range: the default 1000 ms over 1000 units gives 1 ms, which the
        ' next line raises to 16 ms.
        _interval_ms = CInt(_tmo_ms / (_max - _min))
        If _interval_ms < ABSOLUTE_MIN_INTERVAL_ms Then _interval_ms = ABSOLUTE_MIN_INTERVAL_ms
        SyncLock _slRunning
            tmrTMO.Interval = _interval_ms
            ' One-shot timer: the tick handler restarts it only while _running is True, so ticks
            ' never overlap and StopTMO ends the chain.
            tmrTMO.AutoReset = False
            sw.Reset()
            sw.Start()
            _running = True
            tmrTMO.Start()
        End SyncLock
    End Sub

    Public Sub StopTMO()
        SyncLock _slRunning
            sw.Stop()
            Me.Value = _min
            If Not IsNothing(childProgressBar) Then
                childProgressBar.Value = _min
            End If
            ' Clearing the flag is enough to end a run, because a pending tick that sees it False
            ' does not restart the timer.
            _running = False
        End SyncLock
    End Sub

    Friend ReadOnly Property PerCent() As Integer
        Get
            ' Example: Value 250 of base maximum 1000 gives 25.
            Return CInt(100.0 * (CDbl(Value / MyBase.Maximum)))
        End Get
    End Property

    Friend ReadOnly Property LastRunTimedOut() As Boolean
        Get
            Return _LastRunTimedOut
        End Get
    End Property

#End Region


#Region "TMO timer"
    Private Delegate Sub tmrTMO_InvCB(ByVal sender As Object, ByVal e As System.Timers.ElapsedEventArgs)
    '
    Private Sub tmrTMO_Elapsed(ByVal sender As System.Object, ByVal e As System.Timers.ElapsedEventArgs) Handles tmrTMO.Elapsed
        '
        If (Me.InvokeRequired) Then
            ' Timers.Timer raises Elapsed on a pool thread, so the handler calls itself again on
            ' the control's thread; any exception from Invoke is discarded and that tick ends.
            Dim d As New tmrTMO_InvCB(AddressOf tmrTMO_Elapsed)
            Try
                Invoke(d, New Object() {sender, e})
            Catch ex As Exception
            End Try
            Exit Sub
        End If
        '

        Dim n As Integer = CInt(_min + _max * (sw.ElapsedMilliseconds / _tmo_ms))
        '
        If n >= _max Then
            ' Progress comes from stopwatch time, not from the tick count: n = min + max × elapsed
            ' / TMO, so 1500 ms of a 3000 ms timeout gives 500. Once n reaches 1000, the run
            ' stops, is marked as timed out, and TimedOut is raised outside the lock.
            StopTMO()
            Thread.VolatileWrite(_LastRunTimedOut, True)
            RaiseEvent TimedOut(Me, New CustomProgressBarEventArgs(DEFAULT_INTERFVAL_ms, True))
            Exit Sub
        End If
        '
        SyncLock _slRunning
            '
            If _running = True Then
                '
                Thread.VolatileWrite(Value, n)
                ' Update and the child bar receive the percentage of the base maximum, not the raw
                ' 0 to 1000 value.
                RaiseEvent Update(Me, New CustomProgressBarEventArgs(CInt(100.0 * (CDbl(Value / MyBase.Maximum))), False))
                If Not IsNothing(childProgressBar) Then
                    childProgressBar.Value = CInt(100.0 * (CDbl(Value / MyBase.Maximum)))
                End If
                '
                tmrTMO.Start()
                '
            End If
            '
        End SyncLock
        '
    End Sub
#End Region

End Class

Public Class CustomProgressBarEventArgs : Inherits EventArgs
    '
    Private _value As Integer = 0
    Private _timedOut As Boolean = False
    '
    '
    Public ReadOnly Property Value() As Integer
        Get
            Return (_value)
        End Get
    End Property
    '
    Public ReadOnly Property TimedOut() As Boolean
        Get
            Return (_timedOut)
        End Get
    End Property
    '
    '
    Sub New(ByVal val As Integer, ByVal tmo As Boolean)
        _value = val
        _timedOut = tmo
    End Sub

End Class
