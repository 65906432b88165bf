' Turns a BackgroundWorker into a countdown timer whose progress appears on an optional
' ProgressBar, an optional Label, or both. StartTimeOut runs bkWrk_DoWork on a worker thread,
' which sleeps in fixed steps and sends each progress step to the controls through their parent's
' Invoke. When the loop ends, the completion handler checks the workInProgress flag and the
' Cancelled result, then raises either TimedOut or TimeOutCancelled. A worker and at least one
' display control must be supplied, by a constructor or by the properties, before a run does any
' work.
Imports System.ComponentModel
Imports System.Threading
Public Class BackgroundTimeOutWorker
    Friend Const PROGRESS_BAR_MAX_VALUE As Long = 100                'Should be 100% only
    Friend Const MIN_TIMEOUT_ms As Long = 50
    Friend Const MAX_TIMEOUT_ms As Long = 3600000 'Max timeout =  60 minute = 60 * 60 * 1000
    Friend Const MAX_UPDATE_INTERVAL_ms As Long = 500
    Friend Const PROG_LABEL_DFLT_RESET_VALUE As String = "0%"
    Private Delegate Sub SetProgIndicator(ByVal incr As Integer)
    ''' <summary>
    ''' Set by CheckForValidSetup and never cleared; while it is False, DoWork returns at once.
    ''' </summary>
    Private _setupComplete As Boolean

    Friend Event TimedOut(ByVal sender As Object)
    Friend Event TimeOutCancelled(ByVal sender As Object)

#Region " Public Methods "

    Friend Function IsBusy() As Boolean
        Return _bkWrk.IsBusy
    End Function

    Friend Sub StartTimeOut()

        If _bkWrk.IsBusy Then
            Return
        End If

        _bkWrk.RunWorkerAsync()
    End Sub

    ''' <summary>
    ''' Ignored while a run is active, because RunWorkerAsync throws InvalidOperationException if the
    ''' worker is still running.
    ''' </summary>
    Friend Sub StartTimeOut(ByVal newtmo As Long)
        If _bkWrk.IsBusy Then Return
        ' Goes through the property setter, so a value outside the accepted range keeps the
        ' previous timeout, and the run uses that value.
        TimeOut_ms = newtmo
        _bkWrk.RunWorkerAsync()
    End Sub

    ''' <summary>
    ''' Clearing workInProgress before the cancel request makes the completion handler report
    ''' TimeOutCancelled, even if the loop has already run out its time. CancelAsync needs
    ''' WorkerSupportsCancellation; the constructors set it, but the BackgroundWorkder setter does
    ''' not.
    ''' </summary>
    Friend Sub CancelTimeOut()
        workInProgress = False
        _bkWrk.CancelAsync()
    End Sub

    Friend ReadOnly Property SetupComplete As Boolean
        Get
            Return _setupComplete
        End Get
    End Property

    Friend Property TimeOut_ms() As Long
        Get
            Return _TimeOut_ms
        End Get

        Set(ByVal value As Long)

            ' Both bounds are exclusive: 50 and 3600000 are rejected along with anything outside
            ' them, and the old value is kept without notice.
            If value > MIN_TIMEOUT_ms AndAlso value < MAX_TIMEOUT_ms Then
                _TimeOut_ms = value
            End If

        End Set

    End Property

    Friend Property ProgressBar() As ProgressBar
        Get
            Return _pb
        End Get
        Set(ByVal value As ProgressBar)
            ' Nothing is ignored. Unlike the constructors, this setter leaves the bar's Value and
            ' Maximum as they are.
            If value IsNot Nothing Then
                _pb = value
                CheckForValidSetup()
            End If
        End Set
    End Property

    Friend Property ProgressLabel() As Label
        Get
            Return _pLbl
        End Get
        Set(ByVal value As Label)
            If value IsNot Nothing Then
                _pLbl = value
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

            If value IsNot Nothing Then
                _bkWrk = value
                AddHandler _bkWrk.RunWorkerCompleted, AddressOf _bkWrk_RunWorkerCompleted
                AddHandler _bkWrk.DoWork, AddressOf bkWrk_DoWork
                CheckForValidSetup()
            End If

        End Set
    End Property

#End Region

#Region " Private Methods "

    ''' <summary>
    ''' Setup is complete once a worker exists together with a bar, a label or both. Because the
    ''' setters ignore Nothing, setup can never become incomplete again.
    ''' </summary>
    Private Sub CheckForValidSetup()
        If _pb IsNot Nothing OrElse _pLbl IsNot Nothing Then
            If _bkWrk IsNot Nothing Then
                _setupComplete = True
            End If
        End If
    End Sub

    Private Sub IncrProgBar(ByVal incr As Integer)
        _pb.Increment(incr)
    End Sub

    Private Sub ResetProgressBar()
        ' Called off the UI thread, the method re-posts itself with BeginInvoke and returns, so
        ' the reset happens later on the control's thread.
        If _pb.Parent.InvokeRequired Then
            _pb.Parent.BeginInvoke(New MethodInvoker(AddressOf ResetProgressBar))
        Else
            _pb.Value = 0
        End If

    End Sub

    Private Sub SetProgLabel(ByVal val As Integer)
        _pLbl.Text = val.ToString & "%"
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

    ''' <summary>
    ''' Invoke blocks the worker thread until the UI thread applies the change, so a busy UI thread
    ''' also delays the countdown. The bar moves by progIncr, while the label shows the running
    ''' total progressVal.
    ''' </summary>
    Private Sub IncrementProgress(ByVal progIncr As Integer, ByVal progressVal As Integer)
        If _pb IsNot Nothing Then
            _pb.Parent.Invoke(New SetProgIndicator(AddressOf IncrProgBar), New Object() {progIncr})
        End If

        If _pLbl IsNot Nothing Then
            _pLbl.Parent.Invoke(New SetProgIndicator(AddressOf SetProgLabel), New Object() {progressVal})
        End If
    End Sub

    Private Sub ResetProgress()
        If _pb IsNot Nothing Then
            _pb.Parent.Invoke(New MethodInvoker(AddressOf ResetProgressBar))
        End If

        If _pLbl IsNot Nothing Then
            _pLbl.Parent.Invoke(New MethodInvoker(AddressOf ResetProgressLabel))
        End If
    End Sub

    ''' <summary>
    ''' On a timeout the bar goes back to 0, and the label shows the time-out text instead of the
    ''' reset text.
    ''' </summary>
    Private Sub TimeOutProgress()
        If _pb IsNot Nothing Then
            _pb.Parent.Invoke(New MethodInvoker(AddressOf ResetProgressBar))
        End If

        If _pLbl IsNot Nothing Then
            _pLbl.Parent.Invoke(New MethodInvoker(AddressOf TimeOutProgressLabel))
        End If
    End Sub


#End Region

#Region " Event Handlers "

    Private Sub _bkWrk_RunWorkerCompleted(sender As Object, e As RunWorkerCompletedEventArgs)

        If e.Error IsNot Nothing Then
            workInProgress = False
            Return
        End If

        ' A failed DoWork has already returned above with no event. Otherwise TimedOut needs
        ' workInProgress still True and no cancellation seen by DoWork; any other combination
        ' resets the display and raises TimeOutCancelled.
        If workInProgress AndAlso Not e.Cancelled Then  'We got a time out
            TimeOutProgress()

            RaiseEvent TimedOut(Me)
        Else                    'Our background worker as cancelled
            ResetProgress()
            RaiseEvent TimeOutCancelled(Me)
        End If

    End Sub

#End Region

#Region " Background Worker Methods "

    Private workInProgress As Boolean

    Private _pLblResetText As String = BackgroundTimeOutWorker.PROG_LABEL_DFLT_RESET_VALUE
    Private _pLblTMOText As String = "Timed Out"
    Private _pb As ProgressBar
    Private _pLbl As Label
    Private _bkWrk As BackgroundWorker
    ''' <summary>
    ''' With 0, the pbIncrm calculation divides by zero to get Infinity, and Convert.ToInt32 throws.
    ''' The run then ends through the error branch, and no event is raised.
    ''' </summary>
    Private _TimeOut_ms As Long

    Private Sub bkWrk_DoWork(sender As Object, e As DoWorkEventArgs)

        Dim elapseTime As Integer = 0
        Dim blkIncr As Integer = 0
        Dim pbIncrm As Integer = 0
        Dim elapsedTransits As Integer = 0

        ' workInProgress is set True only below, so a run skipped here reaches the completion
        ' handler's cancelled branch.
        If Not _setupComplete Then
            Return
        Else
            workInProgress = True
        End If

        elapseTime = 0

        pbIncrm = 1
        ' Each step aims to be 1% of the timeout: 10000 ms gives a blkIncr of 100 and a pbIncrm of
        ' 1, so 100 sleeps move the bar from 0 to 100.
        blkIncr = Convert.ToInt32(_TimeOut_ms / PROGRESS_BAR_MAX_VALUE)
        ' Steps shorter than 50 ms are stretched, and the bar moves further per step: 2000 ms
        ' gives 20, which is raised to 50, and pbIncrm becomes ToInt32(2.5) = 2 because Convert
        ' rounds halves to even.
        If blkIncr < MIN_TIMEOUT_ms Then
            blkIncr = MIN_TIMEOUT_ms
            pbIncrm = Convert.ToInt32(blkIncr / _TimeOut_ms * PROGRESS_BAR_MAX_VALUE)
        ElseIf blkIncr > MAX_UPDATE_INTERVAL_ms Then
            blkIncr = MAX_UPDATE_INTERVAL_ms
            pbIncrm = 1
        End If

        ' Cancellation is noticed only between sleeps, so ending the loop can take up to one
        ' blkIncr after a cancel.
        While elapseTime < _TimeOut_ms AndAlso Not _bkWrk.CancellationPending
            Threading.Thread.Sleep(blkIncr)

            elapseTime += blkIncr
            If (elapseTime * 100) / TimeOut_ms > elapsedTransits Then
                elapsedTransits = elapsedTransits + pbIncrm
                IncrementProgress(pbIncrm, elapsedTransits)
            End If
        End While

        If _bkWrk.CancellationPending Then
            e.Cancel = True
        End If
    End Sub
#End Region

#Region " Constructors "

    ''' <summary>
    ''' Leaves the bar, label and worker unset; the properties must supply them before StartTimeOut
    ''' is called.
    ''' </summary>
    Public Sub New()
        _TimeOut_ms = 2000
    End Sub

    Public Sub New(ByVal tmo As Long, ByVal newPb As ProgressBar, ByVal newBkWrk As BackgroundWorker)
        TimeOut_ms = tmo

        If newPb IsNot Nothing Then
            _pb = newPb
            _pb.Value = 0
            _pb.Maximum = PROGRESS_BAR_MAX_VALUE
        End If

        If newBkWrk IsNot Nothing Then
            _bkWrk = newBkWrk
            AddHandler _bkWrk.RunWorkerCompleted, AddressOf _bkWrk_RunWorkerCompleted
            AddHandler _bkWrk.DoWork, AddressOf bkWrk_DoWork
            _bkWrk.WorkerSupportsCancellation = True
        End If

        CheckForValidSetup()
    End Sub

    Public Sub New(ByVal tmo As Long, ByVal newPLbl As Label, ByVal newBkWrk As BackgroundWorker)
        TimeOut_ms = tmo

        If newPLbl IsNot Nothing Then
            _pLbl = newPLbl
            _pLbl.Text = PROG_LABEL_DFLT_RESET_VALUE
        End If

        If newBkWrk IsNot Nothing Then
            _bkWrk = newBkWrk
            AddHandler _bkWrk.RunWorkerCompleted, AddressOf _bkWrk_RunWorkerCompleted
            AddHandler _bkWrk.DoWork, AddressOf bkWrk_DoWork
            _bkWrk.WorkerSupportsCancellation = True
        End If

        CheckForValidSetup()
    End Sub

    Public Sub New(ByVal tmo As Long, ByVal newPb As ProgressBar, ByVal newPLbl As Label, ByVal newBkWrk As BackgroundWorker)
        TimeOut_ms = tmo

        If newPb IsNot Nothing Then
            _pb = newPb
            _pb.Value = 0
            _pb.Maximum = PROGRESS_BAR_MAX_VALUE
        End If

        If newPLbl IsNot Nothing Then
            _pLbl = newPLbl
            _pLbl.Text = PROG_LABEL_DFLT_RESET_VALUE
        End If

        If newBkWrk IsNot Nothing Then
            _bkWrk = newBkWrk
            AddHandler _bkWrk.RunWorkerCompleted, AddressOf _bkWrk_RunWorkerCompleted
            AddHandler _bkWrk.DoWork, AddressOf bkWrk_DoWork
            _bkWrk.WorkerSupportsCancellation = True
        End If

        CheckForValidSetup()
    End Sub

#End Region

End Class
