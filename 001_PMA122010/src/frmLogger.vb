' Logs power readings from one or more measurement sources into a five-column list view, keeping
' each reading's dBm value in the row Tag and showing it as dBm or watts. Sources raise NewData,
' which queues rows in updateDataBuffer under a lock while logging runs. A 200 ms
' System.Timers.Timer then marshals AddNewestUpdates onto the UI thread to move those rows into
' lv. While paused, rows go to pausedDataBuffer instead and the file, edit and statistics menus
' are enabled; resuming disables them again and either appends or discards the paused rows. The
' remaining handlers copy, delete, save, load, print and summarize rows, mostly acting on the
' selected rows when any are selected and otherwise on every row.
Imports System.Drawing.Printing
Public Class frmLogger
    Implements IMeasurementSink
#Region "Class Constant"
    ''' <summary>
    ''' Period in milliseconds of updateTmr, so queued readings reach lv in batches at most this
    ''' often rather than through one UI update per reading.
    ''' </summary>
    Private Const UPDATE_INTERVAL As Double = 200
    ''' <summary>
    ''' Caption put back on cmdPause when logging resumes; the caption shown while paused comes from
    ''' the button's Tag.
    ''' </summary>
    Private Const PAUSE_STRING As String = "Pause"
    ''' <summary>
    ''' Header markers for the older log layout: a first line containing both this name and this
    ''' version is accepted by both loaders. The save routine writes a "1.1" header instead.
    ''' </summary>
    Friend FILE_TYPE_NAME_1 As String = "PMA-12 Log"
    Friend FILE_TYPE_VERSION_1 As String = "1.0"
#End Region

    Private Declare Function LockWindowUpdate Lib "user32" (ByVal hwndLock As Long) As Long

#Region "Pause/Resume Logging"

#Region "Pause/Resume Logic"
    ''' <summary>
    ''' True while logging is paused. It picks which buffer NewData fills and which way
    ''' cmdPause_Click toggles. Paused and the file loader set it before clicking cmdPause, so the
    ''' click lands in the wanted state.
    ''' </summary>
    Private blnPaused As Boolean = False
    
    ''' <summary>
    ''' Sources attached to this logger, keyed by their SN so each is stored once. It is created by
    ''' AddSource or frmLogger_Shown, whichever runs first.
    ''' </summary>
    Private MS As Collection
    Friend updateSW As Stopwatch = Stopwatch.StartNew
    Friend updateSWElapsedMS As Int64
    ''' <summary>
    ''' Rows built by NewData while logging runs. Every access goes through SyncLock on this list,
    ''' because NewData and the timer's flush can run on different threads.
    ''' </summary>
    Dim updateDataBuffer As New List(Of ListViewItem)
    ''' <summary>
    ''' Rows received while paused. On resume, cmdPause_Click either appends them to lv or discards
    ''' them, then empties this list.
    ''' </summary>
    Dim pausedDataBuffer As New List(Of ListViewItem)
    ''' <summary>
    ''' Index of the last reading issued. Each new row gets cntr + 1 as a seven-digit index, e.g. 42
    ''' becomes "0000042". The loaders raise it to the highest index read, so later readings
    ''' continue after it.
    ''' </summary>
    Dim cntr As Integer = 0
    ''' <summary>
    ''' Mirrors the show-most-recent menu item; when True, each flush scrolls lv to its last row.
    ''' </summary>
    Private blnShowMostRecent As Boolean = False
    ''' <summary>
    ''' When False, resuming drops the paused rows instead of appending them.
    ''' </summary>
    Private blnAddBufferedItems As Boolean = True
    ''' <summary>
    ''' Set when the window is dragged by its top edge at the top of the MDI client; MDIResize then
    ''' keeps its height matched to the parent.
    ''' </summary>
    Private lockHeight As Boolean = False
    ''' <summary>
    ''' Set by MDIResize, so the Resize events caused by its own height change do not clear
    ''' lockHeight.
    ''' </summary>
    Private blnMDIResize As Boolean = False
    ''' <summary>
    ''' Current rendering of the value column. Row Tags always hold dBm, so changing this only
    ''' rewrites text and never the stored values.
    ''' </summary>
    Friend displayUnits As MEAS_UNITS = MEAS_UNITS.dBm
    Friend _displayFont As DISPLAY_FONT = DISPLAY_FONT.FIXED_PITCH
    Friend loggerPropertyPageObject As New CLoggerControl(Me)

    ''' <summary>
    ''' Its Elapsed event runs on a thread-pool thread, which is why AddNewestUpdates marshals
    ''' itself onto the UI thread.
    ''' </summary>
    Friend WithEvents updateTmr As Timers.Timer
    Private _initLocation As Point
    Public Enum MEAS_UNITS
        dBm
        W_ENG
        W_SCI
    End Enum
    Public Enum DISPLAY_FONT
        FIXED_PITCH
        VARIABLE_PITCH
    End Enum

    ''' <summary>
    ''' Formats watts as a mantissa, "e" and a two-digit exponent that is a multiple of three. The
    ''' value is scaled by 1000 until the mantissa is at least 1 and, if it started at 1 or more,
    ''' below 1000. Example: 0.1 W times 1000 is 100 with exponent -3, giving "100.0000e-03" for res
    ''' 4; 1 W stays "1.0000e00". NaN is returned as NaN's text, so an undefined average still
    ''' displays.
    ''' </summary>
    Private Function EngFmt(ByVal val As Double, res As Integer) As String
        Dim exp As Integer = 0
        Dim rval As String
        If Double.IsNaN(val) Then
            rval = Double.NaN.ToString
        Else
            If val >= 1 Then
                Do While val >= 1000
                    val = val / 1000
                    exp = exp + 3
                Loop
            End If

            Do While val < 1
                val = val * 1000
                exp = exp - 3
            Loop
            rval = val.ToString("F" + res.ToString) & "e" & exp.ToString("00")
        End If
        Return rval
    End Function

    ''' <summary>
    ''' Sets the form's height to the parent's client height less frmMain.tsMain's height and 5
    ''' pixels.
    ''' </summary>
    Private Sub SetToLockedHeight()
        Me.Height = frmMain.ClientRectangle.Height - frmMain.tsMain.Height - 5
    End Sub
    ''' <summary>
    ''' Called when the parent resizes; only a logger whose height is locked follows the parent.
    ''' </summary>
    Friend Sub MDIResize()
        If lockHeight Then
            blnMDIResize = True
            SetToLockedHeight()
        End If
    End Sub


    ''' <summary>
    ''' The value is held until frmLogger_Shown moves the form there as its last step. The Object
    ''' value is converted to a Point on assignment.
    ''' </summary>
    Friend WriteOnly Property InitialLocation As Object
        Set(value)
            _initLocation = value
        End Set
    End Property

#End Region
    ''' <summary>
    ''' Signature used to re-post AddNewestUpdates onto the UI thread with BeginInvoke.
    ''' </summary>
    Public Delegate Sub updateList()

    ''' <summary>
    ''' Handles a source's NewData. Each reading becomes a row holding index cntr + 1, the source's
    ''' SN, the short date, the time with milliseconds, and the value in the current units, with the
    ''' raw dBm value in Tag. The row is not added to lv here; it goes to pausedDataBuffer or
    ''' updateDataBuffer, and column 4 is rendered again from Tag when the row is copied into lv.
    ''' Any exception is caught and dropped, so that reading produces no row.
    ''' </summary>
    Friend Sub NewData(ByVal [source] As IMeasurementSource, ByVal value As Double)
        ' The culture's decimal separator goes between the seconds and the milliseconds. This
        ' gives times like "9:05:07.042" (11 characters) or "13:05:07.042" (12), the two lengths
        ' the loaders accept.
        Dim sep As String = Globalization.CultureInfo.CurrentCulture.NumberFormat.NumberDecimalSeparator
        Try
            If blnPaused Then

                ' Static, so the time of the last count refresh survives between calls.
                Static lastUpdate As New DateTime
                Dim lvi As New ListViewItem
                Dim ts As DateTime = Now
                cntr += 1
                lvi.Text = cntr.ToString("0000000")
                lvi.Tag = value
                lvi.SubItems.Add([source].SN)
                lvi.SubItems.Add((ts).ToShortDateString)
                lvi.SubItems.Add(ts.ToString("H:mm:ss") & sep & ts.Millisecond.ToString("D3"))
                Select Case displayUnits
                    Case MEAS_UNITS.dBm
                        lvi.SubItems.Add(value.ToString("F3"))
                    Case MEAS_UNITS.W_ENG
                        ' dBm to watts: 10^(dBm/10) milliwatts times 0.001. For example, 20 dBm is
                        ' 100 mW, or 0.1 W.
                        Dim v As Double = 10.0 ^ (CDbl(lvi.Tag) / 10.0) * 0.001
                        lvi.SubItems.Add(EngFmt(v, 4))
                    Case MEAS_UNITS.W_SCI
                        Dim v As Double = 10.0 ^ (CDbl(lvi.Tag) / 10.0) * 0.001
                        lvi.SubItems.Add(v.ToString("0.00000e0"))
                End Select

                pausedDataBuffer.Add(lvi)

                ' While paused nothing reaches lv, so the count label shows the list count plus
                ' the buffered count. It is refreshed only when the Seconds component of the time
                ' since the last refresh exceeds 1.
                If Math.Abs(ts.Subtract(lastUpdate).Seconds) > 1 Then
                    lblCount.Text = lblCount.Tag.ToString & lv.Items.Count.ToString & " Buf: " & pausedDataBuffer.Count.ToString
                    lastUpdate = ts
                End If
            Else

                Dim lvi As New ListViewItem
                Dim ts As DateTime = Now
                cntr += 1
                lvi.Text = cntr.ToString("0000000")
                lvi.Tag = value
                lvi.SubItems.Add([source].SN)
                lvi.SubItems.Add((ts).ToShortDateString)
                lvi.SubItems.Add(ts.ToString("H:mm:ss") & sep & ts.Millisecond.ToString("D3"))
                Select Case displayUnits
                    Case MEAS_UNITS.dBm
                        lvi.SubItems.Add(value.ToString("F3"))
                    Case MEAS_UNITS.W_ENG
                        Dim v As Double = 10.0 ^ (CDbl(lvi.Tag) / 10.0) * 0.001
                        lvi.SubItems.Add(EngFmt(v, 4))
                    Case MEAS_UNITS.W_SCI
                        Dim v As Double = 10.0 ^ (CDbl(lvi.Tag) / 10.0) * 0.001
                        lvi.SubItems.Add(v.ToString("0.00000e0"))
                End Select
                ' Locked because AddNewestUpdates enumerates and clears this list under the same
                ' lock on the UI thread.
                SyncLock updateDataBuffer
                    updateDataBuffer.Add(lvi)
                End SyncLock

            End If

        Catch ex As Exception

        End Try
    End Sub


    ''' <summary>
    ''' Detaches NewData from the source and drops it from MS, then rebuilds the title from the
    ''' remaining sources, or marks the logger Unassigned when none remain. A source that is not in
    ''' MS leaves the title untouched. MS must already exist.
    ''' </summary>
    Sub RemoveSource(ByVal source As IMeasurementSource) Implements IMeasurementSink.RemoveSource
        Dim rslt As Boolean = False
        If (MS.Count > 0) Then
            If MS.Contains(source.SN) Then
                RemoveHandler source.NewData, AddressOf NewData
                MS.Remove(source.SN)
                rslt = True
            End If
        End If
        If rslt Then
            Me.Text = Me.Tag.ToString & ": "
            If MS.Count > 0 Then
                Dim cnt As Integer = 0
                ' Only the first name is written without a leading comma; cnt records that the
                ' first name has been written.
                For Each element In Me.MS
                    If TypeOf element Is IMeasurementSource Then
                        If cnt > 0 Then
                            Me.Text += ", " & CType(element, IMeasurementSource).SN
                        Else
                            Me.Text += CType(element, IMeasurementSource).SN
                            cnt += 1
                        End If
                    End If
                Next
            Else
                Me.Text = Me.Tag.ToString & " Unassigned"
            End If
        End If

    End Sub
    ''' <summary>
    ''' Stores the source under its SN, extends the title with that SN and subscribes NewData to the
    ''' source. The first source replaces the text after the Tag prefix; each later one is appended
    ''' after a comma.
    ''' </summary>
    Public Sub AddSource(ByVal source As IMeasurementSource) Implements IMeasurementSink.AddSource
        If IsNothing(MS) Then MS = New Collection
        If Not MS.Contains(source.SN) Then MS.Add(source, source.SN)

        If MS.Count = 1 Then
            Me.Text = Me.Tag.ToString & ": " & source.SN
        ElseIf MS.Count > 1 Then
            Me.Text += ", " & source.SN
        Else
            Me.Text = Me.Tag.ToString & ": " & source.SN
        End If
        AddHandler source.NewData, AddressOf NewData
    End Sub
    ''' <summary>
    ''' Returns MS itself, so callers see later additions and removals.
    ''' </summary>
    Function Sources() As Collection Implements IMeasurementSink.Sources
        Return MS
    End Function

    ''' <summary>
    ''' Toggles pause. Resuming (blnPaused True) disables the file, edit, units, font and statistics
    ''' menus, flushes the paused rows and then clears the flag. Pausing sets the flag and enables
    ''' those menus again. The list can therefore only be edited, saved, opened or printed while
    ''' paused.
    ''' </summary>
    Private Sub cmdPause_Click(sender As System.Object, e As System.EventArgs) Handles cmdPause.Click
        If blnPaused Then
            cmdPause.Text = PAUSE_STRING
            Me.OpenToolStripMenuItem.Enabled = False
            Me.SaveToolStripMenuItem.Enabled = False
            Me.SaveInStripChartFormatToolStripMenuItem.Enabled = False
            Me.PrintToolStripMenuItem.Enabled = False
            Me.PrintPreviewToolStripMenuItem.Enabled = False
            Me.CutToolStripMenuItem.Enabled = False
            Me.CopyToolStripMenuItem.Enabled = False
            Me.DeleteToolStripMenuItem.Enabled = False
            Me.SelectAllToolStripMenuItem.Enabled = False
            Me.UnselectAllToolStripMenuItem.Enabled = False
            Me.SensorsToolStripMenuItem.Enabled = False
            Me.UnitsToolStripMenuItem.Enabled = False
            Me.FontToolStripMenuItem.Enabled = False
            Me.lblSelectedCount.Visible = False
            Me.DBmToolStripMenuItem.Enabled = False
            Me.WToolStripMenuItem_Eng.Enabled = False
            Me.WToolStripMenuItem_Sci.Enabled = False
            Me.ctxDel.Enabled = False
            Me.ctxCopy.Enabled = False
            Me.ctxCut.Enabled = False
            ctxMax.Enabled = False
            ctxMinimum.Enabled = False
            ctxAverage.Enabled = False
            Me.ctxSelectMaximum.Enabled = False
            Me.ctxSelectMinimum.Enabled = False
            If pausedDataBuffer.Count > 0 Then
                lv.SuspendLayout()
                ' Paused rows are rebuilt with column 4 rendered from Tag in the current units,
                ' because the units may have changed since the rows were buffered.
                If blnAddBufferedItems Then

                    For Each lvi As ListViewItem In pausedDataBuffer
                        Dim newitem As ListViewItem = lv.Items.Add(lvi.Text)
                        newitem.Tag = CDbl(lvi.Tag)
                        newitem.SubItems.Add(lvi.SubItems(1).Text)
                        newitem.SubItems.Add(lvi.SubItems(2).Text)
                        newitem.SubItems.Add(lvi.SubItems(3).Text)
                        Select Case displayUnits
                            Case MEAS_UNITS.dBm
                                newitem.SubItems.Add(CDbl(lvi.Tag).ToString("F3"))
                            Case MEAS_UNITS.W_ENG
                                Dim v As Double = 10.0 ^ (CDbl(lvi.Tag) / 10.0) * 0.001
                                newitem.SubItems.Add(EngFmt(v, 4))
                            Case MEAS_UNITS.W_SCI
                                Dim v As Double = 10.0 ^ (CDbl(lvi.Tag) / 10.0) * 0.001
                                newitem.SubItems.Add(v.ToString("0.00000e0"))
                        End Select
                    Next
                Else
                    ' When the rows are discarded, numbering continues from the current row count.
                    ' Example: with 120 rows and readings 121 to 150 buffered, cntr becomes 120
                    ' and the next reading is numbered 121.
                    cntr = lv.Items.Count

                End If
                pausedDataBuffer.Clear()
                lblCount.Text = lblCount.Tag.ToString & lv.Items.Count.ToString
                lv.ResumeLayout()
            End If
            blnPaused = Not blnPaused
        Else
            blnPaused = Not blnPaused
            cmdPause.Text = cmdPause.Tag.ToString
            Me.OpenToolStripMenuItem.Enabled = True
            Me.SaveToolStripMenuItem.Enabled = True
            Me.SaveInStripChartFormatToolStripMenuItem.Enabled = True
            Me.PrintToolStripMenuItem.Enabled = True
            Me.PrintPreviewToolStripMenuItem.Enabled = True
            Me.CutToolStripMenuItem.Enabled = True
            Me.CopyToolStripMenuItem.Enabled = True
            Me.DeleteToolStripMenuItem.Enabled = True
            Me.SelectAllToolStripMenuItem.Enabled = True
            Me.UnselectAllToolStripMenuItem.Enabled = True
            Me.SensorsToolStripMenuItem.Enabled = True
            Me.UnitsToolStripMenuItem.Enabled = True
            Me.FontToolStripMenuItem.Enabled = True
            Me.DBmToolStripMenuItem.Enabled = True
            Me.WToolStripMenuItem_Eng.Enabled = True
            Me.WToolStripMenuItem_Sci.Enabled = True
            Me.ctxDel.Enabled = True
            Me.ctxCopy.Enabled = True
            Me.ctxCut.Enabled = True
            ctxMax.Enabled = True
            ctxMinimum.Enabled = True
            ctxAverage.Enabled = True
            Me.ctxSelectMaximum.Enabled = True
            Me.ctxSelectMinimum.Enabled = True
            Me.lblSelectedCount.Visible = True
        End If

    End Sub

#End Region

#Region "Edit Menu"

    ''' <summary>
    ''' Every row is selected, in place of keystrokes (Shift+End) that Mono's ListView does not extend.
    ''' </summary>
    Private Sub cmdSelectAll_Click(sender As System.Object, e As System.EventArgs) Handles SelectAllToolStripMenuItem.Click
        If lv.Items.Count > 0 Then
            lv.Focus()
            lv.Items(0).Selected = True
            For Each li As ListViewItem In lv.Items : li.Selected = True : Next

        End If

    End Sub

    ''' <summary>
    ''' Removes the selected rows. Fewer than 50 are removed one by one from lv. For 50 or more, a
    ''' new CListViewDoubleBuffered holding only the unselected rows is built, and it replaces lv
    ''' among the form's controls.
    ''' </summary>
    Private Sub cmdDelete_Click(sender As System.Object, e As System.EventArgs) Handles DeleteToolStripMenuItem.Click
        Dim items As Integer = lv.Items.Count
        If lv.SelectedItems.Count > 0 Then
            If lv.SelectedItems.Count < 50 Then
                lv.SuspendLayout()
                For Each li As ListViewItem In lv.SelectedItems
                    lv.Items.RemoveAt(li.Index)
                Next
                lv.ResumeLayout()
            Else
                ' The replacement copies lv's position, size, anchor and five column headers and
                ' sets its other properties directly. The kept rows keep their index, texts and
                ' Tag.
                Dim l As New CListViewDoubleBuffered
                l.Location = lv.Location
                l.Size = lv.Size
                l.Anchor = lv.Anchor
                l.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {CType(lv.Columns(0).Clone, ColumnHeader), CType(lv.Columns(1).Clone, ColumnHeader), CType(lv.Columns(2).Clone, ColumnHeader), CType(lv.Columns(3).Clone, ColumnHeader), CType(lv.Columns(4).Clone, ColumnHeader)})
                l.ContextMenuStrip = Me.cmsCalc
                l.Cursor = System.Windows.Forms.Cursors.Default
                l.Font = New System.Drawing.Font("Consolas", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
                l.FullRowSelect = True
                l.HideSelection = False
                l.Location = lv.Location
                l.Size = lv.Size
                l.Name = "lv"
                l.TabIndex = 0
                l.UseCompatibleStateImageBehavior = False
                l.View = System.Windows.Forms.View.Details
                For Each li As ListViewItem In lv.Items
                    If Not li.Selected Then

                        Dim newItem As New ListViewItem(li.Text)

                        newItem.Tag = li.Tag
                        newItem.SubItems.Add(li.SubItems(1).Text)
                        newItem.SubItems.Add(li.SubItems(2).Text)
                        newItem.SubItems.Add(li.SubItems(3).Text)
                        newItem.SubItems.Add(li.SubItems(4).Text)
                        l.Items.Add(newItem)
                    End If
                Next
                ' The old control is found by its Name "lv", which the replacement also carries.
                ' Assigning the WithEvents field lv moves the Handles lv.Resize and
                ' lv.SelectedIndexChanged handlers onto the new control.
                Me.Controls.Remove(Me.Controls.Item("lv"))
                lv = Nothing
                l.Name = "lv"
                lv = l
                Me.Controls.Add(lv)

            End If
        End If
        ' Shows the remaining row count together with the paused-buffer count.
        lblCount.Text = lblCount.Tag.ToString & lv.Items.Count.ToString & " Buf: " & pausedDataBuffer.Count.ToString
    End Sub

    ''' <summary>
    ''' Builds tab-separated text for copying: the selected rows when any are selected, otherwise
    ''' every row. Each line holds the five columns and ends with a tab. With no rows, it shows an
    ''' error and returns Nothing.
    ''' </summary>
    Private Function LVContentsToString() As String
        Dim rslt As String
        Dim sb As New System.Text.StringBuilder
        sb.Clear()
        If Not lv.SelectedItems.Count > 0 Then
            If lv.Items.Count > 0 Then
                For j As Integer = 0 To lv.Items.Count - 1
                    Dim li As ListViewItem = lv.Items.Item(j)
                    sb.AppendLine(li.SubItems(0).Text & vbTab & li.SubItems(1).Text & vbTab & li.SubItems(2).Text & vbTab & li.SubItems(3).Text & vbTab & li.SubItems(4).Text & vbTab)
                Next
            Else
                MessageBox.Show("No items to copy", "Copy Log Data", MessageBoxButtons.OK, MessageBoxIcon.Error)
                rslt = Nothing
                GoTo bye
            End If

        Else
            For Each li As ListViewItem In lv.SelectedItems
                sb.AppendLine(li.SubItems(0).Text & vbTab & li.SubItems(1).Text & vbTab & li.SubItems(2).Text & vbTab & li.SubItems(3).Text & vbTab & li.SubItems(4).Text & vbTab)
            Next

        End If


        rslt = sb.ToString
bye:
        Return rslt
    End Function
    Private Sub cmdCopy_Click(sender As System.Object, e As System.EventArgs) Handles CopyToolStripMenuItem.Click
        Dim c As String = LVContentsToString()
        ' In VB, comparing a string with Nothing treats Nothing as empty, so both a Nothing result
        ' and an empty result leave the clipboard untouched.
        If c <> Nothing Then
            Clipboard.Clear()
            Clipboard.SetText(c)
        End If
    End Sub

    ''' <summary>
    ''' Detaches every source, resets the title to the bare Tag text and empties MS.
    ''' </summary>
    Sub ClearAllDataSources()
        For Each itm As IMeasurementSource In MS
            RemoveSource(itm)
        Next
        Me.Text = Me.Tag.ToString
        MS.Clear()
    End Sub

#End Region

#Region "Form Controls"

    ''' <summary>
    ''' Passes this form and the SN of every attached source, each followed by a tab, to the
    ''' parent's ReDoSensors.
    ''' </summary>
    Private Sub cmdSensors_Click(sender As System.Object, e As System.EventArgs) Handles SensorsToolStripMenuItem.Click
        Dim frm As frmMain = Me.MdiParent

        Dim sns As String = ""
        For Each itm In MS
            If TypeOf itm Is IMeasurementSource Then
                sns += CType(itm, IMeasurementSource).SN & vbTab
            End If
        Next

        frm.ReDoSensors(Me, sns)
    End Sub

    ''' <summary>
    ''' Unsubscribes from every source, so no NewData calls reach a closed form.
    ''' </summary>
    Private Sub frmLogger_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        For Each itm In MS
            If TypeOf itm Is IMeasurementSource Then
                RemoveSource(CType(itm, IMeasurementSource))
            End If
        Next
    End Sub

    Private Sub frmLogger_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown
        Select Case e.KeyCode

        End Select


    End Sub

    Dim LastSize As New Size
    ''' <summary>
    ''' Locks the height when the form sits at the top of the MDI client and is resized from its top
    ''' edge with the pointer in its upper third. Any other resize not caused by MDIResize releases
    ''' the lock.
    ''' </summary>
    Private Sub frmLogger_Resize(sender As Object, e As System.EventArgs) Handles Me.Resize
        If Not IsNothing(Me) And Not IsNothing(MdiParent) Then
            Dim p As Point = Me.PointToClient(MousePosition)
            If (Me.Top <= 10 And Me.Cursor = Cursors.SizeNS) And (p.Y < (Me.Height / 3)) And Me.Top = 0 Then
                lockHeight = True
                SetToLockedHeight()
            Else
                If Not blnMDIResize Then
                    lockHeight = False
                End If
            End If
        End If

    End Sub


    ''' <summary>
    ''' Setup runs on first show. The title prefix is built from frmMain.NextDummyId, the flush
    ''' timer starts, and MS is created if no source was added yet. The title then lists any sources
    ''' already attached.
    ''' </summary>
    Private Sub frmLogger_Shown(sender As Object, e As System.EventArgs) Handles Me.Shown
        Me.Tag = "Logger [" & frmMain.NextDummyId & "]: "
        Me.Text = Me.Tag.ToString
        updateTmr = New Timers.Timer
        updateTmr.AutoReset = True
        updateTmr.Interval = UPDATE_INTERVAL
        updateTmr.Enabled = True

        If IsNothing(MS) Then MS = New Collection
        If MS.Count > 0 Then
            Dim cnt As Integer = 0
            For Each element In Me.MS
                If TypeOf element Is IMeasurementSource Then
                    If cnt > 0 Then
                        Me.Text += ", " & CType(element, IMeasurementSource).SN
                    Else
                        Me.Text += CType(element, IMeasurementSource).SN
                        cnt += 1
                    End If
                End If
            Next
        Else
            Me.Text = Me.Tag.ToString & " Unassigned"
        End If

        Me.Location = _initLocation
    End Sub

#End Region

#Region "Save Load Data"
    ''' <summary>
    ''' Writes rows to a text file. The file starts with "PMA-12 Log", a tab and "1.1", then a line
    ''' with the current culture name, then the same tab-separated rows as the copy command (the
    ''' selected rows, or all rows). cmdOpenDataFile later accepts such a file only under a culture
    ''' whose name appears in that second line.
    ''' </summary>
    Private Sub cmdSaveDataToTextFile(sender As System.Object, e As System.EventArgs) Handles SaveToolStripMenuItem.Click
        ' The suggested name is the dialog's Tag plus the current date and time, with slashes,
        ' backslashes, spaces and colons turned into underscores, followed by the milliseconds.
        SaveFileDialog1.FileName = SaveFileDialog1.Tag.ToString & Now.ToShortDateString.Replace("/", "_").Replace("\", "_").Replace(" ", "_") & "__" & Now.ToShortTimeString.Replace(":", "_").Replace(" ", "_") & "_" & Now.Millisecond.ToString & ".txt"
        If SaveFileDialog1.ShowDialog = Windows.Forms.DialogResult.OK Then
            Dim sb As New System.Text.StringBuilder
            sb.Clear()
            sb.AppendLine("PMA-12 Log" & vbTab & "1.1")
            sb.AppendLine("LANG 1.1:" & System.Threading.Thread.CurrentThread.CurrentCulture.Name())

            If lv.SelectedItems.Count <= 0 Then
                If lv.Items.Count > 0 Then
                    For j As Integer = 0 To lv.Items.Count - 1
                        Dim li As ListViewItem = lv.Items.Item(j)
                        sb.AppendLine(li.SubItems(0).Text & vbTab & li.SubItems(1).Text & vbTab & li.SubItems(2).Text & vbTab & li.SubItems(3).Text & vbTab & li.SubItems(4).Text & vbTab)
                    Next
                Else
                    MessageBox.Show("No items to save", "Save Log Data", MessageBoxButtons.OK, MessageBoxIcon.Error)

                    Exit Sub
                End If

            Else
                For Each li As ListViewItem In lv.SelectedItems
                    sb.AppendLine(li.SubItems(0).Text & vbTab & li.SubItems(1).Text & vbTab & li.SubItems(2).Text & vbTab & li.SubItems(3).Text & vbTab & li.SubItems(4).Text & vbTab)
                Next
            End If

            ' False overwrites an existing file instead of appending to it.
            Using writer As New IO.StreamWriter(SaveFileDialog1.FileName, False)
                writer.Write(sb.ToString)
            End Using
        End If
    End Sub

    ''' <summary>
    ''' Copies the menu item's checked state into the flag read on resume.
    ''' </summary>
    Private Sub AddBufferedDataToolStripMenuItem_Click(sender As System.Object, e As System.EventArgs) Handles AddBufferedDataToolStripMenuItem.Click
        blnAddBufferedItems = AddBufferedDataToolStripMenuItem.Checked
    End Sub

    ''' <summary>
    ''' Copies the menu item's checked state into the flag read by each flush.
    ''' </summary>
    Private Sub ShowMostRecendToolStripMenuItem_Click(sender As System.Object, e As System.EventArgs) Handles ShowMostRecendToolStripMenuItem.Click
        blnShowMostRecent = ShowMostRecendToolStripMenuItem.Checked
    End Sub

    Private Sub CutToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        CopyToolStripMenuItem.PerformClick()
        DeleteToolStripMenuItem.PerformClick()
        lblCount.Text = lblCount.Tag.ToString & lv.Items.Count.ToString & " Buf: " & pausedDataBuffer.Count.ToString
    End Sub

#Region "Unit Setup"
    ''' <summary>
    ''' Scales watts to the largest of mW, uW, nW, pW or fW whose threshold the value exceeds, and
    ''' right-aligns the number in eight characters with res decimals. Example: 0.0025 W exceeds
    ''' 0.001, so res 2 gives "    2.50 mW". 5e-7 W fails the mW and uW tests and becomes "  500.00
    ''' nW". Values at or below 1e-15 keep their watt number with no unit. A res outside 0 to 3
    ''' matches no case, and the function returns Nothing.
    ''' </summary>
    Private Function ConvertWatts2PrefixedWatts_String(dblVal As Double, res As Integer) As String
        Dim unitPrefix As String = Nothing
        Dim rdg As Double = dblVal

        If rdg > 0.001 Then 'milliwatts
            dblVal = dblVal * 1000
            unitPrefix = " mW"

        ElseIf rdg > 0.000001 Then 'micro
            dblVal = dblVal * 1000000
            unitPrefix = " uW"

        ElseIf rdg > 0.000000001 Then 'nano
            dblVal = dblVal * 1000000000
            unitPrefix = " nW"

        ElseIf rdg > 0.000000000001 Then 'pico
            dblVal = dblVal * 1000000000000
            unitPrefix = " pW"

        ElseIf rdg > 0.000000000000001 Then 'femto
            dblVal = dblVal * 1000000000000000
            unitPrefix = " fW"

        End If

        Select Case res
            Case 0
                Return String.Format("{0,8}", dblVal.ToString("F0")) & unitPrefix
            Case 1
                Return String.Format("{0,8}", dblVal.ToString("F1")) & unitPrefix
            Case 2
                Return String.Format("{0,8}", dblVal.ToString("F2")) & unitPrefix
            Case 3
                Return String.Format("{0,8}", dblVal.ToString("F3")) & unitPrefix
        End Select

        Select Case res
            Case 0
                Return "--- mW"
            Case 1
                Return "---.- mW"
            Case 2
                Return "---.-- mW"
            Case 3
                Return "---.--- mW"
        End Select

    End Function
    ''' <summary>
    ''' Shared handler for the three unit items. The sender is matched by hash code, the clicked
    ''' item is checked and the others are cleared, and the method stops there if the units did not
    ''' change. Otherwise the column 4 header and every row's text are rewritten from the dBm in
    ''' Tag, so switching loses nothing. For example, a Tag of 0 shows "0.000", "1.0000e-03" or
    ''' "1.00000e-3".
    ''' </summary>
    Private Sub SetUnits(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles DBmToolStripMenuItem.Click, WToolStripMenuItem_Eng.Click, WToolStripMenuItem_Sci.Click

        If sender.GetHashCode = DBmToolStripMenuItem.GetHashCode Then
            DBmToolStripMenuItem.Checked = True
            WToolStripMenuItem_Eng.Checked = False
            WToolStripMenuItem_Sci.Checked = False
            If displayUnits = MEAS_UNITS.dBm Then Exit Sub
            displayUnits = MEAS_UNITS.dBm
        ElseIf sender.GetHashCode = WToolStripMenuItem_Eng.GetHashCode Then
            DBmToolStripMenuItem.Checked = False
            WToolStripMenuItem_Eng.Checked = True
            WToolStripMenuItem_Sci.Checked = False
            If displayUnits = MEAS_UNITS.W_ENG Then Exit Sub
            displayUnits = MEAS_UNITS.W_ENG
        ElseIf sender.GetHashCode = WToolStripMenuItem_Sci.GetHashCode Then
            DBmToolStripMenuItem.Checked = False
            WToolStripMenuItem_Eng.Checked = False
            WToolStripMenuItem_Sci.Checked = True
            If displayUnits = MEAS_UNITS.W_SCI Then Exit Sub
            displayUnits = MEAS_UNITS.W_SCI
        End If
        If displayUnits = MEAS_UNITS.dBm Then
            lv.Columns(4).Text = "Value (dBm)"
            For Each lvi As ListViewItem In lv.Items
                lvi.SubItems(4).Text = CDbl(lvi.Tag).ToString("F3")
            Next
        ElseIf displayUnits = MEAS_UNITS.W_ENG Then
            lv.Columns(4).Text = "Value (W)"
            For Each lvi As ListViewItem In lv.Items
                Dim v As Double = 10.0 ^ (CDbl(lvi.Tag) / 10.0) * 0.001
                lvi.SubItems(4).Text = EngFmt(v, 4)
            Next
        ElseIf displayUnits = MEAS_UNITS.W_SCI Then
            lv.Columns(4).Text = "Value (W)"
            For Each lvi As ListViewItem In lv.Items
                Dim v As Double = 10.0 ^ (CDbl(lvi.Tag) / 10.0) * 0.001
                lvi.SubItems(4).Text = v.ToString("0.00000e0")
            Next
        End If
        lv.Refresh()
        CType(Me.MdiParent, frmMain).pg.Refresh()
    End Sub

    ''' <summary>
    ''' Any sender other than the fixed-pitch item selects the variable-pitch font; the choice is
    ''' kept in _displayFont for the DisplayFont property.
    ''' </summary>
    Private Sub SetFont(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles FixedPitchToolStripMenuItem.Click, VariablePitchToolStripMenuItem.Click
        If sender.GetHashCode = FixedPitchToolStripMenuItem.GetHashCode Then
            FixedPitchToolStripMenuItem.Checked = True
            VariablePitchToolStripMenuItem.Checked = False
            lv.Font = New System.Drawing.Font("Consolas", 8.5!)
            _displayFont = DISPLAY_FONT.FIXED_PITCH
        Else
            FixedPitchToolStripMenuItem.Checked = False
            VariablePitchToolStripMenuItem.Checked = True
            lv.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.5!)
            _displayFont = DISPLAY_FONT.VARIABLE_PITCH
        End If
        CType(Me.MdiParent, frmMain).pg.Refresh()
    End Sub

    ''' <summary>
    ''' Setting the units clicks the matching menu item, so the checks, the header and the row texts
    ''' change through SetUnits exactly as they would for a user click.
    ''' </summary>
    Friend Property Units As MEAS_UNITS
        Get
            Return displayUnits
        End Get
        Set(value As MEAS_UNITS)
            Select Case value
                Case MEAS_UNITS.dBm
                    DBmToolStripMenuItem.PerformClick()
                Case MEAS_UNITS.W_ENG
                    WToolStripMenuItem_Eng.PerformClick()
                Case MEAS_UNITS.W_SCI
                    WToolStripMenuItem_Sci.PerformClick()
            End Select
            CType(Me.MdiParent, frmMain).pg.Refresh()
        End Set
    End Property

    Friend Property DisplayFont As DISPLAY_FONT
        Get
            Return _displayFont
        End Get
        Set(value As DISPLAY_FONT)
            Select Case value
                Case DISPLAY_FONT.FIXED_PITCH
                    FixedPitchToolStripMenuItem.PerformClick()
                Case DISPLAY_FONT.VARIABLE_PITCH
                    VariablePitchToolStripMenuItem.PerformClick()
            End Select
            CType(Me.MdiParent, frmMain).pg.Refresh()
        End Set
    End Property

    ''' <summary>
    ''' The setter clicks only when the menu item's checked state differs from the value; the click
    ''' handler then copies Checked into blnShowMostRecent.
    ''' </summary>
    Friend Property ScrollToMostRecentData As Boolean
        Get
            Return ShowMostRecendToolStripMenuItem.Checked
        End Get
        Set(value As Boolean)
            If ShowMostRecendToolStripMenuItem.Checked <> value Then ShowMostRecendToolStripMenuItem.PerformClick()
        End Set
    End Property

    ''' <summary>
    ''' Same pattern as ScrollToMostRecentData, feeding blnAddBufferedItems through the menu item's
    ''' click handler.
    ''' </summary>
    Friend Property AddBufferedData As Boolean
        Get
            Return AddBufferedDataToolStripMenuItem.Checked
        End Get
        Set(value As Boolean)
            If AddBufferedDataToolStripMenuItem.Checked <> value Then AddBufferedDataToolStripMenuItem.PerformClick()
        End Set
    End Property

#End Region

    ''' <summary>
    ''' A custom font from dlgFont clears both pitch checks; _displayFont keeps its previous value.
    ''' </summary>
    Private Sub FontTypeToolStripMenuItem_Click(sender As System.Object, e As System.EventArgs) Handles FontTypeToolStripMenuItem.Click
        FixedPitchToolStripMenuItem.Checked = False
        VariablePitchToolStripMenuItem.Checked = False
        If dlgFont.ShowDialog = Windows.Forms.DialogResult.OK Then
            lv.Font = dlgFont.Font
            Me.Refresh()
        End If
    End Sub


    ''' <summary>
    ''' Loads log text passed as a string into lv and shows the form as a child of frmMain. The text
    ''' is read only if its first line has the 1.0 name and version. Each later non-blank line needs
    ''' five tab-separated fields: a numeric index, a six-character SN, a date, an 11- or
    ''' 12-character time of three colon-separated numbers, and a numeric value. Valid lines are
    ''' added with the value parsed into Tag; other lines are counted and reported once.
    ''' </summary>
    Friend Sub OpenUsingData(ByVal strData As String)
        Dim missedLines As Integer = 0
        ' Lines end in CR LF, or in LF alone where AppendLine writes that (Mono on Linux): both
        ' characters split the text, and the empty pieces between them are dropped.
        Dim strSplitData() As String = strData.Split(vbCrLf.ToCharArray, StringSplitOptions.RemoveEmptyEntries)
        ' The list and the units are reset before any check, so even text that fails the header
        ' test leaves an empty list in dBm.
        lv.Items.Clear()
        displayUnits = MEAS_UNITS.dBm
        'Assumes strData contents are actually LISTERN file contents

        If strData.Length > 0 Then

            strSplitData = strData.Split(vbCrLf.ToCharArray, StringSplitOptions.RemoveEmptyEntries)
            If strSplitData(0).Contains(FILE_TYPE_NAME_1) And strSplitData(0).Contains(FILE_TYPE_VERSION_1) Then
                If strSplitData.Length > 1 Then
                    'read data...
                    Try
                        Dim blnOKData As Boolean = False
                        ' The list is hidden while rows are added and shown again after the loop;
                        ' DoEvents on each line keeps the window responsive.
                        lv.Visible = False
                        For i As Integer = 1 To strSplitData.GetUpperBound(0)
                            If strSplitData(i).Trim.Length <> 0 Then
                                blnOKData = False

                                ' Trim removes the trailing tab that the save and copy routines
                                ' write, leaving exactly five fields (upper bound 4).
                                Dim strDataValues() As String = strSplitData(i).Trim.Split(vbTab)

                                If Not IsNothing(strDataValues) Then
                                    If strDataValues.GetUpperBound(0) = 4 Then

                                        blnOKData = True
                                        blnOKData = blnOKData And IsNumeric(strDataValues(0))
                                        blnOKData = blnOKData And (strDataValues(1).Trim.Length = 6)
                                        blnOKData = blnOKData And IsDate(strDataValues(2))
                                        blnOKData = blnOKData And (strDataValues(3).Trim.Length = 11 Or strDataValues(3).Trim.Length = 12)
                                        blnOKData = blnOKData And IsNumeric(strDataValues(4))
                                        If blnOKData Then
                                            Dim strTime() As String = strDataValues(3).Split(":")
                                            If Not IsNothing(strTime) Then
                                                If strTime.GetUpperBound(0) = 2 Then
                                                    blnOKData = blnOKData And IsNumeric(strTime(0).Trim)
                                                    blnOKData = blnOKData And IsNumeric(strTime(1).Trim)
                                                    blnOKData = blnOKData And IsNumeric(strTime(2).Trim)
                                                Else
                                                    blnOKData = False
                                                End If
                                            Else
                                                blnOKData = False
                                            End If
                                        End If


                                    End If

                                    If blnOKData Then

                                        ' Only indices above cntr are kept, so rows must be
                                        ' strictly increasing. A repeated or lower index passes
                                        ' validation but is skipped without being counted as
                                        ' missed. An all-zero index trims to an empty string, and
                                        ' the failed CInt ends the read through the Catch below.
                                        Dim lviCtr As Integer = CInt(strDataValues(0).TrimStart("0"))
                                        If lviCtr > cntr Then
                                            cntr = lviCtr
                                            Dim item As ListViewItem = lv.Items.Add(lviCtr.ToString("0000000"))
                                            item.Tag = CDbl(strDataValues(4))
                                            item.SubItems.Add(strDataValues(1))
                                            item.SubItems.Add(strDataValues(2))
                                            item.SubItems.Add(strDataValues(3))
                                            item.SubItems.Add(strDataValues(4))
                                        End If
                                    End If
                                Else
                                    blnOKData = False
                                End If

                                If Not blnOKData Then missedLines += 1

                                Application.DoEvents()
                            End If
                        Next
                        lv.Visible = True
                    Catch ex As Exception
                        MessageBox.Show("Error in reading data", "Logger Read File", MessageBoxButtons.OK)
                    End Try


                    If missedLines > 0 Then
                        MessageBox.Show("One or more lines of text were found that did not match the required data format. All such text was ignored.", "Open Log File", MessageBoxButtons.OK, MessageBoxIcon.Error)

                    End If

                End If
            End If

        End If
        ' The form becomes an MDI child of frmMain and is shown whether or not anything was
        ' loaded.
        Me.MdiParent = frmMain
        Me.Show()
    End Sub

    ''' <summary>
    ''' Opens a saved log after asking whether to discard the current rows. The file must start with
    ''' the 1.0 header, which is accepted only under a culture whose name contains "en", or with the
    ''' 1.1 header, whose second line must contain the current culture name. Valid rows go into a
    ''' new CListViewDoubleBuffered that replaces lv once the whole file is read. The logger is then
    ''' left paused with the edit menus enabled.
    ''' </summary>
    Private Sub cmdOpenDataFile(sender As System.Object, e As System.EventArgs) Handles OpenToolStripMenuItem.Click
        Dim continue_on_open As Boolean = True

        If lv.Items.Count > 0 Then
            continue_on_open = (MessageBox.Show("Current data will be cleared and lost. Are you sure you want to continue?", "Open Log File", MessageBoxButtons.YesNo, MessageBoxIcon.Error) = Windows.Forms.DialogResult.Yes)

            If continue_on_open Then
                lv.Items.Clear()
                displayUnits = MEAS_UNITS.dBm
            End If
        End If

        If continue_on_open Then
            If OpenFileDialog1.ShowDialog() = Windows.Forms.DialogResult.OK Then
                Try
                    Dim sb As New System.Text.StringBuilder
                    ' Reset so the strictly-increasing index check starts fresh for the new file.
                    cntr = 0
                    If FileIO.FileSystem.FileExists(Me.OpenFileDialog1.FileName) Then
                        Try

                            Using strm As New System.IO.StreamReader(Me.OpenFileDialog1.FileName)
                            Dim firstline As String = strm.ReadLine
                            Dim restofdata As String = ""

                            Dim strDataValues() As String
                            Dim blnLanguageOK As Boolean = False
                            Dim blnOKData As Boolean = False

                            Dim missedLines As Integer = 0
                            sb.Clear()
                            ' A 1.0 file has no culture line, so it is read only when the current
                            ' culture's name contains "en".
                            If firstline.Contains(FILE_TYPE_NAME_1) And firstline.Contains(FILE_TYPE_VERSION_1) Then
                                If System.Threading.Thread.CurrentThread.CurrentCulture.Name.Contains("en") Then
                                    blnLanguageOK = True
                                Else
                                    MessageBox.Show("File type or file version or language error.", "Open Log File", MessageBoxButtons.OK)
                                    Exit Sub
                                End If

                            ElseIf firstline.Contains("PMA-12 Log" & vbTab & "1.1") Then
                                ' A 1.1 header is followed by "LANG 1.1:" and the culture the file
                                ' was saved under; the current culture's name must appear in that
                                ' line.
                                Dim secondline As String = strm.ReadLine
                                If secondline.Contains(System.Threading.Thread.CurrentThread.CurrentCulture.Name) Then
                                    blnLanguageOK = True
                                Else
                                    MessageBox.Show("File type or file version or language error.", "Open Log File", MessageBoxButtons.OK)
                                    Exit Sub
                                End If

                            Else
                                MessageBox.Show("File type or file version or language error.", "Open Log File", MessageBoxButtons.OK)
                                Exit Sub
                            End If

                            ' Rows are built in a fresh control and swapped in at the end, as
                            ' cmdDelete_Click does for large deletions.
                            Dim l As New CListViewDoubleBuffered
                            l.Location = lv.Location
                            l.Anchor = lv.Anchor
                            l.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {CType(lv.Columns(0).Clone, ColumnHeader), CType(lv.Columns(1).Clone, ColumnHeader), CType(lv.Columns(2).Clone, ColumnHeader), CType(lv.Columns(3).Clone, ColumnHeader), CType(lv.Columns(4).Clone, ColumnHeader)})
                            l.ContextMenuStrip = Me.cmsCalc
                            l.Cursor = System.Windows.Forms.Cursors.Default
                            l.Font = New System.Drawing.Font("Consolas", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
                            l.FullRowSelect = True
                            l.HideSelection = False
                            l.Location = lv.Location
                            l.Size = lv.Size
                            l.Name = "lv"
                            l.TabIndex = 0
                            l.UseCompatibleStateImageBehavior = False
                            l.View = System.Windows.Forms.View.Details

                            If blnLanguageOK Then
                                'read data...
                                lv.Items.Clear()
                                displayUnits = MEAS_UNITS.dBm
                                ' Each remaining line is validated with the same field rules as in
                                ' OpenUsingData, including the strictly-increasing index.
                                If Not strm.EndOfStream Then
                                    Try
                                        Do 'skip over the flag lines...
                                            restofdata = strm.ReadLine
                                            ' Lines starting with "#" are skipped and are not
                                            ' counted as missed; an empty line counts as missed.
                                            If Not restofdata.StartsWith("#") Then
                                                blnOKData = False

                                                strDataValues = restofdata.Trim.Split(vbTab)

                                                If Not IsNothing(strDataValues) Then
                                                    If strDataValues.GetUpperBound(0) = 4 Then

                                                        blnOKData = True
                                                        blnOKData = blnOKData And IsNumeric(strDataValues(0))
                                                        blnOKData = blnOKData And (strDataValues(1).Trim.Length = 6)
                                                        blnOKData = blnOKData And IsDate(strDataValues(2))
                                                        blnOKData = blnOKData And (strDataValues(3).Trim.Length = 11 Or strDataValues(3).Trim.Length = 12)
                                                        blnOKData = blnOKData And IsNumeric(strDataValues(4))
                                                        If blnOKData Then
                                                            Dim strTime() As String = strDataValues(3).Split(":")
                                                            If Not IsNothing(strTime) Then
                                                                If strTime.GetUpperBound(0) = 2 Then
                                                                    blnOKData = blnOKData And IsNumeric(strTime(0).Trim)
                                                                    blnOKData = blnOKData And IsNumeric(strTime(1).Trim)
                                                                    blnOKData = blnOKData And IsNumeric(strTime(2).Trim)
                                                                Else
                                                                    blnOKData = False
                                                                End If
                                                            Else
                                                                blnOKData = False
                                                            End If
                                                        End If


                                                    End If

                                                    If blnOKData Then

                                                        Dim lviCtr As Integer = CInt(strDataValues(0).TrimStart("0"))
                                                        If lviCtr > cntr Then
                                                            cntr = lviCtr
                                                            Dim item As ListViewItem = l.Items.Add(lviCtr.ToString("0000000"))
                                                            ' The value field is parsed as dBm into Tag, which
                                                            ' matches the reset of displayUnits to dBm. A value
                                                            ' saved while watts were shown (engineering or
                                                            ' scientific form, with an "e") is turned into dBm.
                                                            If strDataValues(4).ToLower.Contains("e") Then strDataValues(4) = W2dBm(CDbl(strDataValues(4))).ToString("F3")
                                                            item.Tag = CDbl(strDataValues(4))
                                                            item.SubItems.Add(strDataValues(1))
                                                            item.SubItems.Add(strDataValues(2))
                                                            item.SubItems.Add(strDataValues(3))
                                                            item.SubItems.Add(strDataValues(4))
                                                        End If
                                                    End If
                                                Else
                                                    blnOKData = False
                                                End If

                                                If Not blnOKData Then missedLines += 1

                                                Application.DoEvents()
                                            End If
                                        Loop Until strm.EndOfStream
                                        ' The swap happens only after the loop finishes, so an
                                        ' exception while reading leaves the old lv and its rows
                                        ' in place.
                                        Me.Controls.Remove(Me.Controls.Item("lv"))
                                        lv = Nothing
                                        l.Name = "lv"
                                        lv = l
                                        Me.Controls.Add(lv)
                                    Catch ex As Exception
                                        MessageBox.Show("Error in reading data", "Logger Read File", MessageBoxButtons.OK)
                                    End Try


                                    If missedLines > 0 Then
                                        MessageBox.Show("One or more lines of text were found that did not match the required data format. All such text was ignored.", "Open Log File", MessageBoxButtons.OK, MessageBoxIcon.Error)

                                    End If

                                End If

                            End If
                            End Using

                        Catch ex As Exception
                            MessageBox.Show("Unable to open looger file: " & vbCrLf & vbCrLf & ex.Message, "Open Logger File", MessageBoxButtons.OK, MessageBoxIcon.Error)
                        End Try
                    End If


                    ' Setting blnPaused to False before clicking makes cmdPause_Click take its
                    ' pausing branch, so the logger ends paused with the edit menus enabled after
                    ' a load.
                    blnPaused = False
                    Me.cmdPause.PerformClick()
                    lblCount.Text = lblCount.Tag.ToString & lv.Items.Count.ToString & " Buf: " & pausedDataBuffer.Count.ToString
                Catch ex As Exception
                    MessageBox.Show("File access error. You may be trying to access a file to which you are currently logging. If so, close the logging file and try again.", "Open File", MessageBoxButtons.OK, MessageBoxIcon.Error)

                End Try
            End If
        End If

    End Sub

#End Region

#Region "Print"
    ''' <summary>
    ''' Print state shared by the setup routines and pd_PrintPage: the text, its split lines, the
    ''' next line to print, the font and the document.
    ''' </summary>
    Dim strToPrint As String
    Dim linesToPrint() As String
    Dim indexOfNextLineToPrint As Integer
    Dim printFont As Font
    Dim pd As PrintDocument
    Dim WithEvents ppDlg As PrintPreviewDialog

    ''' <summary>
    ''' Like LVContentsToString, but pads the five columns to widths 8, 8, 12, 14 and 11, with the
    ''' value right-aligned, so the monospaced print lines up in columns.
    ''' </summary>
    Private Function LVContentsToPrintedString() As String
        Dim rslt As String
        Dim sb As New System.Text.StringBuilder
        sb.Clear()
        If Not lv.SelectedItems.Count > 0 Then
            If lv.Items.Count > 0 Then
                For j As Integer = 0 To lv.Items.Count - 1
                    Dim li As ListViewItem = lv.Items.Item(j)
                    sb.AppendLine(li.SubItems(0).Text.PadRight(8) & li.SubItems(1).Text.PadRight(8) & li.SubItems(2).Text.PadRight(12) & li.SubItems(3).Text.PadRight(14) & li.SubItems(4).Text.PadLeft(11))
                Next
            Else
                MessageBox.Show("No items to copy", "Copy Log Data", MessageBoxButtons.OK, MessageBoxIcon.Error)
                rslt = Nothing
                GoTo bye
            End If

        Else
            For Each li As ListViewItem In lv.SelectedItems
                sb.AppendLine(li.SubItems(0).Text.PadRight(8) & li.SubItems(1).Text.PadRight(8) & li.SubItems(2).Text.PadRight(12) & li.SubItems(3).Text.PadRight(14) & li.SubItems(4).Text.PadLeft(11))
            Next

        End If
        rslt = sb.ToString
bye:
        Return rslt
    End Function

    ''' <summary>
    ''' Prepares a print. It gets the text, stops with a message when there is none, sets Consolas
    ''' 8.25, splits the text into lines, resets the line index and sends pd to the printer. The
    ''' printer then calls pd_PrintPage once per page.
    ''' </summary>
    Private Sub PrintListView(pd As PrintDocument)
        Try


            strToPrint = LVContentsToPrintedString()
            ' In VB, an empty string compares equal to Nothing, so this test catches both an empty
            ' result and a missing one.
            If strToPrint = Nothing Then
                MessageBox.Show("Nothing to print", "Print Log Data", MessageBoxButtons.OK)
                Return
            End If
            If strToPrint.Length <= 0 Then
                MessageBox.Show("Nothing to print", "Print Log Data", MessageBoxButtons.OK)
                Exit Sub
            End If

            printFont = New Font("Consolas", 8.25)
            AddHandler pd.PrintPage, AddressOf pd_PrintPage
            linesToPrint = strToPrint.Split(vbCrLf)
            indexOfNextLineToPrint = 0
            pd.Print()
        Catch ex As Exception
            MessageBox.Show(ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Page number drawn at the foot of the next page; it is reset to 1 before each print or
    ''' preview and after the last page.
    ''' </summary>
    Dim pageCntr As Integer = 0

    Private Sub mnuPrintData(sender As System.Object, e As System.EventArgs) Handles PrintToolStripMenuItem.Click
        pd = New PrintDocument()
        pageCntr = 1
        PrintListView(pd)
    End Sub

    ''' <summary>
    ''' Draws one page: a heading and a rule, then as many text lines as fit, then the page number
    ''' two lines below the last line, starting at half the page width. The position is kept in
    ''' indexOfNextLineToPrint, so each call resumes where the previous page stopped.
    ''' </summary>
    Private Sub pd_PrintPage(sender As System.Object, ev As System.Drawing.Printing.PrintPageEventArgs)
        Dim linesPerPage As Single = 0
        Dim yPos As Single = 0
        Dim Count As Integer = 0
        Dim xPos As Single = ev.MarginBounds.Left
        Dim TopMargin As Single = ev.MarginBounds.Top

        Dim aLine As String = Nothing

        ' Three line heights are subtracted from what the margins hold. Example: if the margin
        ' height holds 60 font heights, linesPerPage is 57; Count starts at 2 after the heading
        ' and rule, so Count 2 to 57 gives 56 text lines.
        linesPerPage = ev.MarginBounds.Height() / printFont.GetHeight(ev.Graphics)
        linesPerPage -= 3

        aLine = " Index   SN#      Date         Time            Power".Trim
        yPos = TopMargin + (Count * printFont.GetHeight(ev.Graphics))
        ev.Graphics.DrawString(aLine, printFont, System.Drawing.Brushes.Black, xPos, yPos, New StringFormat())
        Count += 1
        aLine = "------------------------------------------------------".Trim
        yPos = TopMargin + (Count * printFont.GetHeight(ev.Graphics))
        ev.Graphics.DrawString(aLine, printFont, System.Drawing.Brushes.Black, xPos, yPos, New StringFormat())
        Count += 1
        While Count <= linesPerPage And indexOfNextLineToPrint <= linesToPrint.GetUpperBound(0)
            ' Trim also strips any line-break character that the split left on a piece.
            aLine = linesToPrint(indexOfNextLineToPrint).Trim
            If aLine IsNot Nothing Then
                yPos = TopMargin + (Count * printFont.GetHeight(ev.Graphics))
                ev.Graphics.DrawString(aLine, printFont, System.Drawing.Brushes.Black, xPos, yPos, New StringFormat())
                Count += 1
            End If
            indexOfNextLineToPrint += 1
        End While

        yPos = TopMargin + ((Count + 2) * printFont.GetHeight(ev.Graphics))
        aLine = "- " & pageCntr & " -"
        pageCntr += 1
        ev.Graphics.DrawString(aLine, printFont, System.Drawing.Brushes.Black, CSng(ev.PageBounds.Width / 2.0), yPos, New StringFormat())

        ' The last element, after the final line break, holds no text, so stopping at the upper
        ' bound loses no row. After the last page, the index and page counter are reset so the
        ' same text can be printed again, for example from the preview.
        If indexOfNextLineToPrint < linesToPrint.GetUpperBound(0) Then
            ev.HasMorePages = True
        Else
            ev.HasMorePages = False
            indexOfNextLineToPrint = 0
            pageCntr = 1
        End If
    End Sub

    ''' <summary>
    ''' Sets up pd the same way PrintListView does, but hands it to a PrintPreviewDialog, which runs
    ''' pd_PrintPage to render the pages.
    ''' </summary>
    Private Sub PrintPreviewToolStripMenuItem_Click(sender As System.Object, e As System.EventArgs) Handles PrintPreviewToolStripMenuItem.Click
        pd = New PrintDocument()
        AddHandler pd.PrintPage, AddressOf pd_PrintPage
        printFont = New Font("Consolas", 8.25)
        strToPrint = LVContentsToPrintedString()
        If strToPrint = Nothing Then Exit Sub
        linesToPrint = strToPrint.Split(vbCrLf)
        indexOfNextLineToPrint = 0
        pageCntr = 1
        ppDlg = New PrintPreviewDialog
        ppDlg.Document = pd
        ppDlg.ShowDialog()
    End Sub


#End Region

#Region "Context Strip Menu"


    ''' <summary>
    ''' blnEnable is the wanted paused state. The flag is set to its opposite, so the cmdPause click
    ''' flips it to blnEnable and applies the matching menu state. Paused(False) therefore also
    ''' flushes or discards the paused rows.
    ''' </summary>
    Friend Sub Paused(ByVal blnEnable As Boolean)
        blnPaused = Not blnEnable

        cmdPause.PerformClick()

    End Sub


    ''' <summary>
    ''' Converts dBm to watts; 0 dBm is 1 mW, or 0.001 W.
    ''' </summary>
    Private Function dBm2W(dBm As Double) As Double
        Return 10.0 ^ (dBm / 10.0) * 0.001
    End Function

    ''' <summary>
    ''' Inverse conversion: 10·log10 of the power in milliwatts, so 0.0055 W gives 7.404 dBm. Zero
    ''' watts gives negative infinity, and a negative value gives NaN.
    ''' </summary>
    Private Function W2dBm(W As Double) As Double
        Return 10 * (Math.Log10(W / 0.001))
    End Function
    ''' <summary>
    ''' Averages in watts, not in dB. Each Tag is converted with dBm2W, the results are summed and
    ''' divided by the count, and the mean is shown in the current units. Example: 0 dBm and 10 dBm
    ''' are 1 mW and 10 mW, mean 5.5 mW, shown as 7.404 dBm rather than 5.000. It uses the selection
    ''' only when more than one row is selected, otherwise all rows. If no Tag is numeric, 0 / 0
    ''' gives NaN.
    ''' </summary>
    Private Sub CalculateAveragePower(sender As System.Object, e As System.EventArgs) Handles ctxAverage.Click
        Dim total As Double = 0.0
        Dim rslt As Double = 0.0
        Dim cnt As Double = 0
        If lv.Items.Count > 0 Then
            If lv.SelectedItems.Count > 1 Then
                For Each li As ListViewItem In lv.SelectedItems
                    If IsNumeric(li.Tag.ToString) Then
                        total += dBm2W(CDbl(li.Tag.ToString))
                        cnt += 1
                    End If
                Next
            Else
                For Each li As ListViewItem In lv.Items
                    If IsNumeric(li.Tag.ToString) Then
                        total += dBm2W(CDbl(li.Tag.ToString))
                        cnt += 1
                    End If
                Next
            End If
            rslt = total / cnt
            Dim ans As String = Nothing
            Select Case Me.Units
                Case MEAS_UNITS.dBm
                    ans = W2dBm(rslt).ToString("F3") & " dBm"
                Case MEAS_UNITS.W_ENG
                    ans = EngFmt(rslt, 3) & " W"
                Case MEAS_UNITS.W_SCI
                    ans = rslt.ToString("0.00000e0") & " W"
            End Select
            MessageBox.Show("Average power = " & ans, "Average Power", MessageBoxButtons.OK)
        End If
    End Sub

    ''' <summary>
    ''' Finds the largest dBm Tag among the selected rows (when more than one is selected) or all
    ''' rows, starting from -10000. If no Tag exceeds that, -10000 is reported. Because the
    ''' dBm-to-watt conversion is increasing, the dBm maximum converted for display is also the watt
    ''' maximum.
    ''' </summary>
    Private Sub CacluateMaxPower(sender As System.Object, e As System.EventArgs) Handles ctxMax.Click
        Dim maxVal As Double = -10000.0
        If lv.Items.Count > 0 Then
            If lv.SelectedItems.Count > 1 Then
                For Each li As ListViewItem In lv.SelectedItems
                    If IsNumeric(li.Tag.ToString) Then
                        If CDbl(li.Tag.ToString) > maxVal Then
                            maxVal = CDbl(li.Tag.ToString)
                        End If
                    End If
                Next
            Else
                For Each li As ListViewItem In lv.Items
                    If IsNumeric(li.Tag.ToString) Then
                        If CDbl(li.Tag.ToString) > maxVal Then
                            maxVal = CDbl(li.Tag.ToString)
                        End If
                    End If
                Next
            End If

            Dim ans As String = Nothing
            Select Case Me.Units
                Case MEAS_UNITS.dBm
                    ans = maxVal.ToString("F3") & " dBm"
                Case MEAS_UNITS.W_ENG
                    ans = EngFmt(dBm2W(maxVal), 3) & " W"
                Case MEAS_UNITS.W_SCI
                    ans = dBm2W(maxVal).ToString("0.00000e0") & " W"
            End Select
            MessageBox.Show("Maximum power = " & ans, "Maximum Power", MessageBoxButtons.OK)
        End If
    End Sub

    ''' <summary>
    ''' Mirror of CacluateMaxPower: it starts from 1000000 dBm and keeps the smallest Tag.
    ''' </summary>
    Private Sub CalculateMinPower(sender As System.Object, e As System.EventArgs) Handles ctxMinimum.Click
        Dim minVal As Double = 1000000
        If lv.Items.Count > 0 Then
            If lv.SelectedItems.Count > 1 Then
                For Each li As ListViewItem In lv.SelectedItems
                    If IsNumeric(li.Tag.ToString) Then
                        If CDbl(li.Tag.ToString) < minVal Then
                            minVal = CDbl(li.Tag.ToString)
                        End If
                    End If
                Next
            Else
                For Each li As ListViewItem In lv.Items
                    If IsNumeric(li.Tag.ToString) Then
                        If CDbl(li.Tag.ToString) < minVal Then
                            minVal = CDbl(li.Tag.ToString)
                        End If
                    End If
                Next
            End If
            Dim ans As String = Nothing
            Select Case Me.Units
                Case MEAS_UNITS.dBm
                    ans = minVal.ToString("F3") & " dBm"
                Case MEAS_UNITS.W_ENG
                    ans = EngFmt(dBm2W(minVal), 3) & " W"
                Case MEAS_UNITS.W_SCI
                    ans = dBm2W(minVal).ToString("0.00000e0") & " W"
            End Select
            MessageBox.Show("Minimum power = " & ans, "Minimum Power", MessageBoxButtons.OK)
        End If
    End Sub

    ''' <summary>
    ''' The context-menu items forward to the main menu items, so each action has one
    ''' implementation.
    ''' </summary>
    Private Sub ctxCut_Click(sender As System.Object, e As System.EventArgs) Handles ctxCut.Click
        CutToolStripMenuItem.PerformClick()
    End Sub

    Private Sub ctxCopy_Click(sender As System.Object, e As System.EventArgs) Handles ctxCopy.Click
        CopyToolStripMenuItem.PerformClick()
    End Sub

    Private Sub ctxDel_Click(sender As System.Object, e As System.EventArgs) Handles ctxDel.Click
        DeleteToolStripMenuItem.PerformClick
    End Sub

    Private Sub CutToolStripMenuItem_Click_1(sender As System.Object, e As System.EventArgs) Handles CutToolStripMenuItem.Click
        CopyToolStripMenuItem.PerformClick()
        DeleteToolStripMenuItem.PerformClick()
    End Sub

    Private Sub UnselectAllToolStripMenuItem_Click(sender As System.Object, e As System.EventArgs)

    End Sub

    ''' <summary>
    ''' Clearing SelectedItems deselects every row.
    ''' </summary>
    Private Sub UnselectAllToolStripMenuItem_Click_1(sender As System.Object, e As System.EventArgs) Handles UnselectAllToolStripMenuItem.Click
        lv.SelectedItems.Clear()
    End Sub

    Private Sub ExitToolStripMenuItem_Click(sender As System.Object, e As System.EventArgs) Handles ExitToolStripMenuItem.Click
        Me.Close()
    End Sub



#End Region

#Region "AddNewestUpdates"

    ''' <summary>
    ''' Moves every queued row into lv on the UI thread. When called from the timer thread, it
    ''' re-posts itself with BeginInvoke and returns at once. On the UI thread it copies each row,
    ''' rendering column 4 from Tag in the current units, updates the count, optionally scrolls to
    ''' the last row and empties the queue. The lock is held throughout, so NewData waits instead of
    ''' adding to a list that is being enumerated.
    ''' </summary>
    Private Sub AddNewestUpdates()
        If Me.InvokeRequired Then
            Dim d As New updateList(AddressOf AddNewestUpdates)
            Me.BeginInvoke(d)
        Else
            SyncLock updateDataBuffer
                lv.SuspendLayout()
                For Each lvi As ListViewItem In updateDataBuffer
                    Dim newitem As ListViewItem = lv.Items.Add(lvi.Text)
                    newitem.Tag = CDbl(lvi.Tag)
                    newitem.SubItems.Add(lvi.SubItems(1).Text)
                    newitem.SubItems.Add(lvi.SubItems(2).Text)
                    newitem.SubItems.Add(lvi.SubItems(3).Text)
                    Select Case displayUnits
                        Case MEAS_UNITS.dBm
                            newitem.SubItems.Add(CDbl(lvi.Tag).ToString("F3"))
                        Case MEAS_UNITS.W_ENG
                            Dim v As Double = 10.0 ^ (CDbl(lvi.Tag) / 10.0) * 0.001
                            newitem.SubItems.Add(EngFmt(v, 4))
                        Case MEAS_UNITS.W_SCI
                            Dim v As Double = 10.0 ^ (CDbl(lvi.Tag) / 10.0) * 0.001
                            newitem.SubItems.Add(v.ToString("0.00000e0"))
                    End Select
                Next
                lblCount.Text = lblCount.Tag.ToString & lv.Items.Count.ToString

                If blnShowMostRecent Then
                    lv.EnsureVisible(lv.Items.Count - 1)
                End If
                updateDataBuffer.Clear()
                lv.ResumeLayout()
            End SyncLock
        End If


    End Sub

    ''' <summary>
    ''' Runs every UPDATE_INTERVAL ms on a pool thread; when the queue is empty, no marshalling to
    ''' the UI thread takes place.
    ''' </summary>
    Private Sub updateTmr_Elapsed(sender As Object, e As System.Timers.ElapsedEventArgs) Handles updateTmr.Elapsed
        If updateDataBuffer.Count > 0 Then
            AddNewestUpdates()
        End If
    End Sub
#End Region

    ''' <summary>
    ''' Selects the single row with the largest Tag among the selected rows (when more than one is
    ''' selected) or all rows, and scrolls to it. The strict comparison keeps the first of equal
    ''' values. Any previous selection is cleared even when no row qualifies.
    ''' </summary>
    Private Sub FindMaximumToolStripMenuItem_Click(sender As System.Object, e As System.EventArgs) Handles ctxSelectMaximum.Click
        Dim maxVal As Double = -10000.0
        Dim maxItem As ListViewItem = Nothing
        If lv.Items.Count > 0 Then
            If lv.SelectedItems.Count > 1 Then
                For Each li As ListViewItem In lv.SelectedItems
                    If IsNumeric(li.Tag.ToString) Then
                        If CDbl(li.Tag.ToString) > maxVal Then
                            maxVal = CDbl(li.Tag.ToString)
                            maxItem = li
                        End If
                    End If
                Next
            Else
                For Each li As ListViewItem In lv.Items
                    If IsNumeric(li.Tag.ToString) Then
                        If CDbl(li.Tag.ToString) > maxVal Then
                            maxVal = CDbl(li.Tag.ToString)
                            maxItem = li
                        End If
                    End If
                Next
            End If
        End If
        lv.SelectedItems.Clear()
        If Not IsNothing(maxItem) Then
            maxItem.Selected = True
            maxItem.EnsureVisible()
        End If
    End Sub

    ''' <summary>
    ''' Same as the maximum search, but keeps the smallest Tag, starting from 1000000.
    ''' </summary>
    Private Sub FindMinimumToolStripMenuItem_Click(sender As System.Object, e As System.EventArgs) Handles ctxSelectMinimum.Click
        Dim minVal As Double = 1000000
        Dim minItem As ListViewItem = Nothing
        If lv.Items.Count > 0 Then
            If lv.SelectedItems.Count > 1 Then
                For Each li As ListViewItem In lv.SelectedItems
                    If IsNumeric(li.Tag.ToString) Then
                        If CDbl(li.Tag.ToString) < minVal Then
                            minVal = CDbl(li.Tag.ToString)
                            minItem = li
                        End If
                    End If
                Next
            Else
                For Each li As ListViewItem In lv.Items
                    If IsNumeric(li.Tag.ToString) Then
                        If CDbl(li.Tag.ToString) < minVal Then
                            minVal = CDbl(li.Tag.ToString)
                            minItem = li
                        End If
                    End If
                Next
            End If
        End If
        lv.SelectedItems.Clear()
        If Not IsNothing(minItem) Then
            minItem.Selected = True
            minItem.EnsureVisible()
        End If
    End Sub

    ''' <summary>
    ''' Keeps the columns filling the client width less 5 pixels. The first call sets fixed widths;
    ''' later calls scale each column by its share of the current total. Example: widths 60, 67, 85,
    ''' 90 and 95 sum to 397, so at a new width of 495 column 0 becomes CInt(60 / 397 * 495) = 75.
    ''' The Static locals persist per form instance, and blnResizing stops column changes from
    ''' re-entering this handler.
    ''' </summary>
    Private Sub lv_Resize(sender As Object, e As System.EventArgs) Handles lv.Resize
        Static colset As Boolean = True
        Static blnResizing As Boolean = False
        If Not blnResizing Then
            blnResizing = True
            Dim wSum As Double = 0.0
            Dim originalColumnWidths As Double()
            Dim newClientWidth As Double = 0.0
            newClientWidth = lv.ClientRectangle.Width - 5

            If colset Then
                lv.Columns(0).Width = 60
                lv.Columns(1).Width = 67
                lv.Columns(2).Width = 85
                lv.Columns(3).Width = 90
                lv.Columns(4).Width = 95
                colset = False
            Else
                For Each col As System.Windows.Forms.ColumnHeader In lv.Columns
                    wSum += col.Width
                Next
                ReDim originalColumnWidths(lv.Columns.Count - 1)
                For i As Integer = 0 To lv.Columns.Count - 1
                    originalColumnWidths(i) = (lv.Columns(i).Width / wSum)
                Next
                For i As Integer = 0 To lv.Columns.Count - 1
                    lv.Columns(i).Width = CInt(originalColumnWidths(i) * newClientWidth)
                Next
            End If
            blnResizing = False
        End If

    End Sub

    ''' <summary>
    ''' Shows the selection count after the label's Tag prefix, or clears the label when nothing is
    ''' selected.
    ''' </summary>
    Private Sub lv_SelectedIndexChanged(sender As Object, e As System.EventArgs) Handles lv.SelectedIndexChanged
        If lv.SelectedItems.Count > 0 Then
            lblSelectedCount.Text = lblSelectedCount.Tag.ToString & lv.SelectedItems.Count.ToString
        Else
            lblSelectedCount.Text = Nothing
        End If
    End Sub

    Private Sub frmLogger_Load(sender As System.Object, e As System.EventArgs) Handles MyBase.Load
        PopulateIcon(Me)
    End Sub

End Class
