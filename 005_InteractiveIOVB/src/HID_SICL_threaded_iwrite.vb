' Sends a string to devPath with a SICL write on a background thread and reports through
' writeCallBack: the sent text on success, or an error or time-out message otherwise. StartWrite
' arms the optional BackgroundTimeOutWorker, which defaults to 1000 ms, and passes the buffer to
' iWrite as the thread argument. The TimedOut handler and Cancel abort the thread and write DCL to
' the device.
Option Explicit On
Option Strict On

Public Class HID_SICL_threaded_iwrite

#Region " Public Declarations "

#End Region

#Region " Private Declarations "

    Friend Const DEFAULT_TIME_OUT As Int32 = 1000
    Friend Const MAX_BUFFER_SIZE As Int32 = 65535
    Friend Const TIMOUT_MESSAGE As String = "timed out"
    Friend Const DEVICE_CLEAR_COMMAND As String = "DCL"

    Friend devIdx As Int32
    Friend devPath As String
    Friend tmo_ms As Int32 = DEFAULT_TIME_OUT
    Private writeCallBack As CallBackFunction
    Private WithEvents bkTMOWkr As BackgroundTimeOutWorker

    Friend writeTh As System.Threading.Thread
    Friend blnWriting As Boolean = False

#End Region

#Region " Explicit Calls "

    Friend Sub AbortThread()
        writeTh.Abort()
    End Sub

    Friend Sub StartWrite(ByVal buffer As String)
        ' Starts only when no thread of this object is running and the time-out is idle.
        If IsNothing(writeTh) OrElse (Not (writeTh.ThreadState = Threading.ThreadState.Running)) AndAlso (IsNothing(bkTMOWkr) OrElse Not bkTMOWkr.IsBusy) Then
            writeTh = New System.Threading.Thread(AddressOf iWrite)

            ' The time-out starts before the thread.
            If (IsNothing(bkTMOWkr) = False) Then
                bkTMOWkr.TimeOut_ms = tmo_ms
                bkTMOWkr.StartTimeOut()
            End If

            ' Start(Object) hands the string to iWrite, which casts it back with CStr.
            writeTh.Start(buffer)
        End If

    End Sub

    Friend Function ThreadState() As Threading.ThreadState
        If IsNothing(writeTh) Then
            Return (Threading.ThreadState.Stopped)
        Else
            Return (writeTh.ThreadState)
        End If
    End Function

    Friend Sub iWrite(ByVal objBuf As Object)
        Const FUNCTION_NAME As String = "iWrite"

        Dim stringBuf As String = CStr(objBuf)
        Dim cb_requested As Int32 = stringBuf.Length
        Dim reason As Int16 = 0
        Dim cb_written As Int32 = 0

        Try
            blnWriting = True
            Dim mySICL As New HID_SICL.HID_SICL.HID_SICL
            mySICL.iwrite_path(devPath, stringBuf, cb_requested, reason, cb_written)
            ' On success the callback receives the text that was sent, not a reply from the
            ' device.
            writeCallBack.Invoke(stringBuf)
            If IsNothing(bkTMOWkr) = False Then
                bkTMOWkr.CancelTimeOut()
            End If
        Catch ex As Threading.ThreadAbortException
        Catch ex As Exception
            ' Aborts from a time-out or Cancel are swallowed silently because those paths send
            ' their own message. Other failures are reported as 'iWrite: ' plus the error text.
            If IsNothing(bkTMOWkr) = False Then bkTMOWkr.CancelTimeOut()
            writeCallBack.Invoke(FUNCTION_NAME & ": " & ex.Message)
        Finally
            blnWriting = False
        End Try
    End Sub

    Private Sub bwTimeOut_TimedOut(ByVal sender As Object) Handles bkTMOWkr.TimedOut
        Dim stringBuf As String = DEVICE_CLEAR_COMMAND
        ' The blocked write is aborted, DCL is sent to the device, and then the caller is notified
        ' with the timed-out text.
        writeTh.Abort()
        Dim mySICL As New HID_SICL.HID_SICL.HID_SICL
        Dim bitbucket As Int32
        mySICL.iwrite_path(devPath, stringBuf, stringBuf.Length, 0, bitbucket)
        writeCallBack.Invoke(TIMOUT_MESSAGE & " bwTimeOut_TimedOut")
    End Sub

#End Region

#Region " Events "

    Public Sub New(new_writeCallBack As CallBackFunction)
        bkTMOWkr = Nothing
        writeCallBack = new_writeCallBack
    End Sub

    Public Delegate Sub CallBackFunction(ByVal txt As String)


    Friend Sub Cancel()
        Dim stringBuf As String = DEVICE_CLEAR_COMMAND
        If IsNothing(bkTMOWkr) = False Then bkTMOWkr.CancelTimeOut()
        If IsNothing(writeTh) = False Then writeTh.Abort()
        Dim mySICL As New HID_SICL.HID_SICL.HID_SICL
        Dim bitbucket As Int32
        mySICL.iwrite_path(devPath, stringBuf, stringBuf.Length, 0, bitbucket)
        writeCallBack.Invoke(TIMOUT_MESSAGE & " Cancel")
    End Sub

#End Region

#Region " Properties "
#End Region

#Region " Constructors "
    ''' <summary>
    ''' Assigning the WithEvents field connects bwTimeOut_TimedOut to this worker's TimedOut event.
    ''' </summary>
    Public Sub New(new_writeCallBack As CallBackFunction, new_bkTMOWkr As BackgroundTimeOutWorker)
        bkTMOWkr = new_bkTMOWkr
        writeCallBack = new_writeCallBack
    End Sub

#End Region

End Class
