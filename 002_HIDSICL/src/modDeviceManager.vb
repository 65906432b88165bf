Imports System.Runtime.InteropServices
Imports System.Text
Imports Microsoft.Win32.SafeHandles

''' <summary>
''' Enumerates HID interfaces and keeps those with vendor ID 6669 and a product ID found in PIDs.
''' The results go into colDeviceID, keyed by device path.
''' </summary>
Module modDeviceManager

    ''' <summary>
    ''' HIDDevicePaths has indices 0 to MAX_HID_DEVICES, i.e. 128 slots.
    ''' </summary>
    Public Const MAX_HID_DEVICES As Integer = 127

    ''' <summary>
    ''' Filled by HidD_GetHidGuid at the start of FindHIDDevices, and also passed by
    ''' RegisterAllDevices.
    ''' </summary>
    Public HIDGUID As System.Guid = Nothing
    ' One for each found
    Public HIDDevicePaths(0 To MAX_HID_DEVICES) As String

    Private hidHandle As SafeFileHandle
    Public HIDAttributes As HIDD_ATTRIBUTES
    Public HIDDeviceAttributesSize As Integer

    ' ------------------------------------------------------------------------------------------
    Private deviceDetected As Boolean = False
    Public DevicePathString As String = Nothing


    ''' <summary>
    ''' Returns True when at least one interface was found. lastValidMemberIdx ends as the index of
    ''' the last path stored, or -1 when there are none; e.g. three interfaces fill slots 0 to 2 and
    ''' leave it at 2. Exceptions are reported here, not rethrown.
    ''' </summary>
    Private Function FindHIDDevicePathsUsingGUID(ByRef lastValidMemberIdx As Integer) As Boolean
        ' -----------------------------------------------------------------------------
        ' Find the paths (necessary to open them) of all the present devices
        ' using the device interface GUID.
        ' -----------------------------------------------------------------------------

        ' -----------------------------------------------------------------------------
        ' Local objects

        Dim deviceInfoSet As IntPtr
        ' cbSize must hold the marshaled size before enumeration, or the call rejects the
        ' structure: 28 bytes in a 32-bit process, 32 in a 64-bit one.
        Dim deviceInterfaceData As SP_DEVICE_INTERFACE_DATA
        Dim deviceInterfaceDetailData As IntPtr

        Dim allocatedBytes As Integer
        Dim requiredLength As Integer

        Dim noMoreItems As Boolean
        ' -----------------------------------------------------------------------------

        Try
            ' -------------------------------------------------------------------------
            ' return the IntPtr of a "device information set" for the group of devices
            ' in the computer or a Nothing reference.
            deviceInfoSet = SetupDiGetClassDevs(HIDGUID, IntPtr.Zero, IntPtr.Zero, DIGCF_PRESENT Or DIGCF_DEVICEINTERFACE)

            ' -------------------------------------------------------------------------
            ' Set flag to keep looking
            ' -------------------------------------------------------------------------
            FindHIDDevicePathsUsingGUID = False

            ' -------------------------------------------------------------------------
            ' Keep track of the last valid device
            lastValidMemberIdx = -1

            ' -------------------------------------------------------------------------
            ' the sizeof(deviceInterfaceData)
            deviceInterfaceData.cbSize = Marshal.SizeOf(deviceInterfaceData)

            ' -------------------------------------------------------------------------
            ' List all the devices and find the requested device.
            Do
                ' -------------------------------------------------------------------------
                ' Start with the zeroth member and find all HID devices
                '   HidGuid is a device interface class guid.
                '   DeviceInfoSet is a handle to information about the group of devices.
                '   memberIndex Specifies a zero-based index member to return.
                '   An SP_DEVICE_INTERFACE_DATA structure that is allocated. The function
                '   places information about the interface in that structure.
                If Not SetupDiEnumDeviceInterfaces(deviceInfoSet, IntPtr.Zero, HIDGUID, _
                    lastValidMemberIdx + 1, deviceInterfaceData) Then
                    ' There are no more items in the list
                    noMoreItems = True

                Else
                    ' -------------------------------------------------------------------------
                    ' Keep track of the last valid member id
                    lastValidMemberIdx += 1

                    ' -------------------------------------------------------------------------
                    ' Only one SetupDiGetDeviceInterfaceDetail call is required to get the
                    ' required length for the device path (skip the return code --
                    ' IntPtr.Zero NOT the proper result).  Just get the required
                    ' length for detailDataBuffer structure.
                    SetupDiGetDeviceInterfaceDetail(deviceInfoSet, deviceInterfaceData, IntPtr.Zero, 0, requiredLength, IntPtr.Zero)

                    ' -------------------------------------------------------------------------
                    ' Allocate memory for the SP_DEVICE_INTERFACE_DETAIL_DATA structure.  
                    ' Using the returned requiredLength from SetupDiGetDeviceInterfaceDetail.
                    deviceInterfaceDetailData = Marshal.AllocHGlobal(requiredLength)

                    ' -------------------------------------------------------------------------
                    ' Store cbSize, the number of bytes to use when
                    ' retrieving each device's path. 
                    allocatedBytes = _
                        Convert.ToInt32(IIf(IntPtr.Size = 4, 4 + Marshal.SystemDefaultCharSize, 8))

                    ' cbSize here is the size of the fixed part of the detail structure, not of
                    ' the whole buffer. It is 8 in a 64-bit process (DWORD plus padding) and 4
                    ' plus the char size, i.e. 6, in a 32-bit one. Any other value makes the
                    ' second detail call fail.
                    Marshal.WriteInt32(deviceInterfaceDetailData, allocatedBytes)

                    ' -------------------------------------------------------------------------
                    ' Get the SP_DEVICE_INTERFACE_DETAIL_DATA structure.
                    ' The requiredLength variable is the length of deviceInterfaceDetailData.
                    SetupDiGetDeviceInterfaceDetail(deviceInfoSet, deviceInterfaceData, _
                        deviceInterfaceDetailData, requiredLength, requiredLength, IntPtr.Zero)

                    ' -------------------------------------------------------------------------
                    ' Skip over cbsize (4 bytes) to get the address of the devicePathName.
                    Dim pDevicePathName As IntPtr

                    ' Both branches step 4 bytes past cbSize, where the path begins; only the
                    ' width of the pointer arithmetic differs. PtrToStringAuto reads the path as
                    ' UTF-16, matching the wide call that CharSet.Auto selects.
                    If Environment.Is64BitOperatingSystem Then
                        pDevicePathName = New IntPtr(deviceInterfaceDetailData.ToInt64() + 4)
                    Else
                        pDevicePathName = New IntPtr(deviceInterfaceDetailData.ToInt32() + 4)
                    End If

                    ' -------------------------------------------------------------------------
                    ' Get the String containing the devicePathName.
                    HIDDevicePaths(lastValidMemberIdx) = Marshal.PtrToStringAuto(pDevicePathName)
                    Marshal.FreeHGlobal(deviceInterfaceDetailData)
                    deviceInterfaceDetailData = IntPtr.Zero

                    ' -------------------------------------------------------------------------
                    ' set the function as succeeded
                    FindHIDDevicePathsUsingGUID = True
                End If
            Loop Until noMoreItems

        Catch ex As Exception
            ' The caller still gets the paths stored before the failure.
            DisplayException("FindDeviceFromGUID", ex)

        Finally
            ' -------------------------------------------------------------------------
            ' Free the memory allocated previously by AllocHGlobal.
            If deviceInterfaceDetailData <> IntPtr.Zero Then
                Marshal.FreeHGlobal(deviceInterfaceDetailData)
            End If

            ' -------------------------------------------------------------------------
            ' Free the device information set.
            If deviceInfoSet <> IntPtr.Zero Then
                ' Done in Finally so the device information set is destroyed even after an
                ' exception.
                SetupDiDestroyDeviceInfoList(deviceInfoSet)

            End If

        End Try

    End Function


    ''' <summary>
    ''' Rebuilds colDeviceID from scratch on every call. It always returns True, so use DeviceIDCnt
    ''' to learn whether any device was found. Run UnregisterAllDevices first, because Clear drops
    ''' the stored notification handles.
    ''' </summary>
    Public Function FindHIDDevices() As Boolean
        ' -----------------------------------------------------------------------------
        ' Purpose   : Find all the devices conform with the vendor and product IDs.
        ' -----------------------------------------------------------------------------

        ' -----------------------------------------------------------------------------
        ' Local declarations

        Dim cnt As Integer
        ' index is incremented before use, so the first path opened is slot 0. The loop stops
        ' after the slot equal to cnt, the last valid one.
        Dim index As Integer = -1
        ' -----------------------------------------------------------------------------
        ' Clear the collection
        colDeviceID.Clear()

        ' -----------------------------------------------------------------------------
        ' Clear the detected device flag
        deviceDetected = False

        ' -----------------------------------------------------------------------------
        ' Retrieve GUID value for the device class
        HidD_GetHidGuid(HIDGUID)

        ' -------------------------------------------------------------------------
        ' Obtened the last valid member
        If FindHIDDevicePathsUsingGUID(cnt) And cnt >= 0 Then

            ' The device is opened with access 0, which is enough to read attributes, caps and
            ' strings without read or write rights.
            Do
                ' -------------------------------------------------------------------------
                ' Prepare for to the next device
                index += 1

                ' -------------------------------------------------------------------------
                ' Open a handle to the device.
                hidHandle = CreateFile(HIDDevicePaths(index), _
                                       0, _
                                       FILE_SHARE_READ Or FILE_SHARE_WRITE, _
                                       IntPtr.Zero, OPEN_EXISTING, 0, 0)


                ' -------------------------------------------------------------------------
                ' Fill the HIDAttributes structure with the attributes of the current
                ' device. If failed, close this file handle.
                Dim setSuccess As Boolean

                If Not hidHandle.IsInvalid Then
                    ' -------------------------------------------------------------------------
                    ' The returned handle is valid, get the HIDAttributes            
                    HIDAttributes.Size = Marshal.SizeOf(HIDAttributes)
                    ' Size must hold the marshaled structure size, 12 bytes, before this call.
                    setSuccess = HidD_GetAttributes(hidHandle, HIDAttributes)

                Else
                    setSuccess = False
                    ' No exception is passed, so the message comes from the last Win32 error left
                    ' by CreateFile.
                    DisplayException("FindHIDDevices")
                End If

                ' -------------------------------------------------------------------------
                ' Check if this is our device.
                If setSuccess AndAlso (HIDAttributes.VendorID = 6669 And Array.BinarySearch(PIDs, CInt(HIDAttributes.ProductID)) >= 0) Then
                    ' -------------------------------------------------------------------------
                    ' Get the device pid, vid and serial number
                    Dim device As New DeviceID

                    ' -------------------------------------------------------------------------
                    ' Define a 256-byte buffer for the serial number.
                    Dim serNoBuf(0 To 255) As Byte
                    ' Only 255 of the 256 bytes are offered. The string arrives as UTF-16, so that
                    ' is room for 127 characters.
                    Dim serNoBufLen As Integer = 255

                    '  -------------------------------------------------------------------------
                    ' Get a device's Serial Number String from its Index.
                    Dim serNoBufSuccess As Boolean = _
                        HidD_GetSerialNumberString(hidHandle, serNoBuf, serNoBufLen)

                    ' Stays Nothing when the device returns no serial string.
                    Dim serNo As String = Nothing

                    ' The whole buffer is decoded as UTF-16, and trailing nulls are trimmed so
                    ' only the characters the device sent remain.
                    If serNoBufSuccess Then
                        ' Convert the buffer to a String, then truncate any null characters from the end of the string.
                        serNo = ASCIIEncoding.Unicode.GetString(serNoBuf).TrimEnd(Char.ConvertFromUtf32(0))
                    End If

                    ' -------------------------------------------------------------------------
                    ' capabilities
                    Dim hidCaps As HIDP_CAPS = GetDeviceCapabilities(hidHandle)
                    ' -------------------------------------------------------------------------
                    ' Device's state
                    device.State = DeviceState.Enumerated

                    ' -------------------------------------------------------------------------
                    ' Device's Path
                    device.Path = HIDDevicePaths(index)

                    ' -------------------------------------------------------------------------
                    ' Device's Address
                    ' MUST be assigned when issuing a OPEN command
                    device.Address = 0

                    ' -------------------------------------------------------------------------
                    ' Serial #
                    device.SerNo = serNo

                    ' -------------------------------------------------------------------------
                    ' Report's byte length
                    device.OutputReportByteLength = hidCaps.OutputReportByteLength
                    ' These lengths include the report ID byte, so read and write buffers must be
                    ' sized to them.
                    device.InputReportByteLength = hidCaps.InputReportByteLength

                    ' -------------------------------------------------------------------------
                    ' Add the device to the collection
                    colDeviceID.Add(device, device.Path, Nothing, Nothing)

                    ' -------------------------------------------------------------------------
                    ' FLAG: Device detection
                    deviceDetected = True

                    ' -------------------------------------------------------------------------
                    DevicePathString = HIDDevicePaths(index)

                End If
                ' -------------------------------------------------------------------------
                ' Close the handle to the device.
                If Not hidHandle.IsInvalid Then
                    ' Closed whether or not the device matched; enumeration keeps no handle open.
                    hidHandle.Close()
                End If

                ' -------------------------------------------------------------------------
                ' Exit the loop when the index indicates that all devices are enumerated
            Loop Until index = cnt

        End If

        Return True

    End Function

    ''' <summary>
    ''' Returns 0 when the collection was never created.
    ''' </summary>
    Public Function DeviceIDCnt() As Integer

        If IsNothing(colDeviceID) Then
            Return 0
        Else
            Return colDeviceID.Count
        End If

    End Function

End Module
