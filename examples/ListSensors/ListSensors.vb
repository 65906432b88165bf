Imports SICL = HID_SICL.HID_SICL

''' <summary>
''' Lists the sensors through HID_SICL, asks each for *IDN? and reads one trace from it.
''' </summary>
Module ListSensors

    Sub Main()
        Dim hid As New SICL.HID_SICL
        Dim n As Integer
        Dim reason As Integer

        hid.iinit()
        Console.WriteLine(hid.idevcount() & " sensor(s)")

        For i As Integer = 1 To hid.idevcount()
            Dim sn As String = Nothing
            Dim addr As Integer
            Dim path As String = Nothing
            hid.idevinfo(i, sn, addr, path)

            Dim idn As String = Nothing
            hid.iwrite(i, "*IDN?", 5, 0, n)
            hid.iread(i, idn, 0, reason, n)
            Console.WriteLine(i & ": " & sn & "  " & idn.Trim(ControlChars.NullChar) & "  " & path)

            ' The trace is an IEEE-488.2 block: "#", the digit count d, d digits of byte count, float32 dBm values.
            Dim block() As Byte = Nothing
            hid.iwrite(i, "TRAC:DATA? MRES", 15, 0, n)
            hid.iread_path_binary(path, block, 0, reason, n)
            Dim d As Integer = block(1) - 48
            Dim points As Integer = CInt(Text.Encoding.ASCII.GetString(block, 2, d)) \ 4
            Console.WriteLine("   trace: " & points & " points, first " & BitConverter.ToSingle(block, 2 + d).ToString("0.00") & " dBm")
        Next
    End Sub

End Module
