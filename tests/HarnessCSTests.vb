Imports Xunit
Imports HID_TestHarness_CS

''' <summary>004: the main form as the program starts it (its Default instance), on two emulated sensors.</summary>
Public Class HarnessCSTests
    Implements IDisposable

    Private ReadOnly f As frmTestHarness
    Private ReadOnly dir As String = Application.UserAppDataPath

    Public Sub New()
        Environment.SetEnvironmentVariable("HIDSENSOR_SERIALS", "A10001,A10002")
        For Each n In {"MACROS.INI", "MACROS_BAK.INI", "MACROS_BAK2.INI"}
            IO.File.Delete(IO.Path.Combine(dir, n))
        Next
        Watch()
        f = frmTestHarness.Default
        f.Show()
        Application.DoEvents()
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        f.Close()
    End Sub

    Private Sub AddMacro(name As String, log As String)
        f.txtFormattedBuffer.Text = log
        f.txtFormattedBuffer.SelectAll()
        Answer("OK", name)
        Answer("Yes")
        f.CreateMacro(Nothing, EventArgs.Empty)
    End Sub

    <Fact>
    Public Sub Macros_AddPickDelete_RotateBackups()
        AddMacro("M1", "0000001 → *IDN?" & vbCrLf & "0000002 ← X" & vbCrLf & "0000003 → SYST:ERR?" & vbCrLf)
        AddMacro("M2", "0000004 → DCL" & vbCrLf)
        AddMacro("M3", "0000005 → *RST" & vbCrLf)
        Assert.Equal({"M1", "M2", "M3"}, f.cboMacros.Items.Cast(Of String)())
        Assert.True(IO.File.Exists(IO.Path.Combine(dir, "MACROS_BAK2.INI")))
        Assert.Equal({"*IDN?", "SYST:ERR?"}, f.macroManager.GetMacro("M1").cmds)

        f.cboMacros.SelectedIndex = 0
        Assert.Equal("#M1#", f.cboCmdAndParameters.Text)
        f.cmdDeleteMacro.PerformClick()
        Assert.Equal({"M2", "M3"}, f.cboMacros.Items.Cast(Of String)())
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
        Assert.Equal({"Zero"}, m.MarcoNames())
        Assert.Equal({"CAL:ZERO:AUTO ONCE", "*OPC?"}, m.GetMacro("Zero").cmds)
    End Sub

    <Fact>
    Public Sub FontSize_StepsWithinBounds()
        For i = 1 To 15
            f.cmdIncreaseFontSize_Click(Nothing, EventArgs.Empty)
        Next
        Assert.Equal(20, f.txtFormattedBuffer.Font.SizeInPoints)
        f.cmdDecreaseFontSize_Click(Nothing, EventArgs.Empty)
        Assert.Equal(19, f.txtUnformattedBuffer.Font.SizeInPoints)
    End Sub

    <Fact>
    Public Sub About_ShowsDriver()
        Dim text As String = Nothing
        Answer("OK", look:=Sub(a) text = CType(a, frmAbout).TextBoxDescription.Text)
        f.ToolStripButton1_Click(Nothing, EventArgs.Empty)
        Assert.Contains("Driver Version: " & f.ifcSICL.ibver(), text)
    End Sub

    <Fact>
    Public Sub CommandPicker_FiltersAndDrops()
        f.txtSelectedCommand.Text = "freq:cw:st"
        Assert.True(f.cmdList.Visible)
        Assert.All(f.cmdList.Items.Cast(Of String)(), Sub(c) Assert.Contains("FREQ:CW:ST", c))
        f.cmdList.SelectedIndex = 1
        Key(f.cmdList, Keys.Enter)
        Assert.Equal(f.txtSelectedCommand.Text, f.cboCmdAndParameters.Text)
        f.txtSelectedCommand.Text = ""
        f.btnDropCommandList.PerformClick()
        Assert.Equal(1080, f.cmdList.Items.Count)
    End Sub
End Class
