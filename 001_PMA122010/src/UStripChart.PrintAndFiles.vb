' Handles this strip chart control's context-menu commands and reads and writes its trace data as
' tab-separated text. The style and color handlers work out which of the four trace slots was
' clicked by comparing the sender's hash code with each menu item's hash code. Each one then sets
' the slot's default field (_markerStyleN, _traceLineStyleN, _traceColorN), updates the live
' CTrace if that slot is already filled, and has the parent frmStripChart refresh its property
' page. Both loaders build a CTrace from each block of lines, give it the defaults of the slot at
' its position in _traces, and append it once it holds at least two points. While points are read,
' the visible window (_graphDimensions, udLeftN, udWidthN) is recomputed according to _fixStart
' and _fixWidth. Parent and ParentForm are cast to frmStripChart throughout, so the control must
' be hosted on that form.
Imports System.IO
Imports XYGraphLib
Imports System.Timers
Imports System.Drawing.Printing
Partial Public Class UStripChart
    Inherits System.Windows.Forms.UserControl
    Implements IStripChart
#Region "Enums"
    ''' <summary>
    ''' Property grids convert this enum through CENUMMarkerType instead of the default enum
    ''' converter, so any text shown for these values comes from that converter.
    ''' </summary>
    <System.ComponentModel.TypeConverter(GetType(CENUMMarkerType))>
    Public Enum MARKER_STYLE
        ''' <summary>
        ''' Values are stored in both the per-slot defaults _markerStyle1.._markerStyle4 and in each
        ''' CTrace's _markerStyle.
        ''' </summary>
        X_MKR
        OPEN_RECT
        FILLED_RECT
    End Enum
    ''' <summary>
    ''' Index 1 of cboScrolling, which both loaders select before clearing data, has the same value
    ''' as CMD_PAUSED here.
    ''' </summary>
    Friend Enum SCROLLING_CMDS
        CMD_AUTO_SCROLLING
        CMD_PAUSED
    End Enum
#End Region
#Region "Event Declarations"
    ''' <summary>
    ''' Signature matches a System.Timers Elapsed handler, so a timer callback can be marshalled to
    ''' the UI thread through Invoke with this delegate.
    ''' </summary>
    Private Delegate Sub gpDel(ByVal sender As Object, ByVal e As ElapsedEventArgs)
    Public Delegate Sub SetMarkerStyleDelegate(ByVal idx As Long, ByVal mkrStyle As MARKER_STYLE)
    ''' <summary>
    ''' RaiseSetToDefaultsEvent below raises the SetToDefaults event that uses this signature.
    ''' </summary>
    Public Delegate Sub SetToDefaultsEventHandler()
    ''' <summary>
    ''' ControlInterface_SelectedTraceChanged forwards its argument unchanged through an event with
    ''' this signature.
    ''' </summary>
    Public Delegate Sub SelectedTraceChangedEventHandler(ByVal selTrace As TRACES)
    Public Delegate Sub ZoomChangeEventHandler(ByVal seconds As Integer)
#End Region
#Region "Strip Chart Menu Item Click Handlers"

    ''' <summary>
    ''' The three style items for a slot act as a radio group: the clicked Filled item is checked
    ''' and the X and Open items for the same slot are cleared. The slot default is written even
    ''' when no trace exists yet, because loaders copy _markerStyleN into each new trace.
    ''' </summary>
    Private Sub mnuMarkerStyleFilled(ByVal sender As System.Object, ByVal e As System.EventArgs) _
        Handles mnuMarkersStyleFilled1.Click, mnuMarkersStyleFilled2.Click, mnuMarkersStyleFilled3.Click, mnuMarkersStyleFilled4.Click
        Dim hash As Integer = sender.GetHashCode()
        If hash = mnuMarkersStyleFilled1.GetHashCode() Then
            Me.mnuMarkersStyleX1.Checked = False
            Me.mnuMarkersStyleOpen1.Checked = False
            Me.mnuMarkersStyleFilled1.Checked = True
            _markerStyle1 = MARKER_STYLE.FILLED_RECT
            ' _traces(0) exists only after at least one trace has been loaded, so the live trace
            ' is updated only when the index is in range.
            If _traces.Count > 0 Then
                _traces(0)._markerStyle = MARKER_STYLE.FILLED_RECT
            End If
        ElseIf hash = mnuMarkersStyleFilled2.GetHashCode() Then
            Me.mnuMarkersStyleX2.Checked = False
            Me.mnuMarkersStyleOpen2.Checked = False
            Me.mnuMarkersStyleFilled2.Checked = True

            _markerStyle2 = MARKER_STYLE.FILLED_RECT
            If _traces.Count > 1 Then
                _traces(1)._markerStyle = MARKER_STYLE.FILLED_RECT
            End If
        ElseIf hash = mnuMarkersStyleFilled3.GetHashCode() Then
            Me.mnuMarkersStyleX3.Checked = False
            Me.mnuMarkersStyleOpen3.Checked = False
            Me.mnuMarkersStyleFilled3.Checked = True

            _markerStyle3 = MARKER_STYLE.FILLED_RECT
            If _traces.Count > 2 Then
                _traces(2)._markerStyle = MARKER_STYLE.FILLED_RECT
            End If
        ElseIf hash = mnuMarkersStyleFilled4.GetHashCode() Then
            Me.mnuMarkersStyleX4.Checked = False
            Me.mnuMarkersStyleOpen4.Checked = False
            Me.mnuMarkersStyleFilled4.Checked = True
            _markerStyle4 = MARKER_STYLE.FILLED_RECT
            If _traces.Count > 3 Then
                _traces(3)._markerStyle = MARKER_STYLE.FILLED_RECT
            End If
        End If
        ' CType throws InvalidCastException if Parent is not a frmStripChart, and this runs after
        ' every click, whichever slot matched.
        CType(Parent, frmStripChart).RefreshPropertyPage()
    End Sub
    ''' <summary>
    ''' Line style is kept in two forms: a DashStyle in _traceLineStyleN and a TRACE_STYLE on the
    ''' live trace. Loaders always give new traces TRACE_STYLE.SOLID, whatever _traceLineStyleN
    ''' holds.
    ''' </summary>
    Private Sub mnuTraceStyleSolid(ByVal sender As System.Object, ByVal e As System.EventArgs) _
        Handles mnuSolidTrace1.Click, mnuSolidTrace2.Click, mnuSolidTrace3.Click, mnuSolidTrace4.Click
        Dim hash As Integer = sender.GetHashCode()
        If hash = mnuSolidTrace1.GetHashCode() Then
            Me.mnuSolidTrace1.Checked = True
            Me.mnuDashTrace1.Checked = False
            Me.mnuDotTrace1.Checked = False
            _traceLineStyle1 = Drawing.Drawing2D.DashStyle.Solid
            ' With no loaded trace in slot 1, only the menu check marks and the DashStyle default
            ' change.
            If _traces.Count > 0 Then
                _traces(0)._traceStyle = TRACE_STYLE.SOLID
            End If
        ElseIf hash = mnuSolidTrace2.GetHashCode() Then
            Me.mnuSolidTrace2.Checked = True
            Me.mnuDashTrace2.Checked = False
            Me.mnuDotTrace2.Checked = False
            _traceLineStyle2 = Drawing.Drawing2D.DashStyle.Solid
            If _traces.Count > 1 Then
                _traces(1)._traceStyle = TRACE_STYLE.SOLID
            End If
        ElseIf hash = mnuSolidTrace3.GetHashCode() Then
            Me.mnuSolidTrace3.Checked = True
            Me.mnuDashTrace3.Checked = False
            Me.mnuDotTrace3.Checked = False
            _traceLineStyle3 = Drawing.Drawing2D.DashStyle.Solid
            If _traces.Count > 2 Then
                _traces(2)._traceStyle = TRACE_STYLE.SOLID
            End If
        ElseIf hash = mnuSolidTrace4.GetHashCode() Then
            Me.mnuSolidTrace4.Checked = True
            Me.mnuDashTrace4.Checked = False
            Me.mnuDotTrace4.Checked = False
            _traceLineStyle4 = Drawing.Drawing2D.DashStyle.Solid
            If _traces.Count > 3 Then
                _traces(3)._traceStyle = TRACE_STYLE.SOLID
            End If
        End If
        CType(Parent, frmStripChart).RefreshPropertyPage()
    End Sub
    ''' <summary>
    ''' Same slot matching and radio-group check handling as the Solid handler, but it sets Dot in
    ''' both the DashStyle default and the live trace.
    ''' </summary>
    Private Sub mnuTraceStyleDot(ByVal sender As System.Object, ByVal e As System.EventArgs) _
        Handles mnuDotTrace1.Click, mnuDotTrace2.Click, mnuDotTrace3.Click, mnuDotTrace4.Click
        Dim hash As Integer = sender.GetHashCode()
        If hash = mnuDotTrace1.GetHashCode() Then
            Me.mnuSolidTrace1.Checked = False
            Me.mnuDashTrace1.Checked = False
            Me.mnuDotTrace1.Checked = True
            _traceLineStyle1 = Drawing.Drawing2D.DashStyle.Dot
            If _traces.Count > 0 Then
                _traces(0)._traceStyle = TRACE_STYLE.DOT
            End If
        ElseIf hash = mnuDotTrace2.GetHashCode() Then
            Me.mnuSolidTrace2.Checked = False
            Me.mnuDashTrace2.Checked = False
            Me.mnuDotTrace2.Checked = True
            _traceLineStyle2 = Drawing.Drawing2D.DashStyle.Dot
            If _traces.Count > 1 Then
                _traces(1)._traceStyle = TRACE_STYLE.DOT
            End If
        ElseIf hash = mnuDotTrace3.GetHashCode() Then
            Me.mnuSolidTrace3.Checked = False
            Me.mnuDashTrace3.Checked = False
            Me.mnuDotTrace3.Checked = True
            _traceLineStyle3 = Drawing.Drawing2D.DashStyle.Dot
            If _traces.Count > 2 Then
                _traces(2)._traceStyle = TRACE_STYLE.DOT
            End If
        ElseIf hash = mnuDotTrace4.GetHashCode() Then
            Me.mnuSolidTrace4.Checked = False
            Me.mnuDashTrace4.Checked = False
            Me.mnuDotTrace4.Checked = True
            _traceLineStyle4 = Drawing.Drawing2D.DashStyle.Dot
            If _traces.Count > 3 Then
                _traces(3)._traceStyle = TRACE_STYLE.DOT
            End If
        End If
        CType(Parent, frmStripChart).RefreshPropertyPage()
    End Sub
    ''' <summary>
    ''' Same pattern again for Dash; the Solid and Dot items of the same slot are unchecked.
    ''' </summary>
    Private Sub mnuTraceStyleDash(ByVal sender As System.Object, ByVal e As System.EventArgs) _
        Handles mnuDashTrace1.Click, mnuDashTrace2.Click, mnuDashTrace3.Click, mnuDashTrace4.Click
        Dim hash As Integer = sender.GetHashCode()
        If hash = mnuDashTrace1.GetHashCode() Then
            Me.mnuSolidTrace1.Checked = False
            Me.mnuDashTrace1.Checked = True
            Me.mnuDotTrace1.Checked = False
            _traceLineStyle1 = Drawing.Drawing2D.DashStyle.Dash
            If _traces.Count > 0 Then
                _traces(0)._traceStyle = TRACE_STYLE.DASH
            End If
        ElseIf hash = mnuDashTrace2.GetHashCode() Then
            Me.mnuSolidTrace2.Checked = False
            Me.mnuDashTrace2.Checked = True
            Me.mnuDotTrace2.Checked = False
            _traceLineStyle2 = Drawing.Drawing2D.DashStyle.Dash
            If _traces.Count > 1 Then
                _traces(1)._traceStyle = TRACE_STYLE.DASH
            End If
        ElseIf hash = mnuDashTrace3.GetHashCode() Then
            Me.mnuSolidTrace3.Checked = False
            Me.mnuDashTrace3.Checked = True
            Me.mnuDotTrace3.Checked = False
            _traceLineStyle3 = Drawing.Drawing2D.DashStyle.Dash
            If _traces.Count > 2 Then
                _traces(2)._traceStyle = TRACE_STYLE.DASH
            End If
        ElseIf hash = mnuDashTrace4.GetHashCode() Then
            Me.mnuSolidTrace4.Checked = False
            Me.mnuDashTrace4.Checked = True
            Me.mnuDotTrace4.Checked = False
            _traceLineStyle4 = Drawing.Drawing2D.DashStyle.Dash
            If _traces.Count > 3 Then
                _traces(3)._traceStyle = TRACE_STYLE.DASH
            End If
        End If
        CType(Parent, frmStripChart).RefreshPropertyPage()
    End Sub
    ''' <summary>
    ''' Nothing changes unless the color dialog returns OK. On OK, the chosen color is stored in the
    ''' slot's default and copied to the live trace when the slot is filled. Settings are then saved
    ''' and the appearance grid is refreshed.
    ''' </summary>
    Private Sub SetTraceColor(ByVal sender As System.Object, ByVal e As System.EventArgs) _
        Handles mnuColorTrace1.Click, mnuColorTrace2.Click, mnuColorTrace3.Click, mnuColorTrace4.Click
        If (dlgColor.ShowDialog() = DialogResult.OK) Then
            Dim hash As Integer = sender.GetHashCode()
            If hash = mnuColorTrace1.GetHashCode() Then
                _traceColor1 = dlgColor.Color
                ' _traces can be Nothing before the first load, so it is tested before Count is
                ' read.
                If Not IsNothing(_traces) Then
                    If _traces.Count > 0 Then
                        _traces(0)._traceColor = _traceColor1
                    End If
                End If
            ElseIf hash = mnuColorTrace2.GetHashCode() Then
                _traceColor2 = dlgColor.Color
                If Not IsNothing(_traces) Then
                    If _traces.Count > 1 Then
                        _traces(1)._traceColor = _traceColor2
                    End If
                End If
            ElseIf hash = mnuColorTrace3.GetHashCode() Then
                _traceColor3 = dlgColor.Color
                If Not IsNothing(_traces) Then
                    If _traces.Count > 2 Then
                        _traces(2)._traceColor = _traceColor3
                    End If
                End If
            ElseIf hash = mnuColorTrace4.GetHashCode() Then
                _traceColor4 = dlgColor.Color
                If _traces.Count > 3 Then
                    _traces(3)._traceColor = _traceColor4
                End If
            End If
            ' Persisting right away keeps the new color for later sessions; SaveSettings runs for
            ' whichever slot was picked.
            SaveSettings()
            CType(Parent, frmStripChart).pgAppearance.Refresh()
        End If
        ' Runs even when the dialog is cancelled, so the property page is refreshed either way.
        CType(Parent, frmStripChart).RefreshPropertyPage()
    End Sub
#End Region
#Region "Interface Programming"
    ''' <summary>
    ''' The menu item's Checked state is the only store for this flag, and the print handler reads
    ''' it when printing.
    ''' </summary>
    Friend Sub UseDefaultPrintColors(ByVal bln As Boolean)
        UseDefaultPrintColorsToolStripMenuItem.Checked = bln
    End Sub
    ''' <summary>
    ''' PerformClick sends outside callers through the same Click handler the menu uses, so printing
    ''' behaves the same from both paths.
    ''' </summary>
    Friend Sub PrintImage()
        PrintWindowToolStripMenuItem.PerformClick()
    End Sub
    Friend Sub SaveImageToFile()
        SaveImageToolStripMenuItem.PerformClick()
    End Sub
    ''' <summary>
    ''' Goes through mnuOpen_Click, including its overwrite prompt and file dialog.
    ''' </summary>
    Friend Sub OpenFile()
        mnuOpen.PerformClick()
    End Sub
    Friend Sub SaveDataToFile()
        mnuSave.PerformClick()
    End Sub
#End Region
#Region "Print Methods"
    ''' <summary>
    ''' PrintForm is always called while the parent window is in Normal state. A maximized or
    ''' minimized window is restored for the call and then put back to its earlier state. Nothing
    ''' happens when ParentForm is not a frmStripChart.
    ''' </summary>
    Private Sub PrintWindowToolStripMenuItem_Click(ByVal sender As System.Object, _
        ByVal e As System.EventArgs) Handles PrintWindowToolStripMenuItem.Click
        If TypeOf Me.ParentForm Is frmStripChart Then
            If Me.ParentForm.WindowState = FormWindowState.Maximized Then
                Me.ParentForm.WindowState = FormWindowState.Normal
                ' The current check state of UseDefaultPrintColors decides the colors passed to
                ' PrintForm.
                CType(ParentForm, frmStripChart).PrintForm(UseDefaultPrintColorsToolStripMenuItem.Checked)
                Me.ParentForm.WindowState = FormWindowState.Maximized
            ElseIf Me.ParentForm.WindowState = FormWindowState.Minimized Then
                Me.ParentForm.WindowState = FormWindowState.Normal
                CType(ParentForm, frmStripChart).PrintForm(UseDefaultPrintColorsToolStripMenuItem.Checked)
                Me.ParentForm.WindowState = FormWindowState.Minimized
            Else
                CType(ParentForm, frmStripChart).PrintForm(UseDefaultPrintColorsToolStripMenuItem.Checked)
            End If
        End If
    End Sub
#End Region
#Region "Strip Chart IO Methods Open and Save Handlers"
    ''' <summary>
    ''' Suggests a file name made of the dialog's Tag text, the short date, the short time and the
    ''' current millisecond. Slashes, backslashes, colons and spaces are replaced by underscores so
    ''' the text is valid in a path. Tag must be set, or ToString throws.
    ''' </summary>
    Private Sub mnuSave_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) _
            Handles mnuSave.Click
        Me.SaveFileDialog1.FileName = Me.SaveFileDialog1.Tag.ToString() & Now.ToShortDateString.Replace("/", "_").Replace("\", "_").Replace(" ", "_") & "__" & _
                                    Now.ToShortTimeString.Replace(":", "_").Replace(" ", "_") & "_" & Now.Millisecond.ToString & ".txt"
        If (SaveFileDialog1.ShowDialog = DialogResult.OK) Then
            ' The text comes from CopyofData and is written as-is; append is False, so an existing
            ' file with the chosen name is overwritten.
            Dim strData As [String] = CopyofData()
            Using sw As New StreamWriter(SaveFileDialog1.FileName, False)
                sw.Write(strData)
            End Using
        End If
    End Sub
    ''' <summary>
    ''' Loads one trace from text already in memory, in the same layout as a saved file: a header
    ''' line, an SN line, a start-time line, then tab-separated data rows. Splitting on both CR and
    ''' LF with RemoveEmptyEntries accepts CRLF or bare LF endings and drops blank lines. At least
    ''' three non-empty lines are required, or data(1) or data(2) throws.
    ''' </summary>
    Friend Sub OpenWithData(ByVal strData As String)
        Me.cboScrolling.SelectedIndex = 1
        ClearTraceData()

        Dim data() As String = strData.Split(vbCrLf.ToCharArray, StringSplitOptions.RemoveEmptyEntries)
        ' Start values that any real time replaces, so the first point sets both the minimum and
        ' the maximum.
        Dim minStartTime As Single = 100000000.0F
        Dim maxStartTime As Single = -100000000.0F
        Dim line As String = data(0) 'file header
        Dim strSN As String = ""
        ' Both header markers must appear on the first line. Otherwise the hosting form is closed
        ' and no trace is created.
        If Not (line.Contains(FILE_TYPE_NAME_1) And _
                line.Contains(FILE_TYPE_VERSION_1)) Then
            MessageBox.Show("File type or file version error.", "Open Strip Chart File", MessageBoxButtons.OK)
            ParentForm.Close()
            Return
        End If
        Dim adderSN As String = Nothing
        ' An empty array instead of Nothing lets GetUpperBound below return -1, so the count comes
        ' out as 0.
        If IsNothing(_traces) Then _traces = New CTrace() {}
        line = data(1) 'SN line
        ' The SN value is used only when the line splits into exactly two parts on ':'. A trimmed
        ' six-character value keeps its last three characters after a "FIL" prefix, for example
        ' "ABC123" becomes "FIL123"; other lengths are kept unchanged.
        If (line.Contains("SN:")) Then
            Dim strs() As String = line.Split(":")
            If (strs.GetUpperBound(0) = 1) Then
                adderSN = strs(1).Trim
                If (adderSN.Trim.Length = 6) Then adderSN = "FIL" & adderSN.Substring(3, 3)
            End If
        End If

        ' The start time is only displayed, not parsed, and it is shown only when the line
        ' contains a colon.
        line = data(2) 'Start Time
        If line.Contains(":") Then
            lblStartTime.Text = line.Trim 'parse 00:00:00.00
        End If
        Dim newTrace As New CTrace
        newTrace._SN = adderSN
        ' A non-Nothing _source marks the trace as having a source even though no live source is
        ' attached.
        newTrace._source = New Object 'for now any garbage will serve as a source sig
        ' The new trace's position in _traces picks its slot defaults: the first trace takes slot
        ' 1 values, the fourth takes slot 4. With four or more existing traces no case matches,
        ' and the trace keeps the defaults CTrace gives it.
        Dim tracesCount As Integer = _traces.GetUpperBound(0) + 1
        Select Case tracesCount
            Case 0
                newTrace._markerColor = _markerColor1
                newTrace._markerStyle = _markerStyle1
                newTrace._markerVisible = True
                newTrace._traceColor = _traceColor1
                newTrace._traceStyle = TRACE_STYLE.SOLID
                newTrace._traceVisible = True
            Case 1
                newTrace._markerColor = _markerColor2
                newTrace._markerStyle = _markerStyle2
                newTrace._markerVisible = True
                newTrace._traceColor = _traceColor2
                newTrace._traceStyle = TRACE_STYLE.SOLID
                newTrace._traceVisible = True
            Case 2
                newTrace._markerColor = _markerColor3
                newTrace._markerStyle = _markerStyle3
                newTrace._markerVisible = True
                newTrace._traceColor = _traceColor3
                newTrace._traceStyle = TRACE_STYLE.SOLID
                newTrace._traceVisible = True
            Case 3
                newTrace._markerColor = _markerColor4
                newTrace._markerStyle = _markerStyle4
                newTrace._markerVisible = True
                newTrace._traceColor = _traceColor4
                newTrace._traceStyle = TRACE_STYLE.SOLID
                newTrace._traceVisible = True
        End Select

        ' Data rows start at index 3. The first row without exactly three tab-separated fields
        ' ends the read. Rows whose second or third field is not numeric are skipped; the first
        ' field is never used. IsNumeric and CSng follow the current culture's decimal separator.
        For idx As Integer = 3 To data.GetUpperBound(0)
            line = data(idx)
            If Not IsNothing(line) Then
                Dim fields() As String = line.Split(vbTab)
                If fields.GetUpperBound(0) <> 2 Then Exit For

                If IsNumeric(fields(1)) And IsNumeric(fields(2)) Then
                    Dim startTime As Single = CSng(fields(1))
                    Dim powerLevel As Single = CSng(fields(2))
                    newTrace.AddPointFromFile(startTime, powerLevel) 'to date-time,power levels
                    If startTime < minStartTime Then minStartTime = startTime
                    If startTime > maxStartTime Then maxStartTime = startTime
                    ' Once the trace has two points, the window is recomputed after every point.
                    ' Example with a fixed width of 60 and a latest point at X 250: the window
                    ' starts at 190.
                    If newTrace._trace.Length > 1 Then
                        ' With neither value fixed, the start follows the new trace's first point,
                        ' but the width is taken from the first and last X of _xtrace rather than
                        ' from newTrace.
                        If Not _fixStart And Not _fixWidth Then
                            ' The flag brackets each programmatic change to the window and the
                            ' up-down controls.
                            _changingGraphDimensions = True
                            _graphDimensions.X = newTrace._trace(0).X
                            _graphDimensions.Width = _xtrace(_xtrace.GetUpperBound(0)).X - _xtrace(0).X
                            ' Setting a NumericUpDown Value outside its Minimum and Maximum throws
                            ' ArgumentOutOfRangeException, which is not caught here.
                            udLeftN.Value = _graphDimensions.Left
                            udWidthN.Value = _graphDimensions.Width
                            _changingGraphDimensions = False
                        ElseIf Not _fixStart And _fixWidth Then
                            _changingGraphDimensions = True
                            _graphFixedWidth = udWidthN.Value
                            _graphDimensions.X = newTrace._trace(newTrace._trace.GetUpperBound(0)).X - _graphFixedWidth
                            _graphDimensions.Width = _graphFixedWidth
                            udLeftN.Value = _graphDimensions.Left
                            _changingGraphDimensions = False
                        ElseIf _fixStart And Not _fixWidth Then
                            _changingGraphDimensions = True
                            _graphFixedStart = udLeftN.Value
                            _graphDimensions.X = _graphFixedStart
                            _graphDimensions.Width = newTrace._trace(newTrace._trace.GetUpperBound(0)).X - newTrace._trace(0).X
                            udWidthN.Value = _graphDimensions.Width
                            _changingGraphDimensions = False
                        ElseIf _fixStart And _fixWidth Then
                            _changingGraphDimensions = True
                            _graphFixedWidth = udWidthN.Value
                            _graphFixedStart = udLeftN.Value
                            _graphDimensions.X = _graphFixedStart
                            _graphDimensions.Width = _graphFixedWidth
                            _changingGraphDimensions = False
                        End If
                    End If
                End If
            End If
            ' Pumping messages keeps the UI responsive during long loads, but it also lets other
            ' handlers run while the trace is only partly built.
            Application.DoEvents()
        Next idx
        ' A trace is kept only when it has at least two points; a single point or none leaves
        ' _traces unchanged. The first two branches handle a missing or empty array, and the third
        ' grows the array by one and appends.
        If newTrace._trace.GetUpperBound(0) > 0 Then 'get our trace filled in with data 
            If IsNothing(_traces) Then
                ReDim _traces(0)
                _traces(0) = newTrace
                _traceAvailable = True
            ElseIf _traces.GetUpperBound(0) < 0 Then
                ReDim _traces(0)
                _traces(0) = newTrace
                _traceAvailable = True
            Else
                ReDim Preserve _traces(_traces.Length)
                _traces(_traces.GetUpperBound(0)) = newTrace
                _traceAvailable = True
            End If
        End If
        ' The hosting form is made an MDI child of frmMain and shown only after the trace is
        ' added, so the first paint already includes the data.
        Me.ParentForm.MdiParent = frmMain
        Me.ParentForm.Show()
        Me.Refresh()
    End Sub
    ''' <summary>
    ''' The overwrite prompt appears only when traces already exist. After confirmation, live
    ''' sources, scrolling and trace data are all cleared before the file dialog opens, so
    ''' cancelling the dialog still leaves an empty chart.
    ''' </summary>
    Private Sub mnuOpen_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuOpen.Click
        Dim GotAnswer As Boolean = False
        If IsNothing(_traces) Then _traces = New CTrace() {}
        If _traces.Count = 0 Then
            GotAnswer = True
        End If
        If (Not GotAnswer) Then
            GotAnswer = (MessageBox.Show("Loading new data will cause current strip chart data to be lost. Continue?", _
                                                       "Open Strip Chart File", _
                                                       MessageBoxButtons.YesNo) = DialogResult.Yes)
        End If

        If GotAnswer Then
            CType(Parent, frmStripChart).RemoveAllSources()
            Me.cboScrolling.SelectedIndex = 1
            ClearTraceData()

            If (OpenFileDialog1.ShowDialog = DialogResult.OK) Then
                Dim sbHeader As New System.Text.StringBuilder
                Dim minStartTime As Single = 100000000.0F
                Dim maxStartTime As Single = -100000000.0F
                ' A missing file, or a cancelled dialog, skips loading and goes straight to the
                ' refresh.
                If FileIO.FileSystem.FileExists(OpenFileDialog1.FileName) Then
                    Try
                        Using sr As New System.IO.StreamReader(OpenFileDialog1.FileName)
                        Dim line As String = sr.ReadLine() 'file header
                        Dim strSN As String = ""
                        Dim fields() As String
                        Dim english As Boolean = False
                        Dim EOT As Boolean = False
                        Dim adderSN As String = Nothing
                        ' Current-format files load only when the current culture name contains
                        ' "en". Files in the older 1.1 format store a culture name on their second
                        ' line and load only if it contains the current culture name. Every
                        ' rejection leaves through Exit Sub, which disposes the reader and skips
                        ' the final Refresh.
                        If (line.Contains(FILE_TYPE_NAME_1) And line.Contains(FILE_TYPE_VERSION_1)) Then
                            If (System.Threading.Thread.CurrentThread.CurrentCulture.Name.Contains("en")) Then
                                english = True
                            Else
                                MessageBox.Show("File type or file version or language error.", "Open Strip Chart File", MessageBoxButtons.OK)
                                Exit Sub
                            End If
                      
                        ElseIf line.Contains("PMA-12 Strip Chart 1.1") Then 'old file type
                            line = sr.ReadLine() 'Culture Info
                            If (line.Contains(System.Threading.Thread.CurrentThread.CurrentCulture.Name)) Then
                                english = True
                            Else
                                MessageBox.Show("File type or file version or language error.", "Open Strip Chart File", MessageBoxButtons.OK)
                                Exit Sub
                            End If

                        Else
                            MessageBox.Show("File type or file version or language error.", "Open Strip Chart File", MessageBoxButtons.OK)
                            Exit Sub
                        End If
                        If english Then
                            If IsNothing(_traces) Then _traces = New CTrace() {}
                            ' Reads up to four trace blocks, stopping once _traces reaches index 3
                            ' or the stream ends. Each block is an SN line, a start-time line and
                            ' data rows.
                            Do While _traces.GetUpperBound(0) < 3 And Not sr.EndOfStream
                                EOT = False
                                Dim data As [String] = Nothing
                                ' In VB, comparing a String with Nothing also matches an empty
                                ' string; whitespace-only lines are turned into Nothing, so every
                                ' blank line before the SN line is skipped.
                                While (data = Nothing) And Not sr.EndOfStream
                                    data = sr.ReadLine()
                                    If data.Trim.Length = 0 Then data = Nothing
                                End While
                                ' Only blank lines remained, so no further block exists.
                                If data = Nothing Then Exit Do
                                ' adderSN is declared outside the loop and never reset, so a block
                                ' whose first line lacks "SN:" takes the previous block's SN.
                                If (data.Contains("SN:")) Then
                                    fields = data.Split(":")
                                    If (fields.GetUpperBound(0) = 1) Then
                                        adderSN = fields(1).Trim
                                        If (adderSN.Trim.Length = 6) Then adderSN = "FIL" & adderSN.Substring(3, 3)
                                    End If
                                End If
                                ' The line after the SN line is the start time. Each block
                                ' overwrites the label, so the last block's value is the one left
                                ' showing.
                                data = sr.ReadLine()
                                If (IsNothing(data)) Then
                                    Exit Do 'file data not getting found, probably an old data file
                                ElseIf data.Contains(":") Then
                                    lblStartTime.Text = data.Trim 'parse 00:00:00.00
                                End If
                                Dim newTrace As New CTrace
                                newTrace._SN = adderSN
                                newTrace._source = New Object 'for now any garbage will serve as a source sig
                                Dim tracesCount As Integer = _traces.GetUpperBound(0) + 1
                                Select Case tracesCount
                                    Case 0
                                        newTrace._markerColor = _markerColor1
                                        newTrace._markerStyle = _markerStyle1
                                        newTrace._markerVisible = True
                                        newTrace._traceColor = _traceColor1
                                        newTrace._traceStyle = TRACE_STYLE.SOLID
                                        newTrace._traceVisible = True
                                    Case 1
                                        newTrace._markerColor = _markerColor2
                                        newTrace._markerStyle = _markerStyle2
                                        newTrace._markerVisible = True
                                        newTrace._traceColor = _traceColor2
                                        newTrace._traceStyle = TRACE_STYLE.SOLID
                                        newTrace._traceVisible = True
                                    Case 2
                                        newTrace._markerColor = _markerColor3
                                        newTrace._markerStyle = _markerStyle3
                                        newTrace._markerVisible = True
                                        newTrace._traceColor = _traceColor3
                                        newTrace._traceStyle = TRACE_STYLE.SOLID
                                        newTrace._traceVisible = True
                                    Case 3
                                        newTrace._markerColor = _markerColor4
                                        newTrace._markerStyle = _markerStyle4
                                        newTrace._markerVisible = True
                                        newTrace._traceColor = _traceColor4
                                        newTrace._traceStyle = TRACE_STYLE.SOLID
                                        newTrace._traceVisible = True
                                End Select
                                'read the data
                                Do
                                    data = sr.ReadLine
                                    If Not IsNothing(data) Then
                                        fields = data.Split(vbTab)
                                        If fields.GetUpperBound(0) = 2 Then
                                            If IsNumeric(fields(1)) And IsNumeric(fields(2)) Then
                                                Dim startTime As Single = CSng(fields(1))
                                                Dim powerLevel As Single = CSng(fields(2))
                                                newTrace.AddPointFromFile(startTime, powerLevel) 'to date-time,power levels
                                                If startTime < minStartTime Then minStartTime = startTime
                                                If startTime > maxStartTime Then maxStartTime = startTime
                                                If newTrace._trace.Length > 1 Then
                                                    If Not _fixStart And Not _fixWidth Then
                                                        _changingGraphDimensions = True
                                                        _graphDimensions.X = newTrace._trace(0).X
                                                        _graphDimensions.Width = _xtrace(_xtrace.GetUpperBound(0)).X - _xtrace(0).X
                                                        udLeftN.Value = _graphDimensions.Left
                                                        udWidthN.Value = _graphDimensions.Width
                                                        _changingGraphDimensions = False
                                                    ElseIf Not _fixStart And _fixWidth Then
                                                        _changingGraphDimensions = True
                                                        _graphFixedWidth = udWidthN.Value
                                                        _graphDimensions.X = newTrace._trace(newTrace._trace.GetUpperBound(0)).X - _graphFixedWidth
                                                        _graphDimensions.Width = _graphFixedWidth
                                                        udLeftN.Value = _graphDimensions.Left
                                                        _changingGraphDimensions = False
                                                    ElseIf _fixStart And Not _fixWidth Then
                                                        _changingGraphDimensions = True
                                                        _graphFixedStart = udLeftN.Value
                                                        _graphDimensions.X = _graphFixedStart
                                                        _graphDimensions.Width = newTrace._trace(newTrace._trace.GetUpperBound(0)).X - newTrace._trace(0).X
                                                        udWidthN.Value = _graphDimensions.Width
                                                        _changingGraphDimensions = False
                                                    ElseIf _fixStart And _fixWidth Then
                                                        _changingGraphDimensions = True
                                                        _graphFixedWidth = udWidthN.Value
                                                        _graphFixedStart = udLeftN.Value
                                                        _graphDimensions.X = _graphFixedStart
                                                        _graphDimensions.Width = _graphFixedWidth
                                                        _changingGraphDimensions = False
                                                    End If
                                                End If
                                            End If
                                        Else
                                            EOT = True
                                        End If
                                    End If
                                    Application.DoEvents()
                                Loop Until EOT Or sr.EndOfStream

                                ' After each block the window start is reset to zero, replacing
                                ' whatever start the per-point logic set.
                                _graphDimensions.X = 0.0F
                                udLeftN.Value = 0.0F
                                ' Same rule as OpenWithData: a block needs at least two points to
                                ' become a trace, and it is appended after any traces already
                                ' loaded.
                                If newTrace._trace.GetUpperBound(0) > 0 Then 'get our trace filled in with data 
                                    If IsNothing(_traces) Then
                                        ReDim _traces(0)
                                        _traces(0) = newTrace
                                        _traceAvailable = True
                                    ElseIf _traces.GetUpperBound(0) < 0 Then
                                        ReDim _traces(0)
                                        _traces(0) = newTrace
                                        _traceAvailable = True
                                    Else
                                        ReDim Preserve _traces(_traces.Length)
                                        _traces(_traces.GetUpperBound(0)) = newTrace
                                        _traceAvailable = True
                                    End If
                                End If
                            Loop
                        End If
                        End Using
                    Catch ex As Exception
                        ' Any failure while reading, including up-down range errors, ends up here.
                        ' Traces appended before the failure stay loaded.
                        MessageBox.Show("Unable to open strip chart file: " & vbNewLine & vbNewLine & ex.Message, _
                                                                             "Open Strip Chart File", MessageBoxButtons.OK, MessageBoxIcon.Error)
                    End Try
                End If
            End If
        End If
        ' Runs after a normal load, a cancelled dialog or a caught error, but not after the header
        ' and culture rejections.
        Me.Refresh() 'draw the strip charts
    End Sub
#End Region
#Region "Strip Chart Menu Item Handlers"
    Private Sub pbGraph_MouseHover(ByVal sender As Object, ByVal e As System.EventArgs) Handles pbGraph.MouseHover
        ' Gives the graph focus whenever the pointer rests on it, so key and mouse-wheel input go
        ' to the picture box.
        pbGraph.Focus()
    End Sub
    Private Sub SaveImageToolStripMenuItem_Click(ByVal sender As System.Object, _
        ByVal e As System.EventArgs) Handles SaveImageToolStripMenuItem.Click
        ' Image saving is done entirely by the hosting frmStripChart.
        CType(ParentForm, frmStripChart).SaveImage()
    End Sub
    ''' <summary>
    ''' Re-raises the inner ControlInterface selection change as this control's own event, with the
    ''' same TRACES value.
    ''' </summary>
    Private Sub ControlInterface_SelectedTraceChanged(ByVal selTrace As TRACES) Handles ControlInterface.SelectedTraceChanged
        RaiseEvent SelectedTraceChanged(selTrace)
    End Sub
    ''' <summary>
    ''' The chosen color goes to both the control interface and the graph's ForeColor and is saved
    ''' at once. Cancelling changes nothing.
    ''' </summary>
    Private Sub TextColorToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TextColorToolStripMenuItem.Click
        If (dlgColor.ShowDialog() = DialogResult.OK) Then
            ControlInterface.CtlForeGroundColor = dlgColor.Color
            Me.pbGraph.ForeColor = dlgColor.Color
            SaveSettings()
            CType(Parent, frmStripChart).pgAppearance.Refresh()
        End If
    End Sub
    ''' <summary>
    ''' Lets outside code fire SetToDefaults so handlers of that event can reset their settings.
    ''' </summary>
    Public Sub RaiseSetToDefaultsEvent()
        RaiseEvent SetToDefaults() 'this event raises the set to default event in the event sink
    End Sub
    ''' <summary>
    ''' Flips the hosting form's side-panel splitter between expanded and collapsed on each click.
    ''' </summary>
    Private Sub ShowHideSidePanelToolStripMenuItem_Click(ByVal sender As System.Object, _
        ByVal e As System.EventArgs) Handles ShowHideSidePanelToolStripMenuItem.Click
        Dim frm As frmStripChart = CType(Me.ParentForm, frmStripChart)
        frm.ExpandableSplitter1.Expanded = Not frm.ExpandableSplitter1.Expanded
    End Sub
#End Region
End Class
