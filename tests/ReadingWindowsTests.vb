Imports System.IO
Imports Xunit
Imports PMA_12_2010

''' <summary>
''' 001's windows that show readings (logger, strip chart, analog meter, derived measurements), opened
''' as the program opens them: from frmMain (its default instance) on two emulated sensors of their own,
''' fed by a sensor window or a simulated sensor, or offline.
''' </summary>
Public Class ReadingWindowsTests
    Implements IDisposable

    ''' <summary>
    ''' Reassigned by the restart test, so Dispose closes whichever window is current.
    ''' </summary>
    Private main As frmMain
    ''' <summary>
    ''' xUnit builds a new instance for each test, so each test gets its own temp folder for log,
    ''' chart and image files; Dispose deletes it with its contents.
    ''' </summary>
    Private ReadOnly dir As String = Directory.CreateDirectory(Path.Combine(Path.GetTempPath(), "rw" & Guid.NewGuid().ToString("N"))).FullName

    Public Sub New()
        ' The bypass is turned off so the selection dialog opens and is answered OK with nothing
        ' checked, and start-up notices are suppressed so that dialog is the box answered; the
        ' answer is queued before Show, which opens it, and the wait checks that it was used.
        Environment.SetEnvironmentVariable("HIDSENSOR_SERIALS", "C10001,C10002")
        PMA_12_2010.My.Settings.SensorSelectionBypass = False
        PMA_12_2010.My.Settings.MAIN_SUPRESS_STARTUP_NOTICES = True
        Watch()
        Answer("OK")                        ' the start-up sensor selection: none picked
        main = PMA_12_2010.My.MyProject.Forms.frmMain
        main.Show()
        Assert.True(Wait(Function() Unanswered() = 0))
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        For Each w In main.MdiChildren
            w.Close()                                           ' a measurement logger closed before left main.Close() without effect under Mono
        Next
        main.Close()
        Application.DoEvents()
        Unwatch()
        Directory.Delete(dir, True)
        ' Cleared so later test classes do not inherit these two serials.
        Environment.SetEnvironmentVariable("HIDSENSOR_SERIALS", Nothing)
    End Sub

    Private Function Child(Of T As Form)() As T
        ' Nothing when no child of type T is open; otherwise the last one in MdiChildren order,
        ' which the tests take as the one just opened.
        Return main.MdiChildren.OfType(Of T)().LastOrDefault()
    End Function

    ''' <summary>A simulated sensor from the tree's Open/Close menu.</summary>
    Private Function SimSensor() As frmSimSensor
        main.SimulatedSensorToolStripMenuItem.PerformClick()
        Dim s = Child(Of frmSimSensor)()
        ' Waits until the simulator's generator timer is enabled, so readings are flowing when the
        ' caller uses it.
        Assert.True(Wait(Function() s.tmrSimGen.Enabled))
        Return s
    End Function

    ''' <summary>Opens the window from the tree's Open/Close menu with no sensor selected, answering "unassigned?" with Yes.</summary>
    Private Function Unassigned(Of T As Form)(item As ToolStripMenuItem) As T
        ' No selected node makes the menu open an unassigned window; Yes is queued before the
        ' click because the question is modal.
        main.tvDeviceList.SelectedNode = Nothing
        Answer("Yes")
        item.PerformClick()
        Return Child(Of T)()
    End Function

    ''' <summary>Answers the next file dialog with this path.</summary>
    Private Sub AnswerFile(caption As String, file As String)
        ' The path goes into the topmost control whose type is exactly ComboBox, taken as the
        ' dialog's name field; Answer then presses the button captioned caption.
        Answer(caption, look:=Sub(d) d.Controls.Cast(Of Control)().Where(Function(c) c.GetType() Is GetType(ComboBox)).OrderBy(Function(c) c.Top).First().Text = file)
    End Sub

    Private Function BoxText(b As Form) As String
        ' Reads the private msgbox_text field by reflection; on a form without that field GetField
        ' returns Nothing and the call throws NullReferenceException.
        Return CStr(b.GetType().GetField("msgbox_text", Reflection.BindingFlags.Instance Or Reflection.BindingFlags.NonPublic).GetValue(b))
    End Function

    ''' <summary>Answers the next message box with the button captioned caption; the result gives its text.</summary>
    Private Function AnswerBox(caption As String) As Func(Of String)
        ' text is set when the box is handled, so the returned function must be called after the
        ' click; before that it returns Nothing.
        Dim text As String = Nothing
        Answer(caption, look:=Sub(b) text = BoxText(b))
        Return Function() text
    End Function

    ''' <summary>
    ''' Runs click, which opens a print preview of a document; Mono's preview finds no printer and says so in a
    ''' box over it, in either order. All are closed; the result is the box's text (Nothing without a document).
    ''' </summary>
    Private Function PreviewError(click As Action) As String
        Dim text As String = Nothing, doc As Object = Nothing
        ' Three answers are queued because the preview can be seen again after the box: the box's
        ' text is kept and the box closed, while the preview's Document is kept and the preview
        ' closed only once that text is known.
        For i = 1 To 3
            Answer(Nothing, look:=Sub(w)
                                      If TypeOf w Is PrintPreviewDialog Then
                                          doc = CType(w, PrintPreviewDialog).Document
                                          If text IsNot Nothing Then w.Close()
                                      Else
                                          text = BoxText(w) : w.Close()
                                      End If
                                  End Sub)
        Next
        click()
        Watch()
        ' ToArray copies the list first, since closing a window changes OpenForms; the window is
        ' matched by its type name.
        For Each status In Application.OpenForms.Cast(Of Form)().Where(Function(w) w.GetType().Name = "PrintingDialog").ToArray()
            status.Close()                                      ' Mono leaves its "Printing" window open after the failure
        Next
        ' With no preview seen the result is Nothing, so a box alone, such as 'No items to copy',
        ' is not taken for the printer error.
        Return If(doc Is Nothing, Nothing, text)
    End Function

    Private Function Rows(lv As ListView) As String()
        ' The first subitem is the item's own text, so each row reads 'index|...'; tests turn '|'
        ' into tabs to compare with saved or copied lines.
        Return lv.Items.Cast(Of ListViewItem)().Select(Function(i) String.Join("|", i.SubItems.Cast(Of ListViewItem.ListViewSubItem)().Select(Function(x) x.Text))).ToArray()
    End Function

    ''' <summary>A log file as the program writes it, with rows "index,SN,dBm" of today.</summary>
    Private Function LogFile(ParamArray rows() As String) As String
        ' Writes the format and culture header lines, then each 'index,SN,dBm' as index, serial,
        ' today's short date, a time 9:05:0i.042 with i the row's zero-based position, the power
        ' and a trailing tab; the second row thus has time 9:05:01.042.
        Dim file = Path.Combine(dir, "in.txt")
        Dim today = Now.ToShortDateString
        IO.File.WriteAllLines(file, {"PMA-12 Log" & vbTab & "1.1", "LANG 1.1:" & Threading.Thread.CurrentThread.CurrentCulture.Name}.Concat(
            rows.Select(Function(r, i) r.Split(","c)(0) & vbTab & r.Split(","c)(1) & vbTab & today & vbTab & "9:05:0" & i & ".042" & vbTab & r.Split(","c)(2) & vbTab)))
        Return file
    End Function

    ''' <summary>File > Open of this file; the result gives the text of the message box that follows, if any.</summary>
    Private Function OpenLog(l As frmLogger, file As String, Optional boxFollows As Boolean = False) As Func(Of String)
        ' Answers are queued in the order the boxes come: the discard question only when rows
        ' exist, then the file dialog, then the optional OK box whose text the caller reads after
        ' the click.
        If l.lv.Items.Count > 0 Then Answer("Yes")
        AnswerFile("Open", file)
        Dim shown = If(boxFollows, AnswerBox("OK"), Nothing)
        l.OpenToolStripMenuItem.PerformClick()
        Return shown
    End Function

    <Fact>
    Public Sub Logger_RowsArrive_PauseBuffers_ResumeAddsOrDropsThem()
        ' Rows are numbered from 0000001 and carry the sensor's serial. While paused the list
        ' stays put; resuming with the default setting adds the rows buffered meanwhile, 2 to 20
        ' in about 0.8 s, and the last row's number still equals the count.
        Dim s = SimSensor()
        s.LoggerToolStripMenuItem.PerformClick()
        Dim l = Child(Of frmLogger)()
        Assert.True(Wait(Function() l.lv.Items.Count >= 3))
        Assert.Equal({"0000001", s.devSN}, {l.lv.Items(0).Text, l.lv.Items(0).SubItems(1).Text})
        l.cmdPause.PerformClick()
        Wait(Function() False, 300)
        Dim n = l.lv.Items.Count
        Wait(Function() False, 500)
        Assert.Equal(n, l.lv.Items.Count)
        l.cmdPause.PerformClick()
        Assert.InRange(l.lv.Items.Count, n + 2, n + 20)
        Assert.Equal(l.lv.Items.Count.ToString("0000000"), l.lv.Items(l.lv.Items.Count - 1).Text)

        ' With the buffered-data item toggled, resuming adds nothing at once, and the next row is
        ' numbered n + 1, so dropped rows leave no gap in numbering.
        l.AddBufferedDataToolStripMenuItem.PerformClick()
        l.cmdPause.PerformClick()
        Wait(Function() False, 300)
        n = l.lv.Items.Count
        Wait(Function() False, 500)
        l.cmdPause.PerformClick()
        Assert.Equal(n, l.lv.Items.Count)
        Assert.True(Wait(Function() l.lv.Items.Count > n))
        Assert.Equal((n + 1).ToString("0000000"), l.lv.Items(n).Text)
    End Sub

    <Fact>
    Public Sub Logger_Offline_OpenSaveAndExit()
        Dim l = Unassigned(Of frmLogger)(main.TabularListToolStripMenuItem)
        Assert.True(l.OpenToolStripMenuItem.Enabled)
        Dim file = LogFile("0000005,C10001,-20.5", "0000003,C10001,-1", "0000007,C10002,3.25", "0000008,C1,0")
        Dim written = IO.File.ReadAllLines(file)
        ' The blank line goes after the first data row, past the two header lines; of the four
        ' rows only 0000005 and 0000007 are kept, in file order, each with its own index.
        IO.File.WriteAllLines(file, written.Take(3).Concat({""}).Concat(written.Skip(3)))
        Dim shown = OpenLog(l, file, True)                     ' an empty line among the rows is a line that did not match
        Assert.Contains("did not match", shown())
        Assert.Equal({"0000005", "0000007"}, l.lv.Items.Cast(Of ListViewItem)().Select(Function(i) i.Text))
        Assert.Equal("3.25", l.lv.Items(1).SubItems(4).Text)

        Dim saved = Path.Combine(dir, "out.txt")
        AnswerFile("Save", saved)
        l.SaveToolStripMenuItem.PerformClick()
        ' The saved file has the format header and, from the third line on, each row's subitems
        ' tab-joined with a trailing tab.
        Dim lines = IO.File.ReadAllLines(saved)
        Assert.Equal("PMA-12 Log" & vbTab & "1.1", lines(0))
        Assert.Equal(Rows(l.lv).Select(Function(r) r.Replace("|", vbTab) & vbTab), lines.Skip(2))
        l.WToolStripMenuItem_Eng.PerformClick()                 ' saved in watts, read back in dBm
        AnswerFile("Save", saved & "W")
        l.SaveToolStripMenuItem.PerformClick()
        ' Re-opened from the watts file, the values come back in dBm with three decimals: -20.5 as
        ' -20.500 and 3.25 as 3.250.
        OpenLog(l, saved & "W")
        Assert.Equal({"-20.500", "3.250"}, l.lv.Items.Cast(Of ListViewItem)().Select(Function(i) i.SubItems(4).Text))

        l.ExitToolStripMenuItem.PerformClick()
        Assert.True(l.IsDisposed)
    End Sub

    <Fact>
    Public Sub Logger_SelectCopyCutDeleteUnselect()
        Dim l = Unassigned(Of frmLogger)(main.TabularListToolStripMenuItem)
        ' Copy of row 1 gives that row tab-joined with a trailing tab and a line break. Row 1
        ' stays selected when row 2 is added, so Cut removes both and puts two lines on the
        ' clipboard; Delete then removes the first row.
        OpenLog(l, LogFile("1,C10001,-1", "2,C10001,-2", "3,C10001,-3", "4,C10001,-4"))
        l.SelectAllToolStripMenuItem.PerformClick()
        Assert.Equal(4, l.lv.SelectedItems.Count)
        l.UnselectAllToolStripMenuItem.PerformClick()
        Assert.Equal(0, l.lv.SelectedItems.Count)
        l.lv.Items(1).Selected = True
        l.CopyToolStripMenuItem.PerformClick()
        Assert.Equal(Rows(l.lv)(1).Replace("|", vbTab) & vbTab & Environment.NewLine, Clipboard.GetText())
        l.lv.Items(2).Selected = True
        l.ctxCut.PerformClick()
        Assert.Equal({"0000001", "0000004"}, l.lv.Items.Cast(Of ListViewItem)().Select(Function(i) i.Text))
        Assert.Equal(2, Clipboard.GetText().Split({Environment.NewLine}, StringSplitOptions.RemoveEmptyEntries).Length)
        l.lv.Items(0).Selected = True
        l.DeleteToolStripMenuItem.PerformClick()
        Assert.Equal({"0000004"}, l.lv.Items.Cast(Of ListViewItem)().Select(Function(i) i.Text))
    End Sub

    <Fact>
    Public Sub Logger_AverageMaximumMinimumAndSelect_InEachUnit()
        Dim l = Unassigned(Of frmLogger)(main.TabularListToolStripMenuItem)
        OpenLog(l, LogFile("1,C10001,0", "2,C10001,10", "3,C10001,-10"))
        Dim box = AnswerBox("OK")
        l.ctxAverage.PerformClick()
        ' The average is taken in watts, not in dBm: (1 + 10 + 0.1) mW / 3 = 3.7 mW, and
        ' 10·log10(3.7) = 5.682 dBm, where a mean of the dBm values would give 0.
        Assert.Equal("Average power = 5.682 dBm", box())
        box = AnswerBox("OK")
        l.ctxMax.PerformClick()
        Assert.Equal("Maximum power = 10.000 dBm", box())
        box = AnswerBox("OK")
        l.ctxMinimum.PerformClick()
        Assert.Equal("Minimum power = -10.000 dBm", box())
        ' Select Maximum and Select Minimum leave only the 10 and -10 dBm rows selected.
        l.ctxSelectMaximum.PerformClick()
        Assert.Equal({"0000002"}, l.lv.SelectedItems.Cast(Of ListViewItem)().Select(Function(i) i.Text))
        l.ctxSelectMinimum.PerformClick()
        Assert.Equal({"0000003"}, l.lv.SelectedItems.Cast(Of ListViewItem)().Select(Function(i) i.Text))

        ' Engineering watts use an exponent that is a multiple of 3 and four decimals: 0 dBm is
        ' 1.0000e-03, 10 dBm 10.0000e-03 and -10 dBm 100.0000e-06; the max box then reports in W.
        l.WToolStripMenuItem_Eng.PerformClick()
        Assert.Equal({"1.0000e-03", "10.0000e-03", "100.0000e-06"}, l.lv.Items.Cast(Of ListViewItem)().Select(Function(i) i.SubItems(4).Text))
        box = AnswerBox("OK")
        l.ctxMax.PerformClick()
        Assert.Equal("Maximum power = 10.000e-03 W", box())
        ' Scientific shows 10 mW as 1.00000e-2, and dBm switches back to 10.000.
        l.WToolStripMenuItem_Sci.PerformClick()
        Assert.Equal("1.00000e-2", l.lv.Items(1).SubItems(4).Text)
        l.DBmToolStripMenuItem.PerformClick()
        Assert.Equal("10.000", l.lv.Items(1).SubItems(4).Text)
    End Sub

    <Fact>
    Public Sub Logger_PrintAndPreview_GoAsFarAsThePrinter()
        Dim l = Unassigned(Of frmLogger)(main.TabularListToolStripMenuItem)
        ' With an empty list the preview only reports 'No items to copy'; once a row is loaded,
        ' print and preview both get as far as looking for a printer.
        Dim box = AnswerBox("OK")
        l.PrintPreviewToolStripMenuItem.PerformClick()
        Assert.Equal("No items to copy", box())
        OpenLog(l, LogFile("1,C10001,-1"))
        box = AnswerBox("OK")
        l.PrintToolStripMenuItem.PerformClick()
        Assert.Equal("No printers are installed.", box())       ' Mono's PrintDocument.Print here: no printer
        Assert.Equal("No printers are installed.", PreviewError(AddressOf l.PrintPreviewToolStripMenuItem.PerformClick))
    End Sub

    <Fact>
    Public Sub Logger_FontsAndShowMostRecent()
        Dim s = SimSensor()
        s.MsToolStripMenuItem.PerformClick()
        s.LoggerToolStripMenuItem.PerformClick()
        Dim l = Child(Of frmLogger)()
        ' Once more than 60 rows are in, Show Most Recent must have scrolled the list (TopItem
        ' past 0); the logger is paused so rows stop arriving during the font checks.
        l.ShowMostRecendToolStripMenuItem.PerformClick()
        l.loggerPropertyPageObject.ScrollToMostRecentData = True        ' the property grid sets the value it already holds
        Assert.True(l.ShowMostRecendToolStripMenuItem.Checked)
        Assert.True(Wait(Function() l.lv.Items.Count > 60))
        Assert.True(Wait(Function() l.lv.TopItem IsNot Nothing AndAlso l.lv.TopItem.Index > 0))
        l.cmdPause.PerformClick()
        Fonts(l.lv, l.FixedPitchToolStripMenuItem, l.VariablePitchToolStripMenuItem, l.FontTypeToolStripMenuItem, l.dlgFont)
    End Sub

    ''' <summary>A logger's Font menu: fixed and variable pitch, then a font picked in the font dialog.</summary>
    Private Sub Fonts(lv As ListView, fixedPitch As ToolStripMenuItem, variablePitch As ToolStripMenuItem, fontType As ToolStripMenuItem, dlg As FontDialog)
        ' Each pitch item sets its own font name; a font picked in the dialog sets size 14 and
        ' unchecks both pitch items.
        variablePitch.PerformClick()
        Assert.Equal("Microsoft Sans Serif", lv.Font.OriginalFontName)
        fixedPitch.PerformClick()
        Assert.Equal("Consolas", lv.Font.OriginalFontName)
        dlg.Font = New Font(FontFamily.GenericSansSerif, 14)
        Answer("OK")
        fontType.PerformClick()
        Assert.Equal(14, lv.Font.Size)
        Assert.False(fixedPitch.Checked Or variablePitch.Checked)
    End Sub

    ''' <summary>Raises a control's own event handler as the user's action would (e.g. OnDropDownClosed).</summary>
    Private Sub Raise(target As Control, onEvent As String)
        ' Finds the protected On... method taking one EventArgs on the control's runtime type and
        ' calls it with EventArgs.Empty, so the handlers run as for the real action; a missing
        ' method throws NullReferenceException.
        target.GetType().GetMethod(onEvent, Reflection.BindingFlags.Instance Or Reflection.BindingFlags.NonPublic, Nothing, {GetType(EventArgs)}, Nothing).Invoke(target, {EventArgs.Empty})
    End Sub

    ''' <summary>Opens the side panel (the splitter) and its "Print and file" panel, as the user does to reach their buttons.</summary>
    Private Function SidePanel(c As frmStripChart) As frmStripChart
        ' The splitter's OnClick opens pnlProperties; the chart is returned so the call can wrap
        ' Unassigned or Child.
        Raise(c.ExpandableSplitter1, "OnClick")
        c.ExpandablePanel2.Expanded = True
        Return c
    End Function

    Private Function StripChartFile() As String
        ' Two traces, each a block of SN, start time and 'index⇥time⇥dBm' rows ended by two blank
        ' lines: C10001 with -20, -19.5 and -19 dBm, 999042 with -30 and -31; the chart lists them
        ' as FIL001 and FIL042.
        Dim file = Path.Combine(dir, "chart.txt")
        IO.File.WriteAllLines(file, {"PMA-12 Strip Chart 1.1", "LANG 1.1:" & Threading.Thread.CurrentThread.CurrentCulture.Name,
            "SN: C10001", "Start: 9:5:07.25", "0" & vbTab & "0" & vbTab & "-20.000", "1" & vbTab & "0.5" & vbTab & "-19.500", "2" & vbTab & "1" & vbTab & "-19.000", "", "",
            "SN: 999042", "Start: 9:5:07.25", "0" & vbTab & "0" & vbTab & "-30.000", "1" & vbTab & "1" & vbTab & "-31.000", "", ""})
        Return file
    End Function

    <Fact>
    Public Sub StripChart_TracesArriveFromUpToFourSources()
        ' Four simulated sensors feed one chart: the first opens it, and the next three are added
        ' by Send to > Existing with the chart checked in the sink dialog, each adding one trace.
        Dim sims = Enumerable.Range(0, 5).Select(Function(i) SimSensor()).ToArray()
        sims(0).StripChartToolStripMenuItem.PerformClick()
        Dim c = Child(Of frmStripChart)()
        For i = 1 To 3                                          ' Send to > Existing..., the chart picked
            Answer("OK", look:=Sub(d)
                                   Dim lst = CType(d, dlgSelectMeasurementSinks).lstSinks
                                   lst.SetItemChecked(lst.Items.IndexOf(c.Text), True)
                               End Sub)
            sims(i).ExistingWindowToolStripMenuItem.PerformClick()
            Assert.True(Wait(Function() c.UStripChart1._traces.Length = i + 1))
        Next
        sims(4).ExistingWindowToolStripMenuItem.PerformClick()  ' the full chart is not offered: no dialog at all
        ' All four traces must have more than two points; their serials follow the order added,
        ' and the fifth sensor is not among the sources.
        Assert.True(Wait(Function() c.UStripChart1._traces.All(Function(t) t._trace.Length > 2)))
        Assert.Equal(sims.Take(4).Select(Function(s) s.devSN), c.UStripChart1._traces.Select(Function(t) t._SN))
        Assert.Equal(4, c.Sources().Count)
    End Sub

    <Fact>
    Public Sub StripChart_Offline_OpenSaveCopyClear()
        Dim c = SidePanel(Unassigned(Of frmStripChart)(main.StripChartToolStripMenuItem))
        Dim u = c.UStripChart1
        ' The opened file gives two traces named FIL001 and FIL042; the first holds -20, -19.5 and
        ' -19.
        AnswerFile("Open", StripChartFile())
        c.cmdOpenFile.PerformClick()
        Assert.Equal({"FIL001", "FIL042"}, u._traces.Select(Function(t) t._SN))
        Assert.Equal({-20.0F, -19.5F, -19.0F}, u._traces(0)._trace.Select(Function(p) p.Y))

        Dim saved = Path.Combine(dir, "saved.txt")
        AnswerFile("Save", saved)
        c.cmdSaveDataToFile.PerformClick()
        ' Saved under the names the chart shows, so FIL001 and FIL042 appear instead of the file's
        ' serials; the culture line is skipped in the check.
        Dim lines = IO.File.ReadAllLines(saved)
        Assert.Equal({"PMA-12 Strip Chart 1.1", "SN: FIL001", "Start: 9:5:07.25", "0" & vbTab & "0" & vbTab & "-20.000"}, {lines(0), lines(2), lines(3), lines(4)})
        Assert.Contains("SN: FIL042", lines)

        ' Clearing first makes the wait mean the copy happened; Yes confirms the Clear question,
        ' after which no trace is left.
        Clipboard.Clear()
        c.cmdCopyTraceData2Clipboard.PerformClick()
        Assert.True(Wait(Function() Clipboard.GetText().Contains("SN: FIL042")))
        Assert.Contains("2" & vbTab & "1" & vbTab & "-19.000", Clipboard.GetText())

        Answer("Yes")
        c.cmdClearTraceData.PerformClick()
        Assert.Empty(u._traces)
    End Sub

    <Fact>
    Public Sub StripChart_SaveImageAndPrint()
        Dim s = SimSensor()
        s.StripChartToolStripMenuItem.PerformClick()
        Dim c = SidePanel(Child(Of frmStripChart)())
        Dim gif = Path.Combine(dir, "chart.gif")
        AnswerFile("Save", gif)
        c.cmdSaveImageToFile.PerformClick()
        ' The GIF has the chart's size; Using releases the file so Dispose can delete the folder.
        Using img = Image.FromFile(gif)
            Assert.Equal(Imaging.ImageFormat.Gif.Guid, img.RawFormat.Guid)
            Assert.Equal(c.UStripChart1.Size, img.Size)
        End Using
        Assert.False(c.TopMost)
        c.chkUseDefaultPrintColors.Checked = False
        ' Printing throws InvalidPrinterException with either colour choice, and TopMost is false
        ' before and after.
        Assert.Throws(Of Printing.InvalidPrinterException)(Sub() c.cmdPrintImage.PerformClick())   ' Mono has no printer here
        Assert.False(c.TopMost)
        c.chkUseDefaultPrintColors.Checked = True
        Dim back = c.UStripChart1.ControlInterface.CtlBackGroundColor
        Assert.Throws(Of Printing.InvalidPrinterException)(Sub() c.cmdPrintImage.PerformClick())
        Assert.Equal(back.ToArgb(), c.UStripChart1.ControlInterface.CtlBackGroundColor.ToArgb())   ' print colours undone after the failed print
    End Sub

    <Fact>
    Public Sub StripChart_SpanVerticalResolutionPauseAndReferenceLevel()
        Dim c = SidePanel(Unassigned(Of frmStripChart)(main.StripChartToolStripMenuItem))
        Dim u = c.UStripChart1
        c.cboSpan.SelectedIndex = 2
        Raise(c.cboSpan, "OnDropDownClosed")
        ' Span item 2 sets the width to _standardSpans(2); vertical resolution item 0 sets the
        ' height to 10 times its value.
        Assert.Equal(u._standardSpans(2), CInt(u.udWidthN.Value))
        c.cboVerticalResolution.SelectedIndex = 0
        Raise(c.cboVerticalResolution, "OnDropDownClosed")
        Assert.Equal(10 * CSng(c.cboVerticalResolution.Items(0)), u.udHeightN.Value)
        ' _panAndZoomMode, read by reflection, is the paused state; Auto Scroll clears it and
        ' Pause sets it again.
        Dim paused = Function() CBool(GetType(UStripChart).GetField("_panAndZoomMode", Reflection.BindingFlags.Instance Or Reflection.BindingFlags.NonPublic).GetValue(u))
        Assert.True(paused())                                   ' an unassigned chart opens paused
        c.rbAutoScroll.PerformClick()
        Assert.False(paused())
        c.rbPause.PerformClick()
        Assert.True(paused())

        ' The ref level dialog returns 5.5 dBm; the top label then starts with 5.5 and the bottom
        ' one with 5.5 minus the height, e.g. -44.5 for a height of 50.
        Answer("OK", look:=Sub(d) CType(d, dlgSetStripChartRefLevel).RefLevel_dBm = 5.5D)
        c.cmdSetRefLevel.PerformClick()
        Assert.Equal(5.5D, u.udRefLevel.Value)
        Assert.StartsWith("5.5", u.lbl20dBm.Text)
        Assert.StartsWith((5.5 - u.udHeightN.Value).ToString("##0.0"), u.lbl_80dBm.Text)
    End Sub

    ''' <summary>Picks this colour in the next colour dialog.</summary>
    Private Sub AnswerColor(u As UStripChart, c As Color)
        ' The colour is preset and OK queued, so the next colour dialog returns it unchanged.
        u.dlgColor.Color = c
        Answer("OK")
    End Sub

    <Fact>
    Public Sub StripChart_GraphMenuAndAppearanceGrid_DefaultsRestore()
        Dim c = Unassigned(Of frmStripChart)(main.StripChartToolStripMenuItem)
        Dim u = c.UStripChart1
        SidePanel(c)
        AnswerFile("Open", StripChartFile())
        c.cmdOpenFile.PerformClick()
        AnswerColor(u, Color.Navy)
        ' Each colour applies to the graph and is saved in the settings at once.
        u.BackgroundColorToolStripMenuItem.PerformClick()
        Assert.Equal(Color.Navy.ToArgb(), u.pbGraph.BackColor.ToArgb())
        Assert.Equal(Color.Navy.ToArgb(), PMA_12_2010.My.Settings.STRIP_CHART_BACKGROUND.ToArgb())
        AnswerColor(u, Color.Red)
        u.GridColorToolStripMenuItem.PerformClick()
        Assert.Equal(Color.Red.ToArgb(), u.ControlInterface.CtlGridColor.ToArgb())
        u.GridVisibleToolStripMenuItem.PerformClick()
        u.GridOnTopToolStripMenuItem.PerformClick()
        ' Each toggle saves its checked state: Not Checked equals SHOW_GRID Xor True, so SHOW_GRID
        ' equals the grid item's check.
        Assert.Equal({Not u.GridVisibleToolStripMenuItem.Checked, u.GridOnTopToolStripMenuItem.Checked},
                     {PMA_12_2010.My.Settings.STRIP_CHART_SHOW_GRID Xor True, PMA_12_2010.My.Settings.STRIP_CHART_GRID_ON_TOP})
        AnswerColor(u, Color.Lime)
        u.TextColorToolStripMenuItem.PerformClick()
        Assert.Equal(Color.Lime.ToArgb(), u.pbGraph.ForeColor.ToArgb())
        u.HighQualityToolStripMenuItem.PerformClick()
        Assert.Equal(Drawing2D.SmoothingMode.HighQuality, PMA_12_2010.My.Settings.STRIP_CHART_TRACE_SMOOTHING)

        AnswerColor(u, Color.White)
        ' Trace 2's menu sets colour, dash, visibility and markers on _traces(1) alone, and its
        ' style is saved under TRACE2.
        u.mnuColorTrace2.PerformClick()
        u.mnuDashTrace2.PerformClick()
        u.mnuShowTrace2.PerformClick()
        AnswerColor(u, Color.Orange)
        u.mnuMarkersColor2.PerformClick()
        u.mnuMarkersStyleFilled2.PerformClick()
        u.mnuShowMarkers2.PerformClick()
        Dim t = u._traces(1)
        Assert.Equal(CLng(Drawing2D.DashStyle.Dash), PMA_12_2010.My.Settings.STRIP_CHART_TRACE2_STYLE)   ' saved as trace 2's own style
        Assert.Equal({Color.White.ToArgb(), Color.Orange.ToArgb()}, {t._traceColor.ToArgb(), t._markerColor.ToArgb()})
        Assert.Equal({TRACE_STYLE.DASH.ToString(), UStripChart.MARKER_STYLE.FILLED_RECT.ToString()}, {t._traceStyle.ToString(), t._markerStyle.ToString()})
        ' Both sides negate the visibility, so this checks that each trace flag equals its menu
        ' item's check.
        Assert.Equal({Not u.mnuShowTrace2.Checked, u.mnuShowMarkers2.Checked}, {t._traceVisible Xor True, t._markerVisible})

        Dim grid = c.pgAppearance.SelectedObject                ' what the appearance grid edits
        ' The appearance grid edits ControlInterface itself, so a value set through its property
        ' descriptor is saved to settings like a menu change.
        Assert.Same(u.ControlInterface, grid)
        ComponentModel.TypeDescriptor.GetProperties(grid)("CtlGridColor").SetValue(grid, Color.Blue)
        Assert.Equal(Color.Blue.ToArgb(), PMA_12_2010.My.Settings.STRIP_CHART_GRID_COLOR.ToArgb())
        ' The Defaults button is found by its text on the grid's own toolbar, as a function so it
        ' is looked up anew after the panel changes.
        Dim defaults = Function() c.pgAppearance.Controls.OfType(Of ToolStrip)().SelectMany(Function(s) s.Items.OfType(Of ToolStripButton)()).Last(Function(b) b.Text = "Defaults")
        defaults().PerformClick()
        Assert.Equal(u.DEFAULT_GRAPH_BACKGROUND_COLOR.ToArgb(), u.pbGraph.BackColor.ToArgb())
        Assert.Equal(u.DEFAULT_GRAPH_GRID_COLOR.ToArgb(), u.ControlInterface.CtlGridColor.ToArgb())
        Assert.Equal(u.DEFAULT_TR2_COLOR.ToArgb(), u._traces(1)._traceColor.ToArgb())

        Assert.False(c.pnlProperties.Visible)                   ' Defaults also closes the side panel
        SidePanel(c)
        Answer("Yes")
        c.cmdClearTraceData.PerformClick()
        Assert.Empty(u._traces)
        defaults().PerformClick()                               ' also on a cleared chart
        u.mnuShowTrace1.PerformClick()
    End Sub

    <Fact>
    Public Sub StripChart_SidePanelsExpandAndCollapse_SavedInSettings()
        Dim c = Unassigned(Of frmStripChart)(main.StripChartToolStripMenuItem)
        Raise(c.ExpandableSplitter1, "OnClick")
        Assert.True(c.pnlProperties.Visible)
        Assert.True(PMA_12_2010.My.Settings.STRIP_CHART_SIDE_PANEL_EXPANDED)
        c.expnlAppearance.Expanded = True
        c.ExpandablePanel2.Expanded = True
        Assert.Equal({True, True}, {PMA_12_2010.My.Settings.STRIP_CHART_APPEARANCE_SETTINGS_EXPANDED, PMA_12_2010.My.Settings.STRIP_CHART_PRINT_AND_FILE_EXPANDED})
        c.ExpandablePanel2.Expanded = False
        Assert.False(PMA_12_2010.My.Settings.STRIP_CHART_PRINT_AND_FILE_EXPANDED)
        c.UStripChart1.ShowHideSidePanelToolStripMenuItem.PerformClick()     ' the graph's menu
        Assert.False(c.pnlProperties.Visible)
    End Sub

    <Fact>
    Public Sub Meter_NeedleFollowsSimulatedSensor_DampingOptimisedSizeOffset()
        Dim s = SimSensor()
        ' No noise makes the needle settle on exactly the simulated power; with damping off it
        ' follows a step from -30 to -10 within 1 s.
        s._snsrState.Pk2PkSignalNoise = 0
        s._snsrState.SimulatedPower = -30
        s.MeterToolStripMenuItem.PerformClick()
        Dim m = Child(Of frmMeter)()
        Dim near = Function(dBm As Single) Math.Abs(m.Gauge1.Value - dBm) < 0.01
        Assert.True(Wait(Function() near(-30)))
        m.OffToolStripMenuItem.PerformClick()
        Assert.Equal({"Damping: Off", frmMeter.SMOOTHING_RATE.OFF.ToString()}, {m.mnuSmoothing.Text, m.SmoothingRate.ToString()})
        s._snsrState.SimulatedPower = -10
        Assert.True(Wait(Function() near(-10), 1000))
        m.HighToolStripMenuItem.PerformClick()
        s._snsrState.SimulatedPower = -40
        Assert.True(Wait(Function() m.Gauge1.Value < -10.5))
        Wait(Function() False, 200)
        Assert.InRange(m.Gauge1.Value, -35, -10.5)              ' high damping: still far from -40
        ' Low and Normal set SmoothingRate to the value held in each item's Tag.
        For Each item In {m.LowToolStripMenuItem, m.NormalToolStripMenuItem}
            item.PerformClick()
            Assert.Equal(CInt(item.Tag), CInt(m.SmoothingRate))
        Next

        m.Size = New Size(420, 260)                             ' resized by the user, then Opt Size: a half circle twice as wide as high
        m.ToolStripButton1.PerformClick()
        Assert.InRange(m.Gauge1.Width - 2 * m.Gauge1.Height, -2, 2)

        s._snsrState.Gain2Correction = 2.3                      ' the sensor's total offset shifts the scale
        s._snsrState.Gain2CorrectionState = True
        Assert.Equal({-77.0F, 33.0F}, {m.Gauge1.MinValue, m.Gauge1.MaxValue})
    End Sub

    <Fact>
    Public Sub EmulatedSensors_FeedTheMetersAndStripChartsTheirStartUpOpens_AndALogger()
        main.Close()                                            ' started again with both sensors picked
        ' All items are checked in the selection dialog, answered before the new default instance
        ' is shown.
        Answer("OK", look:=Sub(d)
                               For Each i As ListViewItem In CType(d, dlgSensorSelection).lvSensors.Items
                                   i.Checked = True
                               Next
                           End Sub)
        main = PMA_12_2010.My.MyProject.Forms.frmMain
        main.Show()                                             ' each sensor window opens a meter and a strip chart
        Assert.True(Wait(Function() main.MdiChildren.OfType(Of frmStripChart)().Count = 2, 15000))
        For Each sn In {"C10001", "C10002"}
            ' Each meter and chart is found by its serial, Single failing if none or two match;
            ' the meter must come within 1 dB of -20 and the chart's newest point must lie between
            ' -21 and -19.
            Dim m = main.MdiChildren.OfType(Of frmMeter)().Single(Function(x) x.MS.Contains(sn))
            Dim u = main.MdiChildren.OfType(Of frmStripChart)().Single(Function(x) x.Sources().Contains(sn)).UStripChart1
            Assert.True(Wait(Function() Math.Abs(m.Gauge1.Value + 20) < 1))   ' the emulated sensors read about -20 dBm
            Assert.True(Wait(Function() u._traces.Length = 1 AndAlso u._traces(0)._trace.Length > 2))
            Assert.InRange(u._traces(0)._trace.Last().Y, -21, -19)
            Assert.True(u._traces(0)._traceVisible)             ' drawn, also when the first reading came before the chart's Load
        Next
        ' A logger opened from the last sensor window gets rows carrying a C1000x serial.
        main.MdiChildren.OfType(Of frmSensor)().Last().LoggerToolStripMenuItem.PerformClick()
        Dim l = Child(Of frmLogger)()
        Assert.True(Wait(Function() l.lv.Items.Count >= 2))
        Assert.StartsWith("C1000", l.lv.Items(0).SubItems(1).Text)
    End Sub

    ''' <summary>A simulated sensor reading dBm without noise.</summary>
    Private Function SimSensor(dBm As Double) As frmSimSensor
        Dim s = SimSensor()
        s._snsrState.Pk2PkSignalNoise = 0
        s._snsrState.SimulatedPower = dBm
        Return s
    End Function

    ''' <summary>Setup > Select Sensor (Incident or Refl/Thru): the sensor of this serial picked in the dialog.</summary>
    Private Sub PickSensor(item As ToolStripMenuItem, sn As String)
        ' The sensor is found by its Tag, which holds the serial; Single fails if the list has
        ' none or several with it.
        Answer("OK", look:=Sub(d) CType(d, dlgSensorSelection).lvSensors.Items.Cast(Of ListViewItem)().Single(Function(i) CStr(i.Tag) = sn).Selected = True)
        item.PerformClick()
    End Sub

    ''' <summary>The next result of the window, in the type the menu item picks.</summary>
    Private Function Result(d As frmMeasurement, type As ToolStripMenuItem) As Double
        ' The type is clicked first, so only readings of that type, matched by the item's Tag, set
        ' got; the handler is removed afterwards so later calls do not write to this got.
        type.PerformClick()
        Dim got As Double = Double.NaN
        Dim h As IMeasurementWindow.NewDataEventHandler = Sub(w, t, inc, refl, v, i) If t = CInt(type.Tag) Then got = v
        AddHandler d.NewData1, h
        Assert.True(Wait(Function() Not Double.IsNaN(got)))
        RemoveHandler d.NewData1, h
        Return got
    End Function

    <Fact>
    Public Sub DerivedMeasurements_SourcesPickedThroughSetup_EachTypeComputed()
        main.tvDeviceList.SelectedNode = main.tvDeviceList.Nodes(0)
        main.OpenSelectedSensorToolStripMenuItem.PerformClick()  ' emulated C10001 at about -20 dBm: incident
        Dim refl = SimSensor(-30)                               ' reflected
        refl.MeasurementToolStripMenuItem1.PerformClick()
        Dim d = Child(Of frmMeasurement)()
        ' Setup starts disabled; the return loss type is chosen before the sensors are picked.
        Assert.False(d.mnuSetup.Enabled)
        d.ReturnLossToolStripMenuItem.PerformClick()
        PickSensor(d.mnuIncidentSensor, "C10001")
        PickSensor(d.mnuReflectedSensor, refl.devSN)
        ' The title ends with both serials, incident first.
        Assert.EndsWith(": C10001, " & refl.devSN, d.Text)
        Assert.Equal({"C10001", refl.devSN}, {d.lblIncidentSensor.Text, d.lblReflectedSensor.Text})
        Dim db = Result(d, d.ReturnLossToolStripMenuItem)        ' incident minus reflected, in dB
        Assert.InRange(db, 9.8, 10.2)
        ' Incident about -20 dBm and reflected -30 dBm give a return loss of 10 dB, so gamma =
        ' sqrt(10^-1) ≈ 0.316, VSWR ≈ 1.316/0.684 ≈ 1.92 and mismatch loss ≈ -10·log10(0.9) ≈ 0.46
        ' dB; gain is -10 dB and loss 10 dB.
        Dim gamma = Math.Sqrt(10 ^ (-db / 10))
        ' each type from a later reading: the emulated noise moves them a little, so each is compared within a tolerance
        Assert.InRange(Result(d, d.VSWRToolStripMenuItem), gamma - 0.01, gamma + 0.01)
        Dim vswr = (1 + gamma) / (1 - gamma), mismatch = -10 * Math.Log10(1 - gamma * gamma)
        Assert.InRange(Result(d, d.VSWRToolStripMenuItem1), vswr - 0.05, vswr + 0.05)
        Assert.InRange(Result(d, d.MismatchLossToolStripMenuItem), mismatch - 0.05, mismatch + 0.05)
        Assert.InRange(Result(d, d.GainToolStripMenuItem), -10.2, -9.8)
        Assert.InRange(Result(d, d.LossToolStripMenuItem), 9.8, 10.2)
        Assert.Equal("Loss: ", d.ToolStripLabel2.Text)

        refl._snsrState.SimulatedPower = 0                      ' reflected above incident: no reflection coefficient
        ' With reflected above incident, gamma from the formula above would exceed 1, and the
        ' private strToPost shows '---.---'.
        d.VSWRToolStripMenuItem.PerformClick()
        Dim shown = GetType(frmMeasurement).GetField("strToPost", Reflection.BindingFlags.Instance Or Reflection.BindingFlags.NonPublic)
        Assert.True(Wait(Function() CStr(shown.GetValue(d)) = "---.---"))
    End Sub

    ''' <summary>Log Data of a derived-measurement window giving the return loss between two simulated sensors (10 dB).</summary>
    Private Function MeasurementLogger() As frmMeasurementLogger
        ' -10 and -20 dBm with no noise give exactly 10 dB; ToolStripButton1 opens the logger,
        ' whose third row holds index, value, type and both serials.
        Dim inc = SimSensor(-10), refl = SimSensor(-20)
        inc.MeasurementToolStripMenuItem1.PerformClick()
        Dim d = Child(Of frmMeasurement)()
        d.ReturnLossToolStripMenuItem.PerformClick()
        PickSensor(d.mnuIncidentSensor, inc.devSN)
        PickSensor(d.mnuReflectedSensor, refl.devSN)
        d.ToolStripButton1.PerformClick()
        Dim ml = Child(Of frmMeasurementLogger)()
        Assert.True(Wait(Function() ml.lv.Items.Count >= 3))
        Dim row = ml.lv.Items(2).SubItems.Cast(Of ListViewItem.ListViewSubItem)().Select(Function(x) x.Text).ToArray()
        Assert.Equal({"0000003", "RTN_LOSS", inc.devSN, refl.devSN}, {row(0), row(2), row(3), row(4)})
        Assert.InRange(CDbl(row(1)), 9.99, 10.01)
        Return ml
    End Function

    <Fact>
    Public Sub MeasurementLogger_RowsPauseShowMostRecentAndEditRows()
        Dim ml = MeasurementLogger()
        ml.ShowMostRecentToolStripMenuItem.PerformClick()
        ' Show Most Recent has up to 15 s to scroll; paused rows are buffered and, by default,
        ' follow on resume with continuous numbering.
        Assert.True(Wait(Function() ml.lv.TopItem IsNot Nothing AndAlso ml.lv.TopItem.Index > 0, 15000))
        ml.cmdPause.PerformClick()
        Wait(Function() False, 600)
        Dim n = ml.lv.Items.Count
        Wait(Function() False, 300)
        Assert.Equal(n, ml.lv.Items.Count)
        ml.cmdPause.PerformClick()                              ' resume: the buffered rows follow
        Assert.True(ml.lv.Items.Count > n)
        Assert.Equal(ml.lv.Items.Count.ToString("0000000"), ml.lv.Items(ml.lv.Items.Count - 1).Text)

        ml.cmdPause.PerformClick()
        Wait(Function() False, 600)
        n = ml.lv.Items.Count
        ' After a pause, Copy of all rows gives n lines. Cut of row 1 puts 0000002 first on the
        ' clipboard, and deleting row 0 leaves n - 2 rows starting at 0000003.
        ml.SelectAllToolStripMenuItem.PerformClick()
        Assert.Equal(n, ml.lv.SelectedItems.Count)
        ml.CopyToolStripMenuItem.PerformClick()
        Assert.Equal(n, Clipboard.GetText().Split({Environment.NewLine}, StringSplitOptions.RemoveEmptyEntries).Length)
        ml.UnselectAllToolStripMenuItem.PerformClick()
        Assert.Equal(0, ml.lv.SelectedItems.Count)
        ml.lv.Items(1).Selected = True
        ml.CutToolStripMenuItem.PerformClick()
        Assert.StartsWith(Rows(ml.lv)(0).Replace("|", vbTab).Replace("0000001", "0000002").Split(vbTab)(0), Clipboard.GetText())
        ml.lv.Items(0).Selected = True
        ml.DeleteToolStripMenuItem.PerformClick()
        Assert.Equal(n - 2, ml.lv.Items.Count)
        Assert.Equal("0000003", ml.lv.Items(0).Text)
        ml.AddBufferedDataToolStripMenuItem.PerformClick()     ' off: resuming drops the buffered rows
        ml.cmdPause.PerformClick()
        ' The row after resume is numbered one past the last kept row, so the dropped rows leave
        ' no gap.
        Assert.True(Wait(Function() ml.lv.Items.Count > n - 2))
        Assert.Equal(CInt(ml.lv.Items(n - 3).Text) + 1, CInt(ml.lv.Items(n - 2).Text))
    End Sub

    <Fact>
    Public Sub MeasurementLogger_SaveOpenPrintFontsExit()
        Dim ml = MeasurementLogger()
        ' Paused first so the list does not change between the Save and the comparison.
        ml.cmdPause.PerformClick()
        Wait(Function() False, 600)
        Dim saved = Path.Combine(dir, "meas.txt")
        AnswerFile("Save", saved)
        ml.SaveToolStripMenuItem.PerformClick()
        Dim lines = IO.File.ReadAllLines(saved)
        Assert.Equal("PMA-12 Measurement Log 1.1", lines(0))
        ' The saved file has the 'Measurement Log' header and, from the third line, each row
        ' tab-joined with a trailing tab; reopening it after Yes to discarding gives the same
        ' rows.
        Assert.Equal(Rows(ml.lv).Select(Function(r) r.Replace("|", vbTab) & vbTab), lines.Skip(2))

        Dim before = Rows(ml.lv)
        Answer("Yes")                                           ' current data will be lost
        AnswerFile("Open", saved)
        ml.OpenToolStripMenuItem.PerformClick()
        Assert.Equal(before, Rows(ml.lv))

        Dim box = AnswerBox("OK")
        ' As with the other logger, print and preview both stop at the missing printer; the same
        ' font checks apply, and Exit disposes the window.
        ml.PrintToolStripMenuItem.PerformClick()
        Assert.Equal("No printers are installed.", box())
        Assert.Equal("No printers are installed.", PreviewError(AddressOf ml.PrintPreviewToolStripMenuItem.PerformClick))

        Fonts(ml.lv, ml.FixedPitchToolStripMenuItem, ml.VariablePitchToolStripMenuItem, ml.FontTypeToolStripMenuItem, ml.dlgFont)
        ml.ExitToolStripMenuItem.PerformClick()
        Assert.True(ml.IsDisposed)
    End Sub
End Class
