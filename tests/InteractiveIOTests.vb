Imports Xunit
Imports InteractiveIO_VB

''' <summary>005: the main form as the program starts it (the default instance, My.Forms.frmTestHarness), on emulated sensors.</summary>
Public Class InteractiveIOTests
    Implements IDisposable

    Private f As frmTestHarness
    Private ReadOnly ini As String = IO.Path.Combine(Application.UserAppDataPath, "MACROS.INI")

    Public Sub New()
        Environment.SetEnvironmentVariable("HIDSENSOR_SERIALS", "A10001,A10002")
        IO.File.Delete(ini)
        Watch()
        Start()
    End Sub

    Private Sub Start()
        f = InteractiveIO_VB.My.MyProject.Forms.frmTestHarness
        f.Show()
        Application.DoEvents()
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        f.Close()
    End Sub

    Private Function Macros() As String()
        Return f.cboMacros.Items.Cast(Of String)().ToArray()
    End Function

    <Fact>
    Public Sub Macros_AddViewDelete_KeptInIniAcrossStarts()
        f.txtFormattedBuffer.Text = "0000001 → *IDN?" & vbCrLf & "0000002 ← X" & vbCrLf & "0000003 → SYST:ERR?" & vbCrLf
        f.txtFormattedBuffer.SelectAll()
        Answer("OK", "M1")
        f.cmdAddMacro.PerformClick()
        f.txtFormattedBuffer.Text = "0000004 → DCL" & vbCrLf
        f.txtFormattedBuffer.SelectAll()
        Answer("OK", "M2")
        f.cmdAddMacro.PerformClick()
        Assert.Equal({"M1", "M2"}, Macros())

        f.Close()
        Start()
        Assert.Equal({"M1", "M2"}, Macros())
        Dim shown As String() = Nothing
        Answer("Close", look:=Sub(m) shown = CType(m, frmMacroManager).tvMacros.Nodes.Cast(Of TreeNode)().
            Select(Function(n) n.Text & ":" & String.Join(",", n.Nodes.Cast(Of TreeNode)().Select(Function(c) c.Text))).ToArray())
        f.cmdViewMacros.PerformClick()
        Assert.Equal({"M1:*IDN?,SYST:ERR?", "M2:DCL"}, shown)

        f.cboMacros.SelectedIndex = 0
        Assert.Equal("#M1#", f.cboCmdAndParameters.Text)
        f.cmdDeleteMacro.PerformClick()
        Assert.Equal({"M2"}, Macros())
        Assert.Equal("", f.cboCmdAndParameters.Text)
    End Sub

    <Fact>
    Public Sub FontSize_StepsWithinBounds()
        For i = 1 To 15
            f.cmdIncreaseFontSize.PerformClick()
        Next
        Assert.Equal(20, f.txtFormattedBuffer.Font.SizeInPoints)
        f.cmdDecreaseFontSize.PerformClick()
        Assert.Equal(19, f.txtUnformattedBuffer.Font.SizeInPoints)
    End Sub

    <Fact>
    Public Sub About_ShowsDriver()
        Dim text As String = Nothing
        Answer("OK", look:=Sub(a) text = CType(a, InteractiveIO_VB.frmAbout).TextBoxDescription.Text)
        f.ToolStripButton1.PerformClick()
        Assert.Contains("Driver Title: " & f.ifcSICL.ibdescription(), text)
    End Sub

    <Fact>
    Public Sub TimeOutMenu_SetsReaderTimeOut_IncludingDisabled()
        f.mnuTMO_20s.PerformClick()
        Assert.Equal(("20000 ms", 20000), (f.lblTMO.Text, f.ireadTh.tmo_ms))
        f.mnuTMO_Disabled.PerformClick()
        Assert.Equal(("Disabled", -1), (f.lblTMO.Text, f.ireadTh.tmo_ms))
        Assert.True(f.mnuTMO_Disabled.Checked And Not f.mnuTMO_20s.Checked)
    End Sub

    <Fact>
    Public Sub CommandPicker_FiltersListsAndUpKey()
        f.txtSelectedCommand.Text = "trac:data"
        Assert.True(f.cmdList.Visible)
        Assert.All(f.cmdList.Items.Cast(Of String)(), Sub(c) Assert.Contains("TRAC:DATA", c))
        f.cmdList.SelectedIndex = 0
        Key(f.cmdList, Keys.Up)
        Assert.False(f.cmdList.Visible)
        Key(f.txtSelectedCommand, Keys.Down)
        Key(f.cmdList, Keys.Enter)
        Assert.Equal(f.cmdList.Items(0), f.cboCmdAndParameters.Text)
        Key(f.cboCmdAndParameters, Keys.Up)
        Assert.True(f.txtSelectedCommand.Focused)
        f.txtSelectedCommand.Text = ""
        f.btnDropCommandList.PerformClick()
        Assert.Equal(1080, f.cmdList.Items.Count)
    End Sub
End Class
