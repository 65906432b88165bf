' Sends text commands to one device path through two HID_SICL instances and returns or raises the
' device's answer under a timeout. SendCommand stores the command and picks write-only or
' write-then-read by whether it contains "?". In threaded mode it starts Threaded_WithTMO on
' _tmoThread, returns at once, and the result arrives later through ReadReturn; in unthreaded mode
' it calls Unthreaded_WithTMO and returns the result. Both timed methods start a worker that fills
' the shared _rtnStruct and wait for it for tmo milliseconds; on expiry they send ABORT and DCL
' through the second instance and report TIMEDOUT. Abort stops the three thread fields and closes
' the main instance, which SendCommand reopens on its next call.
Option Strict Off
Option Explicit On
Imports System.Threading
Imports HID_SICL
'********************************************************
' Class Name: C_iWrite_iRead
'
' Purpose: This class provides the ability to do all read/write calls to a specific device
' through the HID_SICL windows library.  The class is essentially a wrapper to provide 
' asynchronous and synchronous operation with a timeout similar to true visa 488.2 and SICL statements.
' The class provides an event based system to notify the app of timeout read events
' from asynchronous calls.
'
' Available Properties:
'   DevicePath : set to the path of the device to talk to
'   tmo : the timeout period in MS after which control is returned to the calling app
'
' Available Methods:
'   SendCommand : Use to send a command; commands containing "?" are queries and read a value back
'   SendAbortDCL : Use to send the abort and device clear commands to the device
'   CancelAllCommands : Use to cancel any outstanding waiting read calls
'   ShowLog : Use to show the command log.  This feature is completely optional - once shown, valuable
'   information about what commands were sent to the instrument and what values were returned.
'   ShutDown : Use to stop all outstanding calls and close the device
'
' Available Events (see below for information) :
'   ReadReturn : triggered whenever a threaded command returns a value, aborted or timed out
'
' Version 1.0: Initial Release
'********************************************************

Public Class C_iWrite_iRead

    ' SendCommand is built on two kinds of commands
    ' A write only command will not return anything so a programmer will not have to check for any buffers and wait
    ' for data to be present before returning.  It is simply a binary command (SCPI or otherwise) that instructs
    ' the device to do a specific action and then returns nothing.
    ' A query command (containing "?") will send the command for the device to prepare any data for reading back
    ' and then send the HID_SICL read command.


    Public Const IDX_FORMAT As String = "000000"

    Public Const OUT_PTR As String = "→"
    Public Const IN_PTR As String = "←"

    ''' <summary>
    ''' Each notice ends in vbNewLine so it appends as a line of its own; END_TIMER_NOTICE is a
    ''' composite format string whose {0} takes a command count and {1} a time in milliseconds.
    ''' </summary>
    Public Const START_TIMER_NOTICE As String = "*** starting timer" & vbNewLine
    Public Const END_TIMER_NOTICE As String = "*** elapsed time for {0} commands: {1} ms" & vbNewLine
    Public Const NULL_STRING_ERROR_NOTICE As String = "*** Error - Cannot send null string" & vbNewLine
    Public Const COMMAND_ABORTED_NOTICE As String = "*** Command aborted - no return" & vbNewLine

    ''' <summary>
    ''' These two texts are written as plain commands by SendAbort and SendDCL, always through
    ''' _dcl_ifcsicl rather than ifcsicl.
    ''' </summary>
    Public Const DCL_CMD As String = "DCL"
    Public Const ABORT_CMD As String = "ABORT"

    ''' <summary>
    ''' DFLT_REPEATS bounds the retry loop for unthreaded queries that come back empty; DFLT_TIMEOUT
    ''' is the starting value of tmo, in milliseconds.
    ''' </summary>
    Public Const DFLT_REPEATS As Integer = 10
    Public Const DFLT_TIMEOUT As Integer = 1000
    Public Const DFLT_MEASUREMENT_LATENCY As Integer = 50
    ''' <summary>
    ''' Passed as the read length to iread_path_binary; the unthreaded worker also sizes its buffer
    ''' from it.
    ''' </summary>
    Public Const MAX_BUFFER_SIZE As Integer = 65535
    ''' <summary>
    ''' Raised only from Threaded_WithTMO, which runs on _tmoThread, so handlers run off the
    ''' caller's thread.
    ''' </summary>
    Public Event ReadReturn(ByVal rtnVal As ReturnStruct)

    Private _devPath As String = Nothing
    Private WithEvents _callBackForm As frmSensor
    ''' <summary>
    ''' Mode of the current command, written by SendCommand before any worker starts and read by the
    ''' workers and Threaded_WithTMO.
    ''' </summary>
    Private _wr As WRCONTROL
    ''' <summary>
    ''' Replaced by every SendCommand call; the workers read it rather than taking a parameter.
    ''' </summary>
    Private _cmd As String
    Private _tmo As Integer = DFLT_TIMEOUT
    Private _tmoThread As System.Threading.Thread
    ''' <summary>
    ''' Carries every command and read; Abort closes it and sets it to Nothing, and SendCommand
    ''' creates it again on demand.
    ''' </summary>
    Private ifcsicl As HID_SICL.HID_SICL.HID_SICL
    Private _thWkr As Threading.Thread
    Private _unthWkr As Threading.Thread
    ''' <summary>
    ''' Result shared between a worker and the method waiting on it; both of them call Reset on it
    ''' before a command runs.
    ''' </summary>
    Private _rtnStruct As ReturnStruct = Nothing
    ''' <summary>
    ''' Used only for ABORT and DCL, so those writes never go through the instance a timed-out
    ''' worker may still be using.
    ''' </summary>
    Private _dcl_ifcsicl As HID_SICL.HID_SICL.HID_SICL
    Private WithEvents frmCmdLog As frmCommandLog
    ''' <summary>
    ''' Turned on by the log form's LogOpen event and off by LogClosed; each log call also checks
    ''' that frmCmdLog is not Nothing.
    ''' </summary>
    Private blnLogCmds As Boolean = False

    Friend Property tmo() As Integer
        Get
            Return _tmo
        End Get
        Set(ByVal Value As Integer)
            ' Zero or negative values are ignored, so setting -5 leaves the timeout at its
            ' previous value, for example 1000.
            If Value > 0 Then
                _tmo = Value
            End If
        End Set
    End Property

    Friend Property DevicePath() As String
        Get
            Return _devPath
        End Get
        Set(ByVal Value As String)
            _devPath = Value
        End Set
    End Property

    Private Sub SendAbort()
        Dim rtnLen As Integer = 0
        If (Not IsNothing(_dcl_ifcsicl)) Then
            If blnLogCmds Then
                If Not IsNothing(frmCmdLog) Then
                    frmCmdLog.LogCommand("Unth", "W", ABORT_CMD)
                End If
            End If
            _dcl_ifcsicl.iwrite_path(_devPath, ABORT_CMD, ABORT_CMD.Length, 0, rtnLen)
        End If

    End Sub

    Private Sub SendDCL()
        Dim rtnLen As Integer = 0
        If (Not IsNothing(_dcl_ifcsicl)) Then
            If blnLogCmds Then
                If Not IsNothing(frmCmdLog) Then
                    frmCmdLog.LogCommand("Unth", "W", DCL_CMD)
                End If
            End If
            _dcl_ifcsicl.iwrite_path(_devPath, DCL_CMD, DCL_CMD.Length, 0, rtnLen)
        End If

    End Sub

    ''' <summary>
    ''' ABORT is sent before DCL; each step does nothing if _dcl_ifcsicl is Nothing.
    ''' </summary>
    Friend Sub SendAbortDCL()
        SendAbort()
        SendDCL()
    End Sub

    ''' <summary>
    ''' Runs on _thWkr. Every exception, including a missing device path or an empty command, is
    ''' caught below and turned into TIMEDOUT, because no caller on this thread could catch it.
    ''' </summary>
    Private Sub Threaded_Send()
        Dim status As Integer
        Dim tmpBuf As String
        Dim rtnStr As String
        Dim blnReadCmd As Boolean = False
        Dim binData() As Byte
        Dim sTemp As String = New String(CChar(" "), MAX_BUFFER_SIZE)
        Dim rtnLen As Integer = 0
        Dim ActualTransferCount As Integer = 0

        Try
            ' _wr is written by SendCommand on the caller's thread before this thread starts.
            ' (Thread.VolatileRead took a boxed copy here, no more than a plain read, and Mono's JIT
            ' cannot compile it.)
            If _wr = WRCONTROL.WR_QUIT Then
                GoTo SenderExit
            End If
            If _devPath = Nothing Then
                Throw New Exception("C_iWrite_iRead DevicePath not set")
            End If

            _rtnStruct.Reset()

            blnReadCmd = False

            ' blnReadCmd is set only for WRITE_ONLY and WRITE_THEN_READ; for any other value of
            ' _wr nothing is sent and rtnType keeps the value Reset gave it.
            If _wr = WRCONTROL.WRITE_ONLY Or _wr = WRCONTROL.WRITE_THEN_READ Then
                If IsNothing(_cmd) Then
                    Throw New Exception("C_iWrite_iRead - Command cannot be a null string")
                End If
                ' Trim makes a whitespace-only command such as "  " fail in the same way as an
                ' empty one.
                If _cmd.Trim.Length = 0 Then
                    Throw New Exception("C_iWrite_iRead - Command cannot be a zero length string")
                End If
                blnReadCmd = True
            End If

            If blnReadCmd Then
                Select Case _wr
                    Case WRCONTROL.WRITE_ONLY
                        If blnLogCmds Then
                            If Not IsNothing(frmCmdLog) Then
                                frmCmdLog.LogCommand("Th", "W", _cmd)
                            End If
                        End If
                        ifcsicl.iwrite_path(_devPath, _cmd, _cmd.Length, 0, rtnLen)
                        ' A write-only command reads nothing back and reports NO_RETURN.
                        Thread.VolatileWrite(_rtnStruct.rtnType, RETURN_TYPES.NO_RETURN)
                    Case WRCONTROL.WRITE_THEN_READ
                        If blnLogCmds Then
                            If Not IsNothing(frmCmdLog) Then
                                frmCmdLog.LogCommand("Th", "W", _cmd)
                            End If
                        End If
                        ifcsicl.iwrite_path(_devPath, _cmd, _cmd.Length, 0, rtnLen)
                        ReDim binData(-1)
                        ifcsicl.iread_path_binary(_devPath, binData, MAX_BUFFER_SIZE, status, ActualTransferCount)
                        ' The first byte decides the reply type: a reply starting with "#" is kept
                        ' as raw bytes in binaryData, while one like "+1.23E+00" is decoded as an
                        ' ASCII string.
                        tmpBuf = System.Text.Encoding.ASCII.GetString(binData, 0, 1)
                        If tmpBuf.Trim <> "#" Then
                            rtnStr = System.Text.Encoding.ASCII.GetString(binData)
                            _rtnStruct.rtnType = RETURN_TYPES.STRING_RETURN
                            ' Trim(NullChar) strips only NUL padding at both ends; other
                            ' characters, such as a trailing line feed, stay in rtnData.
                            _rtnStruct.rtnData = rtnStr.Trim(ControlChars.NullChar)
                            _rtnStruct.status = status
                        Else
                            _rtnStruct.rtnType = RETURN_TYPES.BINARY_RETURN
                            _rtnStruct.binaryData = binData
                            _rtnStruct.status = status
                        End If
                        If blnLogCmds Then
                            If Not IsNothing(frmCmdLog) Then
                                frmCmdLog.LogCommand("Th", "R", _rtnStruct.rtnData)
                            End If
                        End If
                    Case WRCONTROL.WR_ABORT
                        If blnLogCmds Then
                            If Not IsNothing(frmCmdLog) Then
                                frmCmdLog.LogCommand("Th", "W", _cmd)
                            End If
                        End If
                        ifcsicl.iwrite_path(_devPath, _cmd, _cmd.Length, 0, rtnLen)
                        Thread.VolatileWrite(_rtnStruct.rtnType, RETURN_TYPES.ABORT)
                End Select

            End If

SenderExit:

        Catch ex As Exception
            ' The waiting Threaded_WithTMO still raises this struct if the join succeeds, so a
            ' failed command is reported as TIMEDOUT.
            Thread.VolatileWrite(_rtnStruct.rtnType, RETURN_TYPES.TIMEDOUT)
        End Try
    End Sub

    ''' <summary>
    ''' Runs on _tmoThread: it starts the worker, waits up to tmo milliseconds, and each of its
    ''' paths ends by raising ReadReturn.
    ''' </summary>
    Private Sub Threaded_WithTMO()

        _rtnStruct.Reset()
        _thWkr = New Threading.Thread(AddressOf Threaded_Send)
        _thWkr.Start()
        Try
            ' If the worker finishes in time, the shared _rtnStruct is raised; in WR_ABORT mode
            ' its rtnType is forced to ABORT first.
            If _thWkr.Join(tmo) Then
                If _wr <> WRCONTROL.WR_ABORT Then
                    RaiseEvent ReadReturn(_rtnStruct)
                Else
                    _rtnStruct.rtnType = RETURN_TYPES.ABORT
                    RaiseEvent ReadReturn(_rtnStruct)
                End If
            Else
                ' On expiry the worker is left running and a separate local struct marked TIMEDOUT
                ' is raised. With tmo = 1000 and a silent device, ABORT and DCL go out after about
                ' one second, followed by the event.
                Dim returnStruct As ReturnStruct = Nothing
                SendAbortDCL()
                returnStruct.Reset()
                returnStruct.rtnType = RETURN_TYPES.TIMEDOUT
                RaiseEvent ReadReturn(returnStruct)
            End If
        Catch ex As Exception
            ' A failure while waiting is reported in the same way as an expired wait: ABORT, DCL,
            ' then TIMEDOUT.
            Dim returnStruct As ReturnStruct = Nothing
            SendAbortDCL()
            returnStruct.Reset()
            returnStruct.rtnType = RETURN_TYPES.TIMEDOUT
            RaiseEvent ReadReturn(returnStruct)
        End Try


    End Sub

    ''' <summary>
    ''' Runs on _unthWkr and repeats the checks of Threaded_Send, except that exceptions are
    ''' swallowed instead of being turned into TIMEDOUT.
    ''' </summary>
    Private Sub Unthreaded_Send()
        Dim status As Integer
        Dim tmpBuf As String
        Dim rtnStr As String
        Dim blnReadCmd As Boolean = False
        Dim binData() As Byte
        Dim sTemp As String = New String(CChar(" "), MAX_BUFFER_SIZE)
        Dim rtnLen As Integer = 0
        Dim ActualTransferCount As Integer = 0

        Try

            If _wr = WRCONTROL.WR_QUIT Then
                GoTo SenderExit
            End If

            If _devPath = Nothing Then
                Throw New Exception("C_iWrite_iRead DevicePath not set")
            End If

            _rtnStruct.Reset()

            blnReadCmd = False

            If _wr = WRCONTROL.WRITE_ONLY Or _wr = WRCONTROL.WRITE_THEN_READ Then
                If IsNothing(_cmd) Then
                    Throw New Exception("C_iWrite_iRead - Command cannot be a null string")
                End If
                If _cmd.Trim.Length = 0 Then
                    Throw New Exception("C_iWrite_iRead - Command cannot be a zero length string")
                End If
                blnReadCmd = True
            End If

            Dim crap As String = IIf(_wr = WRCONTROL.WRITE_ONLY, "WRITE_ONLY", "WRITE_THEN_READ")

            If blnReadCmd Then

                Select Case _wr
                    Case WRCONTROL.WRITE_ONLY
                        If blnLogCmds Then
                            If Not IsNothing(frmCmdLog) Then
                                frmCmdLog.LogCommand("Unth", "W", _cmd)
                            End If
                        End If
                        ifcsicl.iwrite_path(_devPath, _cmd, _cmd.Length, 0, rtnLen)
                        _rtnStruct.rtnType = RETURN_TYPES.NO_RETURN
                    Case WRCONTROL.WRITE_THEN_READ
                        If blnLogCmds Then
                            If Not IsNothing(frmCmdLog) Then
                                frmCmdLog.LogCommand("Unth", "W", _cmd)
                            End If
                        End If
                        ifcsicl.iwrite_path(_devPath, _cmd, _cmd.Length, 0, rtnLen)
                        ' An upper bound of MAX_BUFFER_SIZE gives 65536 zeroed bytes, one more
                        ' than the read length passed to the call.
                        ReDim binData(MAX_BUFFER_SIZE)
                        ifcsicl.iread_path_binary(_devPath, binData, MAX_BUFFER_SIZE, status, ActualTransferCount)
                        tmpBuf = System.Text.Encoding.ASCII.GetString(binData, 0, 1)
                        If tmpBuf.Trim <> "#" Then
                            ' The whole buffer is decoded, so positions left unread stay as NUL
                            ' characters, which the Trim below removes.
                            rtnStr = System.Text.Encoding.ASCII.GetString(binData)
                            _rtnStruct.rtnType = RETURN_TYPES.STRING_RETURN
                            _rtnStruct.rtnData = rtnStr.Trim(ControlChars.NullChar)
                            _rtnStruct.status = status
                        Else
                            _rtnStruct.rtnType = RETURN_TYPES.BINARY_RETURN
                            _rtnStruct.binaryData = binData
                            _rtnStruct.status = status
                        End If
                        If blnLogCmds Then
                            If Not IsNothing(frmCmdLog) Then
                                frmCmdLog.LogCommand("Unth", "R", _rtnStruct.rtnData)
                            End If
                        End If
                End Select

            End If

' Any exception above lands in the empty Catch below, so the caller gets _rtnStruct in whatever
' state it was in when the exception was thrown.
SenderExit:

        Catch ex As Exception

        End Try

    End Sub

    ''' <summary>
    ''' Same wait as Threaded_WithTMO, but it blocks the caller for up to tmo milliseconds and
    ''' returns the result instead of raising it.
    ''' </summary>
    Private Function Unthreaded_WithTMO() As ReturnStruct

        _rtnStruct.Reset()
        _unthWkr = New Threading.Thread(AddressOf Unthreaded_Send)
        _unthWkr.Start()

        If _unthWkr.Join(tmo) Then
            Return _rtnStruct
        Else
            ' On expiry the worker is not stopped; ABORT and DCL go out through the second
            ' instance, and a separate struct marked TIMEDOUT is returned.
            Dim returnStruct As ReturnStruct = Nothing
            SendAbortDCL()
            returnStruct.Reset()
            returnStruct.rtnType = RETURN_TYPES.TIMEDOUT
            Return returnStruct
        End If

    End Function

    Friend Function SendCommand(ByVal threaded As THREADING_MODEL, ByVal cmd As String) As ReturnStruct
        Dim thisException As Boolean = False
        _cmd = cmd
        ' "?" anywhere in the text selects a read, so "*IDN?" is a query and "*RST" is write-only;
        ' a Nothing cmd throws here before any worker check runs.
        If _cmd.Contains("?") Then
            Thread.VolatileWrite(_wr, WRCONTROL.WRITE_THEN_READ)
        Else
            Thread.VolatileWrite(_wr, WRCONTROL.WRITE_ONLY)
        End If

        Try
            ' Recreates ifcsicl after Abort has cleared it; if construction or iinit throws, one
            ' more attempt is made below, and a second failure is swallowed.
            If IsNothing(ifcsicl) Then
                ifcsicl = New HID_SICL.HID_SICL.HID_SICL()
                ifcsicl.iinit()
            End If
        Catch ex As Exception
            ifcsicl = Nothing
            thisException = True
        End Try

        If thisException Then
            Try
                If IsNothing(ifcsicl) Then
                    ifcsicl = New HID_SICL.HID_SICL.HID_SICL()
                    ifcsicl.iinit()
                End If
            Catch ex As Exception
            End Try

        End If

        ' Threaded calls return NO_RETURN at once; the real outcome comes later through
        ' ReadReturn.
        If threaded = THREADING_MODEL.THREADED Then
            Dim returnStruct As ReturnStruct = Nothing
            _tmoThread = New Threading.Thread(AddressOf Threaded_WithTMO)
            _tmoThread.Start()
            returnStruct.Reset()
            returnStruct.rtnType = RETURN_TYPES.NO_RETURN
            Return returnStruct
        Else
            Dim returnStruct As ReturnStruct = Nothing

            If _cmd.Contains("?") = True Then
                returnStruct = Unthreaded_WithTMO()
                ' When rtnData is Nothing, rtnData?.Length = 0 evaluates to Nothing, which If
                ' treats as False, so the result is returned at once; only an empty string starts
                ' the retries.
                If returnStruct.rtnData?.Length = 0 Then
                    ' Each retry waits 250 ms, then closes and re-initialises ifcsicl, and runs
                    ' the query again. With defaults the worst case is 1000 + 10 × (250 + 1000) =
                    ' 13500 ms.
                    For kx As Integer = 1 To DFLT_REPEATS
                        Try


                            System.Threading.Thread.Sleep(250)
                            ifcsicl.iclose()
                            ifcsicl.iinit()

                        Catch ex As Exception

                        End Try
                        returnStruct = Unthreaded_WithTMO()
                        If returnStruct.rtnData?.Length > 0 Then
                            Exit For

                        End If

                    Next

                Else

                    Return returnStruct
                End If

                ' Still empty after all retries: if a debugger is attached it breaks here, and the
                ' empty result is returned either way.
                If returnStruct.rtnData?.Length = 0 Then
                    If Debugger.IsAttached Then Debugger.Break()
                End If

                Return returnStruct
            Else
                Return Unthreaded_WithTMO()
            End If


        End If

    End Function

    ''' <summary>
    ''' Only one log form exists at a time; logging begins when that form raises LogOpen, not at
    ''' Show.
    ''' </summary>
    Friend Sub ShowLog(ByVal title As String)
        If IsNothing(frmCmdLog) Then
            frmCmdLog = New frmCommandLog
            frmCmdLog.Title = title
            frmCmdLog.Show()
        End If
    End Sub

    Private Sub frmCmdLog_LogClosed() Handles frmCmdLog.LogClosed
        ' Clearing the field lets the next ShowLog create a new form.
        frmCmdLog = Nothing
        blnLogCmds = False
    End Sub

    Private Sub frmCmdLog_LogOpen() Handles frmCmdLog.LogOpen
        blnLogCmds = True
    End Sub

    ''' <summary>
    ''' Sends ABORT and DCL first, then stops each thread with a 100 ms join and ignores any
    ''' failure. It closes ifcsicl but leaves _dcl_ifcsicl open for later ABORT and DCL writes.
    ''' </summary>
    Friend Sub Abort()
        SendAbortDCL()
        Try
            If Not IsNothing(_tmoThread) Then
                _tmoThread.Abort()
                _tmoThread.Join(100)
                _tmoThread = Nothing
            End If
        Catch ex As Exception

        End Try

        Try
            If Not IsNothing(_thWkr) Then
                _thWkr.Abort()
                _thWkr.Join(100)
                _thWkr = Nothing
            End If
        Catch ex As Exception

        End Try

        Try
            If Not IsNothing(_unthWkr) Then
                _unthWkr.Abort()
                _unthWkr.Join(100)
                _unthWkr = Nothing
            End If
        Catch ex As Exception

        End Try

        If Not IsNothing(ifcsicl) Then
            ifcsicl.iclose()
            ifcsicl = Nothing
        End If

    End Sub

    ''' <summary>
    ''' Identical to Abort; because ifcsicl is closed, the next SendCommand initialises a new
    ''' instance.
    ''' </summary>
    Friend Sub CancelAllCommands()

        Abort()
    End Sub

    Friend Sub ShutDown()
        Abort()
    End Sub


    ''' <summary>
    ''' Both instances are initialised here, and tmo starts at DFLT_TIMEOUT until the caller sets
    ''' it.
    ''' </summary>
    Public Sub New(ByVal callbk As frmSensor, ByVal newDevPath As String)
        MyBase.New()
        ifcsicl = New HID_SICL.HID_SICL.HID_SICL()
        ifcsicl.iinit()
        _dcl_ifcsicl = New HID_SICL.HID_SICL.HID_SICL()
        _dcl_ifcsicl.iinit()
        _devPath = newDevPath
        _callBackForm = callbk
    End Sub

End Class
