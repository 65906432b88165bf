' Form whose window procedure catches WM_DEVICECHANGE and, once a parent is set, calls its
' DeviceChanged method when a device arrives, is removed or the device nodes change.
Option Explicit On

Public Class frmCallBack

    ''' <summary>
    ''' While Nothing, every message goes straight to the base handler.
    ''' </summary>
    Public HID_SICL_PARENT As HID_SICL.HID_SICL

    Protected Overrides Sub WndProc(ByRef m As System.Windows.Forms.Message)
        Try
            If Not IsNothing(HID_SICL_PARENT) Then
                If m.Msg = &H219 Then  'WM_DEVICECHANGE
                    OnDeviceChange(m)
                End If
            End If
            MyBase.WndProc(m)
        Catch ex As Exception
            DisplayException(Name, ex, False)
            Throw
        End Try
    End Sub

    Friend Sub OnDeviceChange(ByVal m As Message)
        If Not IsNothing(HID_SICL_PARENT) Then
            Try
                ' DBT_DEVICEARRIVAL, DBT_DEVICEREMOVECOMPLETE and DBT_DEVNODES_CHANGED; other
                ' device events are ignored.
                If m.WParam.ToInt32() = &H8000 Or m.WParam.ToInt32() = &H8004 Or m.WParam.ToInt32() = &H7 Then
                    HID_SICL_PARENT.DeviceChanged()
                End If
            Catch ex As Exception
                DisplayException(Name, ex, False)
                Throw
            End Try
        End If
    End Sub

End Class
