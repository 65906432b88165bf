Imports System.IO
Imports Xunit
Imports PMA_12_2010

''' <summary>
''' 001's simulated sensor from the program's start with no device: frmMain opens, its start-up boxes are
''' answered, and each test opens a simulated sensor through Open/Close ▸ Simulated Sensor.
''' </summary>
Public Class SimSensorTests
    Implements IDisposable

    Private ReadOnly main As frmMain
    Private ReadOnly sim As frmSimSensor

    Public Sub New()
        Environment.SetEnvironmentVariable("HIDSENSOR_SERIALS", ",")
        main = PMA_12_2010.My.MyProject.Forms.frmMain
        Dim started = Answering(Function(box) box.Text = "PMA-12 Startup", Sub(box) box.DialogResult = DialogResult.OK)
        main.Show()
        Assert.Equal(3, started())
        sim = OpenSimSensor()
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        main.Close()
        Environment.SetEnvironmentVariable("HIDSENSOR_SERIALS", Nothing)
    End Sub

    Private Function OpenSimSensor() As frmSimSensor
        Dim before = main.MdiChildren
        main.SimulatedSensorToolStripMenuItem.PerformClick()
        Application.DoEvents()
        Return main.MdiChildren.Except(before).OfType(Of frmSimSensor).Single()
    End Function

    ''' <summary>Answers each modal window that matches while the next steps run; the result counts them.</summary>
    Private Function Answering(match As Func(Of Form, Boolean), answer As Action(Of Form)) As Func(Of Integer)
        Dim seen As New HashSet(Of Form)
        Dim t As New Timer With {.Interval = 50}
        AddHandler t.Tick, Sub()
                               For Each box As Form In Application.OpenForms.Cast(Of Form).ToArray()
                                   If box.Visible AndAlso box.Modal AndAlso Not seen.Contains(box) AndAlso match(box) Then seen.Add(box) : answer(box)
                               Next
                           End Sub
        t.Start()
        Return Function()
                   t.Dispose()
                   Return seen.Count
               End Function
    End Function

    Private Shared Sub Pump(ms As Integer)
        Dim sw = Stopwatch.StartNew()
        While sw.ElapsedMilliseconds < ms
            Application.DoEvents()
            Threading.Thread.Sleep(5)
        End While
    End Sub

    ''' <summary>Readings of n presses of Measure in Single trigger mode.</summary>
    Private Function Measure(s As frmSimSensor, n As Integer) As List(Of Double)
        Dim got As New List(Of Double)
        Dim h As IMeasurementSource.NewDataEventHandler = Sub(src, v) got.Add(v)
        s.mnuTSSingle.PerformClick()
        AddHandler s.NewData, h
        For i = 1 To n
            s.cmdMeas.PerformClick()
        Next
        RemoveHandler s.NewData, h
        Return got
    End Function

    <Fact>
    Public Sub Open_ShowsSimulatedSerialTreeNodeAndContinuousReadings()
        Assert.Matches("^SimSensor SN: 999\d{3}$", sim.Text)
        Dim root = main.tvDeviceList.Nodes.Cast(Of TreeNode).Single()
        Assert.Equal("SN #" & sim.SN, root.Text)
        Assert.Equal({"-1", sim.SN, "0", "SimSensor"}, root.Nodes.Cast(Of TreeNode).Select(Function(n) n.Text))
        Dim got As New List(Of Double)
        AddHandler sim.NewData, Sub(src, v) got.Add(v)
        Pump(450)
        Assert.InRange(got.Count, 2, 6)
        Assert.All(got, Sub(v) Assert.InRange(v, -52.0, -48.0))
    End Sub

    <Fact>
    Public Sub Reopen_FromTreeWithTheNodesSerial()
        Dim sn = sim.SN
        sim.Close()
        main.tvDeviceList.SelectedNode = main.tvDeviceList.Nodes(0)
        main.OpenSelectedSensorToolStripMenuItem.PerformClick()
        Application.DoEvents()
        Dim again = main.MdiChildren.OfType(Of frmSimSensor).Single()
        Assert.Equal(sn, again.SN)
        Assert.Equal("SimSensor SN: " & sn, again.Text)
        main.OpenSelectedSensorToolStripMenuItem.PerformClick()
        Assert.Single(main.MdiChildren.OfType(Of frmSimSensor))
    End Sub

    <Fact>
    Public Sub Trigger_SingleMeasureContinuousAndLatency()
        Assert.Equal(3, Measure(sim, 3).Count)
        Assert.False(sim.tmrSimGen.Enabled)
        sim.mnuTSContinuous.PerformClick()
        Assert.True(sim.tmrSimGen.Enabled And Not sim.cmdMeas.Enabled)
        sim.mnuSlow.PerformClick()
        Assert.Equal(50, sim.tmrSimGen.Interval)
        Assert.Equal({sim.mnuSlow}, sim.mnuLatency.DropDownItems.OfType(Of ToolStripMenuItem).Where(Function(m) m.Checked))
    End Sub

    <Fact>
    Public Sub Reading_FromPowerNoiseAveragingDutyCycleAndCorrection()
        Dim st = sim._snsrState
        st.Pk2PkSignalNoise = 0
        st.SimulatedPower = -20
        Assert.All(Measure(sim, 3), Sub(v) Assert.Equal(-20.0, v, 2))
        st.Gain2Correction = 1.5 : st.Gain2CorrectionState = True
        st.DutyCycle = 25 : st.DutyCycleState = True
        Assert.All(Measure(sim, 3), Sub(v) Assert.Equal(-20.0 + 1.5 + 6.021, v, 2))
        st.DutyCycleState = False : st.Gain2CorrectionState = False
        st.Pk2PkSignalNoise = 10
        st.Averages = 1
        Dim raw = Measure(sim, 20)
        Assert.InRange(raw.Max() - raw.Min(), 4.0, 10.0)
        st.Averages = 100
        Dim avg = Measure(sim, 40).Skip(20).ToList()
        Assert.InRange(avg.Max() - avg.Min(), 0.0, 1.0)
    End Sub
End Class
