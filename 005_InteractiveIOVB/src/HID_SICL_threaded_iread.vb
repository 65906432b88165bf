' Runs SICL reads from devPath on a background thread and delivers each reply, error or time-out
' notice through the readCallBack delegate given at construction. StartRead arms the optional
' BackgroundTimeOutWorker before starting the thread, and iRead cancels it on completion. The
' worker's TimedOut event or an explicit Cancel aborts the thread and sends DCL to the device.
' blnReading and ThreadState let the caller poll progress, and binaryRead chooses between a text
' read and a binary read.
Option Explicit On
Option Strict On

Public Class HID_SICL_threaded_iread

#Region " Public Declarations "

#End Region

#Region " Private Declarations "

    Friend Const DEFAULT_TIME_OUT As Int32 = 5000
    Friend Const MAX_BUFFER_SIZE As Int32 = 65535
    Friend Const TIMOUT_MESSAGE As String = "timed out"
    Friend Const DEVICE_CLEAR_COMMAND As String = "DCL"

    Friend devIdx As Int32
    Friend devPath As String
    Friend tmo_ms As Int32 = DEFAULT_TIME_OUT
    Private binaryReadCallBack As BinaryCallBackFunction
    Private readCallBack As CallBackFunction
    Private WithEvents bkTMOWkr As BackgroundTimeOutWorker

    Friend readTh As System.Threading.Thread
    Friend blnReading As Boolean = False
    Friend binaryRead As Boolean = False

#End Region

#Region " Explicit Calls "

    Friend Sub AbortThread()
        readTh.Abort()
    End Sub

    Friend Sub StartRead()
        ' Starts only when no thread of this object is running and the time-out is idle.
        If IsNothing(readTh) OrElse (readTh.ThreadState <> Threading.ThreadState.Running) AndAlso (IsNothing(bkTMOWkr) OrElse Not bkTMOWkr.IsBusy) Then
            readTh = New System.Threading.Thread(AddressOf iRead)

            ' The time-out starts before the thread.
            If (IsNothing(bkTMOWkr) = False) AndAlso (tmo_ms > 0) Then
                bkTMOWkr.TimeOut_ms = tmo_ms
                bkTMOWkr.StartTimeOut()
            End If

            readTh.Start()
        End If
    End Sub

    Friend Function ThreadState() As Threading.ThreadState
        If IsNothing(readTh) Then
            ' A read that was never started is reported as Stopped, so callers can treat it like a
            ' finished read.
            Return (Threading.ThreadState.Stopped)
        Else
            Return (readTh.ThreadState)
        End If
    End Function

    Friend Sub iRead()
        Const FUNCTION_NAME As String = "iRead"

        Dim local_buf As String = New String(" "c, MAX_BUFFER_SIZE)
        Dim local_binBuf As Byte()
        Dim local_floatBuf() As Single
        Dim cb_requested As Int32 = MAX_BUFFER_SIZE
        Dim cb_read As Int32 = 0
        Dim reason As Int32 = 0
        Dim intSize As Integer
        Dim intIdx As Integer

        Try
            blnReading = True
            Dim mySICL As New HID_SICL.HID_SICL.HID_SICL
            If binaryRead Then
                ' Upper bound 65535 gives 65536 bytes, one more than cb_requested.
                ReDim local_binBuf(65535)
                mySICL.iread_path_binary(devPath, local_binBuf, cb_requested, cb_read, reason)
                If System.Text.Encoding.ASCII.GetString(local_binBuf, 0, 1) = "#" Then
                    ' Read ReMS oscilloscope data
                    Dim strDigit As Integer = Asc(System.Text.Encoding.ASCII.GetString(local_binBuf, 1, 1)) - 48
                    intSize = CInt(System.Text.Encoding.ASCII.GetString(local_binBuf, 2, strDigit))
                    ReDim local_floatBuf((intSize \ 4) - 1)
                    ' BlockCopy reinterprets the raw bytes as Singles in machine byte order, and
                    ' each value goes out on its own line.
                    Buffer.BlockCopy(local_binBuf, 2 + strDigit, local_floatBuf, 0, intSize)
                    Dim rStr As New Text.StringBuilder
                    For intIdx = LBound(local_floatBuf) To UBound(local_floatBuf)
                        rStr.AppendLine(local_floatBuf(intIdx).ToString)
                    Next
                    readCallBack(rStr.ToString, cb_read)
                Else
                    local_buf = System.Text.Encoding.ASCII.GetString(local_binBuf)
                    readCallBack(local_buf, cb_read)
                End If
            Else
                mySICL.iread_path(devPath, local_buf, cb_requested, cb_read, reason)
                ' The whole padded buffer is passed, with cb_read as the status argument.
                readCallBack(local_buf, cb_read)
            End If
            If IsNothing(bkTMOWkr) = False Then
                bkTMOWkr.CancelTimeOut()
            End If
        Catch ex As Threading.ThreadAbortException
        Catch ex As Exception
            ' Aborts are caught separately and silently because the time-out handler and Cancel
            ' send their own message. Other errors stop the timer and are reported as 'iRead: '
            ' plus the error text, with status 0.
            If IsNothing(bkTMOWkr) = False Then bkTMOWkr.CancelTimeOut()
            ' The nested Try keeps a failing callback from escaping the worker thread.
            Try
                readCallBack(FUNCTION_NAME & ": " & ex.Message, 0)
            Catch
            End Try
        Finally
            blnReading = False
        End Try
    End Sub

    Private Sub bwTimeOut_TimedOut(ByVal sender As Object) Handles bkTMOWkr.TimedOut
        Dim strBuf As String = DEVICE_CLEAR_COMMAND
        ' The read thread is aborted before DCL is written to the device, then the caller gets the
        ' timed-out text with status 0.
        readTh.Abort()
        Dim mySICL As New HID_SICL.HID_SICL.HID_SICL
        Dim bitbucket As Int32
        mySICL.iwrite_path(devPath, strBuf, strBuf.Length, 0, bitbucket)
        readCallBack.Invoke(TIMOUT_MESSAGE & " HID_SICL_threaded_iread bwTimeOut_TimedOut", 0)
    End Sub

#End Region

#Region " Events "

    ''' <summary>
    ''' Without a worker no time-out is armed, so a read can block until the device answers or
    ''' Cancel is called.
    ''' </summary>
    Public Sub New(new_readCallBack As CallBackFunction)
        bkTMOWkr = Nothing
        readCallBack = new_readCallBack
    End Sub

    Public Delegate Sub CallBackFunction(ByVal txt As String, ByVal status As Int32)
    Public Delegate Sub BinaryCallBackFunction(ByVal binBuf() As Byte, ByVal status As Int32)

    Friend Sub Cancel()
        Dim strBuf As String = DEVICE_CLEAR_COMMAND
        If IsNothing(bkTMOWkr) = False Then bkTMOWkr.CancelTimeOut()
        If IsNothing(readTh) = False Then readTh.Abort()
        Dim mySICL As New HID_SICL.HID_SICL.HID_SICL
        Dim bitbucket As Int32
        mySICL.iwrite_path(devPath, strBuf, strBuf.Length, 0, bitbucket)
        readCallBack.Invoke(TIMOUT_MESSAGE & " HID_SICL_threaded_iread Cancel", 0)
    End Sub

#End Region

#Region " Properties "
#End Region

#Region " Constructors "

    Public Sub New(new_readCallBack As CallBackFunction, new_bkTMOWkr As BackgroundTimeOutWorker)
        ' Assigning the WithEvents field wires bwTimeOut_TimedOut to this worker's TimedOut event.
        bkTMOWkr = new_bkTMOWkr
        readCallBack = new_readCallBack
    End Sub

#End Region

End Class
