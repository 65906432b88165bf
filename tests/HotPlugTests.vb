Imports System.Threading
Imports System.Windows.Forms
Imports Xunit
Imports SICL = HID_SICL.HID_SICL
Imports Persona_Assistant

''' <summary>
''' Plugging in and unplugging a sensor while a program runs: the stand-in (stubs/hidsensor) reads its sensor list from
''' HIDSENSOR_FILE and posts WM_DEVICECHANGE when the file changes; each refresh path must react on its UI thread.
''' </summary>
Public Class HotPlugTests
    Implements IDisposable

    Private ReadOnly file As String = IO.Path.GetTempFileName()

    Public Sub New()
        IO.File.WriteAllText(file, "A10001,A10002")
        Environment.SetEnvironmentVariable("HIDSENSOR_FILE", file)
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        Environment.SetEnvironmentVariable("HIDSENSOR_FILE", Nothing)
        IO.File.Delete(file)
    End Sub

    ' Runs body on a new STA thread, as a program's UI thread, and rethrows what it threw.
    Private Shared Sub OnUiThread(body As Action)
        Dim failure As Exception = Nothing
        Dim ui As New Thread(Sub()
                                 Try
                                     body()
                                 Catch ex As Exception
                                     failure = ex
                                 End Try
                             End Sub)
        ui.SetApartmentState(ApartmentState.STA)
        ui.Start()
        ui.Join()
        If failure IsNot Nothing Then Runtime.ExceptionServices.ExceptionDispatchInfo.Capture(failure).Throw()
    End Sub

    ' Writes the sensor list, then pumps the UI thread's messages until done holds (10 s at most).
    Private Function Plug(serials As String, done As Func(Of Boolean)) As Boolean
        IO.File.WriteAllText(file, serials)
        Dim clock = Diagnostics.Stopwatch.StartNew()
        While Not done() AndAlso clock.ElapsedMilliseconds < 10000
            Application.DoEvents()
            Thread.Sleep(20)
        End While
        Return done()
    End Function

    <Fact>
    Public Sub HidSicl_RaisesDeviceAddedOrRemovedWhenASensorGoes()
        OnUiThread(Sub()
                       Dim hid As New SICL.HID_SICL, changes As Integer
                       AddHandler hid.DeviceAddedOrRemoved, Sub() changes += 1
                       hid.iinit()
                       Assert.Equal(2, hid.idevcount())
                       Assert.True(Plug("A10002", Function() changes > 0))
                       hid.irefresh()
                       Assert.Equal(1, hid.idevcount())
                       hid.iclose()
                   End Sub)
    End Sub

    ' Starts a program's main form on the UI thread, unplugs A10001 and waits for the form's sensor list to follow.
    Private Sub ListFollowsTheSensors(Of T As Form)(start As Func(Of T), items As Func(Of T, IList))
        OnUiThread(Sub()
                       Dim f As T = start()
                       f.Show()
                       Assert.Equal(2, items(f).Count)
                       Assert.True(Plug("A10002", Function() items(f).Count = 1))
                       Assert.StartsWith("1, A10002, 0, ", CStr(items(f)(0)))
                       f.Close()
                   End Sub)
    End Sub

    <Fact>
    Public Sub PersonaAssistant_ListFollowsTheSensors()
        ListFollowsTheSensors(Function() New frmPersonaAssistant(), Function(f) f.cboDeviceList.Items)
    End Sub
End Class
