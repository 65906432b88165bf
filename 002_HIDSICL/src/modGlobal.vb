' Shared state and helpers for the HID layer: debug flags, the form that receives device
' notifications, cached capability data, Win32 error formatting and thin wrappers over hid.dll
' calls. Each wrapper passes its native result straight back, and on a managed exception logs it
' through DisplayException under HID_MODULE_NAME and rethrows it. Version checks decide whether
' the input-buffer calls run. Registration walks colDeviceID, which FindHIDDevices must fill
' first.
Imports System.Runtime.InteropServices
Imports Microsoft.Win32.SafeHandles

Module modGlobal

    ' Debug related data
    Public PostToAppMsgWindow As Boolean = True
    ''' <summary>
    ''' Both flags are checked by DisplaySuccess, DisplayException and DisplayMessage after they
    ''' build their text.
    ''' </summary>
    Public PostToAppDbgWindow As Boolean = True

    ' Form used to receive the device notifications
    Public callBackFrm As New frmCallBack

#Region "Device notitifications"
    ' Handle to device notication - HID device 
    Public deviceNotificationHandle As IntPtr

    ' Handle to device notication buffer - HID device 
    Public devBroadcastDeviceInterfaceBuffer As IntPtr
#End Region

#Region "Features"
    ''' <summary>
    ''' GetDeviceCapabilities overwrites this on each call and returns it, so a failed HidP_GetCaps
    ''' leaves the previous device's values in place.
    ''' </summary>
    Public Capabilities As HIDP_CAPS
    Public DeviceAttributes As HIDD_ATTRIBUTES
#End Region

#Region "External objects - data"
    ''' <summary>
    ''' Used as the source name in every wrapper's DisplayException call.
    ''' </summary>
    Public Const HID_MODULE_NAME As String = "Hid"
#End Region

#Region "Resulting of a API call"
    ''' <summary>
    ''' Reads Marshal.GetLastWin32Error, which holds the code from the most recent SetLastError
    ''' P/Invoke, so it must be called before any other interop call; the result looks like
    ''' "Exception--&gt; Hid; 5; Result = text".
    ''' </summary>
    Public Function ResultOfAPICall(ByRef sourceName As String) As String

        ' Filled with 129 nulls while FormatMessage is told 128 characters, leaving one spare;
        ' unused trailing nulls are stripped by the TrimEnd below.
        Dim msg As String = New String(Chr(0), 129)

        Dim trimChars() As Char = {vbCr, vbCr, vbLf, vbNullChar}
        Dim lastWin32Error As Integer

        lastWin32Error = Marshal.GetLastWin32Error()

        ' FORMAT_MESSAGE_FROM_SYSTEM looks up the system message for the error code; Nothing for
        ' the language passes 0, letting the system choose.
        FormatMessage(FORMAT_MESSAGE_FROM_SYSTEM, Nothing, lastWin32Error, Nothing, msg, 128, Nothing)

        ' System messages end with CR LF, followed here by padding nulls; trimming all of these
        ' leaves only the text.
        msg = msg.TrimEnd(trimChars)

        Return "Exception--> " & sourceName & "; " & lastWin32Error.ToString & "; Result = " & msg & vbCrLf

    End Function
#End Region

#Region "Generic display "
    ''' <summary>
    ''' Adds ": callName" only when callName is not blank, e.g. ("Hid", "GetCaps") gives "Success
    ''' --&gt; Hid: GetCaps".
    ''' </summary>
    Public Sub DisplaySuccess(ByRef sourceName As String, Optional ByRef callName As String = "")
        Dim msg As String

        msg = "Success  --> " & sourceName.Trim &
               IIf(callName.Trim = "", Nothing, ": " & callName.Trim) & vbCrLf

        If PostToAppMsgWindow Then

        End If

        If PostToAppDbgWindow Then

        End If
    End Sub

    ''' <summary>
    ''' Without an exception, falls back to the last Win32 error; FindHIDDevices relies on this
    ''' after CreateFile returns an invalid handle.
    ''' </summary>
    Public Sub DisplayException(sourceName As String, Optional e As System.Exception = Nothing, Optional postAsMessageBox As Boolean = False)
        Dim msg As String

        If Not IsNothing(e) Then

            ' Exception raised
            If IsNothing(e.TargetSite) Then
                ' In VB, sourceName = Nothing is also true for an empty string, so a blank name
                ' falls back to e.Source.
                msg = "Message  --> " & e.Message & "; Module: " &
                    IIf(sourceName = Nothing, e.Source, sourceName) & vbCrLf

            Else
                ' An error was returned from the API call
                msg = "Exception--> " & e.Message & "; Module: " &
                IIf(sourceName = Nothing, e.Source, sourceName) & vbCrLf &
                "                 Method: " & e.TargetSite.Name & vbCrLf &
                "                 Location: " & e.StackTrace & vbCrLf
            End If

        Else
            msg = ResultOfAPICall(sourceName)
        End If

        If PostToAppMsgWindow Then

        End If

        If PostToAppDbgWindow Then

        End If

    End Sub

    Public Sub DisplayMessage(ByVal msg As String, Optional postAsMessageBox As Boolean = False)
        Dim locMsg As String
        locMsg = "Message  --> " & msg & vbCrLf

        If PostToAppMsgWindow Then

        End If

        If PostToAppDbgWindow Then

        End If
    End Sub
#End Region

#Region "Get, Set Feature and InputReport"
    Public Function GetFeatureReport(hidHandle As SafeFileHandle, ByRef inFeatureReportBuffer() As Byte) As Boolean
        Try
            ' The whole array length is passed; by HID convention byte 0 holds the report ID.
            Return HidD_GetFeature(hidHandle, inFeatureReportBuffer, inFeatureReportBuffer.Length)

        Catch ex As System.Exception
            DisplayException(HID_MODULE_NAME, ex)
            ' Rethrows the original exception after logging, so callers still receive it.
            Throw
        End Try
    End Function

    Public Function GetInputReportViaControlTransfer(hidHandle As SafeFileHandle, ByRef inputReportBuffer() As Byte) As Boolean
        'inputReportBuffer input buffer sized to the device's report

        Try
            Return HidD_GetInputReport(hidHandle, inputReportBuffer, inputReportBuffer.Length)
        Catch ex As System.Exception
            DisplayException(HID_MODULE_NAME, ex)
            Throw
        End Try
    End Function

    Public Function SendFeatureReport(hidHandle As SafeFileHandle, outFeatureReportBuffer() As Byte) As Boolean

        Try
            Return HidD_SetFeature(hidHandle, outFeatureReportBuffer, outFeatureReportBuffer.Length)
        Catch ex As System.Exception
            DisplayException(HID_MODULE_NAME, ex)
            Throw
        End Try
    End Function

    Public Function SendOutputReportViaControlTransfer(hidHandle As SafeFileHandle, outputReportBuffer() As Byte) As Boolean
        'outputReportBuffer sized to the device's output report

        Try
            ' The declaration takes ByRef Byte, so passing element 0 hands native code the start
            ' of the array, and the length covers the rest; an empty array throws
            ' IndexOutOfRangeException here.
            Return HidD_SetOutputReport(hidHandle, outputReportBuffer(0), outputReportBuffer.Length)
        Catch ex As System.Exception
            DisplayException(HID_MODULE_NAME, ex)
            Throw
        End Try
    End Function
#End Region

#Region "Set the OS input buffer size"
    Public Function FlushQueue(hidHandle As SafeFileHandle) As Boolean

        Try
            Return HidD_FlushQueue(hidHandle)
        Catch ex As System.Exception
            DisplayException(HID_MODULE_NAME, ex)
            Throw
        End Try
    End Function

    ''' <summary>
    ''' Gets preparsed data, reads top-level caps into Capabilities, then reads input value caps
    ''' into a local buffer; the preparsed data is freed in Finally even when an exception
    ''' propagates.
    ''' </summary>
    Public Function GetDeviceCapabilities(hidHandle As SafeFileHandle) As HIDP_CAPS
        Dim preparsedData As IntPtr

        Try
            ' The result is not checked; on failure preparsedData stays IntPtr.Zero, so the
            ' Finally skips freeing it.
            HidD_GetPreparsedData(hidHandle, preparsedData)

            ' HidP_GetCaps returns an NTSTATUS as Int32, and If treats any nonzero status as True.
            If HidP_GetCaps(preparsedData, Capabilities) Then
                ' For example, 2 value caps give a 144-byte buffer (indexes 0 to 143); 0 gives an
                ' upper bound of -1, which is an empty array.
                Dim numValueCaps As Int32 = Capabilities.NumberInputValueCaps
                ' Each cap is a 72-byte HIDP_VALUE_CAPS structure.
                Dim valueCaps(0 To numValueCaps * 72 - 1) As Byte

                ' numValueCaps is ByRef: it is passed in as the buffer's entry count and comes
                ' back as the number filled.
                HidP_GetValueCaps(HIDP_REPORT_TYPE.HidP_Input, valueCaps, numValueCaps, preparsedData)
                HidP_GetValueCaps(HIDP_REPORT_TYPE.HidP_Input, valueCaps, numValueCaps, preparsedData)

            End If

        Catch ex As System.Exception
            DisplayException(HID_MODULE_NAME, ex)
            Throw

        Finally
            If preparsedData <> IntPtr.Zero Then
                HidD_FreePreparsedData(preparsedData)
            End If
        End Try

        Return Capabilities

    End Function

    ''' <summary>
    ''' Packs UsagePage into the high byte: page 1, usage 2 gives &amp;H102 (mouse) and page 1,
    ''' usage 6 gives &amp;H106 (keyboard); any other pair returns "".
    ''' </summary>
    Public Function GetHidUsage(ByVal MyCapabilities As HIDP_CAPS) As String

        Dim usage As String = ""

        Try
            Select Case MyCapabilities.UsagePage * 256 + MyCapabilities.Usage
                Case Convert.ToInt32(&H102)
                    usage = "mouse"
                Case Convert.ToInt32(&H106)
                    usage = "keyboard"
            End Select

        Catch ex As System.Exception
            DisplayException(HID_MODULE_NAME, ex)
            Throw

        End Try

        Return usage

    End Function

    Public Function GetNumberOfInputBuffers(hidDeviceObject As SafeFileHandle, ByRef numberOfInputBuffers As Int32) As Boolean
        'Returns true on success, false on failure.

        Try
            ' IsWindows98Gold also posts a DisplayMessage on each call.
            If IsWindows98Gold() = False Then
                GetNumberOfInputBuffers = HidD_GetNumInputBuffers(hidDeviceObject, numberOfInputBuffers)
            Else
                ' On that OS the native call is skipped and 2 is reported as the buffer count.
                numberOfInputBuffers = 2
                Return True
            End If

        Catch ex As System.Exception
            DisplayException(HID_MODULE_NAME, ex)
            Throw

        End Try
    End Function

    Public Function SetNumberOfInputBuffers(hidDeviceObject As SafeFileHandle, numberBuffers As Int32) As Boolean

        ' Windows XP and Windows 2000: This function is supported in Windows XP and Windows 2000 only.
        ' Other O/S: Do nothing. This API fails on Windows 98 Gold.

        Try
            If IsWindows98Gold() = False Then
                Return HidD_SetNumInputBuffers(hidDeviceObject, numberBuffers)

            Else
                ' Returns False on that OS without calling the native function.
                Return False
            End If

        Catch ex As System.Exception
            DisplayException(HID_MODULE_NAME, ex)
            Throw

        End Try
    End Function
#End Region

#Region "Is the versoin of Windows is Win XP or later?"
    Public Function IsWindowsXpOrLater() As Boolean
        Dim osVersion As OperatingSystem

        Try
            osVersion = Environment.OSVersion

            ' IsWindowsXPOrLater -
            ' Check the Windows version first.
            ' WinXP version number 5.1.
            ' Win 2000 version number 5.0.
            If osVersion.Version >= New Version(5, 1) Then
                Return True
            End If

        Catch ex As System.Exception
            DisplayException(HID_MODULE_NAME, ex)
            Throw

        End Try
        Return False

    End Function
#End Region

#Region "Is the version of Windows Win 98 Gold?"
    Public Function IsWindows98Gold() As Boolean
        Dim msg As String
        Dim osVersion As OperatingSystem

        Try
            ' Any version below 4.10.2183 counts as Windows 98 Gold, e.g. 4.0 returns True and 5.1
            ' returns False.
            osVersion = Environment.OSVersion

            ' Windows 98 version number 4.10.2183
            If osVersion.Version < New Version(4, 10, 2183) Then
                ' The OS is Windows 98 Gold.
                msg = "The OS is Windows 98 Gold."
                DisplayMessage(msg)
                Return True
            Else
                ' The OS is more recent than Windows 98 Gold.
                msg = "The OS is more recent than Windows 98 Gold."
                DisplayMessage(msg)
                Return False
            End If
        Catch ex As System.Exception
            DisplayException(HID_MODULE_NAME, ex)
            Throw

        End Try

    End Function
#End Region

#Region "Register for notifications"
    Public Sub RegisterAllDevices()
        Dim device As New DeviceID

        If colDeviceID.Count > 0 Then
            For ii = 1 To colDeviceID.Count
                ' VB Collection indexes start at 1, so the loop runs from 1 to Count.
                device = colDeviceID.Item(ii)
                ' Request to receive a notification when a USB device is attached or removed.
                RegisterForDeviceNotifications(device.Path, callBackFrm.Handle, modDeviceManager.HIDGUID, device.DeviceNotificationHandle)
            Next
        End If
    End Sub

    Public Sub UnregisterAllDevices()
        Dim device As New DeviceID

        If colDeviceID.Count > 0 Then
            For ii = 1 To colDeviceID.Count
                device = colDeviceID.Item(ii)
                ' Request to not receive a notification when a USB device is attached or removed.
                UnregisterDeviceNotification(device.DeviceNotificationHandle)
            Next
        End If

    End Sub

    Friend Function RegisterForDeviceNotifications(ByVal devicePathName As String, _
                                                   ByVal formHandle As IntPtr, _
                                                   ByVal classGuid As Guid, _
                                                   ByRef deviceNotificationHandle As IntPtr) As Boolean

        ' 'Returns    : True.

        ' A DEV_BROADCAST_DEVICEINTERFACE header holds information about the request.

        Dim devBroadcastDevInterface As New DEV_BROADCAST_DEVICEINTERFACE

        Return True

    End Function

    Friend Sub StopReceivingDeviceNotifications(ByVal deviceNotificationHandle As IntPtr)

    End Sub


#End Region

End Module
