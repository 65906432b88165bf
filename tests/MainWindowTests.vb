Imports System.Reflection
Imports PMA_12_2010
Imports Xunit

''' <summary>
''' Jobs of 001's main window (JOBS.md 1a), through the default instance frmMain as the program shows
''' it and through its own menu handlers. Sensors come from the sensor stand-in (HIDSENSOR_SERIALS);
''' the modal boxes that open on the way are answered by Modal.
''' </summary>
Public Class MainWindowTests
    Implements IDisposable

    ''' <summary>
    ''' Each read goes through the My.Forms default instance, which is created anew once the
    ''' previous one is disposed, so a Start after Exit shows a fresh window.
    ''' </summary>
    Private Shared ReadOnly Property Main As frmMain
        Get
            Return PMA_12_2010.My.MyProject.Forms.frmMain
        End Get
    End Property

    ''' <summary>
    ''' Each test starts from the default settings: the test runner's saved ones are deleted.
    ''' </summary>
    Public Sub New()
        ' Deletes every user.config under LocalApplicationData whose path holds the entry
        ' assembly's file name; Reload then drops values already loaded, so each test starts from
        ' the defaults.
        For Each saved In IO.Directory.GetFiles(Environment.GetFolderPath(Environment.SpecialFolder.LocalApplicationData), "user.config", IO.SearchOption.AllDirectories)
            If saved.Contains(IO.Path.GetFileName(Assembly.GetEntryAssembly().Location)) Then IO.File.Delete(saved)
        Next
        PMA_12_2010.My.Settings.Reload()
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        ' ToArray copies the list first, since closing a form changes OpenForms during the loop;
        ' DoEvents lets the close finish before the next test.
        For Each f In Application.OpenForms.OfType(Of frmMain).ToArray()
            f.Close()
        Next
        Application.DoEvents()
    End Sub

    ''' <summary>
    ''' Runs act; each modal window that opens meanwhile goes to the next handler, which closes it
    ''' (any further one is cancelled). Returns "caption: text" of each such window.
    ''' </summary>
    Private Shared Function Modal(act As Action, ParamArray handlers() As Action(Of Form)) As List(Of String)
        ' The WinForms Timer ticks on the UI thread, and a modal ShowDialog keeps pumping
        ' messages, so ticks still arrive while act is blocked in one; done keeps a window from
        ' being handled twice.
        Dim seen As New List(Of String), done As New HashSet(Of Form)
        Dim tmr As New Timer With {.Interval = 100}
        AddHandler tmr.Tick, Sub()
                                 For Each f In Application.OpenForms.Cast(Of Form).Where(Function(x) x.Modal AndAlso x.Visible AndAlso Not done.Contains(x)).ToArray()
                                     done.Add(f)
                                     ' The text comes from the private msgbox_text field when the
                                     ' form's type has one; otherwise it is empty.
                                     Dim msg = f.GetType.GetField("msgbox_text", BindingFlags.NonPublic Or BindingFlags.Instance) ' Mono's message box
                                     seen.Add(f.Text & ": " & If(msg Is Nothing, "", msg.GetValue(f)))
                                     ' The n-th window seen goes to handlers(n - 1); with two
                                     ' handlers, a third window is cancelled.
                                     If seen.Count <= handlers.Length Then handlers(seen.Count - 1)(f) Else f.DialogResult = DialogResult.Cancel
                                 Next
                             End Sub
        tmr.Start()
        Try
            act()
            ' Windows can open after act returns, so it waits for as many as there are handlers;
            ' with none it returns at once. Finally disposes the timer even when act or the wait
            ' throws.
            WaitFor(Function() seen.Count >= handlers.Length)
        Finally
            tmr.Dispose()
        End Try
        Return seen
    End Function

    Private Shared Function Reply(answer As DialogResult) As Action(Of Form)
        ' Setting DialogResult on a modal form closes it and makes ShowDialog return answer.
        Return Sub(f) f.DialogResult = answer
    End Function

    Private Shared Sub WaitFor(done As Func(Of Boolean), Optional seconds As Integer = 30)
        Dim sw = Stopwatch.StartNew()
        ' Pumps messages every 20 ms so UI events and timers run; the final assert calls done once
        ' more, so a condition met right at the deadline still passes.
        While Not done() AndAlso sw.Elapsed.TotalSeconds < seconds
            Application.DoEvents()
            Threading.Thread.Sleep(20)
        End While
        Assert.True(done(), "timed out")
    End Sub

    ''' <summary>
    ''' Shows the main window as the program starts it, with these emulated sensors.
    ''' </summary>
    Private Shared Function Start(serials As String, ParamArray handlers() As Action(Of Form)) As List(Of String)
        ' The tests pass ',' when no sensor is to be found.
        Environment.SetEnvironmentVariable("HIDSENSOR_SERIALS", serials)
        Return Modal(Sub() Main.Show(), handlers)
    End Function

    Private Shared Function SensorWindows() As String()
        ' Sorted so the comparison does not depend on the order the windows opened.
        Return Main.MdiChildren.OfType(Of frmSensor).Select(Function(s) s.devSN).OrderBy(Function(sn) sn).ToArray()
    End Function

    <Fact>
    Public Sub StartWithoutSensor_AsksToConnectOne_ThenStartsWithTheSidePanelOpen()
        ' The first of three boxes reports no sensors and the third says the program starts
        ' without them; the window then opens with the sensor panel expanded and an empty tree.
        Dim boxes = Start(",", Reply(DialogResult.OK), Reply(DialogResult.OK), Reply(DialogResult.OK))
        Assert.StartsWith("PMA-12 Startup: No sensors were detected", boxes(0))
        Assert.Contains("will startup without sensors", boxes(2))
        Assert.True(Main.Visible)
        Assert.True(Main.exsSensors.Expanded)
        Assert.Empty(Main.tvDeviceList.Nodes)
    End Sub

    <Fact>
    Public Sub StartWithoutSensor_CancelEndsTheProgram()
        ' Cancel in the first box ends start-up, leaving no frmMain open.
        Start(",", Reply(DialogResult.Cancel))
        Assert.Empty(Application.OpenForms.OfType(Of frmMain))
    End Sub

    <Fact>
    Public Sub StartWithOneSensor_OpensItsWindow()
        ' One sensor opens its window with no box at all.
        Assert.Empty(Start("A10001"))
        WaitFor(Function() SensorWindows().Length = 1)
        Assert.Equal({"A10001"}, SensorWindows())
        Main.MdiChildren.OfType(Of frmSensor)().Single().Close()
        WaitFor(Function() Main.exsSensors.Expanded, 5)
        Assert.True(Main.exsSensors.Expanded)        ' the last sensor window closed: the sensor list opens again
    End Sub

    <Fact>
    Public Sub StartWithSeveralSensors_OpensTheOnesCheckedInTheSelectionDialog()
        ' The selection dialog is the only box; checking item 1 opens A10002 alone and leaves the
        ' bypass setting off.
        Dim boxes = Start("A10001,A10002", Sub(d)
                                               CType(d, dlgSensorSelection).lvSensors.Items(1).Checked = True
                                               d.DialogResult = DialogResult.OK
                                           End Sub)
        Assert.Single(boxes)
        WaitFor(Function() SensorWindows().Length = 1)
        Assert.Equal({"A10002"}, SensorWindows())
        Assert.False(PMA_12_2010.My.Settings.SensorSelectionBypass)
    End Sub

    <Fact>
    Public Sub SelectAllSensorsOnStartup_NextStartOpensAllWithoutAsking()
        ' Exit saves the choice: the next start with two sensors shows no box and opens both
        ' windows.
        Start("A10001")
        Main.mnuSelectAllSensorsDoNotAsk.PerformClick()
        Main.mnuExit.PerformClick()
        Assert.Empty(Start("A10001,A10002"))
        WaitFor(Function() SensorWindows().Length = 2)
        Assert.Equal({"A10001", "A10002"}, SensorWindows())
        Assert.True(Main.mnuSelectAllSensorsDoNotAsk.Checked)
    End Sub

    <Fact>
    Public Sub Exit_SavesTheBackgroundChoice_ReadAgainAtTheNextStart()
        ' Exit saves the background choices: a reload reads SYSTEM, and the next start checks both
        ' items and paints AppWorkspace.
        Start("A10001")
        Main.mnuSystemDefaultBackground.PerformClick()
        Main.mnuBackgroundIsNone.PerformClick()
        Main.mnuExit.PerformClick()
        Assert.False(Main.Visible)
        PMA_12_2010.My.Settings.Reload()
        Assert.Equal("SYSTEM", PMA_12_2010.My.Settings.MAIN_BACKGROUND_MODE)
        Start("A10001")
        Assert.True(Main.mnuSystemDefaultBackground.Checked)
        Assert.True(Main.mnuBackgroundIsNone.Checked)
        Assert.Equal(Color.FromKnownColor(KnownColor.AppWorkspace), Main.BackColor)
    End Sub

    <Fact>
    Public Sub SensorsAndSettings_ShowsAndHidesTheSidePanel()
        Start("A10001")
        Assert.False(Main.exsSensors.Expanded)
        ' The settings item toggles: the first click expands the panel and shows pnlMain, the
        ' second hides pnlMain.
        Main.mnuSettings.PerformClick()
        Assert.True(Main.exsSensors.Expanded)
        Assert.True(Main.pnlMain.Visible)
        Main.mnuSettings.PerformClick()
        Assert.False(Main.pnlMain.Visible)
    End Sub

    <Fact>
    Public Sub CascadeAndTile_MoveTheChildWindows()
        Start("A10001")
        ' Waits until the start has opened at least two children. Cascade keeps each on a diagonal
        ' (Left equals Top), the second further right; tiling horizontally puts the second beside
        ' the first, vertically below it.
        WaitFor(Function() Main.MdiChildren.Length >= 2)
        Dim kids = Main.MdiChildren
        Main.mnuCascade.PerformClick()
        Assert.Equal(kids(0).Left, kids(0).Top)
        Assert.True(kids(1).Left > kids(0).Left AndAlso kids(1).Left = kids(1).Top)
        Main.mnuTileHorizontally.PerformClick()
        Assert.Equal(New Point(kids(0).Width, 0), kids(1).Location)
        Main.mnuTileVertically.PerformClick()
        Assert.Equal(New Point(0, kids(0).Height), kids(1).Location)
    End Sub

    <Fact>
    Public Sub Background_CustomColourAndImage()
        Start("A10001")
        ' Teal is preset and the colour dialog answered OK; the item's image becomes a swatch of
        ' it, tested at pixel (8, 8).
        Main.ColorDialog1.Color = Color.Teal
        Modal(Sub() Main.mnuColors.PerformClick(), Reply(DialogResult.OK))
        Assert.Equal(Color.Teal.ToArgb, CType(Main.mnuColors.Image, Bitmap).GetPixel(8, 8).ToArgb) ' the swatch
        ' Applying the chosen colour paints Teal, image 3 unchecks image 1, and the default colour
        ' is RGB 48, 48, 48.
        Main.mnuSelectedBackgroundColor.PerformClick()
        Assert.Equal(Color.Teal, Main.BackColor)
        Main.mnuBackground_3.PerformClick()
        Assert.True(Main.mnuBackground_3.Checked AndAlso Not Main.mnuBackground_1.Checked)
        Main.mnuDefaultBackground.PerformClick()
        Assert.Equal(Color.FromArgb(48, 48, 48), Main.BackColor)
    End Sub

    <Fact>
    Public Sub SuppressStartupNotifications_IsSavedAtOnce_WithTheOtherSettingsAsTheyAre()
        Start("A10001")
        ' The item saves at once: a reload already reads true, and the other settings read back
        ' their defaults.
        Main.mnuSuppressStartupNotifications.PerformClick()
        PMA_12_2010.My.Settings.Reload()
        Assert.True(PMA_12_2010.My.Settings.MAIN_SUPRESS_STARTUP_NOTICES)
        Assert.Equal("DEFAULT", PMA_12_2010.My.Settings.MAIN_BACKGROUND_MODE) ' defaults saved as they are
        Assert.Equal(Color.FromArgb(48, 48, 48), PMA_12_2010.My.Settings.MAIN_CUSTOM_BACKGROUND_COLOR)
    End Sub

    <Fact>
    Public Sub About_ShowsVersionAndContact()
        Start("A10001")
        Dim text As String = Nothing
        ' The box is read through its text box and closed with Close rather than a DialogResult.
        Modal(Sub() Main.ToolStripButton7.PerformClick(), Sub(d)
                                                              text = CType(d, frmAboutBox).txtAbout.Text
                                                              d.Close()
                                                          End Sub)
        Assert.Contains("PMA-12 version 1.0.0", text)
        Assert.Contains("support@example.com", text)
    End Sub

    <Fact>
    Public Sub RefreshSensorList_AddsNewSensors_AndClosesTheWindowsOfVanishedOnes()
        Start("A10001")
        WaitFor(Function() SensorWindows().Length = 1)
        ' Refresh with only A10002 present lists just that serial, and A10001's window closes by
        ' itself.
        Environment.SetEnvironmentVariable("HIDSENSOR_SERIALS", "A10002")
        Main.cmdRefreshList.PerformClick()
        Assert.Equal({"SN #A10002"}, Main.tvDeviceList.Nodes.Cast(Of TreeNode).Select(Function(n) n.Text))
        WaitFor(Function() SensorWindows().Length = 0)
    End Sub

    <Fact>
    Public Sub CopySensorListOrNode_PutsItOnTheClipboard()
        Start("A10001,A10002", Reply(DialogResult.OK)) ' the selection dialog, nothing checked
        ' Ctrl+A goes straight to the tree's private KeyDown handler by reflection, on a tree
        ' holding both sensors since none were checked; the clipboard then starts with the first
        ' node's text, index 1 and serial.
        Dim keyDown = GetType(frmMain).GetMethod("tvDeviceList_KeyDown", BindingFlags.NonPublic Or BindingFlags.Instance)
        keyDown.Invoke(Main, {Main.tvDeviceList, New KeyEventArgs(Keys.Control Or Keys.A)})
        Assert.StartsWith("SN #A10001,1,A10001,", Clipboard.GetText())
        Main.tvDeviceList.SelectedNode = Main.tvDeviceList.Nodes(1)
        ' A selected sensor node copies its details, one indented field per line; its second child
        ' node copies the bare serial.
        Main.mnuCopySelected_tvDeviceListItem.PerformClick()
        Assert.StartsWith("Node: SN #A10002" & vbCrLf & "    Index: 2" & vbCrLf & "    SN: A10002", Clipboard.GetText())
        Main.tvDeviceList.SelectedNode = Main.tvDeviceList.Nodes(1).Nodes(1)
        Main.mnuCopySelected_tvDeviceListItem.PerformClick()
        Assert.Equal("A10002", Clipboard.GetText())
    End Sub

    <Fact>
    Public Sub OpenUnassignedLoggerStripChartAndDerivedMeasurements()
        ' Without sensors, the logger and the strip chart each ask about opening unassigned
        ' (answered Yes), while the measurement window opens with no box.
        Start(",", Reply(DialogResult.OK), Reply(DialogResult.OK), Reply(DialogResult.OK))
        Modal(Sub() Main.TabularListToolStripMenuItem.PerformClick(), Reply(DialogResult.Yes))
        Modal(Sub() Main.StripChartToolStripMenuItem.PerformClick(), Reply(DialogResult.Yes))
        Assert.Empty(Modal(Sub() Main.MeasurementWindowToolStripMenuItem.PerformClick()))
        Assert.Single(Main.MdiChildren.OfType(Of frmLogger))
        Assert.Single(Main.MdiChildren.OfType(Of frmStripChart))
        Assert.Single(Main.MdiChildren.OfType(Of frmMeasurement))
    End Sub

    <Fact>
    Public Sub OpenUnassignedMeter_IsRefused()
        Start(",", Reply(DialogResult.OK), Reply(DialogResult.OK), Reply(DialogResult.OK))
        ' The meter's box says it cannot be unassigned, and no frmMeter opens.
        Dim boxes = Modal(Sub() Main.GaugeToolStripMenuItem.PerformClick(), Reply(DialogResult.OK))
        Assert.StartsWith("Open Window: Meters cannot be unassigned", boxes(0))
        Assert.Empty(Main.MdiChildren.OfType(Of frmMeter))
    End Sub
End Class
