Imports System.Runtime.InteropServices

''' <summary>
''' Common header of device broadcast messages. dbch_devicetype tells which longer structure follows
''' it.
''' </summary>
Public Structure DEV_BROADCAST_HDR
    ' <summary>
    ' The size of the device-specific data, in bytes.
    ' </summary>
    Public dbch_size As Integer

    ' <summary>
    ' Device type speciified in winuser.h Can be one of the following values:
    ' DBT_DEVTYP_DEVICEINTERFACE, DBT_DEVTYP_HANDLE, DBT_DEVTYP_OEM,
    ' DBT_DEVTYP_PORT, DBT_DEVTYP_VOLUME.
    ' </summary>
    Public dbch_devicetype As Integer

    ' <summary>
    ' Reserved; do not use. This field is not used in the device management functions.
    ' </summary>
    Public dbch_reserved As Integer
End Structure


Public Structure DEV_BROADCAST_DEVICEINTERFACE
    Public dbcc_size As Integer
    Public dbcc_devicetype As Integer
    Public dbcc_reserved As Integer
    Public dbcc_classguid As Guid
    ''' <summary>
    ''' This holds only the first character of the variable-length name; the rest follows past the
    ''' end of the structure.
    ''' </summary>
    Public dbcc_name As Short
End Structure

' Allows the DEV_BROADCAST_DEVICEINTERFACE structure to be properly marshaled.
<StructLayout(LayoutKind.Sequential, CharSet:=CharSet.Auto)> _
Public Structure DEV_BROADCAST_DEVICEINTERFACE_1
    Public dbcc_size As Integer
    Public dbcc_devicetype As Integer
    Public dbcc_reserved As Integer
    ''' <summary>
    ''' The GUID is marshaled as 16 raw bytes and the name as a fixed 255-character array, so the
    ''' whole message can be marshaled into this one structure.
    ''' </summary>
    <MarshalAs(System.Runtime.InteropServices.UnmanagedType.ByValArray, SizeConst:=16, ArraySubType:=System.Runtime.InteropServices.UnmanagedType.U1)> _
    Public dbcc_classguid As [Byte]()
    <MarshalAs(System.Runtime.InteropServices.UnmanagedType.ByValArray, SizeConst:=255)> _
    Public dbcc_name As [Char]()
End Structure
