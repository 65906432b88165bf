' Shows retrieved power readings in a list view and lets the user copy, cut, delete, save and
' export them. AddData parses comma-separated text into rows and keeps each raw dBm reading in the
' row's Tag, so SetUnits can redraw the value column in dBm or watts without parsing the text
' again. The copy, save, log export and send-to-logger handlers read the rows' displayed text,
' using the selection when there is one and every row otherwise. The strip-chart paths rebuild
' timestamps from the date and time columns and write the seconds elapsed since the first row.
' Activated hands this form's property object to frmMain, and the unit and font handlers cast
' MdiParent to frmMain to refresh its property grid, so the form expects frmMain as its MDI
' parent.
Option Explicit On

Imports System.IO
Imports System.Text

Public Class frmUOPData

    ''' <summary>
    ''' Header name written with the version below as the first line of log text, in both the log
    ''' file export and the text sent to a new logger.
    ''' </summary>
    Private LOG_FILE_TYPE_NAME_1 As String = "PMA-12 Log"
    Private LOG_FILE_TYPE_VERSION_1 As String = "1.0"

    ''' <summary>
    ''' Name and version pair for the strip-chart format, kept alongside the log pair.
    ''' </summary>
    Private STRIP_CHART_FILE_TYPE_NAME_1 As String = "PMA-12 Strip Chart"
    Private STRIP_CHART_FILE_TYPE_VERSION_1 As String = "1.0"

    Friend _modelNumber As String
    ''' <summary>
    ''' Serial number shown in the window title and written into every log row and every strip-chart
    ''' header.
    ''' </summary>
    Friend _serialNumber As String

    Enum MEAS_UNITS
        dBm
        W_ENG
        W_SCI
    End Enum

    ''' <summary>
    ''' Selects how the value column is rendered; SetUnits compares against it to skip a redraw when
    ''' the chosen unit is already active.
    ''' </summary>
    Friend displayUnits As MEAS_UNITS = MEAS_UNITS.dBm

    Enum DISPLAY_FONT
        FIXED_PITCH
        VARIABLE_PITCH
    End Enum

    Friend _displayFont As DISPLAY_FONT = DISPLAY_FONT.FIXED_PITCH

    Dim _initLocation As Point
    ''' <summary>
    ''' Write-only; the stored point is applied as the window location when the form is first shown.
    ''' </summary>
    Friend WriteOnly Property InitialLocation()
        Set(ByVal value)
            _initLocation = value
        End Set
    End Property

#Region " TYPE PROPERTY "

    ''' <summary>
    ''' Built with a reference to this form; Activated hands it to frmMain as the current property
    ''' page object.
    ''' </summary>
    Friend UOPPropertyPageObject As New CUOPControl(Me)

#End Region


    ''' <summary>
    ''' Expects newline-separated records of at least five comma fields: index, month/day/year date,
    ''' hour:minute:second time, value in dBm, flags. Blank lines and lines with fewer fields are
    ''' skipped. Splitting on Chr(10) leaves any carriage return on the last field, where Trim on
    ''' the flags removes it. For example "12,3/4/2011,10:05:07.250,-23.5,A" becomes the row
    ''' 0000012, 3/4/2011, 10:05:07.250, -23.500, A. A value that is not numeric and not an infinity
    ''' makes CDbl throw, so earlier lines stay added.
    ''' </summary>
    Friend Sub AddData(ByVal buf As String)
        Dim rec As frmUOPRetrievalSetup.UOPRecord
        Dim lines() As String = buf.Split(Chr(10))

        For i As Integer = LBound(lines) To UBound(lines)
            If lines(i).Trim.Length > 0 Then
                Dim fields() As String = lines(i).Split(",")
                If fields.GetUpperBound(0) >= 4 Then

                    ' parse date
                    Dim sDate() As String = fields(1).Split("/")
                    ' parse time
                    Dim sTime() As String = fields(2).Split(":")

                    ' The index is later printed as seven zero-padded digits, so the list's
                    ' ascending text sort on the first column follows numeric order up to
                    ' 9,999,999.
                    rec.Index = fields(0).Trim().PadLeft("0000000")
                    ' The date parts are assigned in month/day/year order: part 0 goes to the
                    ' month, part 1 to the day and part 2 to the year.
                    If sDate.GetUpperBound(0) >= 2 Then
                        rec.Date.YYYY = IIf(IsNumeric(sDate(0)), CLng(sDate(2)), 0)
                        rec.Date.MM = IIf(IsNumeric(sDate(1)), CLng(sDate(0)), 0)
                        rec.Date.DD = IIf(IsNumeric(sDate(2)), CLng(sDate(1)), 0)
                    End If
                    If sTime.GetUpperBound(0) >= 2 Then
                        rec.Time.HH = IIf(IsNumeric(sTime(0)), CLng(sTime(0)), 0)
                        rec.Time.MM = IIf(IsNumeric(sTime(1)), CLng(sTime(1)), 0)
                        rec.Time.SS = IIf(IsNumeric(sTime(2)), CSng(sTime(2)).ToString("F3"), 0)
                    End If
                    ' The order matters: "-INF" also contains "INF", so the negative case must be
                    ' tested first, and any remaining INF text without a sign is read as positive
                    ' infinity.
                    If fields(3).ToUpper.Contains("-INF") Then
                        rec.MeasuredValue = Double.NegativeInfinity
                    ElseIf fields(3).ToUpper.Contains("+INF") Then
                        rec.MeasuredValue = Double.PositiveInfinity
                    ElseIf fields(3).ToUpper.Contains("INF") Then
                        rec.MeasuredValue = Double.PositiveInfinity
                    Else
                        rec.MeasuredValue = CDbl(fields(3).Trim)
                    End If
                    rec.Flags = fields(4).Trim

                    Dim newItem As ListViewItem = lv.Items.Add(rec.Index.ToString("0000000"))
                    newItem.SubItems.Add(rec.Date.MM.ToString & "/" & rec.Date.DD.ToString & "/" & rec.Date.YYYY.ToString)
                    newItem.SubItems.Add(rec.Time.HH.ToString("00") & ":" & rec.Time.MM.ToString("00") & ":" & rec.Time.SS.ToString("00.000"))
                    ' The Tag keeps the unformatted dBm value, which SetUnits converts; the
                    ' displayed text alone would lose precision after formatting.
                    newItem.Tag = rec.MeasuredValue
                    ' Finite readings show three decimals; infinities fall back to the default
                    ' text because a fixed-point format does not apply to them.
                    If Not Double.IsInfinity(rec.MeasuredValue) Then
                        newItem.SubItems.Add(rec.MeasuredValue.ToString("F3"))
                    Else
                        newItem.SubItems.Add(rec.MeasuredValue.ToString)
                    End If
                    newItem.SubItems.Add(rec.Flags)
                End If
            End If
        Next
    End Sub

#Region " WINDOW EVENTS "

    Private Sub frmUOPData_Activated(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Activated
        ' Each time this window becomes active, frmMain's property page is pointed at this form's
        ' settings object and labelled with the window title.
        frmMain.PropertyPageObject = Me.UOPPropertyPageObject
        frmMain.PropertyPageObjectName(Me.Text)
    End Sub

    Private Sub frmUOPData_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles MyBase.KeyDown
        ' Ctrl+C copies by clicking the copy button, and Delete pressed without Ctrl removes the
        ' selected rows, so keyboard and buttons share one code path.
        If e.Control Then
            Select Case e.KeyCode
                Case Keys.C
                    cmdCopy.PerformClick()
                    Return
            End Select
        Else
            Select Case e.KeyCode
                Case Keys.Delete
                    Me.cmdDelete.PerformClick()
            End Select
        End If
    End Sub

    Private Sub frmUOPData_Shown(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Shown
        ' move the form to the last used location
        Me.Location = _initLocation

        ' Title is the form's Tag, a number taken from frmMain.NextDummyId, and the serial number,
        ' so several data windows can be told apart.
        Me.Text = Me.Tag.ToString & " [" & frmMain.NextDummyId & "]: " & Me._serialNumber
        ' Ascending sort orders rows by the zero-padded index text in the first column.
        lv.Sorting = Windows.Forms.SortOrder.Ascending

    End Sub


#End Region


    Private Sub cmdCopy_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdCopy.Click, CopyToolStripMenuItem.Click
        Dim i As Integer

        Dim txt As New StringBuilder

        txt.Clear()

        ' With no selection every row is copied. Each row becomes its five column texts, each
        ' followed by a tab, on a line of its own, ready to paste into a spreadsheet.
        If Me.lv.SelectedItems.Count <= 0 Then
            ' if there are no selected item then just copy all items
            If Me.lv.Items.Count <= 0 Then
                ' if there are no items at all then just return
                MessageBox.Show("No items to copy", "Copy UOP Data", MessageBoxButtons.OK, MessageBoxIcon.Error)
                Return
            Else
                ' copy all items to clipbaord
                Dim lvItem As ListViewItem

                For i = 0 To Me.lv.Items.Count - 1
                    lvItem = Me.lv.Items(i)
                    txt.AppendLine(lvItem.SubItems(0).Text & Chr(9) & lvItem.SubItems(1).Text & Chr(9) & lvItem.SubItems(2).Text & Chr(9) & lvItem.SubItems(3).Text & Chr(9) & _
                                    lvItem.SubItems(4).Text & Chr(9))
                Next
            End If
        Else
            ' copy only selected items
            For Each lvItem As ListViewItem In Me.lv.SelectedItems
                txt.AppendLine(lvItem.SubItems(0).Text & Chr(9) & lvItem.SubItems(1).Text & Chr(9) & lvItem.SubItems(2).Text & Chr(9) & lvItem.SubItems(3).Text & Chr(9) & _
                                    lvItem.SubItems(4).Text & Chr(9))
            Next
        End If
        ' The clipboard is cleared first so the new text replaces whatever was there.
        Clipboard.Clear()
        Clipboard.SetText(txt.ToString)

    End Sub

    ''' <summary>
    ''' Removes only the rows that are selected; with nothing selected the list is left as it is.
    ''' </summary>
    Private Sub cmdDelete_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdDelete.Click, DeleteToolStripMenuItem.Click
        If Me.lv.SelectedItems.Count > 0 Then
            For Each lvItem As ListViewItem In Me.lv.SelectedItems
                Me.lv.Items.Remove(lvItem)
            Next
        End If
    End Sub

    Private Sub cmdSelectAll_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdSelectAll.Click, SelectAllToolStripMenuItem.Click
        If Me.lv.Items.Count > 0 Then
            ' Focus moves to the list so the selection highlight is visible after the button
            ' click.
            Me.lv.Focus()

            For Each itm As ListViewItem In Me.lv.Items
                itm.Selected = True
            Next
        End If
    End Sub

    Private Sub cmdSaveDataToFile_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdSaveDataToFile.Click, SaveToolStripMenuItem.Click
        ' Default name is the dialog's Tag followed by the current date, time and millisecond,
        ' with slashes, backslashes, colons and spaces turned into underscores so the text can
        ' serve as a file name.
        SaveFileDialog1.FileName = SaveFileDialog1.Tag.ToString & Now.ToShortDateString.Replace("/", "_").Replace("\", "_").Replace(" ", "_") & "__" & _
                                        Now.ToShortTimeString.Replace(":", "_").Replace(" ", "_") & "_" & Now.Millisecond.ToString & ".txt"
        If SaveFileDialog1.ShowDialog() = Windows.Forms.DialogResult.OK Then
            Dim txt As New System.Text.StringBuilder

            txt.Clear()

            ' Same row selection and tab-separated layout as the copy handler. The file is
            ' overwritten rather than appended, because the StreamWriter is opened with append set
            ' to False.
            If Me.lv.SelectedItems.Count <= 0 Then
                ' if there are no selected item then just save all items
                If Me.lv.Items.Count <= 0 Then
                    ' if there are no items at all then just return
                    MessageBox.Show("No items to save", "Save UOPO Data", MessageBoxButtons.OK, MessageBoxIcon.Error)
                    Return
                Else
                    ' save all items
                    Dim lvItem As ListViewItem

                    For i As Integer = 0 To Me.lv.Items.Count - 1
                        lvItem = Me.lv.Items(i)
                        txt.AppendLine(lvItem.SubItems(0).Text & Chr(9) & lvItem.SubItems(1).Text & Chr(9) & lvItem.SubItems(2).Text & Chr(9) & lvItem.SubItems(3).Text & Chr(9) & _
                                        lvItem.SubItems(4).Text & Chr(9))
                    Next
                End If
            Else
                ' save only selected items
                For Each lvItem As ListViewItem In Me.lv.SelectedItems
                    txt.AppendLine(lvItem.SubItems(0).Text & Chr(9) & lvItem.SubItems(1).Text & Chr(9) & lvItem.SubItems(2).Text & Chr(9) & lvItem.SubItems(3).Text & Chr(9) & _
                                        lvItem.SubItems(4).Text & Chr(9))
                Next
            End If
            Using sw As New StreamWriter(SaveFileDialog1.FileName, False)
                sw.Write(txt.ToString())
            End Using
        End If
    End Sub

    Private Sub mnuCut(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CutToolStripMenuItem.Click
        ' Copy runs before delete so the rows are on the clipboard before they leave the list;
        ' both act on the same selection.
        CopyToolStripMenuItem.PerformClick()
        DeleteToolStripMenuItem.PerformClick()
        Me.lv.Refresh()
    End Sub


    ''' <summary>
    ''' Scales a positive value by powers of 1000 so the mantissa falls in [1, 1000) and the
    ''' exponent is a multiple of 3, with res decimals. For example 0.00025 becomes 250 with
    ''' exponent -6, giving "250.00000e-06" for res 5, and 12345 gives "12.34500e03". NaN, zero,
    ''' negatives and infinities are returned in their plain text form.
    ''' </summary>
    Private Function EngFmt(ByVal val As Double, ByVal res As Integer) As String
        Dim expCount As Integer = 0

        If Double.IsNaN(val) Then
            Return Double.NaN.ToString
        End If

        If val <= 0 OrElse Double.IsInfinity(val) Then
            Return val.ToString
        End If

        If val >= 1 Then
            Do While (val >= 1000)
                val /= 1000
                expCount += 3
            Loop
        Else
            Do While (val < 1)
                val *= 1000
                expCount -= 3
            Loop
        End If
        Return val.ToString("F" & res.ToString) & "e" & expCount.ToString("00")
    End Function

    Private Sub SetUnits(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles WToolStripMenuItem_Sci.Click, DBmToolStripMenuItem.Click, WToolStripMenuItem_Eng.Click
        ' Menu items are identified by comparing hash codes. The check marks are updated before
        ' the early return, so clicking the active unit still leaves only that item checked.
        If sender.GetHashCode = DBmToolStripMenuItem.GetHashCode Then
            DBmToolStripMenuItem.Checked = True
            WToolStripMenuItem_Eng.Checked = False
            WToolStripMenuItem_Sci.Checked = False
            If Me.displayUnits = MEAS_UNITS.dBm Then
                ' no need to change units, exit this sub
                Return
            End If
            Me.displayUnits = MEAS_UNITS.dBm
        ElseIf sender.GetHashCode = WToolStripMenuItem_Eng.GetHashCode Then
            DBmToolStripMenuItem.Checked = False
            WToolStripMenuItem_Eng.Checked = True
            WToolStripMenuItem_Sci.Checked = False
            If Me.displayUnits = MEAS_UNITS.W_ENG Then
                ' no need to change units, exit this sub
                Return
            End If
            Me.displayUnits = MEAS_UNITS.W_ENG
        ElseIf sender.GetHashCode = WToolStripMenuItem_Sci.GetHashCode Then
            DBmToolStripMenuItem.Checked = False
            WToolStripMenuItem_Eng.Checked = False
            WToolStripMenuItem_Sci.Checked = True
            If Me.displayUnits = MEAS_UNITS.W_SCI Then
                ' no need to change units, exit this sub
                Return
            End If
            Me.displayUnits = MEAS_UNITS.W_SCI
        End If
        ' Every row is redrawn from its Tag, so switching units never compounds rounding from
        ' earlier displays.
        If Me.displayUnits = MEAS_UNITS.dBm Then
            Me.lv.Columns.Item(3).Text = "Value (dBm)"
            For Each lvItem As ListViewItem In Me.lv.Items
                lvItem.SubItems(3).Text = CDbl(lvItem.Tag).ToString("F3")
            Next
        ElseIf Me.displayUnits = MEAS_UNITS.W_ENG Then
            Me.lv.Columns.Item(3).Text = "Value (W)"
            For Each lvItem As ListViewItem In Me.lv.Items
                ' Converts dBm to watts as 10^(dBm/10)/1000. For example 0 dBm gives 0.001 W,
                ' shown as "1.00000e-03", and 30 dBm gives 1 W. A -Infinity reading gives 0 W,
                ' which EngFmt returns as plain "0".
                Dim val_W As Double = 10 ^ (CDbl(lvItem.Tag) / 10) * (1 / 1000)
                lvItem.SubItems(3).Text = Me.EngFmt(val_W, 5)
            Next
        ElseIf Me.displayUnits = MEAS_UNITS.W_SCI Then
            Me.lv.Columns.Item(3).Text = "Value (W)"
            For Each lvItem As ListViewItem In Me.lv.Items
                Dim val_W As Double = 10 ^ (CDbl(lvItem.Tag) / 10) * (1 / 1000)
                ' Scientific format always shows five decimals, so 0 dBm appears as "1.00000e-3".
                lvItem.SubItems(3).Text = val_W.ToString("0.00000e0")
            Next
        End If
        Me.lv.Refresh()
        ' The grid is refreshed so the property page shows the new unit choice.
        CType(Me.MdiParent, frmMain).pg.Refresh()
    End Sub


    Private Sub SetFont(ByVal sender As Object, ByVal e As EventArgs) Handles FixedPitchToolStripMenuItem.Click, VariablePitchToolStripMenuItem.Click
        ' Any sender other than the fixed-pitch item is treated as the variable-pitch choice.
        If sender.GetHashCode = FixedPitchToolStripMenuItem.GetHashCode Then
            FixedPitchToolStripMenuItem.Checked = True
            VariablePitchToolStripMenuItem.Checked = False
            Me.lv.Font = New System.Drawing.Font("Consolas", 8.5)
        Else
            FixedPitchToolStripMenuItem.Checked = False
            VariablePitchToolStripMenuItem.Checked = True
            Me.lv.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.5)
        End If

        CType(Me.MdiParent, frmMain).pg.Refresh()
    End Sub

    Private Sub FontTypeToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles FontTypeToolStripMenuItem.Click
        ' A font picked in the dialog is neither preset, so both preset checks are cleared even
        ' when the dialog is cancelled.
        FixedPitchToolStripMenuItem.Checked = False
        VariablePitchToolStripMenuItem.Checked = False

        If dlgFont.ShowDialog() = Windows.Forms.DialogResult.OK Then
            Me.lv.Font = dlgFont.Font
            Me.Refresh()
        End If

        CType(Me.MdiParent, frmMain).pg.Refresh()
    End Sub

    Private Sub ExportToLogFileToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ExportToLogFileToolStripMenuItem.Click
        SaveFileDialog2.FileName = SaveFileDialog2.Tag.ToString & Now.ToShortDateString.Replace("/", "_").Replace("\", "_").Replace(" ", "_") & "__" & _
                                        Now.ToShortTimeString.Replace(":", "_").Replace(" ", "_") & "_" & Now.Millisecond.ToString & ".txt"

        If SaveFileDialog2.ShowDialog() = Windows.Forms.DialogResult.OK Then
            Dim txt As New System.Text.StringBuilder

            txt.Clear()

            ' The header line is written before the empty check, but an empty list returns without
            ' creating a file.
            txt.AppendLine(LOG_FILE_TYPE_NAME_1 & vbTab & LOG_FILE_TYPE_VERSION_1)

            ' Log rows hold index, serial number, date, time and the value column's current text,
            ' so the exported value follows the units on display.
            If Me.lv.SelectedItems.Count <= 0 Then
                ' if there are no selected item then just save all items
                If Me.lv.Items.Count <= 0 Then
                    ' if there are no items at all then just return
                    MessageBox.Show("No items to save", "Save Log Data", MessageBoxButtons.OK, MessageBoxIcon.Error)
                    Return
                Else
                    ' save all items
                    Dim lvItem As ListViewItem

                    For i As Integer = 0 To Me.lv.Items.Count - 1
                        lvItem = Me.lv.Items(i)
                        ' Index  SN  Date   Time  Value
                        txt.AppendLine(lvItem.SubItems(0).Text & Chr(9) & _serialNumber & Chr(9) & lvItem.SubItems(1).Text & Chr(9) & lvItem.SubItems(2).Text & Chr(9) & _
                                        lvItem.SubItems(3).Text)
                    Next
                End If
            Else
                ' save only selected items
                For Each lvItem As ListViewItem In Me.lv.SelectedItems
                    ' Index  SN  Date   Time  Value
                    txt.AppendLine(lvItem.SubItems(0).Text & Chr(9) & _serialNumber & Chr(9) & lvItem.SubItems(1).Text & Chr(9) & lvItem.SubItems(2).Text & Chr(9) & _
                                        lvItem.SubItems(3).Text)
                Next
            End If
            Using sw As New StreamWriter(SaveFileDialog2.FileName, False)
                sw.Write(txt.ToString())
            End Using
        End If
    End Sub

    Function DateDiff_s(ByVal d1 As Date, ByVal d2 As Date) As Double
        ' Difference in seconds, positive when d1 is later than d2; for example a gap of
        ' 15,000,000 ticks gives 1.5.
        Return (d1.Ticks - d2.Ticks) / TimeSpan.TicksPerSecond
    End Function

    Dim decimalPoint As String = "."
    ''' <summary>
    ''' Takes the digits after the "." in the value's text and rounds them to three places; for
    ''' example 12.3456 gives "0.3456", then 345.6, which CInt rounds to 346, giving 0.346. Text
    ''' with no "." gives 0.
    ''' </summary>
    Function GetFraction_m(ByVal d As Double) As Double
        Dim d_str As String = d.ToString
        Dim point As Long = d_str.IndexOf(Me.decimalPoint)
        If point >= 0 Then
            Return CInt(CDbl("0" & d_str.Substring(point, d_str.Length - point)) * 1000) / 1000
        End If
        Return 0.0
    End Function

    ''' <summary>
    ''' Same as GetFraction_m but kept to six decimal places.
    ''' </summary>
    Function GetFraction_u(ByVal d As Double) As Double
        Dim d_str As String = d.ToString
        Dim point As Long = d_str.IndexOf(Me.decimalPoint)
        If point >= 0 Then
            Return CInt(CDbl("0" & d_str.Substring(point, d_str.Length - point)) * 1000000) / 1000000
        End If
        Return 0.0
    End Function

    ''' <summary>
    ''' Returns the fractional digits without rounding; the string result is converted to Double on
    ''' return.
    ''' </summary>
    Function GetFraction(ByVal d As Double) As Double
        Dim d_str As String = d.ToString
        Dim point As Long = d_str.IndexOf(Me.decimalPoint)
        If point >= 0 Then
            Return "0" & d_str.Substring(point, d_str.Length - point)
        End If
        Return 0.0
    End Function

    ''' <summary>
    ''' The first row in list order sets the start time, but only the selected rows are written as
    ''' data, so with nothing selected the file holds just the three header lines.
    ''' </summary>
    Private Sub ExportToStripChartFileToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ExportToStripChartFileToolStripMenuItem.Click
        ' all stripe chart data consists of 3 columns: Index, Time, Value
        ' first we need to locate time first item
        ' start to calculate time difference

        If Me.lv.Items.Count <= 0 Then
            MessageBox.Show("No items to save", "Save Strip Chart Data", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Return
        End If

        SaveFileDialog3.FileName = SaveFileDialog3.Tag.ToString & Now.ToShortDateString.Replace("/", "_").Replace("\", "_").Replace(" ", "_") & "__" & _
                                        Now.ToShortTimeString.Replace(":", "_").Replace(" ", "_") & "_" & Now.Millisecond.ToString & ".txt"

        If SaveFileDialog3.ShowDialog() = Windows.Forms.DialogResult.OK Then
            Dim fName As String = SaveFileDialog3.FileName

            Dim writer As New StreamWriter(fName, False)
            Dim str As StringBuilder = New StringBuilder
            str.AppendLine("PMA-12 Strip Chart, 1.0")
            str.AppendLine("SN: " & Me._serialNumber)
            ' compose time for the start of the Strip Chart
            Dim li As ListViewItem = lv.Items(0)
            Dim sdate() As String = li.SubItems(1).Text.Split("/")
            Dim stime() As String = li.SubItems(2).Text.Split(":")
            ' Rebuilds a timestamp from the displayed month/day/year and hour:minute:second texts.
            ' The seconds text is split into whole seconds and milliseconds, so "07.250" gives 7
            ' seconds and 250 milliseconds.
            Dim start_time As Date = New DateTime(CInt(sdate(2)), CInt(sdate(0)), CInt(sdate(1)), CInt(stime(0)), CInt(stime(1)), CInt(Fix(CDbl(stime(2)))), CInt(GetFraction_m(CDbl(stime(2))) * 1000))
            ' first line is start of time
            str.AppendLine("Start: " & start_time.Hour.ToString & ":" & start_time.Minute.ToString & ":" & (start_time.Second + ((start_time.Millisecond) / 1000.0F)).ToString("00.00"))
            ' SampleNumber, AbsoluteTime, Value
            Dim t1 As Date = start_time
            For Each li In lv.SelectedItems
                sdate = li.SubItems(1).Text.Split("/")
                stime = li.SubItems(2).Text.Split(":")
                t1 = New DateTime(CInt(sdate(2)), CInt(sdate(0)), CInt(sdate(1)), CInt(stime(0)), CInt(stime(1)), CInt(Fix(CDbl(stime(2)))), CInt(GetFraction_m(CDbl(stime(2))) * 1000))
                ' Each data line is the index as a plain number (0000012 becomes 12), a tab, the
                ' seconds since the start time with three decimals, a tab, and the value text as
                ' displayed.
                Dim newline As String = CLng(li.SubItems(0).Text) & Chr(9) & DateDiff_s(t1, start_time).ToString("###########0.000") & Chr(9) & li.SubItems(3).Text
                str.AppendLine(newline)
            Next
            ' The whole text is built in memory and then written in one call before the writer is
            ' closed.
            writer.Write(str.ToString)
            writer.Close()
        End If
    End Sub

    Private Sub SendToNewLoggerToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SendToNewLoggerToolStripMenuItem.Click
        Dim i As Integer

        Dim txt As New StringBuilder

        txt.Clear()
        ' Builds the same header and rows as the log file export, then passes the text to a new
        ' logger window instead of a file.
        txt.AppendLine(LOG_FILE_TYPE_NAME_1 & vbTab & LOG_FILE_TYPE_VERSION_1)

        If Me.lv.SelectedItems.Count <= 0 Then
            ' if there are no selected item then just send all items
            If Me.lv.Items.Count <= 0 Then
                ' if there are no items at all then just return
                MessageBox.Show("No items to save", "Save Log Data", MessageBoxButtons.OK, MessageBoxIcon.Error)
                Return
            Else
                ' send all items
                Dim lvItem As ListViewItem

                For i = 0 To Me.lv.Items.Count - 1
                    lvItem = Me.lv.Items(i)
                    ' Index  SN  Date   Time  Value
                    txt.AppendLine(lvItem.SubItems(0).Text & Chr(9) & _serialNumber & Chr(9) & lvItem.SubItems(1).Text & Chr(9) & lvItem.SubItems(2).Text & Chr(9) & _
                                    lvItem.SubItems(3).Text)
                Next
            End If
        Else
            ' send only selected items
            For Each lvItem As ListViewItem In Me.lv.SelectedItems
                ' Index  SN  Date   Time  Value
                txt.AppendLine(lvItem.SubItems(0).Text & Chr(9) & _serialNumber & Chr(9) & lvItem.SubItems(1).Text & Chr(9) & lvItem.SubItems(2).Text & Chr(9) & _
                                    lvItem.SubItems(3).Text)
            Next
        End If

        ' The new logger receives the text through OpenUsingData.
        Dim newLogger As frmLogger = New frmLogger

        newLogger.OpenUsingData(txt.ToString)
    End Sub

    Private Sub SendToNewStripChartToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SendToNewStripChartToolStripMenuItem.Click
        ' Unlike the strip-chart file export, every row is included here whatever the selection.
        If Me.lv.Items.Count <= 0 Then
            MessageBox.Show("No items to save", "Save Strip Chart Data", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Return
        End If

        Dim fName As String = SaveFileDialog3.FileName

        ' Compose StripChart data from all retrieved data

        Dim str As StringBuilder = New StringBuilder
        str.AppendLine("PMA-12 Strip Chart, 1.0")
        str.AppendLine("SN: " & Me._serialNumber)
        ' compose time for the start of the Strip Chart
        Dim li As ListViewItem = lv.Items(0)
        Dim sdate() As String = li.SubItems(1).Text.Split("/")
        Dim stime() As String = li.SubItems(2).Text.Split(":")
        Dim start_time As Date = New DateTime(CInt(sdate(2)), CInt(sdate(0)), CInt(sdate(1)), CInt(stime(0)), CInt(stime(1)), CInt(Fix(CDbl(stime(2)))), CInt(GetFraction_m(CDbl(stime(2))) * 1000))
        ' first line is start of time
        str.AppendLine("Start: " & start_time.Hour.ToString & ":" & start_time.Minute.ToString & ":" & (start_time.Second + ((start_time.Millisecond) / 1000.0F)).ToString("00.00"))
        ' SampleNumber, AbsoluteTime, Value
        Dim t1 As Date = start_time
        ' Rows use the same layout as the file export: index, seconds since the first row, and the
        ' value text.
        For Each li In lv.Items
            sdate = li.SubItems(1).Text.Split("/")
            stime = li.SubItems(2).Text.Split(":")
            t1 = New DateTime(CInt(sdate(2)), CInt(sdate(0)), CInt(sdate(1)), CInt(stime(0)), CInt(stime(1)), CInt(Fix(CDbl(stime(2)))), CInt(GetFraction_m(CDbl(stime(2))) * 1000))
            Dim newline As String = CLng(li.SubItems(0).Text) & Chr(9) & DateDiff_s(t1, start_time).ToString("###########0.000") & Chr(9) & li.SubItems(3).Text
            str.AppendLine(newline)
        Next

        ' The strip-chart window receives the composed text through OpenWithData.
        Dim newStripChart As frmStripChart = New frmStripChart
        newStripChart = New frmStripChart
        newStripChart.OpenWithData(str.ToString)
    End Sub

    Private Sub frmUOPData_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' Applies the shared application icon to this form when it loads.
        PopulateIcon(Me)
    End Sub
End Class
