' Exports trace samples as tab-separated text and handles clearing the chart, the scroll/stop
' choice, span and vertical-resolution menus, the reference level, line smoothing and the
' per-trace marker and visibility menus. Copying to the clipboard runs on BackgroundWorker1,
' started by CopyData2Clipboard, while CopyofData returns similar text directly. The menu handlers
' keep two copies of each setting in step: a control-level field for slot 1 to 4, and the matching
' CTrace in _traces when that trace exists. Most handlers finish by refreshing the parent
' frmStripChart's property grid, so they expect the control to sit on that form.
Option Explicit On
Option Compare Binary
Imports System.Drawing.Drawing2D
Imports System.Text
Imports System.Runtime.InteropServices
Imports System.Environment
Imports System.IO
Imports System.IO.StringWriter
Imports DevComponents.DotNetBar
Imports System.Runtime.Serialization.Formatters.Binary
Imports Newtonsoft.Json

Partial Public Class UStripChart
    Inherits System.Windows.Forms.UserControl

    ''' <summary>
    ''' Builds the export text: a tag line, a culture line, then for each trace with samples an
    ''' "SN:" line, the start-time label text and one "index, X, Y" line per sample. Returns an
    ''' empty string when _traces is Nothing, and Nothing, after a message box, if any sample fails
    ''' to format.
    ''' </summary>
    Private Function CopyofData() As String


        Dim sbOut As New System.Text.StringBuilder

        If IsNothing(_traces) = False Then
            'We have data to save
            sbOut.AppendLine("PMA-12 Strip Chart 1.1")  'File tag
            ' X and Y are formatted with the current culture, so the culture name records which
            ' decimal separator the sample lines use.
            sbOut.AppendLine("LANG 1.1:" + System.Threading.Thread.CurrentThread.CurrentCulture.Name)

            For Each TheTrace As CTrace In _traces
                If TheTrace._trace.Length > 0 Then

                    ' A source that is a bare Object carries no serial number, so the one stored
                    ' on the trace is written instead; any other source has its SN read
                    ' late-bound.
                    If TypeName(TheTrace._source) = "Object" Then
                        sbOut.AppendLine("SN: " + TheTrace._SN)
                    Else
                        sbOut.AppendLine("SN: " & TheTrace._source.SN)
                    End If
                    sbOut.Append(lblStartTime.Text + vbCrLf)
                    ' The Length check above means this runs at least once; with 3 samples i runs
                    ' 0 to 2, giving lines such as "0<tab>X<tab>-42.500" in a culture that uses a
                    ' point.
                    For i As Integer = 0 To TheTrace._trace.GetUpperBound(0)
                        Try
                            sbOut.Append(i.ToString + vbTab + TheTrace._trace(i).X.ToString + vbTab + TheTrace._trace(i).Y.ToString("F3") + vbCrLf)
                        Catch ex As Exception
                            MessageBox.Show("Error during copy", "Strip Chart")
                            Return Nothing
                        End Try
                    Next
                End If
                ' These two blank lines are written for every trace, including those with no
                ' samples, so each trace adds a separator.
                sbOut.AppendLine()
                sbOut.AppendLine()
            Next
        End If

        Return sbOut.ToString


    End Function

    ''' <summary>
    ''' DoWork handler, so it runs on the worker's thread. It differs from CopyofData in the tag
    ''' line, having no culture line and always using the trace's stored _SN. A formatting error
    ''' leaves only the current trace's sample loop, so later traces are still built, but
    ''' errorWarning then keeps the whole text off the clipboard.
    ''' </summary>
    Private Sub CopyDataToClipboard(ByVal sender As Object, ByVal e As System.ComponentModel.DoWorkEventArgs) Handles BackgroundWorker1.DoWork
        Dim sbOut As New StringBuilder()
        Dim errorWarning As Boolean = False

        If IsNothing(_traces) = False Then
            'We have data to save
            sbOut.AppendLine(FILE_TYPE_NAME_1 + ", " + FILE_TYPE_VERSION_1)  'File tag
            For Each TheTrace As CTrace In _traces
                If TheTrace._trace.Length > 0 Then
                    sbOut.AppendLine("SN: " + TheTrace._SN)
                    sbOut.Append(lblStartTime.Text + vbCrLf)
                    For i As Integer = 0 To TheTrace._trace.GetUpperBound(0)
                        Try
                            sbOut.Append(i.ToString + vbTab + TheTrace._trace(i).X.ToString + vbTab + TheTrace._trace(i).Y.ToString("F3") + vbCrLf)
                        Catch ex As Exception
                            MessageBox.Show("Error during copy", "Strip Chart")
                            errorWarning = True
                            Exit For
                        End Try
                    Next
                End If
                sbOut.AppendLine()
                sbOut.AppendLine()
            Next

            If errorWarning = False Then
                ' Reached only when every sample of every trace formatted without an exception.
                SetClipboardText(sbOut.ToString)
            End If

        End If

    End Sub

    ''' <summary>
    ''' Held under objSLClear so the reset is done as one step with respect to other code that takes
    ''' the same lock. Data generation, the timer and the stopwatch are all stopped before the
    ''' traces are dropped.
    ''' </summary>
    Friend Sub ClearTraceData()
        SyncLock objSLClear
            chkGenerateData.Checked = False
            If IsNothing(_tmr) = False Then
                _tmr.Enabled = False
                _tmr = Nothing
            End If

            If IsNothing(_sw) = False Then
                _sw.Stop()
                _sw = Nothing
            End If

            ' CDate(Nothing) gives the default Date value, marking that no run has started.
            _startTime = CDate(Nothing)

            ' No traces, as in a new chart, so the menus and Defaults that look at the traces still
            ' work, and both copy routines produce no trace blocks.
            _traces = {}
            ' With the flag cleared and the trace array empty, the repaint below shows a blank
            ' graph.
            _traceAvailable = False
            pbGraph.Refresh()
        End SyncLock
    End Sub

    Private Sub btnClearData_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnClearData.Click

        'Clear out all the trace data and start again
        Dim result As Integer = MessageBox.Show("Are you sure you want to clear all of the trace data?", "Clear All Trace Data", MessageBoxButtons.YesNo, MessageBoxIcon.Warning)
        ' Nothing is cleared unless the user confirms with Yes.
        If result = DialogResult.Yes Then
            ClearTraceData()
        End If

    End Sub

    ''' <summary>
    ''' Index 0 resumes scrolling and restores the span; index 1 stops the graph for panning and
    ''' zooming.
    ''' </summary>
    Private Sub cboScrolling_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboScrolling.SelectedIndexChanged
        Select Case cboScrolling.SelectedIndex
            Case 0  'Scrolling graph 
                ' The flag is True only while chkFixStartN is unchecked and pan-and-zoom mode is
                ' switched off, so code reading it during that checkbox change sees it set.
                _enteringExitingPanAndZoomMode = True
                chkFixStartN.Checked = False
                _panAndZoomMode = False
                _enteringExitingPanAndZoomMode = False

                ExitZoomAndPanMode()

                ' Pending messages are handled before the width is restored below.
                Application.DoEvents()
                ' Restores the width, in seconds, from the Tag of the checked span item; if no
                ' item is checked the width is left as it was.
                For Each tsmi As ToolStripMenuItem In cmnuSpan.Items
                    If tsmi.Checked Then
                        udWidthN.Value = CSng(CDec(tsmi.Tag))
                    End If
                Next


            Case 1   'Stop graph 
                EnterZoomAndPanMode()
        End Select

    End Sub
    Private Sub SelectNextGreaterSpan(ByVal minimumSpan As Single)


    End Sub
    ''' <summary>
    ''' Ignored while the previous copy is still running, as RunWorkerAsync would raise
    ''' InvalidOperationException.
    ''' </summary>
    Friend Sub CopyData2Clipboard()
        ' Ignored while the previous copy is still running, as RunWorkerAsync would raise
        ' InvalidOperationException.
        If BackgroundWorker1.IsBusy Then Exit Sub
        ' The worker's DoWork handler, CopyDataToClipboard, builds the text and writes it to the
        ' clipboard.
        BackgroundWorker1.RunWorkerAsync()
    End Sub

    ''' <summary>
    ''' Same steps as the combo box handler, but the span is not restored from the menu and
    ''' cboScrolling's selection is not changed.
    ''' </summary>
    Friend Sub ScrollPause(ByVal scrollOrPause As SCROLLING_CMDS)

        Select Case scrollOrPause
            Case SCROLLING_CMDS.CMD_AUTO_SCROLLING
                _enteringExitingPanAndZoomMode = True
                chkFixStartN.Checked = False
                _panAndZoomMode = False
                _enteringExitingPanAndZoomMode = False

                ExitZoomAndPanMode()

                Application.DoEvents()
            Case SCROLLING_CMDS.CMD_PAUSED
                EnterZoomAndPanMode()

        End Select
    End Sub

    ''' <summary>
    ''' Setting udRefLevel.Value also raises udRefLevel_ValueChanged when the value differs; the
    ''' lines below repeat its updates so the labels are right even when it does not fire.
    ''' </summary>
    Friend Sub SetReferenceLevel(ByVal newRefLevel As Single)

        udRefLevel.Value = CDec(newRefLevel)
        udTopN.Value = CSng(udRefLevel.Value)
        lbl20dBm.Text = CDbl(udRefLevel.Value).ToString("##0.0") + lbl20dBm.Tag.ToString
        ' The bottom label is the top level minus the graph height: a reference of -20 with a
        ' height of 100 shows -120.0.
        lbl_80dBm.Text = (udTopN.Value - udHeightN.Value).ToString("##0.0") + CStr(lbl_80dBm.Tag)

        ' Hides the caret in the up-down control's second child window.
        HideCaret(udRefLevel.Controls(1).Handle)


        ' The Try absorbs the failure when the parent is missing or is not a frmStripChart.
        Try
            CType(Me.Parent, frmStripChart).pgAppearance.Refresh()
        Catch ex As Exception

        End Try

        Me.Invalidate()

    End Sub

    ''' <summary>
    ''' Takes tenths of a dB; dividing by 10 and multiplying by 10 gives back the same number, so 50
    ''' sets a height of 50. Unlike SetReferenceLevel, the parent refresh below has no Try, so the
    ''' parent must be a frmStripChart.
    ''' </summary>
    Friend Sub SetVerticalResolution(ByVal tenthsOfAdBPerDiv As Integer)
        udHeightN.Value = CSng(CDec(CSng(tenthsOfAdBPerDiv) / 10.0 * 10.0))
        lblVerRes.Text = lblVerRes.Tag.ToString + CStr(udHeightN.Value) + strDownArrow
        lblVerRes.BackColor = Color.FromKnownColor(KnownColor.Control)
        lbl_80dBm.Text = (udTopN.Value - udHeightN.Value).ToString("##0.0") + CStr(lbl_80dBm.Tag)

        ' CInt rounds, so a height of 9.6 counts as 10 here. Heights of 10 and above show a whole
        ' number per division, smaller ones one decimal.
        If CInt(udHeightN.Value) >= 10 Then
            lbldBDiv.Text = CInt(udHeightN.Value / GRAPH_DEFAULT_TOP).ToString + lbldBDiv.Tag.ToString

        Else
            lbldBDiv.Text = (udHeightN.Value / GRAPH_DEFAULT_TOP).ToString("#0.0") + lbldBDiv.Tag.ToString
        End If

        CType(Me.Parent, frmStripChart).pgAppearance.Refresh()
        Me.Invalidate()

    End Sub


    ''' <summary>
    ''' spanIndex selects an entry of _standardSpans in seconds; indices 0 to 3 are shown in
    ''' seconds, 4 to 7 in minutes and 8 and above in hours, so a value of 180 at index 5 shows "3
    ''' min ▼". The span menu's check marks are not changed here.
    ''' </summary>
    Friend Sub SetSpan(spanIndex)
        Select Case spanIndex
            Case 0, 1, 2, 3
                lblSpan.Text = _standardSpans(CInt(spanIndex)).ToString + " sec ▼"
            Case 4, 5, 6, 7
                lblSpan.Text = (_standardSpans(CInt(spanIndex)) / 60).ToString + " min ▼"
            Case Else
                lblSpan.Text = (_standardSpans(CInt(spanIndex)) / 3600).ToString + " hrs ▼"
        End Select

        lblSpan.BackColor = Color.FromKnownColor(KnownColor.Control)
        udWidthN.Value = CSng(CDec(_standardSpans(spanIndex)))

        ' The property grid is refreshed only when MDIParent is set.
        If IsNothing(MDIParent) = False Then
            CType(Me.Parent, frmStripChart).pgAppearance.Refresh()
        End If
        Me.Invalidate()
    End Sub

    ''' <summary>
    ''' Makes the span items act as a single choice. The clicked item's Tag holds the span in
    ''' seconds and must convert to Decimal. The label gets its Tag prefix, the item text and the
    ''' arrow.
    ''' </summary>
    Private Sub M1ToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs
                                         ) Handles mnu1sec.Click, mnu3sec.Click, mnu10sec.Click, mnu30sec.Click, _
                                                   mnu1min.Click, mnu3min.Click, mnu10min.Click, mnu30min.Click, _
                                                   mnu1hr.Click, mnu3hr.Click, mnu10hr.Click
        Dim tmi As ToolStripMenuItem = CType(sender, ToolStripMenuItem)
        For Each tsmi As ToolStripMenuItem In cmnuSpan.Items
            tsmi.Checked = False
        Next

        tmi.Checked = True
        lblSpan.Text = lblSpan.Tag.ToString + CStr(tmi.Text) + strDownArrow
        lblSpan.BackColor = Color.FromKnownColor(KnownColor.Control)
        udWidthN.Value = CSng(CDec(tmi.Tag))
        CType(Me.Parent, frmStripChart).pgAppearance.Refresh()
    End Sub

    ''' <summary>
    ''' The border stays while the menu is open and is removed in cmnuVertRes_Closed; the menu opens
    ''' at the label's bottom-left corner, one pixel up so it meets the label's edge.
    ''' </summary>
    Private Sub lblVerRes_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles lblVerRes.Click
        lblVerRes.BorderStyle = BorderStyle.FixedSingle
        cmnuVertRes.Show(PointToScreen(New Point(lblVerRes.Left, lblVerRes.Top + lblVerRes.Height - 1)))
    End Sub

    ''' <summary>
    ''' Makes the vertical-resolution items act as a single choice; the clicked item's Tag,
    ''' converted with CInt, becomes the graph height, and the bottom and per-division labels are
    ''' recomputed as in SetVerticalResolution.
    ''' </summary>
    Private Sub mnu1dBdiv_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) _
                                                                      Handles mnu1dBdiv.Click, mnu2dBdiv.Click, mnu5dBdiv.Click, mnu10dBdiv.Click, _
                                                                           mnu_2dBdiv.Click, mnu_5dBdiv.Click, mnu_1dBdiv.Click
        Dim tmi As ToolStripMenuItem = CType(sender, ToolStripMenuItem)

        For Each tsmi As ToolStripMenuItem In cmnuVertRes.Items
            tsmi.Checked = False
        Next

        tmi.Checked = True
        lblVerRes.Text = lblVerRes.Tag.ToString + CStr(tmi.Text) + strDownArrow
        lblVerRes.BackColor = Color.FromKnownColor(KnownColor.Control)
        udHeightN.Value = CSng(CDec(CInt(tmi.Tag)))
        lbl_80dBm.Text = (udTopN.Value - udHeightN.Value).ToString("##0.0") + CStr(lbl_80dBm.Tag)

        If CInt(udHeightN.Value) >= 10 Then
            lbldBDiv.Text = CInt(udHeightN.Value / GRAPH_DEFAULT_TOP).ToString + lbldBDiv.Tag.ToString
        Else
            lbldBDiv.Text = (udHeightN.Value / GRAPH_DEFAULT_TOP).ToString("#0.0") + lbldBDiv.Tag.ToString
        End If
        CType(Me.Parent, frmStripChart).pgAppearance.Refresh()

    End Sub

    ''' <summary>
    ''' Undoes the border that lblSpan_Click set while the menu was open.
    ''' </summary>
    Private Sub cmnuSpan_Closed(ByVal sender As System.Object, ByVal e As System.Windows.Forms.ToolStripDropDownClosedEventArgs) Handles cmnuSpan.Closed
        lblSpan.BorderStyle = BorderStyle.None
    End Sub

    Private Sub cmnuVertRes_Closed(ByVal sender As System.Object, ByVal e As System.Windows.Forms.ToolStripDropDownClosedEventArgs) Handles cmnuVertRes.Closed
        lblVerRes.BorderStyle = BorderStyle.None
    End Sub

    ''' <summary>
    ''' The two drop-down labels are highlighted while the mouse is over them and return to the
    ''' control color when it leaves.
    ''' </summary>
    Private Sub lblSpan_MouseEnter(ByVal sender As Object, ByVal e As System.EventArgs) Handles lblSpan.MouseEnter
        lblSpan.BackColor = Color.FromKnownColor(KnownColor.GradientActiveCaption)
    End Sub

    Private Sub lblSpan_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles lblSpan.MouseLeave
        lblSpan.BackColor = Color.FromKnownColor(KnownColor.Control)
    End Sub

    Private Sub lblVerRes_MouseEnter(ByVal sender As Object, ByVal e As System.EventArgs) Handles lblVerRes.MouseEnter
        lblVerRes.BackColor = Color.FromKnownColor(KnownColor.GradientActiveCaption)
    End Sub

    Private Sub lblVerRes_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles lblVerRes.MouseLeave
        lblVerRes.BackColor = Color.FromKnownColor(KnownColor.Control)
    End Sub

    ''' <summary>
    ''' Shows lblOverFlow when the panel is too narrow for all its items to be visible.
    ''' </summary>
    Private Sub Panel1_Layout(ByVal sender As Object, ByVal e As System.Windows.Forms.LayoutEventArgs) Handles Panel1.Layout

        If lblCursorValue.Visible = False Then
            lblOverFlow.Visible = True
            lblOverFlow.BringToFront()
        End If

        If btnClearData.Visible = False Then
            lblOverFlow.Visible = True
            lblOverFlow.BringToFront()
        End If

        ' After these three checks lblOverFlow is visible in every case.
        If lblOverFlow.Visible = False Then
            lblOverFlow.Visible = True
            lblOverFlow.BringToFront()
        End If

        ' So lblOverFlow ends up hidden only when both lblCursorValue and btnClearData are
        ' visible, and shown when either of them is hidden.
        If lblCursorValue.Visible And lblOverFlow.Visible And btnClearData.Visible Then
            lblOverFlow.Visible = False
        End If
        HideCaret(udRefLevel.Controls(1).Handle)

    End Sub

    ''' <summary>
    ''' Only digits, "-" and "." get through; every other character, control characters included, is
    ''' marked handled and not entered.
    ''' </summary>
    Private Sub udRefLevel_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles udRefLevel.KeyPress
        If Not IsNumeric(e.KeyChar) And e.KeyChar <> "-" And e.KeyChar <> "." Then
            e.Handled = True
        End If

        HideCaret(udRefLevel.Controls(1).Handle)

    End Sub

    ''' <summary>
    ''' Keeps the graph top and both level labels in step with the reference level; the parent check
    ''' and Try let this run while the control has no frmStripChart parent.
    ''' </summary>
    Private Sub udRefLevel_ValueChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles udRefLevel.ValueChanged
        udTopN.Value = CSng(udRefLevel.Value)
        lbl20dBm.Text = CDbl(udRefLevel.Value).ToString("##0.0") + lbl20dBm.Tag.ToString
        lbl_80dBm.Text = (udTopN.Value - udHeightN.Value).ToString("##0.0") + CStr(lbl_80dBm.Tag)

        HideCaret(udRefLevel.Controls(1).Handle)

        Try
            If Me.Parent IsNot Nothing Then
                CType(Me.Parent, frmStripChart).pgAppearance.Refresh()
            End If
        Catch ex As Exception

        End Try


    End Sub

    Private Sub lblSpan_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles lblSpan.Click
        lblSpan.BorderStyle = BorderStyle.FixedSingle
        cmnuSpan.Show(PointToScreen(New Point(lblSpan.Left, lblSpan.Top + lblSpan.Height - 1)))
    End Sub

    ''' <summary>
    ''' Finds which item was clicked by comparing hash codes, then checks that item alone and sets
    ''' the matching SmoothingMode. The choice is saved with SaveSettings before the property grid
    ''' is refreshed.
    ''' </summary>
    Private Sub Smoothing(ByVal sender As Object, ByVal e As System.EventArgs) Handles FastToolStripMenuItem.Click, _
                                                                                        AntiAliasToolStripMenuItem.Click, HighQualityToolStripMenuItem.Click

        Select Case sender.GetHashCode
            Case FastToolStripMenuItem.GetHashCode
                FastToolStripMenuItem.Checked = True
                AntiAliasToolStripMenuItem.Checked = False
                HighQualityToolStripMenuItem.Checked = False
                _smoothing = SmoothingMode.HighSpeed
            Case AntiAliasToolStripMenuItem.GetHashCode
                FastToolStripMenuItem.Checked = False
                AntiAliasToolStripMenuItem.Checked = True
                HighQualityToolStripMenuItem.Checked = False
                _smoothing = SmoothingMode.AntiAlias
            Case HighQualityToolStripMenuItem.GetHashCode
                FastToolStripMenuItem.Checked = False
                AntiAliasToolStripMenuItem.Checked = False
                HighQualityToolStripMenuItem.Checked = True
                _smoothing = SmoothingMode.HighQuality
        End Select

        SaveSettings()
        CType(Me.Parent, frmStripChart).pgAppearance.Refresh()

    End Sub

    ''' <summary>
    ''' The timer's Elapsed event may come on a worker thread, so the handler calls itself again on
    ''' the UI thread through Invoke. Invoke waits for the repaint, and any exception from it is
    ''' discarded.
    ''' </summary>
    Private Sub _GUIUpdateTimer_Elapsed(ByVal sender As Object, ByVal e As System.Timers.ElapsedEventArgs) Handles _GUIUpdateTimer.Elapsed
        If Me.InvokeRequired Then
            Try
                Dim d As gpDel = New gpDel(AddressOf _GUIUpdateTimer_Elapsed)
                Me.Invoke(d, New Object() {sender, e})
            Catch ex As Exception

            End Try
        Else
            pbGraph.Refresh()
        End If
    End Sub

    ''' <summary>
    ''' Settings are changed and saved only when the color dialog returns OK; the property page is
    ''' refreshed either way.
    ''' </summary>
    Private Sub SetMarkerColor(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuMarkersColor1.Click, mnuMarkersColor4.Click _
                                                                 , mnuMarkersColor2.Click, mnuMarkersColor3.Click
        If dlgColor.ShowDialog = DialogResult.OK Then
            Select Case sender.GetHashCode
                Case mnuMarkersColor1.GetHashCode
                    _markerColor1 = dlgColor.Color
                    ' The color is always kept for the slot, but pushed to a trace only if that
                    ' many traces exist, so slot 3 needs at least 3 traces.
                    If IsNothing(_traces) = False AndAlso _traces.Count >= 1 Then
                        _traces(0)._markerColor = _markerColor1
                    End If
                Case mnuMarkersColor2.GetHashCode
                    _markerColor2 = dlgColor.Color
                    If IsNothing(_traces) = False AndAlso _traces.Count >= 2 Then
                        _traces(1)._markerColor = _markerColor2
                    End If
                Case mnuMarkersColor3.GetHashCode
                    _markerColor3 = dlgColor.Color
                    If IsNothing(_traces) = False AndAlso _traces.Count >= 3 Then
                        _traces(2)._markerColor = _markerColor3
                    End If
                Case mnuMarkersColor4.GetHashCode
                    _markerColor4 = dlgColor.Color
                    If IsNothing(_traces) = False AndAlso _traces.Count >= 4 Then
                        _traces(3)._markerColor = _markerColor4
                    End If
            End Select

            SaveSettings()
            CType(Me.Parent, frmStripChart).pgAppearance.Refresh()
        End If
        CType(Me.Parent, frmStripChart).RefreshPropertyPage()


    End Sub

    ''' <summary>
    ''' Each click flips the item's check mark, copies it to the slot field and, when the trace
    ''' exists, to that trace, then repaints the graph. _traces must not be Nothing here; after
    ''' ClearTraceData it is empty and only the slot fields change.
    ''' </summary>
    Private Sub mnuShowHideMarkers(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuShowMarkers1.Click, mnuShowMarkers4.Click _
                                                            , mnuShowMarkers2.Click, mnuShowMarkers3.Click
        Select Case sender.GetHashCode
            Case mnuShowMarkers1.GetHashCode
                mnuShowMarkers1.Checked = Not mnuShowMarkers1.Checked
                _markerVisible1 = mnuShowMarkers1.Checked
                If _traces.Count > 0 Then
                    _traces(0)._markerVisible = _markerVisible1
                End If
            Case mnuShowMarkers2.GetHashCode
                mnuShowMarkers2.Checked = Not mnuShowMarkers2.Checked
                _markerVisible2 = mnuShowMarkers2.Checked
                If _traces.Count > 1 Then
                    _traces(1)._markerVisible = _markerVisible2
                End If
            Case mnuShowMarkers3.GetHashCode
                mnuShowMarkers3.Checked = Not mnuShowMarkers3.Checked
                _markerVisible3 = mnuShowMarkers3.Checked
                If _traces.Count > 2 Then
                    _traces(2)._markerVisible = _markerVisible3
                End If
            Case mnuShowMarkers4.GetHashCode
                mnuShowMarkers4.Checked = Not mnuShowMarkers4.Checked
                _markerVisible4 = mnuShowMarkers4.Checked
                If _traces.Count > 3 Then
                    _traces(3)._markerVisible = _markerVisible4
                End If
        End Select
        CType(Me.Parent, frmStripChart).RefreshPropertyPage()
        pbGraph.Refresh()

    End Sub

    ''' <summary>
    ''' Same toggle as the marker items, for trace visibility; there is no repaint here, only the
    ''' property page refresh.
    ''' </summary>
    Private Sub mnuShowHideTraces(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuShowTrace1.Click, mnuShowTrace4.Click _
                                                            , mnuShowTrace2.Click, mnuShowTrace3.Click
        Select Case sender.GetHashCode
            Case mnuShowTrace1.GetHashCode
                mnuShowTrace1.Checked = Not mnuShowTrace1.Checked
                _traceVisible1 = mnuShowTrace1.Checked
                If _traces.Count > 0 Then
                    _traces(0)._traceVisible = _traceVisible1
                End If
            Case mnuShowTrace2.GetHashCode
                mnuShowTrace2.Checked = Not mnuShowTrace2.Checked
                _traceVisible2 = mnuShowTrace2.Checked
                If _traces.Count > 1 Then
                    _traces(1)._traceVisible = _traceVisible2
                End If
            Case mnuShowTrace3.GetHashCode
                mnuShowTrace3.Checked = Not mnuShowTrace3.Checked
                _traceVisible3 = mnuShowTrace3.Checked
                If _traces.Count > 2 Then
                    _traces(2)._traceVisible = _traceVisible3
                End If
            Case mnuShowTrace4.GetHashCode
                mnuShowTrace4.Checked = Not mnuShowTrace4.Checked
                _traceVisible4 = mnuShowTrace4.Checked
                If _traces.Count > 3 Then
                    _traces(3)._traceVisible = _traceVisible4
                End If
        End Select
        CType(Me.Parent, frmStripChart).RefreshPropertyPage()

    End Sub

    ''' <summary>
    ''' The X, open and filled style items for a slot act as one choice: the clicked one is checked
    ''' and the other two cleared.
    ''' </summary>
    Private Sub mnuMarkerStyleX(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuMarkersStyleX1.Click, mnuMarkersStyleX4.Click _
                                                               , mnuMarkersStyleX2.Click, mnuMarkersStyleX3.Click
        Select Case sender.GetHashCode
            Case mnuMarkersStyleX1.GetHashCode
                mnuMarkersStyleX1.Checked = True
                mnuMarkersStyleOpen1.Checked = False
                mnuMarkersStyleFilled1.Checked = False
                _markerStyle1 = MARKER_STYLE.X_MKR
                If _traces.Count > 0 Then
                    _traces(0)._markerStyle = MARKER_STYLE.X_MKR

                End If
            Case mnuMarkersStyleX2.GetHashCode
                mnuMarkersStyleX2.Checked = True
                mnuMarkersStyleOpen2.Checked = False
                mnuMarkersStyleFilled2.Checked = False
                _markerStyle2 = MARKER_STYLE.X_MKR
                If _traces.Count > 1 Then
                    _traces(1)._markerStyle = MARKER_STYLE.X_MKR

                End If
            Case mnuMarkersStyleX3.GetHashCode
                mnuMarkersStyleX3.Checked = True
                mnuMarkersStyleOpen3.Checked = False
                mnuMarkersStyleFilled3.Checked = False
                _markerStyle3 = MARKER_STYLE.X_MKR
                If _traces.Count > 2 Then
                    _traces(2)._markerStyle = MARKER_STYLE.X_MKR

                End If
            Case mnuMarkersStyleX4.GetHashCode
                mnuMarkersStyleX4.Checked = True
                mnuMarkersStyleOpen4.Checked = False
                mnuMarkersStyleFilled4.Checked = False
                _markerStyle4 = MARKER_STYLE.X_MKR
                If _traces.Count > 3 Then
                    _traces(3)._markerStyle = MARKER_STYLE.X_MKR

                End If
        End Select
        CType(Me.Parent, frmStripChart).RefreshPropertyPage()

    End Sub

    ''' <summary>
    ''' Same as the X handler but selects the open rectangle style for the slot and, when it exists,
    ''' its trace.
    ''' </summary>
    Private Sub mnuMarkerStyleOpen(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuMarkersStyleOpen1.Click, mnuMarkersStyleOpen4.Click _
                                                                , mnuMarkersStyleOpen2.Click, mnuMarkersStyleOpen3.Click
        Select Case sender.GetHashCode
            Case mnuMarkersStyleOpen1.GetHashCode
                mnuMarkersStyleX1.Checked = False
                mnuMarkersStyleOpen1.Checked = True
                mnuMarkersStyleFilled1.Checked = False
                _markerStyle1 = MARKER_STYLE.OPEN_RECT
                If _traces.Count > 0 Then
                    _traces(0)._markerStyle = MARKER_STYLE.OPEN_RECT
                End If
            Case mnuMarkersStyleOpen2.GetHashCode
                mnuMarkersStyleX2.Checked = False
                mnuMarkersStyleOpen2.Checked = True
                mnuMarkersStyleFilled2.Checked = False
                _markerStyle2 = MARKER_STYLE.OPEN_RECT
                If _traces.Count > 1 Then
                    _traces(1)._markerStyle = MARKER_STYLE.OPEN_RECT
                End If
            Case mnuMarkersStyleOpen3.GetHashCode
                mnuMarkersStyleX3.Checked = False
                mnuMarkersStyleOpen3.Checked = True
                mnuMarkersStyleFilled3.Checked = False
                _markerStyle3 = MARKER_STYLE.OPEN_RECT
                If _traces.Count > 2 Then
                    _traces(2)._markerStyle = MARKER_STYLE.OPEN_RECT
                End If
            Case mnuMarkersStyleOpen4.GetHashCode
                mnuMarkersStyleX4.Checked = False
                mnuMarkersStyleOpen4.Checked = True
                mnuMarkersStyleFilled4.Checked = False
                _markerStyle4 = MARKER_STYLE.OPEN_RECT
                If _traces.Count > 3 Then
                    _traces(3)._markerStyle = MARKER_STYLE.OPEN_RECT
                End If
        End Select
        CType(Me.Parent, frmStripChart).RefreshPropertyPage()

    End Sub

End Class
