' Runs one HID_SICL iwrite_path call at a time on its own thread, optionally watched by a
' BackgroundTimeOutWorker. StartWrite starts the timer and then the thread. iWrite writes the
' buffer to devPath, stops the timer and passes either the buffer or the error message to the
' callback. If the timer expires first, bwTimeOut_TimedOut aborts the thread, sends the
' device-clear command and reports the timeout message; Cancel does the same on request.
Imports System.Threading

Namespace InteractiveIO_CS.InteractiveIO_VB
Public Class HID_SICL_threaded_iwrite

    Friend Const DEFAULT_TIME_OUT As Integer = 1000
    Friend Const MAX_BUFFER_SIZE As Integer = 65535
    Friend Const TIMOUT_MESSAGE As String = "write timed out"
    Friend Const DEVICE_CLEAR_COMMAND As String = "DCL"
    Public Delegate Sub CallBackFunction(ByVal txt As String)

    Private writeCallBack As CallBackFunction
    Private bkTMOWkr As BackgroundTimeOutWorker
    Friend writeTh As Thread
    Friend blnWriting As Boolean

    Friend Sub AbortThread()
        writeTh.Abort()
    End Sub

    ''' <summary>
    ''' Only a previous thread in exactly the Running state, or a busy timer, blocks a new write;
    ''' the call then returns without writing.
    ''' </summary>
    Friend Sub StartWrite(ByVal buffer As String)
        If writeTh IsNot Nothing Then
            If writeTh.ThreadState = System.Threading.ThreadState.Running Then
                Return
            ElseIf bkTMOWkr IsNot Nothing AndAlso bkTMOWkr.IsBusy() Then
                Return
            End If
        End If

        writeTh = New Thread(AddressOf iWrite)
        If bkTMOWkr IsNot Nothing Then
            ' Goes through the TimeOut_ms setter, so the default of 1000 is accepted, while a
            ' value of 50 or less keeps the timer's previous timeout.
            bkTMOWkr.TimeOut_ms = tmo_ms
            bkTMOWkr.StartTimeOut()
        End If

        writeTh.Start(buffer)
    End Sub

    Friend Function ThreadState() As System.Threading.ThreadState

        If writeTh Is Nothing Then
            Return System.Threading.ThreadState.Stopped
        Else
            Return writeTh.ThreadState
        End If
    End Function

    'HID_SICL equivalent to viWrite
    Friend Sub iWrite(objBuf As Object)
        Dim buffer As String = CType(objBuf, String)              'Convert buffer to string. 
        Dim bufSize As Integer = buffer.Length                'Set buffer size. 
        Dim flag As Short = 0
        Dim retAddr As Integer = 0
        Dim lret As Integer
        Dim cHID_SICL = New HID_SICL.HID_SICL.HID_SICL()

        Try
            blnWriting = True
            lret = cHID_SICL.iwrite_path(devPath, buffer, bufSize, flag, retAddr)
            ' Cancelling before the callback makes the timer end as cancelled, so TimedOut does
            ' not also fire for a finished write.
            If bkTMOWkr IsNot Nothing Then bkTMOWkr.CancelTimeOut()
            writeCallBack.Invoke(buffer)
        Catch ex As Exception When Not TypeOf ex Is ThreadAbortException
            If bkTMOWkr IsNot Nothing Then bkTMOWkr.CancelTimeOut()
            Try
                writeCallBack.Invoke(ex.Message)
            Catch
            End Try
        Finally
            blnWriting = False
        End Try
    End Sub

    Private Sub bwTimeOut_TimedOut(sender As Object)

        Dim buffer As String = DEVICE_CLEAR_COMMAND               'Convert buffer to string. 
        Dim bufSize As Integer = buffer.Length                'Set buffer size. 
        Dim flag As Short = 0
        Dim retAddr As Integer = 0
        Dim cHID_SICL = New HID_SICL.HID_SICL.HID_SICL()

        'Abort the write thread
        writeTh.Abort()
        cHID_SICL.iwrite_path(devPath, buffer, bufSize, flag, retAddr)

        writeCallBack.Invoke(TIMOUT_MESSAGE)
    End Sub

    Friend devPath As String = ""
    Friend tmo_ms As Integer = DEFAULT_TIME_OUT

    Public Sub New(new_writeCallBack As CallBackFunction)
        bkTMOWkr = Nothing
        writeCallBack = new_writeCallBack
    End Sub

    Friend Sub Cancel()
        Dim buffer As String = DEVICE_CLEAR_COMMAND               'Convert buffer to string. 
        Dim bufSize As Integer = buffer.Length                'Set buffer size. 
        Dim flag As Short = 0
        Dim retAddr As Integer = 0
        Dim cHID_SICL = New HID_SICL.HID_SICL.HID_SICL()

        If bkTMOWkr IsNot Nothing Then
            bkTMOWkr.CancelTimeOut()
        End If

        If writeTh IsNot Nothing Then
            writeTh.Abort()
        End If
        cHID_SICL.iwrite_path(devPath, buffer, bufSize, flag, retAddr)
        writeCallBack.Invoke(TIMOUT_MESSAGE)
    End Sub

    ''' <summary>
    ''' Only TimedOut is handled. new_bkTMOWkr must not be Nothing, because AddHandler dereferences
    ''' it.
    ''' </summary>
    Public Sub New(new_writeCallBack As CallBackFunction, new_bkTMOWkr As BackgroundTimeOutWorker)
        bkTMOWkr = new_bkTMOWkr
        AddHandler bkTMOWkr.TimedOut, AddressOf bwTimeOut_TimedOut
        writeCallBack = new_writeCallBack
    End Sub

End Class
End Namespace
