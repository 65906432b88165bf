''' <summary>
''' Holds device records and the shared device list: each DeviceID keeps a path, serial number,
''' address, report sizes and notification handle, and colDeviceID is the 1-based Collection that
''' HID_SICL indexes by id.
''' </summary>
Public Structure DeviceID
    Dim State As DeviceState
    Dim Path As String
    Dim SerNo As String
    Dim Address As Integer
    Dim OutputReportByteLength As Integer
    Dim InputReportByteLength As Integer
    Dim DeviceNotificationHandle As IntPtr

    Public Overrides Function ToString() As String
        ToString = SerNo.PadRight(15) & Path
    End Function
End Structure

Module modDeviceList
    Public Const VID As Integer = &H1A0D 'VID we are looking for
    Public PIDs() As Integer = New Integer() {&H15D8, &H15DB, &H15DD, &H16A0, &H1704, &H5FF0} 'PIDs we are looking for

    Public colDeviceID As New Collection
End Module
