Imports Xunit
Imports SICL = HID_SICL.HID_SICL

''' <summary>
''' HID_SICL's enumeration and report framing, run against the sensor stand-in (stubs/hidsensor) with two sensors set.
''' </summary>
Public Class SensorStandInTests
    Implements IDisposable

    Private ReadOnly hid As New SICL.HID_SICL
    Private ReadOnly path As String

    Public Sub New()
        ' Set before irefresh so that the enumeration lists the serials A10001 and A10002.
        Environment.SetEnvironmentVariable("HIDSENSOR_SERIALS", "A10001,A10002")
        hid.irefresh()
        ' Indices start at 1. The second sensor's path comes back through the ByRef argument.
        hid.idevinfo(2, Nothing, 0, path)
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        Environment.SetEnvironmentVariable("HIDSENSOR_SERIALS", Nothing)
    End Sub

    Private Function Query(cmd As String) As String
        Dim reply As String = Nothing
        ' Writes the command with its exact length, then reads the reply. NUL characters at either
        ' end of the reply are trimmed.
        hid.iwrite_path(path, cmd, cmd.Length, 0, 0)
        hid.iread_path(path, reply, 0, 0, 0)
        Return reply.Trim(ControlChars.NullChar)
    End Function

    <Fact>
    Public Sub Enumeration_ListsTheSetSensorsWithTheirSerials()
        Dim sn1 As String = Nothing, sn2 As String = Nothing, p As String = Nothing
        Assert.Equal(2, hid.idevcount())
        Assert.True(hid.idevinfo(1, sn1, 0, p))
        Assert.True(hid.idevinfo(2, sn2, 0, p))
        Assert.Equal({"A10001", "A10002"}, {sn1, sn2})
        Assert.False(hid.idevinfo(3, sn1, 0, p))
    End Sub

    <Fact>
    Public Sub TextExchange_SettingsReadingsAndErrorQueue()
        ' 13 is the length of the command. The value is read back as SENS:FREQ?.
        hid.iwrite_path(path, "FREQ 50000000", 13, 0, 0)
        Assert.Equal(50000000.0, Double.Parse(Query("SENS:FREQ?"), Globalization.CultureInfo.InvariantCulture))
        Assert.True(Double.TryParse(Query("FETCH?"), Globalization.NumberStyles.Float, Globalization.CultureInfo.InvariantCulture, 0.0))
        hid.iwrite_path(path, "BOGUS:COMMAND 1", 15, 0, 0)
        ' The first SYST:ERR? returns the -113 entry that the unknown header queued and removes
        ' it, so the second query finds the queue empty.
        Assert.Contains("-113", Query("SYST:ERR?"))
        Assert.Equal("+0,""No error""", Query("SYST:ERR?"))
    End Sub

    <Fact>
    Public Sub Framing_LongWriteLongReplyAndBinaryBlock()
        ' There are 80 values, from 1e8 to 8e9, each 12 characters long (1.000000e+08), plus 79
        ' commas. The resulting 1039-character list is expected back unchanged.
        Dim freqs As String = String.Join(",", Enumerable.Range(1, 80).Select(Function(i) (i * 100000000.0).ToString("0.000000e+00", Globalization.CultureInfo.InvariantCulture)))
        hid.iwrite_path(path, "MEM:TABL:SEL ""CUSTOM_B""", 23, 0, 0)
        hid.iwrite_path(path, "MEM:TABL:FREQ " & freqs, 0, 0, 0)
        Assert.Equal(freqs, Query("MEM:TABL:FREQ?"))

        Dim block() As Byte = Nothing
        hid.iwrite_path(path, "TRAC:DATA? MRES", 15, 0, 0)
        hid.iread_path_binary(path, block, 0, 0, 0)
        ' The block header is '#', then a 4 giving the count's width, then the count 4000. The
        ' payload starts at offset 6, so 6 + 3996 reads its last four-byte single.
        Dim header As String = Text.Encoding.ASCII.GetString(block, 0, 6)
        Assert.Equal("#44000", header)
        Assert.InRange(BitConverter.ToSingle(block, 6 + 3996), -30.0F, -10.0F)
    End Sub
End Class
