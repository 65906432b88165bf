Imports System.Runtime.InteropServices
Imports Microsoft.Win32.SafeHandles

''' <summary>
''' P/Invoke declarations for setupapi, kernel32, hid and user32.
''' </summary>
Module modDeclarations

    ' -----------------------------------------------------------------------------
    ' Setupapi.dll declarations
    ' -----------------------------------------------------------------------------

    ' Dll Import: Setupapi.dll
    ' Module: Device Installation
    ' Function: Create a handle to a device information set that can be used as 
    ' a parameter in subsequent device installation calls.
    <DllImport("setupapi.dll", SetLastError:=True, CharSet:=CharSet.Auto)> _
    Friend Function SetupDiGetClassDevs( _
        ByRef ClassGuid As Guid, _
        ByVal Enumerator As IntPtr, _
        ByVal parent As IntPtr, _
        ByVal Flags As Int32) As IntPtr
    End Function

    ' -----------------------------------------------------------------------------
    ' Dll Import: Setupapi.dll
    ' Module: Device Installation
    ' Function: Open a handle to a device interface registry key.
    <DllImport("setupapi.dll", SetLastError:=True, CharSet:=CharSet.Auto)> _
    Friend Function SetupDiOpenDeviceInterfaceRegKey( _
        ByVal DeviceInfoSet As IntPtr, _
        ByVal interfaceData As SP_DEVICE_INTERFACE_DATA, _
        ByVal reserved As Integer, _
        ByVal samDesired As Integer) As Int32
    End Function

    ' -----------------------------------------------------------------------------
    ' Dll Import: Setupapi.dl
    ' Module: Device Installation
    ' Function: Get the device interface details.
    <DllImport("setupapi.dll", SetLastError:=True, CharSet:=CharSet.Auto)> _
    Friend Function SetupDiGetDeviceInterfaceDetail( _
        ByVal DeviceInfoSet As IntPtr, _
        ByRef DeviceInterfaceData As SP_DEVICE_INTERFACE_DATA, _
        ByVal DeviceInterfaceDetailData As IntPtr, _
        ByVal DeviceInterfaceDetailDataSize As Int32, _
        ByRef requiredLength As Int32, _
        ByVal DeviceInfoData As IntPtr) As Boolean
    End Function

    ' -----------------------------------------------------------------------------
    ' Dll Import: Setupapi.dl
    ' Module: Device Installation
    ' Function: Enumerate the members of a device information list.
    <DllImport("setupapi.dll", SetLastError:=True, CharSet:=CharSet.Auto)> _
    Friend Function SetupDiEnumDeviceInterfaces( _
        ByVal DeviceInfoSet As IntPtr, _
        ByVal DeviceInfoData As IntPtr, _
        ByRef InterfaceClassGuid As System.Guid, _
        ByVal MemberIndex As Int32, _
        ByRef DeviceInterfaceData As SP_DEVICE_INTERFACE_DATA) As Boolean
    End Function

    ' -----------------------------------------------------------------------------
    ' Dll Import: Kernel32.dll
    ' Module: FileIO
    ' Function: Create a file and return a handle.
    <DllImport("kernel32.dll", SetLastError:=True, CharSet:=CharSet.Auto)> _
    Friend Function CreateFile( _
       ByVal lpFileName As String, _
       ByVal dwDesiredAccess As UInt32, _
       ByVal dwShareMode As UInt32, _
       ByVal lpSecurityAttributes As IntPtr, _
       ByVal dwCreationDisposition As UInt32, _
       ByVal dwFlagsAndAttributes As UInt32, _
       ByVal hTemplateFile As Int32) As SafeFileHandle
    End Function

    ''' <summary>
    ''' The share flags let the device be opened while other handles on it are open. OPEN_EXISTING
    ''' is used because a device path can only be opened, not created.
    ''' </summary>
    Friend Const FILE_SHARE_READ As Int32 = &H1
    Friend Const FILE_SHARE_WRITE As Int32 = &H2
    Friend Const OPEN_EXISTING As Int32 = 3

    ' -----------------------------------------------------------------------------
    ' Dll Import: hid.dll
    ' Module: HID
    ' Function: HidD_FreePreparsedData()takes a pointer to a _HIDP_PREPARSED_DATA 
    ' and frees the memory allocated to it.
    ' Return value:
    '   TRUE
    '   Success.
    '   FALSE
    '   Failure The given PHIDP_PREPARSED_DATA pointer was invalid.
    <DllImport("hid.dll", SetLastError:=True, CharSet:=CharSet.Auto)> _
    Friend Function HidD_FreePreparsedData(ByVal PreparsedData As IntPtr) As Boolean
    End Function

    ''' <summary>
    ''' DIGCF_PRESENT limits the set to devices attached now. DIGCF_DEVICEINTERFACE makes the GUID
    ''' an interface class GUID, which is what HidD_GetHidGuid returns.
    ''' </summary>
    Friend Const DIGCF_PRESENT As Int32 = (&H2)
    Friend Const DIGCF_DEFAULT As Int32 = (&H1)

    Friend Const DIGCF_PROFILE As Int32 = (&H8)
    Friend Const DIGCF_DEVICEINTERFACE As Int32 = (&H10)

    ' -----------------------------------------------------------------------------
    ' Setupp.h
    ' Dll Import: Setupapi.dll
    ' Module: Device Installation
    ' Function: Free an allocated device information set.
    <DllImport("setupapi.dll", SetLastError:=True, CharSet:=CharSet.Auto)> _
    Friend Function SetupDiDestroyDeviceInfoList(ByVal DeviceInfoSet As IntPtr) As Boolean
    End Function

    ' -----------------------------------------------------------------------------
    ' Hidpi.h declarations
    Friend Enum HIDP_REPORT_TYPE
        ''' <summary>
        ''' These values match the native enumeration and are passed to hid.dll unchanged.
        ''' </summary>
        HidP_Input = 0
        HidP_Output = 1
        HidP_Feature = 2
    End Enum

    ' Dll Import: hid.dll
    ' Module: HID
    ' Function: Gets the capabilities of a top-level collection.
    <DllImport("hid.dll", SetLastError:=True)> _
    Friend Function HidP_GetCaps( _
        ByVal PreparsedData As IntPtr, _
        ByRef Capabilities As HIDP_CAPS) As Int32
    End Function

    ' Dll Import: hid.dll
    ' Module: HID
    ' Function: Gets the value capabilities of a top-level collection.
    <DllImport("hid.dll", SetLastError:=True)> _
    Friend Sub HidP_GetValueCaps(ByVal ReportType As HIDP_REPORT_TYPE, _
                                 ByVal ValueCaps() As Byte, _
                                 ByRef ValueCapsLength As Int32, _
                                 ByVal PreparsedData As IntPtr)
    End Sub

    ' -----------------------------------------------------------------------------
    ' Hidsdi.h declarations
    ' Dll Import: hid.dll
    ' Module: HID
    ' Function: Gets the GUID for the HID class.
    <DllImport("hid.dll", SetLastError:=True)> _
    Friend Sub HidD_GetHidGuid(ByRef gHid As Guid)
    End Sub

    ' Dll Import: hid.dll
    ' Module: HID
    ' Function: Gets the vendor ID, product ID and version number of a device.
    <DllImport("hid.dll", SetLastError:=True, CharSet:=CharSet.Auto)> _
    Friend Function HidD_GetAttributes( _
        ByVal HidDeviceObject As SafeFileHandle, _
        ByRef Attributes As HIDD_ATTRIBUTES) As Boolean
    End Function

    ' -----------------------------------------------------------------------------
    ' Dll Import: hid.dll
    ' Module: HID
    ' Function: HidD_GetFeature attempts to read a feature report from the device.
    <DllImport("hid.dll", SetLastError:=True, CharSet:=CharSet.Auto)> _
    Friend Function HidD_GetFeature( _
        ByVal HidDeviceObject As SafeFileHandle, _
        ByVal lpReportBuffer As Byte(), _
        ByVal ReportBufferLength As Integer) As Boolean
    End Function

    ' -----------------------------------------------------------------------------
    ' Dll Import: hid.dll
    ' Module: HID
    ' Function: HidD_GetInputReport attempts to read an input report from the device 
    '           using a control transfer. 
    ' Return value:
    ' If HidD_GetInputReport succeeds, the return value is TRUE.
    ' If HidD_GetInputReport fails, the return value is FALSE.
    <DllImport("hid.dll", SetLastError:=True, CharSet:=CharSet.Auto)> _
    Friend Function HidD_GetInputReport( _
        ByVal HidDeviceObject As SafeFileHandle, _
        ByVal lpReportBuffer As Byte(), _
        ByVal ReportBufferLength As Int32) As Boolean
    End Function

    ''' <summary>
    ''' BufferLength is in bytes and the string comes back as UTF-16.
    ''' </summary>
    <DllImport("hid.dll", SetLastError:=True, CharSet:=CharSet.Auto)> _
    Friend Function HidD_GetManufacturerString( _
        ByVal HidDeviceObject As SafeFileHandle, _
        ByVal Buffer As Byte(), _
        ByVal BufferLength As Integer) As Boolean
    End Function

    ''' <summary>
    ''' The pointer returned must be released with HidD_FreePreparsedData; GetDeviceCapabilities
    ''' does this in its Finally.
    ''' </summary>
    <DllImport("hid.dll", SetLastError:=True, CharSet:=CharSet.Auto)> _
    Friend Function HidD_GetPreparsedData( _
        ByVal HidDeviceObject As SafeFileHandle, _
        ByRef PreparsedData As IntPtr) As Boolean
    End Function

    <DllImport("hid.dll", SetLastError:=True, CharSet:=CharSet.Auto)> _
    Friend Function HidD_GetProductString( _
        ByVal HidDeviceObject As SafeFileHandle, _
        ByVal Buffer As Byte(), _
        ByVal BufferLength As Integer) As Boolean
    End Function

    ''' <summary>
    ''' BufferLength is in bytes. FindHIDDevices decodes the result with the Unicode encoding.
    ''' </summary>
    <DllImport("hid.dll", SetLastError:=True, CharSet:=CharSet.Auto)> _
    Friend Function HidD_GetSerialNumberString( _
        ByVal HidDeviceObject As SafeFileHandle, _
        ByVal Buffer As Byte(), _
        ByVal BufferLength As Integer) As Boolean
    End Function

    ' -----------------------------------------------------------------------------
    ' Dll Import: hid.dll
    ' Module: HID
    ' Function: HidD_SetFeature attempts to send a feature report to the device.
    <DllImport("hid.dll", SetLastError:=True, CharSet:=CharSet.Auto)> _
    Friend Function HidD_SetFeature( _
        ByVal HidDeviceObject As SafeFileHandle, _
        ByVal lpReportBuffer As Byte(), _
        ByVal ReportBufferLength As Integer) As Boolean
    End Function

    ' -----------------------------------------------------------------------------
    ' Dll Import: hid.dll
    ' Module: HID
    ' Function: HidD_SetOutputReport attempts to send an output report to the  
    '           device using a control transfer. 
    ' Return value:
    ' If HidD_SetOutputReport succeeds, the return value is TRUE. 
    ' If HidD_SetOutputReport fails, the return value is FALSE. 
    <DllImport("hid.dll", SetLastError:=True, CharSet:=CharSet.Auto)> _
    Friend Function HidD_SetOutputReport( _
        ByVal HidDeviceObject As SafeFileHandle, _
        ByRef lpReportBuffer As Byte, _
        ByVal ReportBufferLength As Integer) As Boolean
    End Function

#Region "Flush Constants"

    ' New: remove any queued Input reports from the internal buffer.
    Friend Const DISCARD_IN_REPORTS As Integer = &H4

    ' New: remove any queued Output reports that have not yet been written
    ' to the device.
    Friend Const DISCARD_OUT_REPORTS As Integer = &H8

#End Region


    ''' <summary>
    ''' Discards every unread input report queued for this handle.
    ''' </summary>
    <DllImport("hid.dll", SetLastError:=True, CharSet:=CharSet.Auto)> _
    Friend Function HidD_FlushQueue( _
        ByVal HidDeviceObject As SafeFileHandle) As Boolean

    End Function

    ''' <summary>
    ''' With only FORMAT_MESSAGE_FROM_SYSTEM the error code is looked up in the system message
    ''' table. A language ID of 0 lets the system choose the language.
    ''' </summary>
    Friend Const FORMAT_MESSAGE_FROM_SYSTEM As Int32 = &H1000


    ' GetLastError returns the system error number. The error number must be translated
    ' to an explanatory message. In this program, this translation is performed by
    ' the FormatMessage API function.

    Friend Declare Unicode Function FormatMessage Lib "kernel32.dll" _
      Alias "FormatMessageW" (ByVal dwFlags As Int32, _
                                    ByRef lpSource As Int64, _
                                    ByVal dwMessageId As Int32, _
                                    ByVal dwLanguageId As Int32, _
                                    ByVal lpBuffer As String, _
                                    ByVal nSize As Int32, _
                                    ByVal Arguments As Int32) As Int32

    ' -----------------------------------------------------------------------------
    ' Attempts to read a report when an interrupt read report is pending.
    ' http://msdn.microsoft.com/library/en-us/hid/hid/hidd_getnuminputbuffers.asp
    <DllImport("hid.dll", SetLastError:=True, CharSet:=CharSet.Auto)> _
    Friend Function HidD_GetNumInputBuffers( _
        ByVal HidDeviceObject As SafeFileHandle, _
        ByRef NumberBuffers As Int32) As Boolean
    End Function


    ' -----------------------------------------------------------------------------
    ' Attempts to set the number of input reports that can be queued before the 
    ' report is used.
    ' http://msdn.microsoft.com/library/en-us/hid/hid/hidd_setnuminputbuffers.asp
    <DllImport("hid.dll", SetLastError:=True, CharSet:=CharSet.Auto)> _
    Friend Function HidD_SetNumInputBuffers( _
        ByVal HidDeviceObject As SafeFileHandle, _
        ByVal NumberBuffers As Int32) As Boolean
    End Function

    ' -----------------------------------------------------------------------------
    ' Dll Import: user32.dll
    ' Function: Stops receiving the device notifications of a handle.
    <DllImport("user32.dll", SetLastError:=True)> _
    Friend Function UnregisterDeviceNotification( _
        ByVal Handle As IntPtr) As Boolean
    End Function

End Module
