' Performs one blocking SICL read from lcl_devPath and stores the reply text and cb_read in
' frmTestHarness.unthreadedReadReturnBuff and unthreadedReadReturnReason. If the read throws, the
' error message goes into the buffer field and the count is set to 0.
Option Explicit On
Option Strict On

Imports System.Threading

Module modSimpleThreadedRead

    Friend lcl_devPath As String

    Public Sub SimpleThreadedRead()
        Dim local_buf As String
        Dim cb_requested, cb_read, reason As Int32
        Try
            Dim mySICL As New HID_SICL.HID_SICL.HID_SICL
            If IsNothing(mySICL) = True Then
                Debugger.Break()
            Else
                ' UShort.MaxValue gives 65535 characters, the same size the reader classes use.
                local_buf = New String(" "c, UShort.MaxValue)
                cb_requested = 0
                cb_read = 0
                reason = 0
                mySICL.iread_path(lcl_devPath, local_buf, cb_requested, cb_read, reason)
                ' The two field writes are marked as a critical region, so the host treats an
                ' abort here as affecting shared state.
                Thread.BeginCriticalRegion()
                frmTestHarness.unthreadedReadReturnBuff = String.Copy(local_buf)
                frmTestHarness.unthreadedReadReturnReason = cb_read
                Thread.EndCriticalRegion()
            End If

        Catch ex As Exception
            ' A failed read is shown in place of the reply, as the threaded reader reports it.
            frmTestHarness.unthreadedReadReturnBuff = "SimpleThreadedRead: " & ex.Message
            frmTestHarness.unthreadedReadReturnReason = 0
        End Try
    End Sub

End Module
