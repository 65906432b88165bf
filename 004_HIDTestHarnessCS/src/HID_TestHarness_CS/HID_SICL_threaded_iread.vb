' Runs a blocking device read on its own thread and hands the text to a caller-supplied callback,
' optionally racing it against a background time-out worker. StartRead starts the worker and then
' a new thread running iRead. iRead reports the read text, or an exception message with status 0,
' and then cancels the worker. If TimedOut fires or Cancel is called instead, the read thread is
' aborted, the device clear command is written to the same path, and the callback gets the
' time-out message.
Imports System.Threading
Imports HID_SICL_lib = HID_SICL.HID_SICL

Namespace HID_TestHarness_CS

Public Class HID_SICL_threaded_iread
    Friend Const DEFAULT_TIME_OUT As Integer = 10000
    Friend Const MAX_BUFFER_SIZE = 65535
    Friend Const TIMOUT_MESSAGE = "read timed out"
    Friend Const DEVICE_CLEAR_COMMAND = "DCL"
    Friend devIdx As Integer
    Friend devPath As String
    Private readCallBack As CallBackFunction
    Private bkTMOWkr As BackgroundTimeOutWorker
    Friend readTh As Thread
    Friend Sub AbortThread()
        readTh.Abort()
    End Sub
    Friend blnReading As Boolean
    Friend Sub StartRead()
        If Not (readTh Is Nothing) Then
            ' Skips a new read while the previous thread or its time-out is still active, rather
            ' than queuing it.
            If readTh.ThreadState = Threading.ThreadState.Running Then Exit Sub
            If Not (bkTMOWkr Is Nothing) AndAlso bkTMOWkr.IsBusy() Then Exit Sub
        End If
        readTh = New Thread(AddressOf iRead)
        ' A tmo_ms of zero or less reads with no time-out.
        If Not (bkTMOWkr Is Nothing) AndAlso tmo_ms > 0 Then
            bkTMOWkr.TimeOut_ms = tmo_ms
            bkTMOWkr.StartTimeOut()
        End If

        readTh.Start()

    End Sub
    Friend Function ThreadState() As ThreadState
        If readTh Is Nothing Then
            ' Reports Stopped when no read has started, so callers can treat it like a finished
            ' read.
            Return Threading.ThreadState.Stopped
        Else
            Return readTh.ThreadState
        End If
    End Function
    Friend Sub iRead()
        Dim s As New String(" "c, MAX_BUFFER_SIZE)
        ' n passes the pre-filled buffer's capacity to iread_path.
        Dim n As Integer = MAX_BUFFER_SIZE
        Dim termChar As Integer = 0
        Dim rVal As Integer = 0
        Try
            blnReading = True
            Dim SICL As New HID_SICL_lib.HID_SICL
            SICL.iread_path(devPath, s, n, termChar, rVal)
            readCallBack.Invoke(s, termChar)
            If Not (bkTMOWkr Is Nothing) Then bkTMOWkr.CancelTimeOut()
        Catch ex As ThreadAbortException

        Catch ex As Exception
            ' Aborts from the time-out or Cancel paths land in the empty handler above, because
            ' those paths report to the callback themselves.
            If Not (bkTMOWkr Is Nothing) Then bkTMOWkr.CancelTimeOut()
            Try
                ' Kept inside its own Try so an exception from the callback cannot escape the
                ' thread.
                readCallBack.Invoke(ex.Message, 0)
            Catch
            End Try
        Finally
            blnReading = False
        End Try

    End Sub
    Private Sub bwTimeOut_TimedOut(sender As Object)
        Dim devClr As String = DEVICE_CLEAR_COMMAND
        Dim length As Integer = 0
        ' The written count returned in length is not used.
        readTh.Abort()
        Dim SICL As New HID_SICL_lib.HID_SICL
        SICL.iwrite_path(devPath, devClr, devClr.Length, 0, length)
        readCallBack.Invoke(TIMOUT_MESSAGE, 0)
    End Sub

    ''' <summary>
    ''' Copied into the worker at each StartRead, so a change takes effect on the next read.
    ''' </summary>
    Friend tmo_ms As Integer = DEFAULT_TIME_OUT

    Public Sub New(new_readCallBack As CallBackFunction)
        bkTMOWkr = Nothing
        If Not (bkTMOWkr Is Nothing) Then AddHandler bkTMOWkr.TimedOut, AddressOf bwTimeOut_TimedOut
        readCallBack = new_readCallBack
    End Sub

    Friend Sub Cancel()
        Dim devClr As String = DEVICE_CLEAR_COMMAND
        Dim length As Integer = 0
        If Not (bkTMOWkr Is Nothing) Then bkTMOWkr.CancelTimeOut()
        If Not (readTh Is Nothing) Then readTh.Abort()
        Dim SICL As New HID_SICL_lib.HID_SICL
        SICL.iwrite_path(devPath, devClr, devClr.Length, 0, length)
        readCallBack.Invoke(TIMOUT_MESSAGE, 0)
    End Sub

    Public Sub New(new_readCallBack As CallBackFunction, new_bkTMOWkr As BackgroundTimeOutWorker)
        bkTMOWkr = new_bkTMOWkr
        ' AddHandler dereferences the worker, so this constructor needs a non-null one.
        AddHandler bkTMOWkr.TimedOut, AddressOf bwTimeOut_TimedOut
        readCallBack = new_readCallBack
    End Sub

    ''' <summary>
    ''' status carries termChar on success and 0 on error or time-out.
    ''' </summary>
    Public Delegate Sub CallBackFunction(txt As String, status As Integer)
End Class


End Namespace
