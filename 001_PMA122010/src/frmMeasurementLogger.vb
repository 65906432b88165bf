' Logs derived measurement readings from a connected measurement window into a seven-column list
' view, and lets the user pause, copy, cut, delete, save, reload and print the rows. While live,
' each NewData event builds a row in updateDataBuffer under a lock, and a 500 ms
' System.Timers.Timer drains that buffer onto the list view through BeginInvoke. While paused,
' readings collect in pausedDataBuffer and are appended or dropped when the user resumes. The
' counter cntr numbers every row and is shared by live, held and reloaded data. The file and edit
' menu items are enabled only while paused. Saved logs carry a two-line header with the culture
' name, and loading refuses files whose culture does not match.
Imports System.Threading

Public Class frmMeasurementLogger
    Implements IDerivedMeasurementSink

    Private Declare Function LockWindowUpdate Lib "user32" (ByVal hwndLock As Long) As Long

    ''' <summary>
    ''' Drain period of updateTmr in milliseconds, so live rows reach the list view in batches at
    ''' most about twice a second.
    ''' </summary>
    Private Const UPDATE_INTERVAL = 500.0# ' milliseconds
    Private Const PAUSE_STRING = "Pause"

    ''' <summary>
    ''' Header name and version of the older log format; OpenToolStripMenuItem_Click accepts a first
    ''' line containing both, but only under an English culture, while cmdSaveDataToTextFile_Click
    ''' writes the 1.1 header instead.
    ''' </summary>
    Private FILE_TYPE_NAME_1 As String = "PMA-12 Measurement Log"
    Private FILE_TYPE_VERSION_1 As String = "1.0"
    ''' <summary>
    ''' True while readings are diverted into pausedDataBuffer; cmdPause_Click flips it after
    ''' updating the menus, so inside that handler it still holds the old state.
    ''' </summary>
    Private blnPaused As Boolean = False

    Public Enum MEAS_UNITS
        dBm = 0
        W_ENG
        W_SCI
    End Enum

    Public Enum DISPLAY_FONT
        FIXED_PITCH = 0
        VARIABLE_PITCH
    End Enum

    ''' <summary>
    ''' Sources added through AddSource; it is created on first use and stays Nothing until then,
    ''' which the FormClosing handler checks for.
    ''' </summary>
    Private MS As Collection
    ''' <summary>
    ''' Running row number shown in the first column as seven digits; live and held rows both take
    ''' the next value, and loading a file or discarding the pause buffer resets it to the last
    ''' displayed number.
    ''' </summary>
    Private cntr As Integer = 0
    ''' <summary>
    ''' Declared WithEvents so the Handles clauses below attach to whichever window is assigned and
    ''' detach from the previous one on each assignment.
    ''' </summary>
    Private WithEvents _measWindow As IMeasurementWindow

    ''' <summary>
    ''' A value of -1 means no id has been taken yet; SetText fills it from frmMain.NextDummyId the
    ''' first time it runs.
    ''' </summary>
    Friend windowIndex As Integer = -1

    Public Delegate Sub updateList()
    ''' <summary>
    ''' Rows built on the event thread wait here until the timer moves them into lv; every add and
    ''' every drain happens inside SyncLock updateDataBuffer.
    ''' </summary>
    Private updateDataBuffer As New List(Of ListViewItem)
    ''' <summary>
    ''' Rows that arrive while paused; emptied only when the user resumes, either into lv or
    ''' discarded.
    ''' </summary>
    Private pausedDataBuffer As New List(Of ListViewItem)

    Private blnShowMostRecent As Boolean = False

    Friend displayUnits As MEAS_UNITS = MEAS_UNITS.dBm
    Friend WithEvents updateTmr As System.Timers.Timer

    ''' <summary>
    ''' Scales val by powers of 1000 until the mantissa lies in [1, 1000) and appends the exponent
    ''' as a two-digit multiple of three. For example 12340 with res 2 is divided once to 12.34 and
    ''' returns 12.34e03, and 0.005 is multiplied once to 5 and returns 5.00e-03. NaN returns its
    ''' own string before either loop runs.
    ''' </summary>
    Private Function EngFmt(ByVal val As Double, ByVal res As Integer) As String
        Dim exponent As Integer = 0
        If Double.IsNaN(val) Then
            Return Double.NaN.ToString
        End If
        If val >= 1 Then
            Do Until val < 1000
                val /= 1000
                exponent += 3
            Loop
        Else
            Do Until val >= 1.0#
                val *= 1000
                exponent -= 3
            Loop
        End If
        Return val.ToString("F" & res.ToString) & "e" & exponent.ToString("00")
    End Function

    Private _initLocation As Point
    ''' <summary>
    ''' Only stored here; frmLogger_Shown applies it to Location once the form is shown.
    ''' </summary>
    Friend WriteOnly Property InitialLocation()
        Set(ByVal value)
            _initLocation = value
        End Set
    End Property

    Private shuttingDown As Boolean = False
    Private slObject As New Object

    ''' <summary>
    ''' Builds the caption from this logger's own index and, when the source is a frmMeasurement,
    ''' that window's index: logger 3 fed by window 1 gets "Derived Measurement Logger [3]: [1]".
    ''' Any other source type, or none, shows "Unassigned".
    ''' </summary>
    Private Sub SetText()
        If windowIndex < 0 Then
            windowIndex = CInt(frmMain.NextDummyId)
        End If
        Dim connectedIdx As String
        connectedIdx = ""
        If IsNothing(_measWindow) Then
            connectedIdx = "Unassigned"
        ElseIf TypeOf _measWindow Is frmMeasurement Then
            connectedIdx = "[" & CType(_measWindow, frmMeasurement).windowIndex & "]"
        Else
            connectedIdx = "Unassigned"
        End If
        Text = "Derived Measurement Logger [" & windowIndex.ToString & "]: " & connectedIdx

    End Sub
    ''' <summary>
    ''' Raised by the source as it goes away; clearing _measWindow also releases the Handles-bound
    ''' events before the caption is refreshed.
    ''' </summary>
    Private Sub _measWindow_Disconnect(ByVal source As frmMeasurement) Handles _measWindow.Disconnect
        _measWindow = Nothing
        SetText()
    End Sub

    ''' <summary>
    ''' Runs on the caller's thread for each reading. The Static lastMeas is shared by every call to
    ''' this handler, so idx must strictly increase across all sources feeding this logger: after
    ''' idx 7, a later 7 or 5 is dropped. Readings during shutdown are ignored, the first reading
    ''' adopts its sender as _measWindow when none is set, and any exception while building the row
    ''' is swallowed, so that reading simply vanishes.
    ''' </summary>
    Private Sub _measWindow_NewData(ByVal source As frmMeasurement, ByVal type As TypesOfMeasurements, ByVal incSN As String, ByVal refSN As String, ByVal value As Double, ByVal idx As Integer) Handles _measWindow.NewData
        Static lastMeas As Long = 0
        Dim [DECIMAL] As String
        ' The time column joins seconds and milliseconds with the current culture's decimal
        ' separator, giving 9:05:07.123 under a culture that uses a dot, which is why saved files
        ' record the culture name.
        [DECIMAL] = System.Globalization.CultureInfo.CurrentCulture.NumberFormat.NumberDecimalSeparator
        If shuttingDown = True Then
            Exit Sub
        End If
        If idx <= lastMeas Then
            Exit Sub
        End If
        lastMeas = idx
        Try
            ' While paused the row goes to pausedDataBuffer without taking the lock, and the count
            ' label shows both totals, ending in "Buf: 5" after five held rows.
            If blnPaused Then
                Dim lvI As New ListViewItem
                Dim nowTime As DateTime = Now
                If IsNothing(_measWindow) Then
                    Me.MeasurementWindow = CType(source, frmMeasurement)
                End If
                cntr += 1
                ' Column order is the seven-digit index, the value with six decimals (12.5 becomes
                ' 12.500000), the measurement type, the incident and reflected serial numbers, the
                ' date and the time; every copy, save, print and reload routine assumes exactly
                ' these seven columns.
                lvI.Text = cntr.ToString("0000000")
                lvI.SubItems.Add(value.ToString("###0.000000"))
                lvI.SubItems.Add(type.ToString)
                lvI.SubItems.Add(incSN.ToString)
                lvI.SubItems.Add(refSN.ToString)
                lvI.SubItems.Add(nowTime.ToShortDateString)
                lvI.SubItems.Add(nowTime.ToString("H:mm:ss") & [DECIMAL] & nowTime.Millisecond.ToString("D3"))
                pausedDataBuffer.Add(lvI)
                lblCount.Text = lblCount.Tag.ToString & lv.Items.Count.ToString & " Buf: " & pausedDataBuffer.Count.ToString
                Exit Sub
            End If

            ' This must be an actual measurement window
            If Not TypeOf source Is frmMeasurement Then
                Debugger.Break()
            End If
            ' Otherwise go ahead and add a new data point....
            ' Avoid multi-threaded access to the updateDataBuffer
            SyncLock (updateDataBuffer)
                ' This lock pairs with the one in AddNewestUpdates, so a row can never be added
                ' between the timer's copy loop and its Clear, where it would be lost.
                Dim lvI As New ListViewItem
                Dim nowTime As DateTime = Now
                If IsNothing(_measWindow) Then
                    Me.MeasurementWindow = CType(source, frmMeasurement)
                End If
                cntr += 1
                lvI.Text = cntr.ToString("0000000")
                lvI.SubItems.Add(value.ToString("###0.000000"))
                lvI.SubItems.Add(type.ToString)
                lvI.SubItems.Add(incSN.ToString)
                lvI.SubItems.Add(refSN.ToString)
                lvI.SubItems.Add(nowTime.ToShortDateString)
                lvI.SubItems.Add(nowTime.ToString("H:mm:ss") & [DECIMAL] & nowTime.Millisecond.ToString("D3"))
                updateDataBuffer.Add(lvI)
            End SyncLock
        Catch ex As Exception
            ' Just discard
        End Try
    End Sub

    ''' <summary>
    ''' Assigning through this property, unlike writing _measWindow directly, also refreshes the
    ''' caption.
    ''' </summary>
    Friend Property MeasurementWindow() As IMeasurementWindow
        Get
            Return _measWindow
        End Get
        Set(ByVal value As IMeasurementWindow)
            _measWindow = value
            SetText()
        End Set
    End Property


    ' If this sink is connected to a measurement
    ' source, it gets routed here....
    Friend Sub NewData(ByVal source As IMeasurementSource, ByVal value As Double)
        ' Direct path for an IMeasurementSource: writes a five-column row (index, source SN, value
        ' to three decimals, date, time) straight into lv and scrolls to it, bypassing both
        ' buffers and the timer. While paused the reading is dropped rather than held, and cntr
        ' advances only for readings that are kept.
        Dim [DECIMAL] As String
        [DECIMAL] = System.Globalization.CultureInfo.CurrentCulture.NumberFormat.NumberDecimalSeparator
        If blnPaused Then Exit Sub

        Dim nowTime As DateTime = Now
        cntr += 1
        Dim lvI As ListViewItem = lv.Items.Add(cntr.ToString("0000000"))
        lvI.SubItems.Add(source.SN)
        lvI.SubItems.Add(value.ToString("F3"))
        lvI.SubItems.Add(nowTime.ToShortDateString)
        lvI.SubItems.Add(nowTime.ToString("H:mm:ss") & [DECIMAL] & nowTime.Millisecond.ToString("D3"))
        lv.EnsureVisible(lv.Items.Count - 1)

    End Sub

    ''' <summary>
    ''' Acts on the current _measWindow: unhooks its NewData event, clears it and refreshes the
    ''' caption; returns at once when no window is set, and leaves MS unchanged.
    ''' </summary>
    Public Sub RemoveSource(ByVal source As IMeasurementWindow) Implements IDerivedMeasurementSink.RemoveSource
        If IsNothing(_measWindow) Then
            Exit Sub
        End If
        RemoveHandler _measWindow.NewData, AddressOf _measWindow_NewData
        _measWindow = Nothing
        SetText()
    End Sub
    Private _dataSource As IMeasurementWindow

    ''' <summary>
    ''' Creates MS on first use, records the source and attaches the same handler used for
    ''' _measWindow; the source becomes _measWindow only when its first reading arrives and no
    ''' window is set yet.
    ''' </summary>
    Public Sub AddSource(ByVal source As IMeasurementWindow) Implements IDerivedMeasurementSink.AddSource
        If IsNothing(MS) Then
            MS = New Collection
        End If
        _dataSource = source
        MS.Add(source)
        AddHandler _dataSource.NewData, AddressOf _measWindow_NewData
    End Sub

    ''' <summary>
    ''' Returns the collection itself, which is Nothing before the first AddSource.
    ''' </summary>
    Public Function Sources() As Collection Implements IDerivedMeasurementSink.Sources
        Return MS
    End Function

    ''' <summary>
    ''' Toggles between live and paused. Resuming, while blnPaused is still True, disables the file
    ''' and edit menus and either appends the held rows, when Add Buffered Data is checked, or drops
    ''' them. Pausing sets the button caption from its Tag and enables those menus. The flag flips
    ''' only after both branches.
    ''' </summary>
    Private Sub cmdPause_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdPause.Click
        If blnPaused Then
            cmdPause.Text = PAUSE_STRING
            OpenToolStripMenuItem.Enabled = False
            SaveToolStripMenuItem.Enabled = False
            PrintToolStripMenuItem.Enabled = False
            PrintPreviewToolStripMenuItem.Enabled = False
            CutToolStripMenuItem.Enabled = False
            CopyToolStripMenuItem.Enabled = False
            DeleteToolStripMenuItem.Enabled = False
            SelectAllToolStripMenuItem.Enabled = False
            UnselectAllToolStripMenuItem.Enabled = False
            SensorsToolStripMenuItem.Enabled = False
            UnitsToolStripMenuItem.Enabled = False
            FontToolStripMenuItem.Enabled = False

            If pausedDataBuffer.Count > 0 Then
                lv.SuspendLayout()
                ' If buffered rows are discarded, cntr is reset to the last shown row's index so
                ' numbering resumes without a gap. For example, with rows up to 10 shown and rows 11
                ' to 15 buffered, the next row is numbered 11 again.
                If AddBufferedDataToolStripMenuItem.Checked = True Then
                    ' Held rows keep the numbers they were given on arrival, so appending them
                    ' continues the sequence that was visible before the pause.
                    For Each pausedLvI As ListViewItem In pausedDataBuffer
                        Dim lvI As ListViewItem = lv.Items.Add(pausedLvI.Text)
                        lvI.Tag = CType(pausedLvI.Tag, Double)
                        lvI.SubItems.Add(pausedLvI.SubItems(1).Text)
                        lvI.SubItems.Add(pausedLvI.SubItems(2).Text)
                        lvI.SubItems.Add(pausedLvI.SubItems(3).Text)
                        lvI.SubItems.Add(pausedLvI.SubItems(4).Text)
                        lvI.SubItems.Add(pausedLvI.SubItems(5).Text)
                        lvI.SubItems.Add(pausedLvI.SubItems(6).Text)
                    Next
                Else
                    ' Just adjust the counter....
                    cntr = If(lv.Items.Count = 0, 0, CInt(lv.Items(lv.Items.Count - 1).Text))
                End If
                ' Whichever branch ran, the buffer is emptied and the count label loses its "Buf:"
                ' suffix.
                pausedDataBuffer.Clear()
                lblCount.Text = lblCount.Tag.ToString & lv.Items.Count.ToString
                lv.ResumeLayout()
            End If
        Else
            cmdPause.Text = cmdPause.Tag.ToString
            OpenToolStripMenuItem.Enabled = True
            SaveToolStripMenuItem.Enabled = True
            PrintToolStripMenuItem.Enabled = True
            PrintPreviewToolStripMenuItem.Enabled = True
            CutToolStripMenuItem.Enabled = True
            CopyToolStripMenuItem.Enabled = True
            DeleteToolStripMenuItem.Enabled = True
            SelectAllToolStripMenuItem.Enabled = True
            UnselectAllToolStripMenuItem.Enabled = True
            SensorsToolStripMenuItem.Enabled = True
            UnitsToolStripMenuItem.Enabled = True
            FontToolStripMenuItem.Enabled = True
        End If
        blnPaused = Not blnPaused
    End Sub

    ''' <summary>
    ''' Focuses the list first so the selection highlight is visible; an empty list returns early.
    ''' </summary>
    Private Sub cmdSelectAll_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdSelectAll.Click, SelectAllToolStripMenuItem.Click
        If lv.Items.Count <= 0 Then
            Exit Sub
        End If
        lv.Focus()
        lv.Items.Item(0).Selected = True
        For Each li As ListViewItem In lv.Items : li.Selected = True : Next
    End Sub

    ''' <summary>
    ''' With fewer than 50 selected rows, removes them in place. From 50 up, builds a fresh
    ''' CListViewDoubleBuffered with the same bounds and cloned columns, copies only unselected rows
    ''' into it and swaps it into Controls. The replacement must keep the name "lv", because
    ''' Controls.Item("lv") is how the current list is found on the next rebuild. With nothing
    ''' selected, nothing happens.
    ''' </summary>
    Private Sub cmdDelete_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdDelete.Click, DeleteToolStripMenuItem.Click
        Dim numToRemove As Integer = 0
        numToRemove = lv.Items.Count
        If lv.SelectedItems.Count <= 0 Then
            Exit Sub
        End If
        If lv.SelectedItems.Count < 50 Then
            lv.SuspendLayout()
            For Each item As ListViewItem In lv.SelectedItems
                lv.Items.RemoveAt(item.Index)
            Next
            lv.ResumeLayout()
        Else
            ' Too slow if there are many items...
            Dim newLv As New CListViewDoubleBuffered
            newLv.Location = lv.Location
            newLv.Size = lv.Size
            newLv.Anchor = lv.Anchor
            newLv.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {CType(Me.lv.Columns.Item(0).Clone, System.Windows.Forms.ColumnHeader), CType(Me.lv.Columns.Item(1).Clone, System.Windows.Forms.ColumnHeader), CType(Me.lv.Columns.Item(2).Clone, System.Windows.Forms.ColumnHeader), CType(Me.lv.Columns.Item(3).Clone, System.Windows.Forms.ColumnHeader), CType(Me.lv.Columns.Item(4).Clone, System.Windows.Forms.ColumnHeader), CType(Me.lv.Columns.Item(5).Clone, System.Windows.Forms.ColumnHeader), CType(Me.lv.Columns.Item(6).Clone, System.Windows.Forms.ColumnHeader)})
            newLv.Cursor = System.Windows.Forms.Cursors.Default
            newLv.Font = New System.Drawing.Font("Consolas", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
            newLv.FullRowSelect = True
            newLv.HideSelection = False
            newLv.Location = lv.Location
            newLv.Size = lv.Size
            newLv.Name = "lv"
            newLv.TabIndex = 0
            newLv.UseCompatibleStateImageBehavior = False
            newLv.View = System.Windows.Forms.View.Details
            ' Each kept row is rebuilt field by field with its Tag, so the new list holds the same
            ' seven columns in the same order.
            For Each item As ListViewItem In lv.Items
                If Not item.Selected Then
                    Dim newIt As ListViewItem = New ListViewItem(item.Text)
                    newIt.Tag = item.Tag
                    newIt.SubItems.Add(item.SubItems.Item(1).Text)
                    newIt.SubItems.Add(item.SubItems.Item(2).Text)
                    newIt.SubItems.Add(item.SubItems.Item(3).Text)
                    newIt.SubItems.Add(item.SubItems.Item(4).Text)
                    newIt.SubItems.Add(item.SubItems.Item(5).Text)
                    newIt.SubItems.Add(item.SubItems.Item(6).Text)
                    newLv.Items.Add(newIt)
                End If
            Next

            Me.Controls.Remove(Me.Controls.Item("lv"))
            lv = Nothing
            newLv.Name = "lv"
            lv = newLv
            Me.Controls.Add(lv)

        End If
    End Sub

    ''' <summary>
    ''' Copies the selected rows, or every row when none is selected, as tab-separated lines ending
    ''' in a tab. The clipboard is cleared before the length check, so an empty list both clears it
    ''' and shows "Nothing to copy".
    ''' </summary>
    Private Sub cmdCopy_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdCopy.Click, CopyToolStripMenuItem.Click
        Dim itemCount As Integer
        Dim sb As New System.Text.StringBuilder
        sb.Clear()
        If lv.SelectedItems.Count <= 0 Then
            ' Nothing selected means copy all....
            For ix As Integer = 0 To lv.Items.Count - 1
                Dim lvI As ListViewItem = lv.Items.Item(ix)
                sb.AppendLine(lvI.SubItems.Item(0).Text & vbTab & _
                 lvI.SubItems.Item(1).Text & vbTab & _
                 lvI.SubItems.Item(2).Text & vbTab & _
                 lvI.SubItems.Item(3).Text & vbTab & _
                 lvI.SubItems.Item(4).Text & vbTab & _
                 lvI.SubItems.Item(5).Text & vbTab & _
                 lvI.SubItems.Item(6).Text & vbTab)
            Next
        Else
            For Each item As ListViewItem In lv.SelectedItems
                sb.AppendLine(item.SubItems.Item(0).Text & vbTab & _
                 item.SubItems.Item(1).Text & vbTab & _
                 item.SubItems.Item(2).Text & vbTab & _
                 item.SubItems.Item(3).Text & vbTab & _
                 item.SubItems.Item(4).Text & vbTab & _
                 item.SubItems.Item(5).Text & vbTab & _
                 item.SubItems.Item(6).Text & vbTab)
            Next
        End If
        System.Windows.Forms.Clipboard.Clear()
        If sb.Length < 1 Then
            MessageBox.Show("Nothing to copy", "Derived Measurements", MessageBoxButtons.OK, MessageBoxIcon.Information)
        Else
            System.Windows.Forms.Clipboard.SetText(sb.ToString)
        End If
    End Sub

    ''' <summary>
    ''' Detaches every source held in MS, restores the caption stored in the form's Tag and empties
    ''' MS.
    ''' </summary>
    Private Sub cmdSensors_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Dim parent As frmMain = CType(MdiParent, frmMain)
        For Each iMS As IMeasurementSource In MS
            RemoveSource(iMS)
        Next
        Me.Text = Me.Tag.ToString
        MS.Clear()

    End Sub

    ''' <summary>
    ''' shuttingDown is set before detaching, so readings that still arrive return at once; only
    ''' items in MS that are IMeasurementSource are passed to RemoveSource.
    ''' </summary>
    Private Sub frmMeasWindowLogger_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        shuttingDown = True
        SyncLock slObject
            If Not IsNothing(MS) Then
                For Each o As Object In MS
                    If TypeOf o Is IMeasurementSource Then
                        RemoveSource(CType(o, IMeasurementSource))
                    End If
                Next
            End If
        End SyncLock

    End Sub

    ''' <summary>
    ''' The timer is created only once the form is shown, so no drain is attempted earlier.
    ''' System.Timers.Timer raises Elapsed on a thread-pool thread, which is why AddNewestUpdates
    ''' marshals to the UI thread.
    ''' </summary>
    Private Sub frmLogger_Shown(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Shown
        updateTmr = New System.Timers.Timer
        updateTmr.AutoReset = True
        updateTmr.Interval = UPDATE_INTERVAL
        updateTmr.Enabled = True
        Me.Location = _initLocation
        SetText()
    End Sub

    Private Sub cmdSaveDataToTextFile_Click(ByVal sender As System.Object, ByVal e As EventArgs) Handles SaveToolStripMenuItem.Click, cmdSaveDataToTextFile.Click
        Dim ix As Integer

        ' Proposes a name from the dialog's Tag plus the current date, time and milliseconds, with
        ' slashes, backslashes, spaces and colons turned into underscores so the result is a
        ' usable file name.
        SaveFileDialog1.FileName = SaveFileDialog1.Tag.ToString & Now.ToShortDateString.Replace("/", "_").Replace("\", "_").Replace(" ", "_") & "__" & Now.ToShortTimeString.Replace(":", "_").Replace(" ", "_") & "_" & Now.Millisecond.ToString & ".txt"
        If SaveFileDialog1.ShowDialog() <> Windows.Forms.DialogResult.OK Then
            Exit Sub
        End If

        Dim sb As New System.Text.StringBuilder
        Dim saveSelected As Boolean = False

        sb.Clear()
        ' These two header lines are what OpenToolStripMenuItem_Click checks: the 1.1 version
        ' line, then "LANG 1.1:" followed by the current culture name.
        sb.AppendLine("PMA-12 Measurement Log 1.1")
        sb.AppendLine("LANG 1.1:" & Threading.Thread.CurrentThread.CurrentCulture.Name)
        ' The user chooses between the selection and all rows only when something is selected;
        ' rows are then written tab-separated like Copy, overwriting any existing file.
        If lv.SelectedItems.Count > 0 Then
            If MessageBox.Show("Save selected items (Yes) or all times (No)?", "Save to File", MessageBoxButtons.YesNo, MessageBoxIcon.Question) = DialogResult.Yes Then
                saveSelected = True
            End If
        End If

        If saveSelected Then
            For Each item As ListViewItem In lv.SelectedItems
                sb.AppendLine(item.SubItems.Item(0).Text & vbTab & _
                 item.SubItems.Item(1).Text & vbTab & _
                 item.SubItems.Item(2).Text & vbTab & _
                 item.SubItems.Item(3).Text & vbTab & _
                 item.SubItems.Item(4).Text & vbTab & _
                 item.SubItems.Item(5).Text & vbTab & _
                 item.SubItems.Item(6).Text & vbTab)
            Next
        Else
            For ix = 0 To lv.Items.Count - 1
                Dim lvI As ListViewItem = lv.Items.Item(ix)
                sb.AppendLine(lvI.SubItems.Item(0).Text & vbTab & _
                 lvI.SubItems.Item(1).Text & vbTab & _
                 lvI.SubItems.Item(2).Text & vbTab & _
                 lvI.SubItems.Item(3).Text & vbTab & _
                 lvI.SubItems.Item(4).Text & vbTab & _
                 lvI.SubItems.Item(5).Text & vbTab & _
                 lvI.SubItems.Item(6).Text & vbTab)
            Next
        End If
        Using sw As New System.IO.StreamWriter(SaveFileDialog1.FileName, False)
            sw.Write(sb.ToString)
        End Using
    End Sub

    ''' <summary>
    ''' Runs the Copy and Delete handlers in that order through their menu items, so selected rows
    ''' reach the clipboard before removal; with none selected, all rows are copied and none
    ''' deleted.
    ''' </summary>
    Private Sub CutToolStripMenuItem_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles CutToolStripMenuItem.Click
        CopyToolStripMenuItem.PerformClick()
        DeleteToolStripMenuItem.PerformClick()
    End Sub

    ''' <summary>
    ''' Asks before discarding existing rows, then checks the header. A first line with the older
    ''' name and 1.0 is accepted only under a culture name containing "en"; a 1.1 header needs its
    ''' second line to contain the current culture name, so a file saved under en-US is rejected
    ''' under de-DE. Data lines are then validated one by one.
    ''' </summary>
    Private Sub OpenToolStripMenuItem_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles OpenToolStripMenuItem.Click
        Dim DoIt As Boolean

        DoIt = True
        If lv.Items.Count > 0 Then
            DoIt = (MessageBox.Show("Current data will be cleared and lost. Are you sure you want to continue?", "Open Log File", MessageBoxButtons.YesNo, MessageBoxIcon.Stop) = Windows.Forms.DialogResult.Yes)
            If DoIt Then
                lv.Items.Clear()
            End If
        End If
        If (DoIt = True) Then
            If OpenFileDialog1.ShowDialog() = Windows.Forms.DialogResult.OK Then
                Dim sb As New System.Text.StringBuilder
                Dim line As String
                Dim words() As String
                Dim words2() As String
                Dim doIt1 As Boolean = False
                Dim didNoItem As Boolean = False
                Dim lineNumberNoItem As Integer = 0

                ' Reset before parsing so the first valid line is above cntr; after the loop it
                ' holds the highest loaded index.
                cntr = 0

                If FileIO.FileSystem.FileExists(OpenFileDialog1.FileName) Then
                    Using sR As New System.IO.StreamReader(OpenFileDialog1.FileName)
                    Dim t As String = sR.ReadLine
                    sb.Clear()
                    If t.Contains(FILE_TYPE_NAME_1) And t.Contains(FILE_TYPE_VERSION_1) Then

                        If Threading.Thread.CurrentThread.CurrentCulture.Name.Contains("en") Then
                            doIt1 = True
                        Else
                            MessageBox.Show("File type or file version or language error.", "Open Measurement Log File", MessageBoxButtons.OK)
                            Return
                        End If
                    ElseIf t.Contains("PMA-12 Measurement Log 1.1") Then
                        ' Check for "LANG 1.1:<lang-culture>"
                        Dim lang As String
                        lang = sR.ReadLine
                        If lang.Contains(Threading.Thread.CurrentThread.CurrentCulture.Name) Then
                            doIt1 = True
                        Else
                            MessageBox.Show("File type or file version or language error.", "Open Measurement Log File", MessageBoxButtons.OK)
                            Return
                        End If
                    Else
                        MessageBox.Show("File type or file version or language error.", "Open Measurement Log File", MessageBoxButtons.OK)
                        Return
                    End If

                    If doIt1 Then
                        lv.Items.Clear()
                        If Not sR.EndOfStream Then
                            Do
                                line = sR.ReadLine

                                ' A good line of data has seven tab-separated fields:
                                ' where ##### is a count that matches the item count in listview
                                '   #### is a calibrated measured value, typically +000.000 dBm
                                '  ???? is a GARNOTIX measurement type string (e.g., POWER, FREQUENCY)
                                ' ????? is a GARNOTIX-9000 Sensor Head name (e.g., ABC123)
                                ' followed by the date and the time
                                didNoItem = False
                                ' A line passes only with exactly seven tab-separated fields:
                                ' numeric index and value, a name from TypesOfMeasurements, two
                                ' serial numbers of six characters each, a date IsDate accepts,
                                ' and a time of three colon-separated numeric parts. A saved time
                                ' 9:05:07.123 splits into 9, 05 and 07.123, and the last is
                                ' numeric only under the culture whose separator was written.
                                words = line.Trim.Split(vbTab)
                                If Not IsNothing(words) Then
                                    If words.Count = 7 Then
                                        didNoItem = True
                                        ' Check for a good title...
                                        didNoItem = didNoItem And IsNumeric(words(0))
                                        didNoItem = didNoItem And IsNumeric(words(1).Trim)
                                        didNoItem = didNoItem And [Enum].GetNames(GetType(TypesOfMeasurements)).Contains(words(2).Trim)
                                        didNoItem = didNoItem And words(3).Trim.Length = 6
                                        didNoItem = didNoItem And words(4).Trim.Length = 6
                                        didNoItem = didNoItem And IsDate(words(5))
                                        If didNoItem Then
                                            words2 = words(6).Split(":")
                                            If Not IsNothing(words2) Then
                                                If words2.GetUpperBound(0) = 2 Then
                                                    didNoItem = didNoItem And IsNumeric(words2(0).Trim)
                                                    didNoItem = didNoItem And IsNumeric(words2(1).Trim)
                                                    didNoItem = didNoItem And IsNumeric(words2(2).Trim)
                                                Else
                                                    didNoItem = False
                                                End If
                                            Else
                                                didNoItem = False
                                            End If
                                        End If
                                    End If
                                    If didNoItem Then
                                        ' Leading zeros are trimmed, so 0000042 gives 42. A row is
                                        ' added only when its index exceeds the highest seen so
                                        ' far; duplicate or lower numbers are skipped silently and
                                        ' are not counted as bad lines.
                                        Dim lineNum As Integer = CInt(words(0).TrimStart("0"c))
                                        If lineNum > cntr Then
                                            cntr = lineNum
                                            ' Add a row of data to the listview...
                                            Dim lvI As ListViewItem = lv.Items.Add(lineNum.ToString("0000000"))
                                            lvI.SubItems.Add(words(1))
                                            lvI.SubItems.Add(words(2))
                                            lvI.SubItems.Add(words(3))
                                            lvI.SubItems.Add(words(4))
                                            lvI.SubItems.Add(words(5))
                                            lvI.SubItems.Add(words(6))

                                        End If
                                    End If
                                Else
                                    didNoItem = False
                                End If
                                ' Only lines failing the format count toward the single warning
                                ' shown after the loop.
                                If Not didNoItem Then
                                    lineNumberNoItem += 1
                                End If

                                If sR.EndOfStream Then Exit Do
                            Loop
                            If lineNumberNoItem > 0 Then
                                ' stuff scanned that didn't convert
                                MessageBox.Show("One or more lines of text were found that did not match the required data format. All such text was ignored.", "Open Log File", MessageBoxButtons.OK, MessageBoxIcon.Error)
                            End If
                        End If

                    End If
                    End Using
                End If
                ' Forcing blnPaused to False and clicking Pause leaves the logger paused with the
                ' menus enabled, so new readings go to the pause buffer instead of mixing into the
                ' loaded rows.
                blnPaused = False
                cmdPause.PerformClick()

            End If
        End If


    End Sub

    Private Sub ExitToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ExitToolStripMenuItem.Click
        Me.Close()
    End Sub

    Private Sub UnselectAllToolStripMenuItem_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles UnselectAllToolStripMenuItem.Click
        lv.SelectedItems.Clear()
    End Sub

    Private Sub SetFixedVariableFont(ByVal sender As Object, ByVal e As System.EventArgs) Handles FixedPitchToolStripMenuItem.Click, VariablePitchToolStripMenuItem.Click
        ' Tells the two menu items apart by comparing the sender's hash code with each item's,
        ' then checks the chosen one, sets the lv font and records the choice in _displayFont
        ' before refreshing the parent form's pg.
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
        CType(MdiParent, frmMain).pg.Refresh()


    End Sub

    Private Sub FontTypeToolStripMenuItem_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles FontTypeToolStripMenuItem.Click
        ' A font from the dialog is neither of the two presets, so both check marks are cleared
        ' first, even when the dialog is cancelled; _displayFont is left unchanged.
        FixedPitchToolStripMenuItem.Checked = False
        VariablePitchToolStripMenuItem.Checked = False
        If (dlgFont.ShowDialog() = Windows.Forms.DialogResult.OK) Then
            lv.Font = dlgFont.Font
            Refresh()
        End If
    End Sub

    ''' <summary>
    ''' Friend so other code can read the last pitch choice; within this class only
    ''' SetFixedVariableFont changes it.
    ''' </summary>
    Friend _displayFont As DISPLAY_FONT = DISPLAY_FONT.FIXED_PITCH
    ''' <summary>
    ''' State shared across PrintPage calls: linesToPrint and indexOfNextLineToPrint carry the
    ''' position from one page to the next, and pageCntr numbers the footer.
    ''' </summary>
    Private strToPrint As String
    Private linesToPrint() As String
    Private indexOfNextLineToPrint As Integer
    Private printFont As Font
    Private pd As Printing.PrintDocument
    Private WithEvents ppDlg As Windows.Forms.PrintPreviewDialog
    Private pageCntr As Integer = 0
    ''' <summary>
    ''' Called once per page. Lines per page is the margin height over the font height, minus four
    ''' to leave room below the rows. With a 1000-unit margin and 12.5-unit lines that is 80 - 4 =
    ''' 76, so after the three header lines at counts 0 to 2, rows fill counts 3 to 76. The page
    ''' number is drawn two lines below the last row, starting at the page's horizontal centre.
    ''' </summary>
    Private Sub pd_PrintPage(ByVal sender As Object, ByVal ev As System.Drawing.Printing.PrintPageEventArgs)
        Dim linesPerPage As Single = 0
        Dim yPos As Single = 0
        Dim leftMargin As Single = 0
        Dim topMargin As Single = 0
        Dim count As Integer = 0
        Dim tabWidth As Single = 0
        Dim line As String = Nothing

        ' Calculate the number of lines per page.
        linesPerPage = ev.MarginBounds.Height / printFont.GetHeight(ev.Graphics)
        linesPerPage -= 4
        ' Print each line of the file.
        leftMargin = ev.MarginBounds.Left
        topMargin = ev.MarginBounds.Top
        line = " Index  Measured     Type    Incident  Reflected     Date         Time     "
        yPos = topMargin + (count * printFont.GetHeight(ev.Graphics))
        ev.Graphics.DrawString(line, printFont, System.Drawing.Brushes.Black, leftMargin, yPos, New StringFormat)
        count += 1
        line = "         Value                Sensor    Sensor                              "
        yPos = topMargin + (count * printFont.GetHeight(ev.Graphics))
        ev.Graphics.DrawString(line, printFont, System.Drawing.Brushes.Black, leftMargin, yPos, New StringFormat)
        count += 1
        line = "-----------------------------------------------------------------------------"
        yPos = topMargin + (count * printFont.GetHeight(ev.Graphics))
        ev.Graphics.DrawString(line, printFont, System.Drawing.Brushes.Black, leftMargin, yPos, New StringFormat)
        count += 1

        Do While count <= linesPerPage And indexOfNextLineToPrint <= linesToPrint.GetUpperBound(0)
            line = linesToPrint(indexOfNextLineToPrint).Trim
            If Not line Is Nothing Then
                yPos = topMargin + (count * printFont.GetHeight(ev.Graphics))
                ev.Graphics.DrawString(line, printFont, System.Drawing.Brushes.Black, leftMargin, yPos, New StringFormat)
                count += 1
            End If
            indexOfNextLineToPrint += 1
        Loop
        yPos = topMargin + ((count + 2) * printFont.GetHeight(ev.Graphics))
        line = "- " & pageCntr & " -"
        pageCntr += 1
        ev.Graphics.DrawString(line, printFont, System.Drawing.Brushes.Black, (ev.PageBounds.Width / 2), yPos, New StringFormat)
        ' Another page is requested while the index is below the last array position; the final
        ' page resets the index to 0 and pageCntr to 1 so the same lines can be rendered again
        ' from the start.
        If indexOfNextLineToPrint < linesToPrint.GetUpperBound(0) Then
            ev.HasMorePages = True
        Else
            ev.HasMorePages = False
            indexOfNextLineToPrint = 0
            pageCntr = 1
        End If

    End Sub

    ''' <summary>
    ''' Builds fixed-width lines, padding the columns to 8, 12, 10, 10, 11, 13 and 13 characters so
    ''' they sit under the header drawn in pd_PrintPage. Uses the selected rows, or all rows when
    ''' none is selected; an empty list shows an error and returns Nothing.
    ''' </summary>
    Private Function LVContentsToPrintedString() As String
        Dim sb As New System.Text.StringBuilder
        sb.Clear()
        If lv.SelectedItems.Count <= 0 Then
            ' Nothing selected means copy all....
            If lv.Items.Count <= 0 Then
                MessageBox.Show("No items to copy", "Copy Log Data", MessageBoxButtons.OK, MessageBoxIcon.Error)
                Return Nothing
            End If
            For ix As Integer = 0 To lv.Items.Count - 1
                Dim lvI As ListViewItem = lv.Items.Item(ix)
                sb.AppendLine(lvI.SubItems.Item(0).Text.PadRight(8) & _
                 lvI.SubItems.Item(1).Text.PadRight(12) & _
                 lvI.SubItems.Item(2).Text.PadRight(10) & _
                 lvI.SubItems.Item(3).Text.PadRight(10) & _
                 lvI.SubItems.Item(4).Text.PadRight(11) & _
                 lvI.SubItems.Item(5).Text.PadRight(13) & _
                 lvI.SubItems.Item(6).Text.PadRight(13))
            Next
        Else
            For Each item As ListViewItem In lv.SelectedItems
                sb.AppendLine(item.SubItems.Item(0).Text.PadRight(8) & _
                 item.SubItems.Item(1).Text.PadRight(12) & _
                 item.SubItems.Item(2).Text.PadRight(10) & _
                 item.SubItems.Item(3).Text.PadRight(10) & _
                 item.SubItems.Item(4).Text.PadRight(11) & _
                 item.SubItems.Item(5).Text.PadRight(13) & _
                 item.SubItems.Item(6).Text.PadRight(13))
            Next
        End If
        Return sb.ToString

    End Function

    ' Print the log data
    Private Sub PrintListView(ByVal pd As System.Drawing.Printing.PrintDocument)
        ' pd is created fresh on each Print click, so AddHandler attaches pd_PrintPage exactly
        ' once per document. In VB a string compared with = Nothing is also true when empty, so an
        ' empty list stops at the first check.
        Try
            strToPrint = LVContentsToPrintedString()
            If strToPrint = Nothing Then
                MessageBox.Show("Nothing to print", "Print Log Data", MessageBoxButtons.OK)
                Exit Sub
            End If
            If strToPrint.Length <= 0 Then
                MessageBox.Show("Nothing to print", "Print Log Data", MessageBoxButtons.OK)
                Exit Sub
            End If
            printFont = New Drawing.Font("Consolas", 8.25!)
            AddHandler pd.PrintPage, AddressOf pd_PrintPage

            linesToPrint = strToPrint.Split(vbNewLine)
            indexOfNextLineToPrint = 0
            pd.Print()

        Catch ex As Exception
            MessageBox.Show(ex.Message)
        End Try

    End Sub

    ''' <summary>
    ''' pageCntr starts at 1 before printing; PrintListView then sets up the handler, font and lines
    ''' and prints.
    ''' </summary>
    Private Sub PrintToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles PrintToolStripMenuItem.Click
        pd = New System.Drawing.Printing.PrintDocument()
        pageCntr = 1
        PrintListView(pd)
    End Sub

    ''' <summary>
    ''' Prepares the same state as PrintListView but leaves rendering to the preview dialog, which
    ''' drives pd_PrintPage; an empty list returns right after LVContentsToPrintedString has shown
    ''' its message.
    ''' </summary>
    Private Sub PrintPreviewToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles PrintPreviewToolStripMenuItem.Click
        pd = New System.Drawing.Printing.PrintDocument()
        AddHandler pd.PrintPage, AddressOf pd_PrintPage
        printFont = New Drawing.Font("Consolas", 8.25!)
        strToPrint = LVContentsToPrintedString()
        If strToPrint = Nothing Then Exit Sub
        linesToPrint = strToPrint.Split(vbNewLine)

        indexOfNextLineToPrint = 0
        pageCntr = 1
        ppDlg = New PrintPreviewDialog
        ppDlg.Document = pd
        ppDlg.ShowDialog()

    End Sub

    ''' <summary>
    ''' When called off the UI thread, as it is from the timer, it queues itself with BeginInvoke
    ''' and returns at once, so the timer thread never waits for the UI. On the UI thread it copies
    ''' each buffered row into lv, empties the buffer, updates the count and, if Show Most Recent is
    ''' on, scrolls to the last row.
    ''' </summary>
    Private Sub AddNewestUpdates()
        If Me.InvokeRequired Then

            'Create an instance of our updateList method for updating the
            'list view control
            Dim uList As updateList
            uList = New updateList(AddressOf AddNewestUpdates)
            Me.BeginInvoke(uList)

        Else ' The control exists so update it

            SyncLock updateDataBuffer
                lv.SuspendLayout()
                For Each itemUpdated As ListViewItem In updateDataBuffer
                    Dim lvI As ListViewItem = lv.Items.Add(itemUpdated.Text)
                    lvI.Tag = CType(itemUpdated.Tag, Double)
                    lvI.SubItems.Add(itemUpdated.SubItems.Item(1).Text)
                    lvI.SubItems.Add(itemUpdated.SubItems.Item(2).Text)
                    lvI.SubItems.Add(itemUpdated.SubItems.Item(3).Text)
                    lvI.SubItems.Add(itemUpdated.SubItems.Item(4).Text)
                    lvI.SubItems.Add(itemUpdated.SubItems.Item(5).Text)
                    lvI.SubItems.Add(itemUpdated.SubItems.Item(6).Text)
                Next
                updateDataBuffer.Clear()
                lblCount.Text = lblCount.Tag.ToString & lv.Items.Count.ToString
                If blnShowMostRecent Then
                    lv.EnsureVisible(lv.Items.Count - 1)
                End If
                lv.ResumeLayout()
            End SyncLock
        End If

    End Sub


    Private Sub updateTmr_Elapsed(ByVal sender As Object, ByVal e As System.Timers.ElapsedEventArgs) Handles updateTmr.Elapsed
        ' Count is read without the lock only to decide whether a drain is worth queuing;
        ' AddNewestUpdates locks before touching the buffer. With AutoReset on, several drains can
        ' be queued if the UI thread falls behind, and later ones find the buffer empty and add
        ' nothing.
        If (updateDataBuffer.Count > 0) Then
            AddNewestUpdates()
        End If
    End Sub

    Private Sub ShowMostRecentToolStripMenuItem_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ShowMostRecentToolStripMenuItem.Click
        ' Copies the menu item's checked state into the flag that AddNewestUpdates reads after
        ' each drain.
        blnShowMostRecent = ShowMostRecentToolStripMenuItem.Checked
    End Sub

    Private Sub frmMeasurementLogger_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        PopulateIcon(Me)
    End Sub
End Class
