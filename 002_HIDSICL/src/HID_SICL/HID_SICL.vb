' Drives HID devices through raw device handles, moving text and binary messages in 129-byte
' reports whose byte 2 marks a report as first (37), middle (43) or last (42). Writes trim and
' encode the text, add a one-byte terminator and split it into a first report, 120-byte middle
' reports and a last report, each followed by one read whose contents are ignored. Reads send a
' request report and keep writing and reading until a reply carries the 42 marker, then unpack
' each reply's ASCII length field and payload into one buffer. Devices are addressed by 1-based
' index into the shared colDeviceID collection or by path; id-based calls first run iinit, which
' calls FindHIDDevices once and sets InitHasBeenCalled.
Imports Microsoft.Win32
Imports System.Runtime.InteropServices
Imports System.Text
Imports System.IO
Namespace HID_SICL
''' <summary>
''' Registered for COM under a fixed GUID and ProgId; with ClassInterfaceType.None, COM clients
''' reach it only through the _HID_SICL interface, while .NET callers also see the other public
''' members.
''' </summary>
<Guid("3553E626-5D6C-49BA-ABA5-D251B06B0B0F")> _
<ClassInterface(ClassInterfaceType.None)> _
<ProgId("HID_SICL.HID_SICL")> _
Public Class HID_SICL
    Implements _HID_SICL
    ''' <summary>
    ''' Full report size: byte 0 is the report index, and the read paths keep the other 128 bytes as
    ''' one row of their reply table.
    ''' </summary>
    Private Const REPORT_LENGTH As Integer = 129
    Private Const BUFFER_DATA_LEN As Integer = 100


    ''' <summary>
    ''' Byte positions within a report. In the reports built and parsed here, byte 2 (INT16_CMD)
    ''' holds a one-byte marker, byte 3 an ASCII count of length digits, the digits start at byte 4
    ''' and the payload follows them; BYTE_END_OF_DATA (128) is the last report byte.
    ''' </summary>
    Private Enum ENUM_HeaderData
        BYTE_REPORT_INDEX 'report index
        BYTE_STATUS 'status, not really used
        INT16_CMD 'hid_sicl command
        INT16_BUFF_IDX = 4 ' index of buffer contained in report
        INT16_BUFF_CNT = 6 ' count of total buffers
        BYTE_START_OF_DATA = 8 'start of payload data
        BYTE_END_OF_DATA = 128
    End Enum


    Private Enum ENUM_Cmds
        SEND_SIMPLE_TYPES = 45
        GET_SIMPLE_TYPES
        SEND_MULTPLE_BUFFERS
        GET_MULTIPLE_BUFFERS
        SCPI_CMD_IN
        SCPI_CMD_OUT
        SCPI_ERR
    End Enum


    Private Enum ENUM_SimpleTypes
        ONE_BOOL
        ONE_LONG
        ONE_FLOAT
        ONE_STRING
        ONE_SCPI
    End Enum


    ''' <summary>
    ''' Writes a first-report header and returns in payloadIdx(0) where the payload starts. Example:
    ''' payloadCnt 25 gives '2' at byte 3, '2','5' at bytes 4-5 and payloadIdx 2+2+2 = 6. outBuff
    ''' must already be REPORT_LENGTH long: Array.Resize leaves a same-size array in place, so the
    ''' writes reach the caller's array, whereas any other size would resize only this local
    ''' reference.
    ''' </summary>
    Private Sub InsertIEE488HeaderIntoBuffer(ByVal devicePath As String, ByVal payloadIdx() As Short, ByVal payloadCnt As Integer, ByVal outBuff() As Byte)
        Array.Resize(outBuff, REPORT_LENGTH)
        outBuff(ENUM_HeaderData.BYTE_REPORT_INDEX) = 0
        outBuff(ENUM_HeaderData.BYTE_STATUS) = 0
        outBuff(ENUM_HeaderData.INT16_CMD) = 37
        Dim cnt() As Byte = Encoding.ASCII.GetBytes(payloadCnt.ToString)
        Dim whyidxlen() As Byte = Encoding.ASCII.GetBytes(cnt.Length.ToString.Trim)
        Buffer.BlockCopy(whyidxlen, 0, outBuff, 3, whyidxlen.Length)
        Buffer.BlockCopy(cnt, 0, outBuff, 4, cnt.Length)
        payloadIdx(0) = ENUM_HeaderData.INT16_CMD + 2 + cnt.Length
    End Sub
    ''' <summary>
    ''' Builds the same header as InsertIEE488HeaderIntoBuffer but leaves payloadIdx unset, so a
    ''' caller must work out the payload offset itself (4 plus the digit count).
    ''' </summary>
    Private Sub InsertIEE488HeaderIntoFirstWriteBuffer(ByVal devicePath As String, ByVal payloadIdx() As Short, ByVal payloadCnt As Integer, ByVal outBuff() As Byte)
        Array.Resize(outBuff, REPORT_LENGTH)
        outBuff(ENUM_HeaderData.BYTE_REPORT_INDEX) = 0
        outBuff(ENUM_HeaderData.BYTE_STATUS) = 0
        outBuff(ENUM_HeaderData.INT16_CMD) = 37
        Dim cnt() As Byte = Encoding.ASCII.GetBytes(payloadCnt.ToString)
        Dim whyidxlen() As Byte = Encoding.ASCII.GetBytes(cnt.Length.ToString.Trim)
        Buffer.BlockCopy(whyidxlen, 0, outBuff, 3, whyidxlen.Length)
        Buffer.BlockCopy(cnt, 0, outBuff, 4, cnt.Length)
    End Sub

    ''' <summary>
    ''' Middle-report header: marker 43 and fixed bytes 3 to 6 in place of a computed length field,
    ''' so the payload starts at 7 and payloadCnt is not read. A 120-byte chunk then ends at byte
    ''' 126, inside the report.
    ''' </summary>
    Private Sub InsertIEEEHeaderIntoIntermediateWriteBuffer(ByVal payloadIdx() As Short, ByVal payloadCnt As Integer, ByVal outBuff() As Byte)
        Array.Resize(outBuff, REPORT_LENGTH)
        outBuff(ENUM_HeaderData.BYTE_REPORT_INDEX) = 0
        outBuff(ENUM_HeaderData.BYTE_STATUS) = 0
        outBuff(ENUM_HeaderData.INT16_CMD) = 43
        outBuff(3) = 51
        outBuff(4) = 49
        outBuff(5) = 50
        outBuff(6) = 48
        payloadIdx(0) = ENUM_HeaderData.INT16_CMD + 5
    End Sub

    ''' <summary>
    ''' Last-report header: marker 42, the value the read paths stop on, with the first header's
    ''' length-field layout carrying the whole message length rather than the remainder. It does not
    ''' set payloadIdx, so the caller keeps the offset left by the previous header builder.
    ''' </summary>
    Private Sub InsertIEEEHeaderIntoLastWriteBuffer(ByVal payloadIdx() As Short, ByVal payloadCnt As Integer, ByVal outBuff() As Byte)
        Array.Resize(outBuff, REPORT_LENGTH)
        outBuff(ENUM_HeaderData.BYTE_REPORT_INDEX) = 0
        outBuff(ENUM_HeaderData.BYTE_STATUS) = 0
        outBuff(ENUM_HeaderData.INT16_CMD) = 42
        Dim cnt() As Byte = Encoding.ASCII.GetBytes(payloadCnt.ToString)
        Dim whyidxlen() As Byte = Encoding.ASCII.GetBytes(cnt.Length.ToString.Trim)
        Buffer.BlockCopy(whyidxlen, 0, outBuff, 3, whyidxlen.Length)
        Buffer.BlockCopy(cnt, 0, outBuff, 4, cnt.Length)
    End Sub
    ''' <summary>
    ''' Parses one row of a reply table whose rows hold report bytes 1 to 128, so row index = report
    ''' index - 1. Row index 2 is the ASCII digit count, turned into a number by subtracting 48 and
    ''' forced to 0 outside 0..125; that many digits from row index 3 are parsed into
    ''' payloadLength(0), giving 0 for unparsable or non-positive text, and payloadOffset(0) is the
    ''' index right after them. Example: count '2' and digits "25" give offset 5 and length 25.
    ''' </summary>
    Private Sub getIEEE488PayloadOffsetAndLength(ByVal payloadNumber As Integer, ByVal payloadOffset() As Integer, ByVal payloadLength() As Integer, ByVal inBuff(,) As Byte)
        Dim scpiLenASCII() As Byte = New Byte() {0}
        Dim scpiLengthIdxLen As Int16 = CInt(inBuff(payloadNumber, ENUM_HeaderData.INT16_CMD)) - 48
        If scpiLengthIdxLen < 0 OrElse scpiLengthIdxLen > REPORT_LENGTH - 2 - ENUM_HeaderData.INT16_CMD Then scpiLengthIdxLen = 0
        Array.Resize(scpiLenASCII, CInt(scpiLengthIdxLen))
        ' Buffer.BlockCopy treats the 2-D array as flat row-major bytes, so row r starts at r *
        ' 128.
        Buffer.BlockCopy(inBuff, ((payloadNumber * (REPORT_LENGTH - 1)) + ENUM_HeaderData.INT16_CMD + 1), scpiLenASCII, 0, scpiLengthIdxLen)
        payloadOffset(0) = ENUM_HeaderData.INT16_CMD + 1 + scpiLengthIdxLen

        Dim len As String = System.Text.Encoding.ASCII.GetChars(scpiLenASCII)
        Dim parsedLength As Integer
        If Integer.TryParse(len, parsedLength) AndAlso parsedLength > 0 Then
            payloadLength(0) = parsedLength
        Else
            payloadLength(0) = 0
        End If
    End Sub

    ''' <summary>
    ''' Clamps a copy to what remains of a 128-byte row after payloadStart and to the space left in
    ''' the destination, never below 0. Example: start 6, length 300, a 64536-byte destination at
    ''' index 0 gives min(300, 122, 64536) = 122; a negative request gives 0.
    ''' </summary>
    Private Function BoundedCopyLength(ByVal payloadStart As Integer, ByVal payloadLength As Integer, ByVal destLength As Integer, ByVal destIdx As Integer) As Integer
        Dim bounded As Integer = Math.Min(payloadLength, (REPORT_LENGTH - 1) - payloadStart)
        bounded = Math.Min(bounded, destLength - destIdx)
        Return Math.Max(0, bounded)
    End Function

    Public Event DeviceAddedOrRemoved()
    ''' <summary>
    ''' Raises DeviceAddedOrRemoved to subscribers; nothing in this class calls it.
    ''' </summary>
    Public Sub DeviceChanged()
        RaiseEvent DeviceAddedOrRemoved()
    End Sub
    ''' <summary>
    ''' Set once iinit has run; id-based entry points check it to initialise lazily, and irefresh
    ''' clears it while the device list is rebuilt.
    ''' </summary>
    Private InitHasBeenCalled As Boolean

    ''' <summary>
    ''' Reads one message from device id (1-based into colDeviceID) into buf and returns True once
    ''' any reply was read. A bad id returns False without touching buf; a handle that fails to open
    ''' still lets the assembly run over zeroed rows, copying nothing. returned ends as the total
    ''' length declared by the first reply, not the number of bytes copied.
    ''' </summary>
    Private Function genRead(ByVal id As Integer, ByRef buf() As Byte, ByVal bufLen As Integer, ByRef reason As Integer, ByRef returned As Integer) As Boolean
        genRead = False
        Dim retBufLen As Integer
        If Not InitHasBeenCalled Then
            iinit()
            InitHasBeenCalled = True
        End If
        ' bufLen serves only this check; the copy below is bounded by buf.Length.
        If bufLen > buf.Length Then Return False
        'Open a handle to the device
        If id > 0 And id <= colDeviceID.Count Then
            Dim device As DeviceID = CType(colDeviceID(id), DeviceID)

            ' Each reply is copied 128 bytes from inBuff index 1, so InputReportByteLength must be
            ' at least REPORT_LENGTH.
            Dim inBuff((device.InputReportByteLength) - 1) As Byte
            Dim outBuff((device.OutputReportByteLength) - 1) As Byte

            Dim ourCtlPocessName As String
            Dim FileStreamCTL As FileStream
            Dim FSsafehandlerCTL As SafeHandle
            Dim RNGCHKCTL As Integer

            Dim BuffUsed As Integer
            Dim T1CTL As Double
            ' Up to 1000 reply rows of 128 bytes each, report byte 0 dropped.
            Dim RetBuffCTL(999, REPORT_LENGTH - 2) As Byte
            ' The first request carries marker 37 and every later one marker 42; only the first
            ' INT16_CMD + 4 = 6 bytes go into outBuff, the rest stays zero.
            Dim scpihdrIEE488() As Byte = New Byte() {0, 0, &H25, &H31, &H30, &HA}
            Dim scpihdrIEE488_Final() As Byte = New Byte() {0, 0, &H2A, &H31, &H30, &HA}

            Dim payloadStartSub() As Integer = New Integer() {0}
            Dim payloadLengthSub() As Integer = New Integer() {0}
            Dim CTLFlag As Boolean

            Array.Clear(buf, 0, buf.Length)
            Array.Clear(outBuff, 0, outBuff.Length)

            Buffer.BlockCopy(scpihdrIEE488, 0, outBuff, 0, ENUM_HeaderData.INT16_CMD + 4)
            ' Opens an existing device for read and write access, shared with other readers and
            ' writers.
            FSsafehandlerCTL = CreateFile(device.Path, &HC0000000UI, FileShare.ReadWrite, IntPtr.Zero, FileMode.Open, 0, 0)
            If Not FSsafehandlerCTL.IsInvalid Then
                FileStreamCTL = New FileStream(FSsafehandlerCTL, IO.FileAccess.ReadWrite, outBuff.Length, False)
                Try
                For RNGCHKCTL = 0 To 999
                    If FileStreamCTL.CanWrite Then
                        ' From the second request on the header switches to the 42 marker; one
                        ' copy suffices because outBuff keeps it.
                        If RNGCHKCTL = 1 Then Buffer.BlockCopy(scpihdrIEE488_Final, 0, outBuff, 0, ENUM_HeaderData.INT16_CMD + 4)
                        FileStreamCTL.Write(outBuff, 0, outBuff.Length)
                        If FileStreamCTL.CanRead Then
                            returned = FileStreamCTL.Read(inBuff, 0, inBuff.Length)
                            Buffer.BlockCopy(inBuff, 1, RetBuffCTL, (REPORT_LENGTH - 1) * RNGCHKCTL, REPORT_LENGTH - 1)
                            genRead = True
                            ' A reply whose byte 2 is 42 is the last one and BuffUsed records its
                            ' row. If none arrives within 1000 reports, BuffUsed stays 0 and only
                            ' row 0 is assembled.
                            If inBuff(ENUM_HeaderData.INT16_CMD) = 42 Then
                                BuffUsed = RNGCHKCTL
                                Exit For
                            Else
                                genRead = True
                            End If
                        Else
                            genRead = False
                            Exit For
                        End If
                    Else
                        genRead = False
                        Exit For
                    End If
                Next
                Finally
                ' Runs on every exit from the loop, including an exception from Write or Read,
                ' which then reaches the caller.
                If FileStreamCTL IsNot Nothing Then FileStreamCTL.Close()
                If FSsafehandlerCTL IsNot Nothing And Not FSsafehandlerCTL.IsInvalid Then
                    FSsafehandlerCTL.Close()

                End If
                End Try

            End If

            'Write the data into the output buffer

            Dim buffIdx As Integer
            buffIdx = 0
            Dim bigi As Integer
            ' Row 0 declares the total message length, which is what returned reports.
            getIEEE488PayloadOffsetAndLength(0, payloadStartSub, payloadLengthSub, RetBuffCTL)
            returned = payloadLengthSub(0)

            For bigi = 0 To BuffUsed
                getIEEE488PayloadOffsetAndLength(bigi, payloadStartSub, payloadLengthSub, RetBuffCTL)
                ' A declared length above 121 (128 - 7) cannot fit in one row, so the row is taken
                ' to its end. Example: start 7, declared 300 gives 128 - 7 = 121 bytes.
                If payloadLengthSub(0) > (ENUM_HeaderData.BYTE_END_OF_DATA - 7) Then
                    payloadLengthSub(0) = (ENUM_HeaderData.BYTE_END_OF_DATA - payloadStartSub(0))
                End If
                payloadLengthSub(0) = BoundedCopyLength(payloadStartSub(0), payloadLengthSub(0), buf.Length, buffIdx)
                ' Row bigi starts at flat offset bigi * 128; buffIdx advances by what was copied,
                ' so rows join without gaps.
                Buffer.BlockCopy(RetBuffCTL, (bigi * (REPORT_LENGTH - 1)) + payloadStartSub(0), buf, buffIdx, payloadLengthSub(0))
                buffIdx = buffIdx + (payloadLengthSub(0))

            Next
            Return genRead
        End If
    End Function

    ''' <summary>
    ''' Same read sequence as genRead but on a device path with fixed 129-byte buffers and no
    ''' initialisation. It pauses 10 ms before each read, returns False if the path cannot be
    ''' opened, sets reason to the status byte of the first reply (row index 0), and returns True
    ''' after assembly even when the loop ended early on a stream that could not write or read.
    ''' </summary>
    Private Function genRead_path(ByVal path As String, ByRef buf() As Byte, ByVal bufLen As Integer, ByRef reason As Integer, ByRef returned As Integer) As Boolean
        genRead_path = False
        Dim retBufLen As Integer

        Dim inBuff(REPORT_LENGTH - 1) As Byte
        Dim outBuff(REPORT_LENGTH - 1) As Byte

        Dim ourCtlPocessName As String
        Dim FileStreamCTL As FileStream
        Dim FSsafehandlerCTL As SafeHandle
        Dim RNGCHKCTL As Integer

        Dim BuffUsed As Integer
        Dim T1CTL As Double
        Dim RetBuffCTL(999, REPORT_LENGTH - 2) As Byte
        Dim scpihdrIEE488() As Byte = New Byte() {0, 0, &H25, &H31, &H30, &HA}
        Dim scpihdrIEE488_Final() As Byte = New Byte() {0, 0, &H2A, &H31, &H30, &HA}

        Dim payloadStartSub() As Integer = New Integer() {0}
        Dim payloadLengthSub() As Integer = New Integer() {0}
        Dim CTLFlag As Boolean

        Array.Clear(buf, 0, buf.Length)
        Array.Clear(outBuff, 0, outBuff.Length)

        Buffer.BlockCopy(scpihdrIEE488, 0, outBuff, 0, ENUM_HeaderData.INT16_CMD + 4)
        FSsafehandlerCTL = CreateFile(path, &HC0000000UI, FileShare.ReadWrite, IntPtr.Zero, FileMode.Open, 0, 0)
        If Not FSsafehandlerCTL.IsInvalid Then
            FileStreamCTL = New FileStream(FSsafehandlerCTL, IO.FileAccess.ReadWrite, outBuff.Length, False)
            Try
            For RNGCHKCTL = 0 To 999
                If FileStreamCTL.CanWrite Then
                    If RNGCHKCTL = 1 Then Buffer.BlockCopy(scpihdrIEE488_Final, 0, outBuff, 0, ENUM_HeaderData.INT16_CMD + 4)
                    FileStreamCTL.Write(outBuff, 0, outBuff.Length)

                    Dim rec1 As Integer
                    If FileStreamCTL.CanRead Then
                        Try
                            System.Threading.Thread.Sleep(10)
                            returned = FileStreamCTL.Read(inBuff, 0, inBuff.Length)
                        Catch ex As Exception
                            FileStreamCTL.Close()
                            FSsafehandlerCTL.Close()
                            Return False
                        End Try

                        Buffer.BlockCopy(inBuff, 1, RetBuffCTL, (REPORT_LENGTH - 1) * RNGCHKCTL, REPORT_LENGTH - 1)

                        If inBuff(ENUM_HeaderData.INT16_CMD) = 42 Then
                            BuffUsed = RNGCHKCTL
                            Exit For
                        End If
                    Else
                        Exit For
                    End If
                Else
                    Exit For
                End If
            Next
            Finally
            If FileStreamCTL IsNot Nothing Then FileStreamCTL.Close()
            If FSsafehandlerCTL IsNot Nothing And Not FSsafehandlerCTL.IsInvalid Then
                FSsafehandlerCTL.Close()

            End If
            End Try

        Else
            Return False
        End If

        'Write the data into the output buffer

        Dim buffIdx As Integer
        buffIdx = 0
        Dim bigi As Integer
        Dim waka As Integer
        getIEEE488PayloadOffsetAndLength(0, payloadStartSub, payloadLengthSub, RetBuffCTL)
        returned = payloadLengthSub(0)
        reason = RetBuffCTL(0, 0)
        For bigi = 0 To BuffUsed
            getIEEE488PayloadOffsetAndLength(bigi, payloadStartSub, payloadLengthSub, RetBuffCTL)
            If payloadLengthSub(0) > (ENUM_HeaderData.BYTE_END_OF_DATA - 7) Then
                payloadLengthSub(0) = (ENUM_HeaderData.BYTE_END_OF_DATA - payloadStartSub(0))
            End If
            payloadLengthSub(0) = BoundedCopyLength(payloadStartSub(0), payloadLengthSub(0), buf.Length, buffIdx)
            Buffer.BlockCopy(RetBuffCTL, (bigi * (REPORT_LENGTH - 1)) + payloadStartSub(0), buf, buffIdx, payloadLengthSub(0))
            waka = waka + payloadLengthSub(0).ToString
            buffIdx = buffIdx + (payloadLengthSub(0))
        Next
        Return True
    End Function

    ''' <summary>
    ''' Sends text in reports: trims it, encodes it as ASCII and appends one byte of value 10, so
    ''' the declared length is the text length + 1. Text under 120 bytes goes in one report with the
    ''' first header; longer text goes as a first report of 120 bytes, middle reports of 120 bytes
    ''' while at least 120 remain, then a last report with the rest and the terminator. reason and
    ''' returned are never assigned.
    ''' </summary>
    Private Function genWrite_path(ByVal path As String, ByRef buf As String, ByVal bufLen As Integer, ByRef reason As Integer, ByRef returned As Integer) As Boolean


        genWrite_path = False
        Dim retBufLen As Integer

        Dim outBuffendd() As Byte

        Dim ourCtlPocessName As String
        Dim FileStreamCTL As FileStream
        Dim FSsafehandlerCTL As SafeHandle
        Dim RNGCHKCTL As Integer
        Dim BuffUsed As Integer
        Dim T1CTL As Double

        Dim scpisybuml() As Byte = New Byte() {0}
        Dim BuffHolder() As Byte
        Dim seperator() As Byte
        ' REPORT_LENGTH-sized, as the header builders need for their writes to land in this array.
        ReDim BuffHolder(REPORT_LENGTH - 1)
        ReDim outBuffendd(REPORT_LENGTH - 1)
        Dim buffer_LEN As Short
        Dim payload_length As Short
        Dim payload_IDX() As Short = New Short() {0}

        Dim CTLFlag As Boolean
        buf = buf.Trim()

        scpisybuml(0) = 10
        Array.Clear(BuffHolder, 0, BuffHolder.Length)
        Dim wsteg() As Byte = Encoding.ASCII.GetBytes(buf)
        payload_length = wsteg.Length
        scpisybuml(0) = 10
        Array.Clear(BuffHolder, 0, BuffHolder.Length)
        buf = buf.Trim()
        wsteg = Encoding.ASCII.GetBytes(buf)
        payload_length = wsteg.Length
        ' Example: a 5-byte string declares 6, giving '1' at byte 3, '6' at byte 4, text at 5 to 9
        ' and the terminator at 10. The 119-byte maximum declares 120, puts text at 7 to 125 and
        ' ends at 126.
        If payload_length < 120 Then
            InsertIEE488HeaderIntoBuffer(path, payload_IDX, payload_length + 1, BuffHolder)
            Buffer.BlockCopy(wsteg, 0, BuffHolder, payload_IDX(0), payload_length)
            Buffer.BlockCopy(scpisybuml, 0, BuffHolder, payload_IDX(0) + payload_length, 1)
            FSsafehandlerCTL = CreateFile(path, &HC0000000UI, FileShare.ReadWrite, IntPtr.Zero, FileMode.Open, 0, 0)

            If Not FSsafehandlerCTL.IsInvalid Then
                FileStreamCTL = New FileStream(FSsafehandlerCTL, FileAccess.ReadWrite, BuffHolder.Length, False)
                If FileStreamCTL.CanWrite Then
                    Try
                        FileStreamCTL.Write(BuffHolder, 0, BuffHolder.Length)
                    Catch ex As Exception
                        FileStreamCTL.Close()
                        FSsafehandlerCTL.Close()
                        ' A failed single write closes the stream and handle and rethrows to the
                        ' caller.
                        Throw
                    End Try

                    Try

                        FileStreamCTL.Read(outBuffendd, 0, outBuffendd.Length)

                    Catch ex As Exception
                        genWrite_path = False

                        If FSsafehandlerCTL IsNot Nothing Then
                            FSsafehandlerCTL.Close()
                            Return genWrite_path
                        End If
                    End Try

                    genWrite_path = True

                End If

                If FileStreamCTL IsNot Nothing Then FileStreamCTL.Close()
                If FSsafehandlerCTL IsNot Nothing And Not FSsafehandlerCTL.IsInvalid Then
                    FSsafehandlerCTL.Close()

                End If

            End If
        Else
            Dim payloaddonecnt As Integer = 0
            FSsafehandlerCTL = CreateFile(path, &HC0000000UI, FileShare.ReadWrite, IntPtr.Zero, FileMode.Open, 0, 0)
            ' Example: 300 bytes declares 301, so payload_IDX is 2+2+3 = 7 and the first report
            ' carries text bytes 0..119 at report bytes 7..126.
            InsertIEE488HeaderIntoBuffer(path, payload_IDX, payload_length + 1, BuffHolder)
            ' Starts True as a running success flag: a failed write clears it, which ends the
            ' middle-report loop, and an unopenable path resets it to False below.
            genWrite_path = True
            If Not FSsafehandlerCTL.IsInvalid Then
                Buffer.BlockCopy(wsteg, 0, BuffHolder, payload_IDX(0), 120)
                payloaddonecnt = payloaddonecnt + 120
                FileStreamCTL = New FileStream(FSsafehandlerCTL, FileAccess.ReadWrite, BuffHolder.Length, False)
                If FileStreamCTL.CanWrite Then
                    Try
                        FileStreamCTL.Write(BuffHolder, 0, BuffHolder.Length)
                    Catch ex As Exception

                        genWrite_path = False
                    End Try


                    Try

                        FileStreamCTL.Read(outBuffendd, 0, outBuffendd.Length)

                    Catch ex As Exception

                        genWrite_path = False

                        If FSsafehandlerCTL IsNot Nothing Then
                            FSsafehandlerCTL.Close()
                            Return genWrite_path
                        End If
                    End Try
                End If
                ' Example: 300 bytes sends one middle report and stops with 60 left; 240 bytes
                ' sends one middle report and leaves 0.
                While genWrite_path And (wsteg.Length - payloaddonecnt) >= 120
                    Array.Clear(BuffHolder, 0, BuffHolder.Length)
                    InsertIEEEHeaderIntoIntermediateWriteBuffer(payload_IDX, payload_length + 1, BuffHolder)
                    Buffer.BlockCopy(wsteg, payloaddonecnt, BuffHolder, payload_IDX(0), 120)
                    payloaddonecnt = payloaddonecnt + 120
                    If FileStreamCTL.CanWrite Then
                        Try
                            FileStreamCTL.Write(BuffHolder, 0, BuffHolder.Length)
                        Catch ex As Exception

                            genWrite_path = False
                        End Try
                        Try

                            FileStreamCTL.Read(outBuffendd, 0, outBuffendd.Length)

                        Catch ex As Exception

                            genWrite_path = False
                            If FSsafehandlerCTL IsNot Nothing Then
                                FSsafehandlerCTL.Close()
                                Return genWrite_path
                            End If
                        End Try
                    End If
                End While


                Array.Clear(BuffHolder, 0, BuffHolder.Length)
                InsertIEEEHeaderIntoLastWriteBuffer(payload_IDX, payload_length + 1, BuffHolder)

                ' rem_length is 0 when the text length is a multiple of 120; the last report then
                ' carries only the terminator.
                Dim rem_length As Integer = wsteg.Length - payloaddonecnt

                If rem_length > 0 Then

                    Buffer.BlockCopy(wsteg, payloaddonecnt, BuffHolder, payload_IDX(0), rem_length)
                End If

                Buffer.BlockCopy(scpisybuml, 0, BuffHolder, payload_IDX(0) + rem_length, 1)

                If FileStreamCTL.CanWrite Then
                    Try
                        FileStreamCTL.Write(BuffHolder, 0, BuffHolder.Length)

                    Catch ex As Exception
                        genWrite_path = False
                    End Try


                    Try

                        FileStreamCTL.Read(outBuffendd, 0, outBuffendd.Length)

                    Catch ex As Exception
                        genWrite_path = False

                        If FSsafehandlerCTL IsNot Nothing Then
                            FSsafehandlerCTL.Close()
                            Return genWrite_path
                        End If
                    End Try

                End If

                If FileStreamCTL IsNot Nothing Then FileStreamCTL.Close()
                If FSsafehandlerCTL IsNot Nothing And Not FSsafehandlerCTL.IsInvalid Then
                    FSsafehandlerCTL.Close()
                End If
            Else
                genWrite_path = False
            End If
        End If

    End Function

    ''' <summary>
    ''' Unregisters every device notification and closes the shared callback form.
    ''' </summary>
    Public Sub iclose() Implements _HID_SICL.iclose
        UnregisterAllDevices()
        callBackFrm.Close()
    End Sub

    Public Function idevcount() As Integer Implements _HID_SICL.idevcount
        idevcount = colDeviceID.Count
    End Function

    ''' <summary>
    ''' idx is 1-based, like the Collection; outside 1..Count the ByRef outputs stay unchanged and
    ''' False is returned.
    ''' </summary>
    Public Function idevinfo(ByVal idx As Integer, ByRef sn As String, ByRef addr As Integer, ByRef path As String) As Boolean Implements _HID_SICL.idevinfo
        If idx >= 1 And idx <= colDeviceID.Count Then
            Dim d As DeviceID = CType(colDeviceID(idx), DeviceID)
            sn = d.SerNo
            addr = d.Address
            path = d.Path
            idevinfo = True
        Else
            idevinfo = False
        End If
    End Function

    ''' <summary>
    ''' Registers any given form's window for HID device-change notifications; the registration
    ''' handle comes back through DeviceNotificationHandle.
    ''' </summary>
    Public Function RegisterMeForAllNotifications(ByVal frm As System.Windows.Forms.Form, ByRef DeviceNotificationHandle As IntPtr) As Boolean
        Return RegisterForDeviceNotifications("", frm.Handle, HIDGUID, DeviceNotificationHandle)
    End Function

    ''' <summary>
    ''' Runs once: finds devices, hands the callback form a reference to this object and registers
    ''' that form for HID notifications only when the calling thread is STA, so on other threads the
    ''' device list is built without notifications.
    ''' </summary>
    Public Function iinit() As Boolean Implements _HID_SICL.iinit
        If InitHasBeenCalled Then Return True

        'start processing by finding devices in the device info list

        FindHIDDevices()
        ' iclose disposes the shared form; WM_DEVICECHANGE reaches it only through a window made on
        ' the thread that pumps its messages, the program's STA UI thread (no reader thread).
        If callBackFrm.IsDisposed Then callBackFrm = New frmCallBack
        callBackFrm.HID_SICL_PARENT = Me
        If Threading.Thread.CurrentThread.GetApartmentState() = Threading.ApartmentState.STA Then RegisterForDeviceNotifications("", callBackFrm.Handle, HIDGUID, deviceNotificationHandle)
        InitHasBeenCalled = True
        Return True
    End Function

    ''' <summary>
    ''' Reads through genRead into a 64536-byte scratch buffer; on success the whole buffer becomes
    ''' the string, so text past the copied payload is NUL characters from the cleared buffer.
    ''' Passing 64535 as the length keeps genRead's size check satisfied.
    ''' </summary>
    Public Function iread(ByVal id As Integer, ByRef buf As String, ByVal bufLen As Integer, ByRef reason As Integer, ByRef bytesRecieved As Integer) As Boolean Implements _HID_SICL.iread
        Dim bBuf(64535) As Byte
        Dim bBufLen As Integer = 64535
        If Not InitHasBeenCalled Then
            iinit()
            InitHasBeenCalled = True
        End If
        iread = genRead(id, bBuf, bBufLen, reason, bytesRecieved)
        If iread Then buf = Encoding.ASCII.GetString(bBuf)
    End Function

    ''' <summary>
    ''' Path-based variant that does not call iinit, so it works on any device path without the
    ''' device list.
    ''' </summary>
    Public Function iread_path(ByVal path As String, ByRef buf As String, ByVal bufLen As Integer, ByRef reason As Integer, ByRef bytesRecieved As Integer) As Boolean Implements _HID_SICL.iread_path
        Dim bBuf(64535) As Byte
        Dim bBufLen As Integer = 64535
        iread_path = genRead_path(path, bBuf, bBufLen, reason, bytesRecieved)
        Dim abb As Date = Now
        If iread_path Then buf = Encoding.ASCII.GetString(bBuf)
    End Function
    ''' <summary>
    ''' Returns a copy of the full 64536-byte buffer; bytesRecieved gives the declared length within
    ''' it.
    ''' </summary>
    Public Function iread_path_binary(ByVal path As String, ByRef buf() As Byte, ByVal bufLen As Integer, ByRef reason As Integer, ByRef bytesRecieved As Integer) As Boolean Implements _HID_SICL.iread_path_binary
        Dim bBuf(64535) As Byte
        Dim bBufLen As Integer = 64535
        iread_path_binary = genRead_path(path, bBuf, bBufLen, reason, bytesRecieved)
        Dim abb As Date = Now
        If iread_path_binary Then buf = DirectCast(bBuf.Clone, Byte())
    End Function

    ''' <summary>
    ''' Rebuilds the device list after unregistering all notifications; the callback form is not
    ''' registered again here.
    ''' </summary>
    Public Function irefresh() As Boolean Implements _HID_SICL.irefresh
        InitHasBeenCalled = False

        UnregisterAllDevices()

        FindHIDDevices()
        InitHasBeenCalled = True
        Return True
    End Function

    Public Function ibver() As String Implements _HID_SICL.ibver
        ibver = GetType(HID_SICL).Assembly.GetName.Version.ToString
    End Function

    Public Function ibdescription() As String Implements _HID_SICL.ibdescription
        ibdescription = "HID_SICL"
    End Function

    ''' <summary>
    ''' Resolves a 1-based id to its device path and sends through genWrite_path; a bad id returns
    ''' False. endi and bytesSent are passed as reason and returned, which genWrite_path never
    ''' assigns, so bytesSent comes back as the caller passed it.
    ''' </summary>
    Public Function iwrite(ByVal id As Integer, ByVal buf As String, ByVal bufLen As Integer, ByVal endi As Integer, ByRef bytesSent As Integer) As Boolean Implements _HID_SICL.iwrite
        iwrite = False
        If Not InitHasBeenCalled Then
            iinit()
            InitHasBeenCalled = True
        End If
        'Open a handle to the device
        If id > 0 And id <= colDeviceID.Count Then
            Dim device As DeviceID = CType(colDeviceID(id), DeviceID)
            Dim outBuff((device.OutputReportByteLength) - 1) As Byte
            Dim outBuffendd((device.OutputReportByteLength) - 1) As Byte
            Dim payloadStartSub() As Short = New Short() {0}
            Dim scpisybuml() As Byte = New Byte() {0}
            iwrite = genWrite_path(device.Path, buf, bufLen, endi, bytesSent)

        End If

    End Function
    ''' <summary>
    ''' Same as iwrite but addressed by path; it still runs iinit first.
    ''' </summary>
    Public Function iwrite_path(ByVal path As String, ByVal buf As String, ByVal bufLen As Integer, ByVal endi As Integer, ByRef bytesSent As Integer) As Boolean Implements _HID_SICL.iwrite_path

        If Not InitHasBeenCalled Then
            iinit()
            InitHasBeenCalled = True
        End If
        iwrite_path = genWrite_path(path, buf, bufLen, endi, bytesSent)

    End Function


    ''' <summary>
    ''' Same request and reply loop as genRead, but packs the assembled bytes into an Integer array:
    ''' Buffer.BlockCopy copies raw bytes, so each four received bytes become one Integer in the
    ''' platform's byte order, and the bound is Buffer.ByteLength(lbuf). lbuf must hold at least one
    ''' element, since its element size is taken from lbuf(0).
    ''' </summary>
    Public Function iblread(ByVal id As Integer, ByRef lbuf() As Integer, ByVal lbuflen As Integer, ByRef reason As Integer, ByRef returned As Integer) As Boolean Implements _HID_SICL.iblread
        iblread = False
        Dim retBufLen As Integer
        If Not InitHasBeenCalled Then
            iinit()
            InitHasBeenCalled = True
        End If
        If lbuflen > lbuf.Length Then Return False
        'Open a handle to the device
        If id > 0 And id <= colDeviceID.Count Then
            Dim device As DeviceID = CType(colDeviceID(id), DeviceID)

            Dim inBuff((device.InputReportByteLength) - 1) As Byte
            Dim outBuff((device.OutputReportByteLength) - 1) As Byte

            Dim ourCtlPocessName As String
            Dim FileStreamCTL As FileStream
            Dim FSsafehandlerCTL As SafeHandle
            Dim RNGCHKCTL As Integer
            Dim SizeOfSingli As Integer = Marshal.SizeOf(lbuf(0))
            Dim iudflenold As Integer = lbuflen * SizeOfSingli
            Dim iudfbuflen As Integer = Math.Ceiling(iudflenold / BUFFER_DATA_LEN)
            Dim BuffUsed As Integer
            Dim T1CTL As Double
            Dim RetBuffCTL(999, REPORT_LENGTH - 2) As Byte
            Dim scpihdrIEE488() As Byte = New Byte() {0, 0, &H25, &H31, &H30, &HA}
            Dim scpihdrIEE488_Final() As Byte = New Byte() {0, 0, &H2A, &H31, &H30, &HA}

            Dim payloadStartSub() As Integer = New Integer() {0}
            Dim payloadLengthSub() As Integer = New Integer() {0}
            Dim CTLFlag As Boolean

            Array.Clear(lbuf, 0, lbuf.Length)
            Array.Clear(outBuff, 0, outBuff.Length)

            Buffer.BlockCopy(scpihdrIEE488, 0, outBuff, 0, ENUM_HeaderData.INT16_CMD + 4)
            FSsafehandlerCTL = CreateFile(device.Path, &HC0000000UI, FileShare.ReadWrite, IntPtr.Zero, FileMode.Open, 0, 0)
            If Not FSsafehandlerCTL.IsInvalid Then
                FileStreamCTL = New FileStream(FSsafehandlerCTL, IO.FileAccess.ReadWrite, outBuff.Length, False)
                Try
                For RNGCHKCTL = 0 To 999
                    If FileStreamCTL.CanWrite Then
                        If RNGCHKCTL = 1 Then Buffer.BlockCopy(scpihdrIEE488_Final, 0, outBuff, 0, ENUM_HeaderData.INT16_CMD + 4)
                        FileStreamCTL.Write(outBuff, 0, outBuff.Length)
                        If FileStreamCTL.CanRead Then
                            FileStreamCTL.Read(inBuff, 0, inBuff.Length)
                            Buffer.BlockCopy(inBuff, 1, RetBuffCTL, (REPORT_LENGTH - 1) * RNGCHKCTL, REPORT_LENGTH - 1)
                            iblread = True

                            If inBuff(ENUM_HeaderData.INT16_CMD) = 42 Then
                                BuffUsed = RNGCHKCTL
                                Exit For
                            Else
                                iblread = True
                            End If
                        Else
                            iblread = False
                            Exit For
                        End If
                    Else
                        iblread = False
                        Exit For
                    End If
                Next
                Finally
                If FileStreamCTL IsNot Nothing Then FileStreamCTL.Close()
                If FSsafehandlerCTL IsNot Nothing And Not FSsafehandlerCTL.IsInvalid Then
                    FSsafehandlerCTL.Close()

                End If
                End Try

            End If

            'Write the data into the output buffer

            Dim buffIdx As Integer
            buffIdx = 0
            Dim bigi As Integer

            getIEEE488PayloadOffsetAndLength(0, payloadStartSub, payloadLengthSub, RetBuffCTL)
            ' The total length declared by the first reply, counted in bytes rather than Integers.
            returned = payloadLengthSub(0)

            For bigi = 0 To BuffUsed
                getIEEE488PayloadOffsetAndLength(bigi, payloadStartSub, payloadLengthSub, RetBuffCTL)
                If payloadLengthSub(0) > ENUM_HeaderData.BYTE_END_OF_DATA - 7 Then
                    payloadLengthSub(0) = ENUM_HeaderData.BYTE_END_OF_DATA - payloadStartSub(0)
                End If
                ' The last row contributes one byte less than its computed length; a length of 0
                ' becomes -1 here and BoundedCopyLength turns it back into 0.
                If bigi = BuffUsed Then payloadLengthSub(0) = payloadLengthSub(0) - 1
                payloadLengthSub(0) = BoundedCopyLength(payloadStartSub(0), payloadLengthSub(0), Buffer.ByteLength(lbuf), buffIdx)
                Buffer.BlockCopy(RetBuffCTL, (bigi * (REPORT_LENGTH - 1)) + payloadStartSub(0), lbuf, buffIdx, payloadLengthSub(0))
                buffIdx = buffIdx + (payloadLengthSub(0))
            Next
        End If
    End Function


End Class
End Namespace
