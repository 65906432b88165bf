Imports Xunit
Imports HID_TestHarness_CS

''' <summary>004: the jobs of HarnessJobs, and those only 004 has, on its main form's Default instance.</summary>
Public Class HarnessCSTests
    Inherits HarnessJobs

    ''' <summary>
    ''' Busy reads bkTMOWkr at each call, so a worker the form creates later still counts; while
    ''' that field is Nothing, Wait stops as soon as its condition holds.
    ''' </summary>
    Protected Overrides Function MainForm() As Form
        Dim form = frmTestHarness.Default
        Busy = Function() form.bkTMOWkr IsNot Nothing AndAlso form.bkTMOWkr.IsBusy()
        Return form
    End Function

    Private ReadOnly Property h As frmTestHarness
        Get
            Return CType(f, frmTestHarness)
        End Get
    End Property

    ''' <summary>
    ''' Both answers are queued before CreateMacro runs, because its windows are modal and the call
    ''' returns only once they close. The first window gets name in its first text box and OK; the
    ''' second gets Yes.
    ''' </summary>
    Private Sub AddMacro(name As String, log As String)
        h.txtFormattedBuffer.Text = log
        h.txtFormattedBuffer.SelectAll()
        Answer("OK", name)
        Answer("Yes")
        h.CreateMacro(Nothing, EventArgs.Empty)
    End Sub

    <Fact>
    Public Sub DeviceList_RefreshSelectCopy()
        Assert.Equal(2, h.cboDeviceList.Items.Count)
        ' The base class listed two sensors, and NewSensors(3) replaces that list. After the
        ' refresh, index 2 is the third sensor, H00003, and devIdx reads 3 because it counts from
        ' 1.
        Dim more = NewSensors(3)
        h.cmdRefreshList.PerformClick()
        h.cboDeviceList.SelectedIndex = 2
        Assert.Equal(3, h.devIdx)
        Assert.Contains("#" & more(2) & "#", h.devPath)
        Key(h.cboDeviceList, Keys.Control Or Keys.C)
        Assert.Equal(String.Join(vbCrLf, h.cboDeviceList.Items.Cast(Of String)()) & vbCrLf, Clipboard.GetText())
    End Sub

    <Fact>
    Public Sub TimeOut_WatchdogEndsRead()
        h.cboDeviceList.SelectedIndex = 0
        h.mnuTMO_1s.PerformClick()
        ' TRAC:DATA? XRES must end in the time-out message within the 1000 ms just set. The *IDN?
        ' after it shows that the sensor still answers.
        Assert.Equal(("1000 ms", 1000), (h.lblTMO.Text, h.ireadTh.tmo_ms))
        Send("TRAC:DATA? XRES", "← read timed out")
        Send("*IDN?", "← STANDIN")
    End Sub

    <Fact>
    Public Sub Macros_AddPickDelete_RotateBackups()
        AddMacro("M1", "0000001 → *IDN?" & vbCrLf & "0000002 ← X" & vbCrLf & "0000003 → SYST:ERR?" & vbCrLf)
        AddMacro("M2", "0000004 → DCL" & vbCrLf)
        AddMacro("M3", "0000005 → *RST" & vbCrLf)
        Assert.Equal({"M1", "M2", "M3"}, h.cboMacros.Items.Cast(Of String)())
        ' The constructor deleted every backup, so MACROS_BAK2.INI here comes from this test's own
        ' three saves.
        Assert.True(IO.File.Exists(IO.Path.Combine(dir, "MACROS_BAK2.INI")))
        ' Only the → lines of the selected log become macro commands. M1's log holds *IDN?, the
        ' reply X and SYST:ERR?, and the macro keeps the two commands.
        Assert.Equal({"*IDN?", "SYST:ERR?"}, h.macroManager.GetMacro("M1").cmds)

        h.cboMacros.SelectedIndex = 0
        Assert.Equal("#M1#", h.cboCmdAndParameters.Text)
        h.cmdDeleteMacro.PerformClick()
        Assert.Equal({"M2", "M3"}, h.cboMacros.Items.Cast(Of String)())
        ' A fresh CMacros that reads the file shows the deletion was saved, not only taken off the
        ' list.
        Dim reloaded As New CMacros
        reloaded.LoadMacros()
        Assert.Equal({"M2", "M3"}, reloaded.MarcoNames())
    End Sub

    <Fact>
    Public Sub Macros_IniReadAsWindowsDoes()
        IO.File.WriteAllText(IO.Path.Combine(dir, "MACROS.INI"),
            "[macros]" & vbCrLf & " cnt = 3 " & vbCrLf & "1=Zero" & vbCrLf & "2=Empty" & vbCrLf & "3=Missing" & vbCrLf & vbCrLf &
            "[ZERO]" & vbCrLf & "CNT=3" & vbCrLf & "1 =  CAL:ZERO:AUTO ONCE  " & vbCrLf & "3=*OPC?" & vbCrLf &
            "[Empty]" & vbCrLf & "CNT=0" & vbCrLf)
        Dim m As New CMacros
        m.LoadMacros()
        ' Of the three names listed, only Zero is kept, because Empty has CNT=0 and Missing has no
        ' section. The test also expects [ZERO] to match Zero whatever the case, spaces around
        ' keys and values to be trimmed, and the absent key 2 to be skipped.
        Assert.Equal({"Zero"}, m.MarcoNames())
        Assert.Equal({"CAL:ZERO:AUTO ONCE", "*OPC?"}, m.GetMacro("Zero").cmds)
    End Sub

    <Fact>
    Public Sub Macros_RunAndRepeat()
        h.cboDeviceList.SelectedIndex = 0
        AddMacro("Q", "0000001 → *IDN?" & vbCrLf & "0000002 → FREQ?" & vbCrLf)
        h.cboMacros.SelectedIndex = 0
        h.cmdSendCmd.PerformClick()
        Assert.Contains("← STANDIN", Log())
        Assert.Contains("← 1000000000" & vbCrLf & "-------   End Macro [#Q#]", Log())
        h.udRepeatCnt.Value = 3
        Key(h.cboCmdAndParameters, Keys.Control Or Keys.T)
        ' One run plus three repeats gives four End Macro lines.
        Assert.Equal(4, Count("End Macro [#Q#]"))
        Assert.Contains("#Q# was repeated 3 times", Log())
    End Sub

    <Fact>
    Public Sub CommandPicker_FiltersAndDrops()
        h.txtSelectedCommand.Text = "freq:cw:st"
        Assert.True(h.cmdList.Visible)
        ' The lower-case text still matches the upper-case entries.
        Assert.All(h.cmdList.Items.Cast(Of String)(), Sub(c) Assert.Contains("FREQ:CW:ST", c))
        h.cmdList.SelectedIndex = 1
        Key(h.cmdList, Keys.Enter)
        Assert.Equal(h.txtSelectedCommand.Text, h.cboCmdAndParameters.Text)
        h.btnDropCommandList.PerformClick()
        Assert.Equal(1080, h.cmdList.Items.Count)
    End Sub
End Class
