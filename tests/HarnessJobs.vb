Imports System.Reflection
Imports Xunit

''' <summary>
''' 004 and 005 are one program in two versions: the jobs both do the same way run here once for each
''' program's main form. The derived classes start the form as their program does and hold the jobs
''' that differ. Each test starts with two emulated sensors at power-on.
''' </summary>
Public MustInherit Class HarnessJobs
    Implements IDisposable

    Protected f As Form
    ''' <summary>
    ''' Field initializers run before the constructor body, so the two sensors and their serial list
    ''' exist before MainForm starts the form. Xunit builds a new instance, and so new sensors, for
    ''' each test.
    ''' </summary>
    Protected ReadOnly sn As String() = NewSensors(2)
    Protected ReadOnly dir As String = Application.UserAppDataPath

    ''' <summary>The program's main form (its default instance), with FormDriver.Busy set to its time-out worker.</summary>
    Protected MustOverride Function MainForm() As Form

    Public Sub New()
        ' Removing the macro file and both backups keeps each test from seeing another's macros;
        ' File.Delete does nothing for a file that is absent.
        For Each n In {"MACROS.INI", "MACROS_BAK.INI", "MACROS_BAK2.INI"}
            IO.File.Delete(IO.Path.Combine(dir, n))
        Next
        ' Watch comes before Start, so a modal window opened while the form starts is already
        ' answered or closed.
        Watch()
        Start()
    End Sub

    Protected Sub Start()
        f = MainForm()
        f.Show()
        Application.DoEvents()
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        ' Clearing HIDSENSOR_SERIALS after closing the form leaves the next test to set its own
        ' sensors.
        f.Close()
        Unwatch()
        Environment.SetEnvironmentVariable("HIDSENSOR_SERIALS", Nothing)
    End Sub

    ''' <summary>A control or component of the form by name (004 declares them as fields, 005 WithEvents).</summary>
    Protected Function C(name As String) As Object
        Const any = BindingFlags.Instance Or BindingFlags.Public Or BindingFlags.NonPublic
        Dim p = f.GetType().GetProperty(name, any)
        ' A property is tried first, then a field. A name that is neither makes GetField return
        ' Nothing, and the call throws. The Object result lets callers use late-bound members such
        ' as Text and PerformClick.
        Return If(p IsNot Nothing, p.GetValue(f), f.GetType().GetField(name, any).GetValue(f))
    End Function

    Protected Function Log() As String
        Return C("txtFormattedBuffer").Text
    End Function

    Protected Sub Send(cmd As String, reply As String)
        C("cboCmdAndParameters").Text = cmd
        C("cmdSendCmd").PerformClick()
        ' Wait gives up after 5 s without failing, so the Assert after it is what reports a
        ' missing reply.
        Wait(Function() Log().Contains(reply))
        Assert.Contains(reply, Log())
    End Sub

    Protected Function Count(text As String) As Integer
        ' Each removal shortens the log by text.Length, so occurrences are counted without
        ' overlap. For example, the log "ab-ab" with text "ab" gives 5 − 1 = 4, and 4 \ 2 = 2.
        ' Text must not be empty, since the division by zero would throw.
        Return (Log().Length - Log().Replace(text, "").Length) \ text.Length
    End Function

    <Fact>
    Public Sub Execute_ButtonEnterAutoQueryGetBuffer()
        C("cboDeviceList").SelectedIndex = 1
        ' Index 1 is the second sensor, so its serial sn(1) appears in the reply.
        Send("*IDN?", "← STANDIN,SIM-SENSOR," & sn(1) & ",")
        C("cboCmdAndParameters").Text = "FREQ 2E9"
        Key(C("cboCmdAndParameters"), Keys.Enter)
        C("chkAutoQuery").Checked = False
        ' With AutoQuery off, only the sent command shows; the 2000000000 set by the Enter above
        ' appears once Get Buffer reads it.
        Send("FREQ?", "→ FREQ?")
        C("cmdGetBuffer").PerformClick()
        Assert.True(Wait(Function() Log().Contains("← 2000000000")))
        C("chkAutoSend").Checked = False
        C("cboCmdAndParameters").Text = "*RST"
        Key(C("cboCmdAndParameters"), Keys.Enter)
        ' With AutoSend off, Enter no longer sends, so *RST never reaches the log.
        Assert.DoesNotContain("*RST", Log())
    End Sub

    <Fact>
    Public Sub Buttons_SystErrPresetDcl()
        C("cboDeviceList").SelectedIndex = 0
        Send("FOO", "→ FOO")
        Send("FREQ 2E9;FREQ?", "← 2000000000")
        ' The FOO error turns the SYST:ERR? button red. Reading the error (-113) restores
        ' ControlText and leaves the command text untouched.
        Assert.Equal(Color.Red, C("cmdSYST_ERR_QM").ForeColor)
        C("cboCmdAndParameters").Text = "kept"
        C("cmdSYST_ERR_QM").PerformClick()
        Assert.True(Wait(Function() Log().Contains("← -113")))
        Assert.Equal(Color.FromKnownColor(KnownColor.ControlText), C("cmdSYST_ERR_QM").ForeColor)
        C("cmdRST").PerformClick()
        C("cmdDCL").PerformClick()
        Assert.Equal("kept", C("cboCmdAndParameters").Text)
        Send("FREQ?", "← 1000000000")
        Assert.Contains("→ SYST:PRES" & vbCrLf & "0000007 → DCL", Log())
    End Sub

    <Fact>
    Public Sub Continuous_SendsAtChosenRate()
        C("cboDeviceList").SelectedIndex = 0
        C("cboCmdAndParameters").Text = "FETC?"
        C("chkContinuous").Checked = True
        Assert.Equal(500, C("tmrContinuous").Interval)
        C("cboContinuousRate").SelectedIndex = 6
        Assert.True(Wait(Function() Count("← ") >= 5))
        C("chkContinuous").Checked = False
        ' The interval is still 100 after the box is cleared, so rate index 6 set 100 ms in place
        ' of the 500 ms default.
        Assert.Equal(100, C("tmrContinuous").Interval)
    End Sub

    <Fact>
    Public Sub Log_FileClearCopy()
        C("cboDeviceList").SelectedIndex = 0
        Answer("Save")
        Answer("OK")
        ' The queued answers go in order to the next two modal windows: Save to the first, OK to
        ' the second.
        C("cmdLogFile").PerformClick()
        C("cmdStartLog").PerformClick()
        Send("*IDN?", "← STANDIN")
        C("cmdEndLog").PerformClick()
        Dim file As String = C("dlgSendDataToFile").FileName
        Dim logged = IO.File.ReadAllText(file)
        IO.File.Delete(file)
        Assert.StartsWith("Interactive I/O 1.0", logged)
        Assert.Contains("0000001 → *IDN?", logged)
        Assert.Contains("0000002 ← STANDIN", logged)
        C("cmdCopy").PerformClick()
        Assert.Equal(Log(), Clipboard.GetText())
        C("cmdClear").PerformClick()
        Assert.Equal("", Log())
        C("cmdCopy").PerformClick()                     ' an empty log copies nothing and raises no error
        C("cmdClearList").PerformClick()
        Assert.Equal(0, C("cboCmdAndParameters").Items.Count)
    End Sub

    <Fact>
    Public Sub LogAllOff_ShowsTheReplyOnce()
        C("cboDeviceList").SelectedIndex = 0
        C("chkLog").Checked = False
        Send("*IDN?", "← STANDIN")
        ' With chkLog off, the reply must still appear, and exactly once.
        Assert.Equal(1, Count("← STANDIN"))
    End Sub

    <Fact>
    Public Sub FontSize_StepsWithinBounds()
        For i = 1 To 15
            C("cmdIncreaseFontSize").PerformClick()
        Next
        ' Fifteen steps up stop at 20 points. One step down then shows 19 in the unformatted
        ' buffer too, so both buffers follow the buttons.
        Assert.Equal(20, C("txtFormattedBuffer").Font.SizeInPoints)
        C("cmdDecreaseFontSize").PerformClick()
        Assert.Equal(19, C("txtUnformattedBuffer").Font.SizeInPoints)
    End Sub

    <Fact>
    Public Sub About_ShowsDriver()
        Dim text As String = Nothing
        ' The look callback reads the About window's text before OK closes it.
        Answer("OK", look:=Sub(a) text = a.Controls.Find("TextBoxDescription", True)(0).Text)
        C("ToolStripButton1").PerformClick()
        Assert.Contains("Driver Title: " & C("ifcSICL").ibdescription() & vbCrLf & "Driver Version: " & C("ifcSICL").ibver(), text)
    End Sub
End Class
