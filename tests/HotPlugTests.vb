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
        ' 002's shared form new, as at a program's start: another test's program (frmMain on the test thread) gave the
        ' old one its window on a thread that no longer pumps, so no WM_DEVICECHANGE posted to it would be handled
        Global.HID_SICL.modGlobal.callBackFrm = New Global.HID_SICL.frmCallBack()
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        Environment.SetEnvironmentVariable("HIDSENSOR_FILE", Nothing)
        IO.File.Delete(file)
    End Sub

    Private Shared ReadOnly uiWork As New Concurrent.BlockingCollection(Of Action)

    ' One STA thread runs every test here, as a program's UI thread runs for the whole program.
    Shared Sub New()
        Dim ui As New Thread(Sub()
                                 For Each job In uiWork.GetConsumingEnumerable()
                                     job()
                                 Next
                             End Sub) With {.IsBackground = True}
        ui.SetApartmentState(ApartmentState.STA)
        ui.Start()
    End Sub

    ' Runs body on the UI thread, once the messages waiting there are handled (other tests close 002's form from
    ' their threads), and rethrows what it threw.
    Private Shared Sub OnUiThread(body As Action)
        Dim failure As Exception = Nothing
        Dim done As New ManualResetEventSlim()
        uiWork.Add(Sub()
                       Try
                           Application.DoEvents()
                           body()
                       Catch ex As Exception
                           failure = ex
                       Finally
                           done.Set()
                       End Try
                   End Sub)
        done.Wait()
        If failure IsNot Nothing Then Runtime.ExceptionServices.ExceptionDispatchInfo.Capture(failure).Throw()
    End Sub

    ' Pumps the UI thread's messages until done holds (10 s at most).
    Private Shared Function Pump(done As Func(Of Boolean)) As Boolean
        Dim clock = Diagnostics.Stopwatch.StartNew()
        While Not done() AndAlso clock.ElapsedMilliseconds < 10000
            Application.DoEvents()
            Thread.Sleep(20)
        End While
        Return done()
    End Function

    ' Plugs in or unplugs sensors: writes the sensor list, then pumps until done holds.
    Private Function Plug(serials As String, done As Func(Of Boolean)) As Boolean
        IO.File.WriteAllText(file, serials)
        Return Pump(done)
    End Function

    <Fact>
    Public Sub HidSicl_RaisesDeviceAddedOrRemovedWhenASensorGoes()
        OnUiThread(Sub()
                       Dim hid As New SICL.HID_SICL, changes As Integer
                       AddHandler hid.DeviceAddedOrRemoved, Sub() changes += 1
                       hid.iinit()
                       Try
                           Assert.Equal(2, hid.idevcount())
                           Assert.True(Plug("A10002", Function() changes > 0))
                           hid.irefresh()
                           Assert.Equal(1, hid.idevcount())
                       Finally
                           hid.iclose()
                       End Try
                   End Sub)
    End Sub

    ' Starts a program's main form on the UI thread, unplugs A10001 and waits for the form's sensor list to follow.
    Private Sub ListFollowsTheSensors(Of T As Form)(start As Func(Of T), items As Func(Of T, IList))
        OnUiThread(Sub()
                       Dim f As T = start()
                       Try
                           f.Show()
                           Assert.Equal(2, items(f).Count)
                           Assert.True(Plug("A10002", Function() items(f).Count = 1))
                           Assert.StartsWith("1, A10002, 0, ", CStr(items(f)(0)))
                       Finally
                           f.Close()
                       End Try
                   End Sub)
    End Sub

    <Fact>
    Public Sub PersonaAssistant_ListFollowsTheSensors()
        ListFollowsTheSensors(Function() New frmPersonaAssistant(), Function(f) f.cboDeviceList.Items)
    End Sub

    <Fact>
    Public Sub HarnessCS_ListFollowsTheSensors()
        ListFollowsTheSensors(Function() HID_TestHarness_CS.frmTestHarness.Default, Function(f) f.cboDeviceList.Items)
    End Sub

    <Fact>
    Public Sub InteractiveIO_ListFollowsTheSensors()
        ListFollowsTheSensors(Function() InteractiveIO_VB.My.MyProject.Forms.frmTestHarness, Function(f) f.cboDeviceList.Items)
    End Sub

    <Fact>
    Public Sub PowerMeter_ClosesTheWindowOfAnUnpluggedSensor_AndListsAPluggedOne()
        OnUiThread(Sub()
                       Dim main = PMA_12_2010.My.MyProject.Forms.frmMain
                       Dim windows = Function() main.MdiChildren.OfType(Of PMA_12_2010.frmSensor).Select(Function(w) w.devSN).ToArray()
                       Dim nodes = Function() main.tvDeviceList.Nodes.Cast(Of TreeNode).Select(Function(n) n.Text).ToArray()
                       PMA_12_2010.My.Settings.SensorSelectionBypass = True ' no selection dialog: both sensors open
                       Try
                           main.Show()
                           Assert.True(Pump(Function() windows().Length = 2))
                           Assert.True(Plug("A10001", Function() windows().Length = 1 AndAlso nodes().Length = 1))
                           Assert.Equal({"A10001"}, windows())
                           Assert.Equal({"SN #A10001"}, nodes())
                           Assert.True(Plug("A10001,A10003", Function() nodes().Length = 2))
                           Assert.Equal({"SN #A10001", "SN #A10003"}, nodes())
                       Finally
                           main.Close()
                           PMA_12_2010.My.Settings.Reset()
                       End Try
                   End Sub)
    End Sub
End Class
