Imports System.IO
Imports Xunit
Imports Persona_Assistant

''' <summary>
''' 003's jobs through frmPersonaAssistant's own handlers, on two stand-in sensors of its own (their persona
''' stays changed for the life of the process).
''' </summary>
Public Class PersonaAssistantTests
    Implements IDisposable

    Private ReadOnly f As frmPersonaAssistant

    ''' <summary>
    ''' The serials are set before the form is created so it finds these two; DoEvents lets the work
    ''' queued by Show run.
    ''' </summary>
    Public Sub New()
        Environment.SetEnvironmentVariable("HIDSENSOR_SERIALS", "PA0001,PA0002")
        f = New frmPersonaAssistant()
        f.Show()
        Application.DoEvents()
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        ' Skips the close when a test closed the form itself, and clears the serials for later
        ' tests.
        If Not f.IsDisposed Then f.Close()
        Environment.SetEnvironmentVariable("HIDSENSOR_SERIALS", Nothing)
    End Sub

    Private Sub SelectSensor(i As Integer)
        ' Going through -1 makes the next index a change, so picking the same sensor again still
        ' raises SelectedIndexChanged and reloads the fields.
        f.cboDeviceList.SelectedIndex = -1
        f.cboDeviceList.SelectedIndex = i
    End Sub

    Private Function Persona() As String()
        Return {f.txtPersMfg.Text, f.txtPersModel.Text, f.txtPersSN.Text, f.txtPersFW.Text}
    End Function

    Private Sub EnterPersona(ParamArray p() As String)
        ' Takes four values in the order maker, model, serial, firmware; fewer raise
        ' IndexOutOfRangeException.
        f.txtPersMfg.Text = p(0) : f.txtPersModel.Text = p(1) : f.txtPersSN.Text = p(2) : f.txtPersFW.Text = p(3)
    End Sub

    ''' <summary>Answers the message box titled caption that the next click opens (it is modal); the result tells whether one came.</summary>
    Private Function Answer(caption As String, result As DialogResult) As Func(Of Boolean)
        ' The filter excludes f, so the form's own window never matches even if its title equals
        ' caption.
        Return SensorWindowTests.Answer(Function(box) box IsNot f AndAlso box.Text = caption, Sub(box) box.DialogResult = result)
    End Function

    <Fact>
    Public Sub SensorList_AtStartAndByRefreshList()
        ' Each entry starts 'index, serial, 0' (its first 12 characters checked) and ends with the
        ' device path; after Refresh with only PA0002 left, that sensor is numbered 1.
        Assert.Equal({"1, PA0001, 0", "2, PA0002, 0"}, f.cboDeviceList.Items.Cast(Of String).Select(Function(s) s.Substring(0, 12)))
        Assert.EndsWith("#PA0002#{4d1e55b2-f16f-11cf-88cb-001111000030}", CStr(f.cboDeviceList.Items(1)))
        Environment.SetEnvironmentVariable("HIDSENSOR_SERIALS", "PA0002")
        f.cmdRefreshList.PerformClick()
        Assert.Equal(1, f.cboDeviceList.Items.Count)
        Assert.StartsWith("1, PA0002, 0, ", CStr(f.cboDeviceList.Items(0)))
    End Sub

    <Fact>
    Public Sub SelectSensor_ChecksFirmwareAndShowsDefaultAndPersona()
        ' Selecting a sensor fills the default identity from it, fills the persona and enables Set
        ' and Clear; the other sensor then shows its own serial.
        SelectSensor(1)
        Assert.Equal({"STANDIN", "SIM-SENSOR", "PA0002", "1.00.150_SIM"}, {f.txtDefMfg.Text, f.txtDefModel.Text, f.txtDefSN.Text, f.txtDefFW.Text})
        Assert.Equal("STANDIN", f.txtPersMfg.Text)
        Assert.True(f.cmdSetPersona.Enabled And f.cmdClearPersona.Enabled)
        SelectSensor(0)
        Assert.Equal("PA0001", f.txtDefSN.Text)
    End Sub

    <Fact>
    Public Sub SetPersona_WritesRebootsAndIsReadBack()
        SelectSensor(0)
        EnterPersona("ACME Labs", "PM-12", "X 42", "2.0_A")
        f.cmdSetPersona.PerformClick()
        ' Selecting away and back reads the persona anew from the sensor, so it shows the written
        ' values while the default serial stays PA0001.
        SelectSensor(1)
        SelectSensor(0)
        Assert.Equal({"ACME Labs", "PM-12", "X 42", "2.0_A"}, Persona())
        Assert.Equal("PA0001", f.txtDefSN.Text)
    End Sub

    <Fact>
    Public Sub SetPersona_RefusesSpaceAtEndsAndForbiddenCharacters()
        ' A leading space and a '*' in the model both raise 'Input Error'; reselecting shows
        ' nothing was written, since the maker is not the entered one.
        For Each bad In {" AB", "A*B"}
            SelectSensor(0)
            EnterPersona("ACME", bad, "X1", "F1")
            Dim refused = Answer("Input Error", DialogResult.OK)
            f.cmdSetPersona.PerformClick()
            Assert.True(refused())
            SelectSensor(0)
            Assert.NotEqual("ACME", f.txtPersMfg.Text)
        Next
    End Sub

    <Fact>
    Public Sub ClearPersona_RestoresDefaultsOnlyAfterOK()
        SelectSensor(1)
        EnterPersona("ACME", "PM-1", "X1", "F1")
        f.cmdSetPersona.PerformClick()
        ' Cancel at the clear prompt keeps the persona just set; OK restores it to the sensor's
        ' default identity.
        Dim asked = Answer("Persona Assistant", DialogResult.Cancel)
        f.cmdClearPersona.PerformClick()
        Assert.True(asked())
        SelectSensor(1)
        Assert.Equal({"ACME", "PM-1", "X1", "F1"}, Persona())
        asked = Answer("Persona Assistant", DialogResult.OK)
        f.cmdClearPersona.PerformClick()
        Assert.True(asked())
        SelectSensor(1)
        Assert.Equal({"STANDIN", "SIM-SENSOR", "PA0002", "1.00.150_SIM"}, Persona())
    End Sub

    <Fact>
    Public Sub ID_BlinkSequenceRunsWithoutSensorError()
        SelectSensor(1)
        Dim sw = Stopwatch.StartNew()
        ' The ID click blocks for 0.5 to 5 s; SYST:ERR? is then written to device 2 and read back
        ' by path, and with trailing NULs trimmed it must report no error.
        f.cmdID.PerformClick()
        Assert.InRange(sw.ElapsedMilliseconds, 500, 5000)
        Dim reply As String = Nothing
        f.ifcSICL.iwrite(2, "SYST:ERR?", 9, 0, 0)
        f.ifcSICL.iread_path(f.devPath, reply, 0, 0, 0)
        Assert.Equal("+0,""No error""", reply.Trim(ControlChars.NullChar))
    End Sub

    <Fact>
    Public Sub SensorInfo_HandsTheShippedPdfToXdgOpen()
        ' a spy in place of the desktop's xdg-open, found first on PATH: it notes the file it was asked to open
        Dim dir = Directory.CreateDirectory(Path.Combine(Path.GetTempPath(), "xdg" & Guid.NewGuid().ToString("N"))).FullName
        ' The script writes $PWD/$1 to 'opened', so a relative argument comes out as a full path;
        ' chmod makes it runnable, and putting its directory first on PATH has it found before any
        ' other.
        File.WriteAllText(Path.Combine(dir, "xdg-open"), "#!/bin/sh" & vbLf & "echo ""$PWD/$1"" > """ & dir & "/opened""" & vbLf)
        Process.Start("chmod", "+x " & dir & "/xdg-open").WaitForExit()
        Dim oldPath = Environment.GetEnvironmentVariable("PATH")
        Environment.SetEnvironmentVariable("PATH", dir & ":" & oldPath)
        Try
            f.cmdPersonaInfo.PerformClick()
            Dim opened = Path.Combine(dir, "opened")
            Dim sw = Stopwatch.StartNew()
            While Not File.Exists(opened) AndAlso sw.ElapsedMilliseconds < 5000
                Threading.Thread.Sleep(50)
            End While
            ' The path must be PersonaAssistant.pdf in the current directory and the file must
            ' begin with %PDF; Finally restores PATH and deletes the directory even when an assert
            ' fails.
            Dim pdf = File.ReadAllText(opened).Trim()
            Assert.Equal(Path.Combine(Environment.CurrentDirectory, "PersonaAssistant.pdf"), pdf)
            Assert.StartsWith("%PDF", File.ReadAllText(pdf))
        Finally
            Environment.SetEnvironmentVariable("PATH", oldPath)
            Directory.Delete(dir, True)
        End Try
    End Sub

    <Fact>
    Public Sub ClosingTheWindow_ClosesTheSession()
        ' A new callBackFrm is installed so the test can see that closing the window disposes it.
        HID_SICL.callBackFrm = New HID_SICL.frmCallBack()
        f.Close()
        Assert.True(HID_SICL.callBackFrm.IsDisposed)
    End Sub
End Class
