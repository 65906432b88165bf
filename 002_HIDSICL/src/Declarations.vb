' Describes native Windows SetupAPI and HID structures with sequential layout so they can be
' passed through P/Invoke, plus a state flag for found devices. Callers must set each cbSize or
' Size field to Marshal.SizeOf before the native call, as the enumeration code does for
' SP_DEVICE_INTERFACE_DATA and HIDD_ATTRIBUTES. The filled structures then feed the
' device-matching and capability code.
Imports System.Runtime.InteropServices
Imports Microsoft.Win32.SafeHandles

''' <summary>
''' Assigned to DeviceID.State; FindHIDDevices sets Enumerated on each matching device before adding
''' it to colDeviceID.
''' </summary>
Public Enum DeviceState
    Enumerated
    NotEnumerated
End Enum

' =============================================================================
<StructLayout(LayoutKind.Sequential)> Public Structure SP_DEVINFO_DATA
    ' -------------------------------------------------------------------------
    Public cbSize As Integer
    Public ClassGuid As Guid
    Public DevInst As Integer
    ''' <summary>
    ''' IntPtr makes the structure size follow the pointer width, so Marshal.SizeOf gives the size
    ''' native code expects on both 32-bit and 64-bit processes.
    ''' </summary>
    Public Reserved As IntPtr
End Structure


' =============================================================================
<StructLayout(LayoutKind.Sequential, CharSet:=CharSet.Ansi)> Public Structure SP_DEVICE_INTERFACE_DETAIL_DATA
    ' -------------------------------------------------------------------------
    Public cbSize As Integer
    'This declaration of DevicePath will work on the Windows XP
    'but is said not to work on all Win 2000 systems. The problem
    'can be solved by treating the unmanaged array as a stream of
    'characters.
    Public DevicePath As String
End Structure


' =============================================================================
<StructLayout(LayoutKind.Sequential)> Public Structure SP_DEVICE_INTERFACE_DATA
    ' -------------------------------------------------------------------------
    Public cbSize As Integer
    Public InterfaceClassGuid As Guid
    Public Flags As Integer
    ''' <summary>
    ''' Pointer-sized for the same reason; the enumeration code writes Marshal.SizeOf of this
    ''' structure into cbSize before the first call.
    ''' </summary>
    Public Reserved As IntPtr
End Structure


' =============================================================================
<StructLayout(LayoutKind.Sequential, CharSet:=CharSet.Ansi)> Public Structure SECURITY_ATTRIBUTES
    ' -------------------------------------------------------------------------
    Public nLength As Integer
    Public lpSecurityDescriptor As IntPtr
    Public bInheritHandle As Integer
End Structure

''' <summary>
''' Size must be set to Marshal.SizeOf before HidD_GetAttributes; FindHIDDevices then matches
''' VendorID against 6669 and ProductID against the sorted PIDs array.
''' </summary>
<StructLayout(LayoutKind.Sequential)> Public Structure HIDD_ATTRIBUTES
    ' -------------------------------------------------------------------------
    Public Size As Integer
    ''' <summary>
    ''' UInt16 matches native USHORT, so IDs above 32767 keep their value; ProductID is widened with
    ''' CInt before the binary search.
    ''' </summary>
    Public VendorID As UInt16
    Public ProductID As UInt16
    Public VersionNumber As UInt16
End Structure

''' <summary>
''' Filled by HidP_GetCaps in GetDeviceCapabilities; each count field is a signed Short over a
''' native USHORT, so a value above 32767 reads back negative.
''' </summary>
<StructLayout(LayoutKind.Sequential)> Public Structure HIDP_CAPS
    'Describes the capabilities of a HID.

    Public Usage As Short                            'USAGE
    Public UsagePage As Short                        'USAGE
    ''' <summary>
    ''' Copied into DeviceID in FindHIDDevices so report buffers can be sized per device.
    ''' </summary>
    Public InputReportByteLength As Short            'USHORT
    Public OutputReportByteLength As Short           'USHORT
    Public FeatureReportByteLength As Short          'USHORT
    ''' <summary>
    ''' ByValArray inlines exactly 17 shorts, which places the count fields that follow at their
    ''' native offsets; changing SizeConst shifts every later field.
    ''' </summary>
    <MarshalAs(UnmanagedType.ByValArray, SizeConst:=17)> Public Reserved() As Short                     'USHORT
    Public NumberLinkCollectionNodes As Short        'USHORT
    Public NumberInputButtonCaps As Short            'USHORT
    Public NumberInputValueCaps As Short             'USHORT
    Public NumberInputDataIndices As Short           'USHORT
    Public NumberOutputButtonCaps As Short           'USHORT
    Public NumberOutputValueCaps As Short            'USHORT
    Public NumberOutputDataIndices As Short          'USHORT
    Public NumberFeatureButtonCaps As Short          'USHORT
    Public NumberFeatureValueCaps As Short           'USHORT
    Public NumberFeatureDataIndices As Short         'USHORT
End Structure
