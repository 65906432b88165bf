' Wraps one blocking SICL read so the caller can stop waiting after a time limit. iReadString
' clears the shared buffer, runs iRead on a new thread and waits on Join for tmo milliseconds.
' iRead reads from devPath into a space-padded buffer and passes the text back through stringBuf
' under readLock, so the two threads never touch it unlocked. No callback is used; the reply comes
' back through the ByRef argument.
Option Explicit On
Option Strict On

Public Class HID_SICL_semi_unthreaded_iread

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

    ''' <summary>
    ''' Handoff between the read thread and iReadString; it is only touched inside readLock and is
    ''' reset to Nothing before each read.
    ''' </summary>
    Private stringBuf As String
    Private readLock As New Object
    Private binBuf() As Byte
    Private readThread As System.Threading.Thread


#End Region

#Region " Explicit Calls "

    Friend Sub AbortThread()
        readTh.Abort()
    End Sub

    Private Sub iRead()
        Const FUNCTION_NAME As String = "iRead"

        Dim local_buf As String
        Dim cb_requested As Int32 = MAX_BUFFER_SIZE
        Dim cb_read As Int32 = 0
        Dim reason As Int32 = 0

        Try
            ' Sized to MAX_BUFFER_SIZE to match cb_requested; any part the device does not fill
            ' stays as spaces.
            local_buf = New String(" "c, MAX_BUFFER_SIZE)
            Dim mySICL As New HID_SICL.HID_SICL.HID_SICL
            mySICL.iread_path(devPath, local_buf, cb_requested, cb_read, reason)
            SyncLock readLock
                stringBuf = String.Copy(local_buf) ' to return data from function
            End SyncLock
            If Not IsNothing(bkTMOWkr) Then
                bkTMOWkr.CancelTimeOut()
            End If

        Catch ex As Exception
            Err.Clear()

        Finally
            blnReading = False
        End Try

    End Sub

    Friend Function iReadString(ByVal path As String, ByRef strRtn As String, ByVal tmo As Int32) As Boolean ' semi-un-threaded -- requires a double thread
        Const FUNCTION_NAME As String = "iReadString"
        SyncLock readLock
            stringBuf = Nothing
        End SyncLock

        readThread = New System.Threading.Thread(AddressOf iRead)
        readThread.Start()

        Try
            ' Join returns True only if iRead finished within tmo ms; if iRead failed before
            ' filling stringBuf, String.Copy throws on Nothing and the catch turns that into
            ' False.
            If readThread.Join(tmo) Then
                SyncLock readLock
                    strRtn = String.Copy(stringBuf)
                End SyncLock
                Return (True)
            End If
            ' On time-out the read thread is aborted rather than left blocked on the device.
            readThread.Abort()
        Catch ex As Exception
            readThread.Abort()
            Err.Clear()
        End Try
        Err.Clear()
        Return (False)
    End Function

#End Region

#Region " Events "

    Public Delegate Sub CallBackFunction(ByVal txt As String, ByVal status As Int32)
    Public Delegate Sub BinaryCallBackFunction(ByVal binBuf() As Byte, ByVal status As Int32)

#End Region

#Region " Properties "
#End Region

#Region " Constructors "

    Public Sub New() ' no callback -- iReadString starts another thread to do the iread
        ' does not call back on read
    End Sub

#End Region

End Class
