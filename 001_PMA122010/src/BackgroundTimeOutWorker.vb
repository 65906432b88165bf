' Counts down a timeout on a background thread while showing percent progress on a ProgressBar, a
' Label or both, then reports the outcome through TimedOut or TimeOutCancelled. A constructor or
' the properties must supply a worker and at least one indicator before CheckForValidSetup marks
' the setup complete; until then DoWork does nothing. StartTimeOut launches the worker when it is
' idle. DoWork sleeps in fixed steps and pushes each percent change to the controls through their
' parents' Invoke. RunWorkerCompleted then picks the event from workInProgress and the
' cancellation flag, so CancelTimeOut and CancelImmediately end a run differently.
Imports System.ComponentModel

Public Class BackgroundTimeOutWorker

    Friend Const PROGRESS_BAR_MAX_VALUE As Long = 100
    ''' <summary>
    ''' Serves both as the exclusive lower bound for TimeOut_ms and as the sleep step DoWork uses
    ''' for timeouts under 5000 ms.
    ''' </summary>
    Friend Const MIN_TIMEOUT_ms As Long = 50
    ''' <summary>
    ''' Exclusive upper bound for TimeOut_ms, one hour in milliseconds.
    ''' </summary>
    Friend Const MAX_TIMEOUT_ms As Long = 3600000
    ''' <summary>
    ''' Sleep step DoWork uses for timeouts of 5000 ms or more.
    ''' </summary>
    Friend Const MAX_UPDATE_INTERVAL_ms As Long = 10
    Friend Const PROG_LABEL_DFLT_RESET_VALUE As String = "0%"

    Private _setupComplete As Boolean = False
    Private _pb As System.Windows.Forms.ProgressBar
    Private _pLbl As System.Windows.Forms.Label
    Private _pLblValue As Long = 0
    Private _pLblResetText As String = PROG_LABEL_DFLT_RESET_VALUE
    Private _pLblTMOText As String = "Timed Out"
    Private WithEvents _bkWrk As BackgroundWorker
    Private _TimeOut_ms As Long
    ''' <summary>
    ''' Set True when a run starts and cleared only by CancelTimeOut, so it stays True after a run
    ''' ends by timeout or by CancelImmediately; RunWorkerCompleted reads it to tell a timeout from
    ''' a cancel.
    ''' </summary>
    Private workInProgress As Boolean = False
    Private blnShuttingDown As Boolean = False
    ''' <summary>
    ''' Polled by the DoWork loop and cleared at the start of each run, so a CancelImmediately call
    ''' made while idle does not affect the next run.
    ''' </summary>
    Private _cancelNow As Boolean = False

    ''' <summary>
    ''' Lets a single integer be passed through Control.Invoke to IncrProgBar or SetProgLabel.
    ''' </summary>
    Private Delegate Sub SetProgIndicator(ByVal incr As Integer)

    Friend Event TimedOut(ByVal sender As Object)
    Friend Event TimeOutCancelled(ByVal sender As Object)

    Friend Sub CancelImmediately()
        _cancelNow = True
    End Sub

    Friend Function IsBusy() As Boolean
        Return _bkWrk.IsBusy
    End Function

    Friend Sub ShuttingDown()
        blnShuttingDown = True
    End Sub

    ''' <summary>
    ''' Does nothing while a run is in progress, so a second start neither restarts nor queues the
    ''' countdown.
    ''' </summary>
    Friend Sub StartTimeOut()
        If Not _bkWrk.IsBusy Then
            _bkWrk.RunWorkerAsync()
        End If
    End Sub

    ''' <summary>
    ''' The new timeout is applied only when the worker is idle and only if the TimeOut_ms setter
    ''' accepts it; otherwise the previous value is used.
    ''' </summary>
    Friend Sub StartTimeOut(ByVal newtmo As Long)
        If Not _bkWrk.IsBusy Then
            TimeOut_ms = newtmo
            _bkWrk.RunWorkerAsync()
        End If
    End Sub

    ''' <summary>
    ''' Clearing workInProgress before the cancel request makes RunWorkerCompleted reset the
    ''' indicators and raise TimeOutCancelled instead of treating the end as a timeout.
    ''' </summary>
    Friend Sub CancelTimeOut()
        workInProgress = False
        _bkWrk.CancelAsync()
    End Sub

    Friend ReadOnly Property SetupComplete() As Boolean
        Get
            Return _setupComplete
        End Get
    End Property

    Friend Property TimeOut_ms() As Long
        Get
            Return _TimeOut_ms
        End Get
        Set(ByVal value As Long)
            ' Both bounds are exclusive, and an out-of-range value is ignored without error: 50 or
            ' 3600000 keeps the current value, which in the parameterized constructors is 0.
            If value > MIN_TIMEOUT_ms And value < MAX_TIMEOUT_ms Then
                _TimeOut_ms = value
            End If
        End Set
    End Property

    Friend Property ProgressBar() As System.Windows.Forms.ProgressBar
        Get
            Return _pb
        End Get
        Set(ByVal value As System.Windows.Forms.ProgressBar)
            If TypeOf value Is System.Windows.Forms.ProgressBar Then
                _pb = value
                CheckForValidSetup()
            End If
        End Set
    End Property

    Friend Property ProgressLabel() As System.Windows.Forms.Label
        Get
            Return _pLbl
        End Get
        Set(ByVal value As System.Windows.Forms.Label)
            If TypeOf value Is System.Windows.Forms.Label Then
                _pLbl = value
                ' Writes the reset text at once, on the calling thread.
                _pLbl.Text = _pLblResetText
                CheckForValidSetup()
            End If
        End Set
    End Property

    Friend Property ProgressLabelTimeOutText() As String
        Get
            Return _pLblTMOText
        End Get
        Set(ByVal value As String)
            _pLblTMOText = value
        End Set
    End Property

    Friend Property ProgressLabelResetText() As String
        Get
            Return _pLblResetText
        End Get
        Set(ByVal value As String)
            _pLblResetText = value
        End Set
    End Property

    Friend Property BackgroundWorkder() As BackgroundWorker
        Get
            Return _bkWrk
        End Get
        Set(ByVal value As BackgroundWorker)
            ' Unlike the constructors, this setter leaves the worker's WorkerSupportsCancellation
            ' setting as it was.
            If TypeOf value Is BackgroundWorker Then
                _bkWrk = value
                CheckForValidSetup()
            End If
        End Set
    End Property

    Private Sub CheckForValidSetup()
        ' Needs the worker and at least one indicator; once True, the flag is never set back to
        ' False here.
        If (Not IsNothing(_pb) Or Not IsNothing(_pLbl)) And Not IsNothing(_bkWrk) Then
            _setupComplete = True
        End If
    End Sub

    Private Sub IncrProgBar(ByVal incr As Integer)
        _pb.Increment(incr)
    End Sub

    Private Sub ResetProgressBar()
        ' Re-posts itself to the UI thread when it is called from another thread.
        If _pb.Parent.InvokeRequired Then
            _pb.Parent.BeginInvoke(New MethodInvoker(AddressOf ResetProgressBar))
        Else
            _pb.Value = 0
        End If
    End Sub

    Private Sub SetProgLabel(ByVal val As Integer)
        _pLbl.Text = val.ToString() & "%"
    End Sub

    Private Sub ResetProgressLabel()
        If _pLbl.Parent.InvokeRequired Then
            _pLbl.Parent.BeginInvoke(New MethodInvoker(AddressOf ResetProgressLabel))
        Else
            _pLbl.Text = _pLblResetText
        End If
    End Sub

    Private Sub TimeOutProgressLabel()
        If _pLbl.Parent.InvokeRequired Then
            _pLbl.Parent.BeginInvoke(New MethodInvoker(AddressOf TimeOutProgressLabel))
        Else
            _pLbl.Text = _pLblTMOText
        End If
    End Sub

    Private Sub IncrementProgress(ByVal progIncr As Integer, ByVal progressVal As Integer)
        Try
            ' The bar advances only while its parent is visible, but the label updates whenever it
            ' has a parent. Invoke blocks the worker thread until the UI thread has applied the
            ' change. Any exception, such as one from a disposed form, is swallowed so the
            ' countdown continues.
            If Not IsNothing(_pb) AndAlso Not IsNothing(_pb.Parent) AndAlso _pb.Parent.Visible AndAlso Not IsNothing(_pb.Parent) Then
                _pb.Parent.Invoke(New SetProgIndicator(AddressOf IncrProgBar), New Object() {progIncr})
            End If
            If Not IsNothing(_pLbl) AndAlso Not IsNothing(_pLbl.Parent) Then
                _pLbl.Parent.Invoke(New SetProgIndicator(AddressOf SetProgLabel), New Object() {progressVal})
            End If
        Catch ex As Exception
        End Try
    End Sub

    Private Sub ResetProgress()
        Try
            If Not IsNothing(_pb) AndAlso Not IsNothing(_pb.Parent) Then
                _pb.Parent.Invoke(New MethodInvoker(AddressOf ResetProgressBar))
            End If
            If Not IsNothing(_pLbl) AndAlso Not IsNothing(_pLbl.Parent) Then
                _pLbl.Parent.Invoke(New MethodInvoker(AddressOf ResetProgressLabel))
            End If
        Catch ex As Exception
        End Try
    End Sub

    Private Sub TimeOutProgress()
        Try
            If Not IsNothing(_pb) Then
                ' Unlike ResetProgress, this does not check Parent; an exception from either call
                ' ends the update silently, and a failure on the bar also skips the label.
                _pb.Parent.Invoke(New MethodInvoker(AddressOf ResetProgressBar))
            End If
            If Not IsNothing(_pLbl) Then
                _pLbl.Parent.Invoke(New MethodInvoker(AddressOf TimeOutProgressLabel))
            End If
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Timed out: workInProgress is True and the run was not cancelled. Cancelled by CancelTimeOut:
    ''' workInProgress is False. A run stopped by CancelImmediately raises neither event.
    ''' </summary>
    Private Sub _bkWrk_RunWorkerCompleted(ByVal sender As Object, ByVal e As RunWorkerCompletedEventArgs) Handles _bkWrk.RunWorkerCompleted
        If workInProgress Then
            If Not e.Cancelled Then
                TimeOutProgress()
                RaiseEvent TimedOut(Me)
            End If
        Else
            ResetProgress()
            RaiseEvent TimeOutCancelled(Me)
        End If
    End Sub

    Private Sub bkWrk_DoWork(ByVal sender As Object, ByVal e As DoWorkEventArgs) Handles _bkWrk.DoWork
        Dim elapsed_ms, sleepInterval, progIncr As Integer
        Dim progressVal As Integer = 0

        ' Without a complete setup the handler returns at once and workInProgress keeps its old
        ' value, so on a fresh instance completion reports TimeOutCancelled.
        If _setupComplete Then
            workInProgress = True
            elapsed_ms = 0
            progIncr = 1
            ' Aims for about 100 steps, then clamps: any interval under 50 ms becomes 50 ms and
            ' any other becomes 10 ms. Timeouts below 5000 ms therefore tick every 50 ms and
            ' longer ones every 10 ms. Example: 2000 ms gives 20, raised to 50, so the countdown
            ' takes 40 steps.
            sleepInterval = CInt(_TimeOut_ms / 100)
            _cancelNow = False

            If sleepInterval < MIN_TIMEOUT_ms Then
                sleepInterval = 50
                progIncr = CInt(sleepInterval / _TimeOut_ms * 100)
            ElseIf sleepInterval > MAX_UPDATE_INTERVAL_ms Then
                sleepInterval = 10
                progIncr = 1
            End If

            ' Stops at the timeout, on a CancelTimeOut request or on CancelImmediately; the last
            ' sleep can overshoot the timeout by up to one step.
            Do While elapsed_ms < _TimeOut_ms And Not _bkWrk.CancellationPending
                ' CancelImmediately becomes a real cancellation request here, so e.Cancel is set
                ' below while workInProgress stays True, and RunWorkerCompleted then raises
                ' neither event.
                If _cancelNow Then
                    _cancelNow = False
                    _bkWrk.CancelAsync()
                    Exit Do
                End If
                System.Threading.Thread.Sleep(sleepInterval)
                elapsed_ms += sleepInterval
                ' The test uses real division, but the step uses integer division capped at 100,
                ' so progressVal is the whole percent reached. Example: 2000 ms at 50 ms steps
                ' gives 2.5 at 50 ms and 5 at 100 ms, so increments of 2 then 3. With 10000 ms at
                ' 10 ms steps, 0.1 > 0 passes yet the increment is 0, so zero-sized updates are
                ' still sent.
                If elapsed_ms * 100 / TimeOut_ms > progressVal Then
                    progIncr = CInt(Math.Min(elapsed_ms * 100 \ TimeOut_ms, 100)) - progressVal
                    progressVal += progIncr
                    IncrementProgress(progIncr, progressVal)
                End If
            Loop

            ' Marks the result cancelled so that RunWorkerCompleted skips the timeout path.
            If _bkWrk.CancellationPending Then
                e.Cancel = True
            End If
        End If
    End Sub

    Public Sub New()
        ' Sets the field directly, bypassing the range check; no worker exists yet, so
        ' BackgroundWorkder must be set before StartTimeOut, IsBusy or CancelTimeOut are used.
        _TimeOut_ms = 2000
    End Sub

    Public Sub New(ByVal tmo As Long, ByVal newPb As System.Windows.Forms.ProgressBar, ByVal newBkWrk As BackgroundWorker)
        TimeOut_ms = tmo
        If TypeOf newPb Is System.Windows.Forms.ProgressBar Then
            _pb = newPb
            ' Resets the bar to 0 on a 0 to 100 range, matching the percent values DoWork sends.
            _pb.Value = 0
            _pb.Maximum = 100
        End If
        If TypeOf newBkWrk Is BackgroundWorker Then
            _bkWrk = newBkWrk
            ' Needed for CancelAsync, which both CancelTimeOut and DoWork call.
            _bkWrk.WorkerSupportsCancellation = True
        End If
        CheckForValidSetup()
    End Sub

    Public Sub New(ByVal tmo As Long, ByVal newPLbl As System.Windows.Forms.Label, ByVal newBkWrk As BackgroundWorker)
        TimeOut_ms = tmo
        If TypeOf newPLbl Is System.Windows.Forms.Label Then
            _pLbl = newPLbl
            _pLbl.Text = PROG_LABEL_DFLT_RESET_VALUE
        End If
        If TypeOf newBkWrk Is BackgroundWorker Then
            _bkWrk = newBkWrk
            _bkWrk.WorkerSupportsCancellation = True
        End If
        CheckForValidSetup()
    End Sub

    ''' <summary>
    ''' Either indicator may be Nothing, as long as the other one and the worker are supplied for
    ''' the setup to complete.
    ''' </summary>
    Public Sub New(ByVal tmo As Long, ByVal newPb As System.Windows.Forms.ProgressBar, ByVal newPLbl As System.Windows.Forms.Label, ByVal newBkWrk As BackgroundWorker)
        TimeOut_ms = tmo
        If TypeOf newPb Is System.Windows.Forms.ProgressBar Then
            _pb = newPb
            _pb.Value = 0
            _pb.Maximum = 100
        End If
        If TypeOf newPLbl Is System.Windows.Forms.Label Then
            _pLbl = newPLbl
            _pLbl.Text = PROG_LABEL_DFLT_RESET_VALUE
        End If
        If TypeOf newBkWrk Is BackgroundWorker Then
            _bkWrk = newBkWrk
            _bkWrk.WorkerSupportsCancellation = True
        End If
        CheckForValidSetup()
    End Sub

End Class
