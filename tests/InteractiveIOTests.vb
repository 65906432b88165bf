Imports Xunit
Imports InteractiveIO_VB

''' <summary>005: the jobs of HarnessJobs, and those only 005 has, on its main form's default instance (My.Forms.frmTestHarness).</summary>
Public Class InteractiveIOTests
    Inherits HarnessJobs

    ''' <summary>
    ''' Busy is reset on each call to a lambda over this form instance, so after a restart it
    ''' watches the new window's worker; it reads false while bkTMOWkr is Nothing.
    ''' </summary>
    Protected Overrides Function MainForm() As Form
        Dim form = InteractiveIO_VB.My.MyProject.Forms.frmTestHarness
        Busy = Function() form.bkTMOWkr IsNot Nothing AndAlso form.bkTMOWkr.IsBusy()
        Return form
    End Function

    ''' <summary>
    ''' CType throws InvalidCastException if f holds a form of another type.
    ''' </summary>
    Private ReadOnly Property h As frmTestHarness
        Get
            Return CType(f, frmTestHarness)
        End Get
    End Property

    ''' <summary>
    ''' The macro names in combo order as a plain array, so Assert.Equal compares them element by
    ''' element.
    ''' </summary>
    Private Function Macros() As String()
        Return h.cboMacros.Items.Cast(Of String)().ToArray()
    End Function

    ''' <summary>
    ''' Answer is queued before the click because the name prompt that cmdAddMacro opens is modal;
    ''' SelectAll makes the whole buffer text the macro's source.
    ''' </summary>
    Private Sub AddMacro(name As String, log As String)
        h.txtFormattedBuffer.Text = log
        h.txtFormattedBuffer.SelectAll()
        Answer("OK", name)
        h.cmdAddMacro.PerformClick()
    End Sub

    <Fact>
    Public Sub DeviceList_RefreshSelect_SingleSensorPreselected()
        ' Choosing list index 1 sets devIdx to 2, and the path carries that sensor's serial
        ' between '#' marks.
        Assert.Equal(2, h.cboDeviceList.Items.Count)
        Assert.Equal(0, h.devIdx)
        h.cboDeviceList.SelectedIndex = 1
        Assert.Equal(2, h.devIdx)
        Assert.Contains("#" & sn(1) & "#", h.devPath)

        ' A single sensor found by Refresh List is selected without a pick (devIdx 1); after a
        ' restart, sending the preset *IDN? logs that sensor's identity.
        Dim one = NewSensors(1)
        h.cmdRefreshList.PerformClick()
        Assert.Equal(1, h.devIdx)
        f.Close()
        Start()
        Assert.Equal("*IDN?", h.cboCmdAndParameters.Text)
        h.cmdSendCmd.PerformClick()
        Assert.True(Wait(Function() Log().Contains("← STANDIN,SIM-SENSOR," & one(0))))
    End Sub

    <Fact>
    Public Sub BinaryRead_TraceBlockIntoValues()
        h.cboDeviceList.SelectedIndex = 0
        h.chkBinaryRead.Checked = True
        Send("TRAC:DATA? LRES", "→ TRAC:DATA? LRES")
        ' 230 lines starting with '-' mean 230 values; the first two buffer lines are skipped and
        ' each value must lie from -30 to -10.
        Assert.True(Wait(Function() Count(vbCrLf & "-") = 230))
        Assert.All(h.txtFormattedBuffer.Lines.Skip(2).Take(230), Sub(l) Assert.InRange(Single.Parse(l), -30.0F, -10.0F))
    End Sub

    <Fact>
    Public Sub TimeOut_MenuWatchdogAndDisabled()
        h.cboDeviceList.SelectedIndex = 0
        ' Disabled stores -1 in tmo_ms, so the XRES query that timed out at 1000 ms now gets its
        ' reply: two '←' lines in all, still one timeout.
        h.mnuTMO_1s.PerformClick()
        Assert.Equal(("1000 ms", 1000), (h.lblTMO.Text, h.ireadTh.tmo_ms))
        Send("TRAC:DATA? XRES", "← timed out")
        h.mnuTMO_Disabled.PerformClick()
        Assert.Equal(("Disabled", -1), (h.lblTMO.Text, h.ireadTh.tmo_ms))
        Assert.True(h.mnuTMO_Disabled.Checked And Not h.mnuTMO_1s.Checked)
        Send("TRAC:DATA? XRES", "→ TRAC:DATA? XRES")
        Assert.True(Wait(Function() Count("← ") = 2))
        Assert.Equal(1, Count("timed out"))
    End Sub

    <Fact>
    Public Sub Macros_RunStepRepeat_AndRepeatOneCommand()
        h.cboDeviceList.SelectedIndex = 0
        ' The step prompts use both OK and Cancel, and the FREQ? reply (2E9 written as 2000000000)
        ' still comes right before End Macro.
        AddMacro("S", "0000001 → *IDN?" & vbCrLf & "0000002 → FREQ 2E9" & vbCrLf & "0000003 → FREQ?" & vbCrLf)
        h.cboMacros.SelectedIndex = 0
        h.chkStep.Checked = True
        Answer("OK")
        Answer("Cancel")
        h.cmdSendCmd.PerformClick()
        Assert.Equal(0, Unanswered())
        Assert.True(h.chkStep.Checked)
        Assert.Contains("← 2000000000" & vbCrLf & "-------   End Macro [#S#]", Log())

        ' Ctrl+T with a count of 3 repeats the macro three times, making four End Macro lines with
        ' the stepped run; on a plain command it sends that command three times.
        h.chkStep.Checked = False
        h.udRepeatCnt.Value = 3
        Key(h.cboCmdAndParameters, Keys.Control Or Keys.T)
        Assert.Contains("#S# was repeated 3 times", Log())
        Assert.Equal(4, Count("End Macro [#S#]"))
        h.cboCmdAndParameters.Text = "SYST:ERR?"
        Key(h.cboCmdAndParameters, Keys.Control Or Keys.T)
        Assert.Equal(3, Count("← +0,""No error"""))
        Assert.Contains("Command Repeat Completed: 3 times", Log())
    End Sub

    <Fact>
    Public Sub Macros_AddViewDelete_KeptInIniAcrossStarts()
        ' The '← X' reply line is left out of M1: the manager later lists only *IDN? and SYST:ERR?
        ' under it.
        AddMacro("M1", "0000001 → *IDN?" & vbCrLf & "0000002 ← X" & vbCrLf & "0000003 → SYST:ERR?" & vbCrLf)
        AddMacro("M2", "0000004 → DCL" & vbCrLf)
        h.txtFormattedBuffer.Text = "0000005 → *RST" & vbCrLf
        h.txtFormattedBuffer.SelectAll()
        ' A third add under the taken name M1 leaves the list at M1, M2, so a duplicate name adds
        ' no entry.
        Answer("OK", "M1")
        Answer("OK")                                    ' the name is taken
        h.cmdAddMacro.PerformClick()
        Assert.Equal({"M1", "M2"}, Macros())

        f.Close()
        Start()
        Assert.Equal({"M1", "M2"}, Macros())
        Dim shown As String() = Nothing
        ' Each top node becomes 'name:child,child', read before Close answers the manager, so one
        ' string checks a macro with its commands.
        Answer("Close", look:=Sub(m) shown = CType(m, frmMacroManager).tvMacros.Nodes.Cast(Of TreeNode)().
            Select(Function(n) n.Text & ":" & String.Join(",", n.Nodes.Cast(Of TreeNode)().Select(Function(c) c.Text))).ToArray())
        h.cmdViewMacros.PerformClick()
        Assert.Equal({"M1:*IDN?,SYST:ERR?", "M2:DCL"}, shown)

        h.cboMacros.SelectedIndex = 0
        Assert.Equal("#M1#", h.cboCmdAndParameters.Text)
        h.cmdDeleteMacro.PerformClick()
        Assert.Equal({"M2"}, Macros())
        Assert.Equal("", h.cboCmdAndParameters.Text)
    End Sub

    <Fact>
    Public Sub CommandPicker_FiltersListsAndUpKey()
        ' Lowercase search text still lists only TRAC:DATA commands; Up on the first entry hides
        ' the list, Down then Enter copies the first entry into the command box, and the drop
        ' button lists all 1080.
        h.txtSelectedCommand.Text = "trac:data"
        Assert.True(h.cmdList.Visible)
        Assert.All(h.cmdList.Items.Cast(Of String)(), Sub(c) Assert.Contains("TRAC:DATA", c))
        h.cmdList.SelectedIndex = 0
        Key(h.cmdList, Keys.Up)
        Assert.False(h.cmdList.Visible)
        Key(h.txtSelectedCommand, Keys.Down)
        Key(h.cmdList, Keys.Enter)
        Assert.Equal(h.cmdList.Items(0), h.cboCmdAndParameters.Text)
        Key(h.cboCmdAndParameters, Keys.Up)
        Assert.True(h.txtSelectedCommand.Focused)
        h.btnDropCommandList.PerformClick()
        Assert.Equal(1080, h.cmdList.Items.Count)
    End Sub
End Class
