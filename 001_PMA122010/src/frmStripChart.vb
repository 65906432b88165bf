' Acts as a chart window that receives measurement values and draws them. It keeps a collection of
' measurement sources keyed by serial number, subscribes to each source's NewData event, and
' forwards values from those sources to the embedded UStripChart control. SetText rebuilds the
' window title after every add or remove of a source. Side-panel controls and a property grid that
' edits the chart's ControlInterface pass their settings to the chart. PrintForm and SaveImage
' both depend on tmpImg, which CreateImage fills from the screen, so CreateImage must run before
' the bitmap is printed or saved.
Imports Measurement
Imports XyGraphLib
Imports System.Runtime.InteropServices

Public Class frmStripChart
    Implements IMeasurementSink
    ''' <summary>
    ''' Becomes True only at the end of the Shown handler; until then the panel ExpandedChanged
    ''' handlers do not write settings, so the initial layout cannot overwrite saved values.
    ''' </summary>
    Dim shownOnce As Boolean = False
    ''' <summary>
    ''' Stays Nothing until the first AddSource; keyed by source.SN, so each serial number appears
    ''' at most once.
    ''' </summary>
    Dim MS As Collection 'hold the measurement sources for these traces
    Dim cntr As Integer = 0
    ''' <summary>
    ''' When True, MDIResize fits the height to the parent layout; any Resize of this form sets it
    ''' back to False.
    ''' </summary>
    Dim lockHeight As Boolean = False
    ''' <summary>
    ''' -1 means no index yet; SetText takes one from frmMain.NextDummyId the first time and keeps
    ''' it for every later title.
    ''' </summary>
    Dim windowIndex As Integer = -1
    Dim _initLocation As Point
    ''' <summary>
    ''' Counts the first 20 samples, for which NewData also refreshes the property grid.
    ''' </summary>
    Dim _initialCounts As Integer = 0

    Private Declare Function HideCaret Lib "user32" (ByVal hwnd As Integer) As Integer

    ''' <summary>
    ''' Changes the size of the chart to the layout size
    ''' </summary>
    Private Sub SetToLockedHeight()
        ' Height is the parent's client height minus the main toolstrip and a 5-pixel margin, e.g.
        ' 800 - 25 - 5 = 770.
        Me.Height = frmMain.ClientRectangle.Height - frmMain.tsMain.Height - 5
    End Sub

    ''' <summary>
    ''' Reacts to the form resize
    ''' </summary>
    Friend Sub MDIResize()
        If (lockHeight) Then SetToLockedHeight()
    End Sub

    ''' <summary>
    ''' Location where the window should be placed
    ''' </summary>
    Friend WriteOnly Property InitialLocation
        Set(ByVal value)
            ' The property is untyped, so the incoming value is converted to Point when it is
            ' assigned.
            _initLocation = value

        End Set
    End Property

    ''' <summary>
    ''' Called to determine if a data source slot is available for a new data source
    ''' </summary>
    ''' <param name="sn">serial number of instrument (not used because slots for all instruments are available</param>
    ''' <returns>true if slots can be used</returns>
    Friend Function DataSourceSlotAvailable(ByVal sn As String) As Boolean
        ' Defers entirely to the chart control, which decides slot availability and receives sn
        ' unchanged.
        Return UStripChart1.DataSourceSlotAvailable(sn)
    End Function


    ''' <summary>
    ''' NewData recieves the data from the instrument and passes it
    ''' to the UStripChart for display
    ''' </summary>
    ''' <param name="value">Value received from the instrument</param>
    Friend Sub NewData(ByVal source As IMeasurementSource, ByVal value As Double)

        ' Both statements after Then belong to the single-line If, so the grid refreshes only on
        ' calls 1 to 20; the 21st sample increments nothing and refreshes nothing.
        If (_initialCounts < 20) Then _initialCounts += 1 : pgAppearance.Refresh() 'added to correct screen update problem

        ' Values from a source whose serial number is no longer in MS are dropped rather than
        ' drawn.
        If (MS.Contains(source.SN)) Then
            UStripChart1.NewData(source, value)
        End If
    End Sub

    ''' <summary>
    ''' Builds the title as Tag[index]: followed by serial numbers, e.g. Tag "Chart", index 3,
    ''' sources A and B give "Chart[3]: A, B"; with no sources it ends in "Unassigned". Tag must be
    ''' set.
    ''' </summary>
    Private Sub SetText()
        'Set the name of the window
        If (windowIndex < 0) Then windowIndex = frmMain.NextDummyId()
        If (IsNothing(MS)) Then
            Me.Text = Me.Tag.ToString & "[" & windowIndex & "]" & ":" & " " & "Unassigned"
        ElseIf (MS.Count = 0) Then
            Me.Text = Me.Tag.ToString & "[" & windowIndex & "]" & ":" & " " & "Unassigned"
        Else
            Me.Text = Me.Tag.ToString & "[" & windowIndex & "]:"
            For Each source As IMeasurementSource In MS
                ' The first serial number follows the colon with a space; after that the text ends
                ' in a serial number, so each later one is added with a comma.
                If (Me.Text.Trim.Last = ":") Then
                    Me.Text = Me.Text & " " & source.SN
                Else
                    Me.Text = Me.Text & ", " & source.SN
                End If
            Next
        End If

    End Sub

    ''' <summary>
    ''' Removes all data sources from the data sink
    ''' </summary>
    Friend Sub RemoveAllSources()
        If Not (IsNothing(MS)) Then
            If (MS.Count > 0) Then
                For Each Item As Object In MS
                    ' The handler is detached before removal so the source stops calling NewData
                    ' for this window.
                    RemoveHandler DirectCast(Item, IMeasurementSource).NewData, AddressOf NewData
                    MS.Remove(DirectCast(Item, IMeasurementSource).SN)
                Next
            End If
            ' The title is rebuilt even when there were no sources, so it shows "Unassigned".
            SetText()
        End If
    End Sub

    ''' <summary>
    ''' RemoveSource removes a data source
    ''' </summary>
    ''' <param name="source">Source to be removed</param>
    Public Sub RemoveSource(ByVal source As IMeasurementSource) Implements IMeasurementSink.RemoveSource
        'if MS has something in it and it has the value that needs to be removed
        'then remove it from the collection
        If (MS.Count > 0) Then
            ' The handler is removed only for a source that was added, matching the single
            ' AddHandler done in AddSource.
            If (MS.Contains(source.SN)) Then
                RemoveHandler source.NewData, AddressOf NewData
                MS.Remove(source.SN)
            End If
        End If
        ' The title is rebuilt whether or not anything was removed.
        SetText()
    End Sub

    ''' <summary>
    ''' AddSource adds a data source that needs to be sent this data sink
    ''' </summary>
    ''' <param name="source">Source of data to be added</param>
    Public Sub AddSource(ByVal source As IMeasurementSource) Implements IMeasurementSink.AddSource
        If (IsNothing(MS)) Then
            MS = New Collection
        End If
        ' A second source with the same serial number is ignored and no second handler is
        ' attached, so each value is delivered once.
        If Not (MS.Contains(source.SN)) Then
            MS.Add(source, source.SN)
            AddHandler source.NewData, AddressOf NewData
        End If

        SetText()
        ' The grid is refreshed so the appearance page reflects the new trace assignment.
        pgAppearance.Refresh()
    End Sub

    ''' <summary>
    ''' Sources returns a collection of the sources still connected to
    ''' this sink
    ''' </summary>
    ''' <returns>A collection of sources for this sink</returns>
    Public Function Sources() As Collection Implements IMeasurementSink.Sources
        ' Returns the live collection itself, which is Nothing before the first AddSource.
        Return MS
    End Function

    Private Sub frmStripChart_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        PopulateIcon(Me)
        ' ResizeRedraw repaints the whole form on resize, and double buffering reduces flicker
        ' during those repaints.
        Me.ResizeRedraw = True
        Me.DoubleBuffered = True
    End Sub

    Private Sub frmStripChart_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Resize
        lockHeight = False
    End Sub

    ''' <summary>
    ''' Holds the most recent Defaults button; only that one raises d_Click.
    ''' </summary>
    Private WithEvents d As System.Windows.Forms.ToolStripButton

    Private Sub d_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles d.Click
        UStripChart1.ClickTheDefaultToolStripMenuItem()
    End Sub

    Private Sub pgAppearance_SelectedObjectsChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles pgAppearance.SelectedObjectsChanged

        ' This adds a "Defaults" button to the PropertyGrid's own ToolStrip. Because d is
        ' WithEvents, only the last button created is wired to d_Click. Mono's PropertyGrid
        ' rebuilds that ToolStrip on every Refresh and raises this event again afterwards.
        For Each ctl As Control In pgAppearance.Controls
            ' Each time the event fires, a new Defaults button is added to every ToolStrip the
            ' grid contains.
            If (TypeOf ctl Is ToolStrip) Then
                Dim t As ToolStrip = DirectCast(ctl, ToolStrip)
                d = New ToolStripButton("Defaults")
                d.DisplayStyle = ToolStripItemDisplayStyle.Text
                d.BackColor = Color.FromKnownColor(KnownColor.ControlLightLight)
                t.Items.Add(d)
            End If
        Next
    End Sub

    Private Sub frmStripChart_Shown(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Shown

        ' Order matters: title first, then the chart gets its MDI parent, the grid is bound to the
        ' chart's interface, and only then is shownOnce set so later panel changes are saved.
        SetText()
        UStripChart1.MDIParent = MdiParent
        pgAppearance.SelectedObject = UStripChart1.ControlInterface
        shownOnce = True
        ' Lets pending paint and layout messages run before the one-shot notification timer
        ' starts.
        Application.DoEvents()

        tmrShowMessage.Enabled = True
    End Sub

    Friend Sub RefreshPropertyPage()
        pgAppearance.Refresh()
    End Sub

    Friend Sub CreateImage()
        ' Refreshing first makes the chart fully painted, because the capture copies pixels from
        ' the screen, including anything lying over the chart.
        Me.Refresh()
        ' The previous capture is disposed before being replaced, so only one bitmap is held at a
        ' time.
        If tmpImg IsNot Nothing Then tmpImg.Dispose()
        tmpImg = New Bitmap(UStripChart1.Width, UStripChart1.Height)
        Dim drawGraphics As Graphics
        drawGraphics = Graphics.FromImage(tmpImg)
        drawGraphics.CopyFromScreen(Me.PointToScreen(UStripChart1.Location), New Point(0, 0), UStripChart1.Size)
        drawGraphics.Dispose()

    End Sub

    Friend Sub PrintForm(ByVal useDefaultPrintColors As Boolean)
        Me.BringToFront()

        ' A value-type structure; its fields are filled only when print colors are used, and read
        ' back only under the same condition.
        Dim SelectedObjInfo As SavedSizeAndColors

        'save forecolor and background color and set white background
        If (useDefaultPrintColors) Then
            SelectedObjInfo.FormLocation = Me.Location
            SelectedObjInfo.FormSize = Me.Size
            SelectedObjInfo.Backcolor = Me.UStripChart1.ControlInterface.CtlBackGroundColor
            SelectedObjInfo.ForeColor = Me.UStripChart1.ControlInterface.CtlForeGroundColor
            SelectedObjInfo.Gridcolor = Me.UStripChart1.ControlInterface.CtlGridColor
            SelectedObjInfo.T1.MarkerColor = Me.UStripChart1.ControlInterface.CtlMarkerColor1 : SelectedObjInfo.T1.TraceColor = Me.UStripChart1.ControlInterface.CtlTraceColor1
            SelectedObjInfo.T2.MarkerColor = Me.UStripChart1.ControlInterface.CtlMarkerColor2 : SelectedObjInfo.T2.TraceColor = Me.UStripChart1.ControlInterface.CtlTraceColor2
            SelectedObjInfo.T3.MarkerColor = Me.UStripChart1.ControlInterface.CtlMarkerColor3 : SelectedObjInfo.T3.TraceColor = Me.UStripChart1.ControlInterface.CtlTraceColor3
            SelectedObjInfo.T4.MarkerColor = Me.UStripChart1.ControlInterface.CtlMarkerColor4 : SelectedObjInfo.T4.TraceColor = Me.UStripChart1.ControlInterface.CtlTraceColor4
        End If

        ' Sets a print palette of a white background, black foreground, gray grid and a dark/light
        ' color pair for each of the four traces.
        If (useDefaultPrintColors) Then
            Me.UStripChart1.ControlInterface.CtlBackGroundColor = Color.White
            Me.UStripChart1.ControlInterface.CtlForeGroundColor = Color.Black
            Me.UStripChart1.ControlInterface.CtlGridColor = Color.Gray
            Me.UStripChart1.ControlInterface.CtlMarkerColor1 = Color.DarkRed : Me.UStripChart1.ControlInterface.CtlTraceColor1 = Color.Red
            Me.UStripChart1.ControlInterface.CtlMarkerColor2 = Color.DarkBlue : Me.UStripChart1.ControlInterface.CtlTraceColor2 = Color.Blue
            Me.UStripChart1.ControlInterface.CtlMarkerColor3 = Color.DarkGreen : Me.UStripChart1.ControlInterface.CtlTraceColor3 = Color.Green
            Me.UStripChart1.ControlInterface.CtlMarkerColor4 = Color.DarkCyan : Me.UStripChart1.ControlInterface.CtlTraceColor4 = Color.Cyan
        End If

        Try
        ' Kept on top so no other window covers the chart during the screen capture.
        Me.TopMost = True
        Dim oldSize As System.Drawing.Size = Me.Size
        CreateImage()
        ' Restores the size recorded just before the capture.
        Me.Size = oldSize
        Me.UStripChart1.Refresh()

        Me.PrintDoc.DefaultPageSettings.Landscape = True
        Me.PrintDoc.Print()

        Finally
        ' The Finally block restores TopMost and the saved colors and location even if printing
        ' throws.
        Me.TopMost = False

        'return original colors
        If (useDefaultPrintColors) Then
            Me.Location = SelectedObjInfo.FormLocation
            Me.Size = SelectedObjInfo.FormSize
            Me.UStripChart1.ControlInterface.CtlBackGroundColor = SelectedObjInfo.Backcolor
            Me.UStripChart1.ControlInterface.CtlForeGroundColor = SelectedObjInfo.ForeColor
            Me.UStripChart1.ControlInterface.CtlGridColor = SelectedObjInfo.Gridcolor
            Me.UStripChart1.ControlInterface.CtlMarkerColor1 = SelectedObjInfo.T1.MarkerColor : Me.UStripChart1.ControlInterface.CtlTraceColor1 = SelectedObjInfo.T1.TraceColor
            Me.UStripChart1.ControlInterface.CtlMarkerColor2 = SelectedObjInfo.T2.MarkerColor : Me.UStripChart1.ControlInterface.CtlTraceColor2 = SelectedObjInfo.T2.TraceColor
            Me.UStripChart1.ControlInterface.CtlMarkerColor3 = SelectedObjInfo.T3.MarkerColor : Me.UStripChart1.ControlInterface.CtlTraceColor3 = SelectedObjInfo.T3.TraceColor
            Me.UStripChart1.ControlInterface.CtlMarkerColor4 = SelectedObjInfo.T4.MarkerColor : Me.UStripChart1.ControlInterface.CtlTraceColor4 = SelectedObjInfo.T4.TraceColor

        End If
        Me.UStripChart1.Refresh()
        End Try

    End Sub

    ''' <summary>
    ''' Snapshot of form geometry plus chart colors, with one SavedTraceColors for each of the four
    ''' traces.
    ''' </summary>
    Private Structure SavedSizeAndColors
        Dim FormLocation As Point
        Dim FormSize As Point
        Dim Backcolor As Color
        Dim ForeColor As Color
        Dim Gridcolor As Color
        Dim T1 As SavedTraceColors
        Dim T2 As SavedTraceColors
        Dim T3 As SavedTraceColors
        Dim T4 As SavedTraceColors
    End Structure

    Private Structure SavedTraceColors
        Dim MarkerColor As Color
        Dim TraceColor As Color
    End Structure

    Friend Sub OpenWithData(ByVal str As String)
        Me.UStripChart1.OpenWithData(str)
    End Sub

    Friend Sub Paused()
        UStripChart1.Paused()
    End Sub

    Dim tmpImg As Bitmap

    Private Sub PrintDoc_PrintPage(ByVal sender As Object, ByVal e As System.Drawing.Printing.PrintPageEventArgs) Handles PrintDoc.PrintPage
        Dim rect As Rectangle = e.MarginBounds
        ' Extends the margin rectangle to start at (10,10): a bounds of X=100, Width=900 becomes
        ' Width 990 at X=10; the height is handled the same way.
        rect.Size = New Size(rect.Size.Width + rect.Location.X - 10, rect.Size.Height + rect.Location.Y - 10)
        rect.Location = New Point(10, 10)

        'scale the image
        If tmpImg.Width / tmpImg.Height > rect.Width / rect.Height Then
            rect.Height = CInt(tmpImg.Height / tmpImg.Width * rect.Width)
        Else
            rect.Width = CInt(tmpImg.Width / tmpImg.Height * rect.Height)
        End If


        e.Graphics.DrawImage(tmpImg, rect)
        ' The chart always prints on a single page.
        e.HasMorePages = False
    End Sub

    Friend Sub SaveImage()
        ' Raised and kept on top because CreateImage copies from the screen.
        Me.BringToFront() 'makes sure that the window is not covered by a prntScreen function called
        Me.TopMost = True
        CreateImage()
        Me.UStripChart1.Refresh()
        ' Builds a default name from the dialog's Tag plus the date and time, with slashes,
        ' backslashes, colons and spaces changed to underscores, then milliseconds and a .gif
        ' extension; the date format follows the current culture.
        dlgSaveImage.FileName = dlgSaveImage.Tag.ToString & Date.Now.ToShortDateString.Replace("/", "_").Replace("\", "_").Replace(" ", "_") & "__" & Date.Now.ToShortTimeString.Replace(":", "_").Replace(" ", "_") & "_" & Date.Now.Millisecond.ToString & ".gif"
        If (dlgSaveImage.ShowDialog) = DialogResult.OK Then
            tmpImg.Save(dlgSaveImage.FileName, System.Drawing.Imaging.ImageFormat.Gif)

        End If
        ' TopMost is cleared whether the user saved or cancelled.
        Me.TopMost = False
        Me.UStripChart1.Refresh()

    End Sub

    ''' <summary>
    ''' Sets the span of the drawing window.
    ''' </summary>
    Private Sub cboSpan_DropDownClosed(sender As Object, e As EventArgs) Handles cboSpan.DropDownClosed
        ' Passes the list index; the chart turns the index into a span.
        UStripChart1.SetSpan(cboSpan.SelectedIndex)
    End Sub
    ''' <summary>
    ''' Takes the current zoomchange value and sets the drop down list to the proper value
    ''' </summary>
    ''' <param name="seconds">information holds the seconds of the span</param>
    Private Sub UStripChart1_ZoomChange(ByVal seconds As Integer) Handles UStripChart1.ZoomChange
        ' Finds the index in _standardSpans whose seconds match and selects it; if nothing
        ' matches, the selection stays as it was.
        For i As Integer = LBound(UStripChart1._standardSpans) To UBound(UStripChart1._standardSpans)
            If (seconds = UStripChart1._standardSpans(i)) Then
                cboSpan.SelectedIndex = i
                Exit For
            End If
        Next
    End Sub

    Private Sub cboVerticalResolution_DropDownClosed(sender As Object, e As EventArgs) Handles cboVerticalResolution.DropDownClosed
        ' The selected item is converted to Single and multiplied by 10, e.g. item "5" gives 50.
        UStripChart1.SetVerticalResolution(10 * CSng(cboVerticalResolution.Items(cboVerticalResolution.SelectedIndex)))
    End Sub

    Private Sub rbAutoScroll_Click(sender As Object, e As EventArgs) Handles rbAutoScroll.Click, rbPause.Click
        ' One handler serves both buttons; the sender's hash code is compared with each button's
        ' to choose the command.
        Dim k As Integer = sender.GetHashCode
        If (k = rbAutoScroll.GetHashCode) Then
            UStripChart1.ScrollPause(UStripChart.SCROLLING_CMDS.CMD_AUTO_SCROLLING)
        ElseIf (k = rbPause.GetHashCode) Then
            UStripChart1.ScrollPause(UStripChart.SCROLLING_CMDS.CMD_PAUSED)
        End If
    End Sub

    Private Sub cmdClearTraceData_Click(sender As Object, e As EventArgs) Handles cmdClearTraceData.Click
        Dim res As DialogResult = MessageBox.Show(
            "Completing this operation will clear all trace data. Continue?", cmdClearTraceData.Text, MessageBoxButtons.YesNo, MessageBoxIcon.Warning)
        ' Trace data is cleared only when the user answers Yes.
        If (res = Windows.Forms.DialogResult.Yes) Then UStripChart1.ClearTraceData()
    End Sub

    Private Sub cmdCopyTraceData2Clipboard_Click(sender As Object, e As EventArgs) Handles cmdCopyTraceData2Clipboard.Click
        ' These command buttons forward directly to the matching chart-control operations.
        UStripChart1.CopyData2Clipboard()
    End Sub

    Private Sub cmdPrintImage_Click(sender As Object, e As EventArgs) Handles cmdPrintImage.Click
        UStripChart1.PrintImage()
    End Sub

    Private Sub cmdSaveImageToFile_Click(sender As Object, e As EventArgs) Handles cmdSaveImageToFile.Click
        UStripChart1.SaveImageToFile()
    End Sub

    Private Sub cmdSaveDataToFile_Click(sender As Object, e As EventArgs) Handles cmdSaveDataToFile.Click
        UStripChart1.SaveDataToFile()
    End Sub

    Private Sub cmdOpenFile_Click(sender As Object, e As EventArgs) Handles cmdOpenFile.Click
        UStripChart1.OpenFile()
    End Sub

    Private Sub chkUseDefaultPrintColors_CheckedChanged(sender As Object, e As EventArgs) Handles chkUseDefaultPrintColors.CheckedChanged
        UStripChart1.UseDefaultPrintColors(chkUseDefaultPrintColors.Checked)
    End Sub

    Private Sub UStripChart1_SelectedTraceChanged(selTrace As TRACES) Handles UStripChart1.SelectedTraceChanged
        pgAppearance.Refresh()
    End Sub

    Private Sub UStripChart1_SetToDefaults() Handles UStripChart1.SetToDefaults
        ' Clicks every item in the chart's color context menu whose text contains "Defaults".
        For Each item In UStripChart1.ctxGraphColors.Items
            If TypeOf (item) Is ToolStripMenuItem Then
                Dim t As ToolStripMenuItem = DirectCast(item, ToolStripMenuItem)
                If (t.Text.Contains("Defaults")) Then t.PerformClick()
            End If
        Next
    End Sub


    Private Sub cmdSetRefLevel_Click(sender As Object, e As EventArgs) Handles cmdSetRefLevel.Click
        Dim dlg As New dlgSetStripChartRefLevel
        ' The dialog starts with the current reference level, and the chart's value changes only
        ' on OK; the form repaints either way.
        dlg.RefLevel_dBm = UStripChart1.udRefLevel.Value
        If (dlg.ShowDialog = DialogResult.OK) Then UStripChart1.udRefLevel.Value = dlg.RefLevel_dBm
        Me.Refresh()
    End Sub

    Private Sub ExpandableSplitter1_Click(sender As Object, e As EventArgs) Handles ExpandableSplitter1.Click
        ' Stores the opposite of Expanded as read when the splitter is clicked, then saves the
        ' settings right away.
        My.Settings.STRIP_CHART_SIDE_PANEL_EXPANDED = Not ExpandableSplitter1.Expanded
        My.Settings.Save()
    End Sub

    Private Sub expnlAppearance_ExpandedChanged(sender As Object, e As DevComponents.DotNetBar.ExpandedChangeEventArgs) Handles expnlAppearance.ExpandedChanged
        ' Ignored until the form has been shown, so the initial state is not written back over the
        ' saved setting.
        If Not (shownOnce) Then Exit Sub
        My.Settings.STRIP_CHART_APPEARANCE_SETTINGS_EXPANDED = Me.expnlAppearance.Expanded
        My.Settings.Save()
    End Sub

    Private Sub ExpandablePanel2_ExpandedChanged(sender As Object, e As DevComponents.DotNetBar.ExpandedChangeEventArgs) Handles ExpandablePanel2.ExpandedChanged
        If Not (shownOnce) Then Exit Sub
        My.Settings.STRIP_CHART_PRINT_AND_FILE_EXPANDED = Me.ExpandablePanel2.Expanded
        My.Settings.Save()
    End Sub

    Private Sub frmStripChart_ResizeEnd(sender As Object, e As EventArgs) Handles Me.ResizeEnd
    End Sub

    Private Sub tmrShowMessage_Tick(sender As Object, e As EventArgs) Handles tmrShowMessage.Tick
        ' Disabled on the first tick, so the timer acts as a single delayed call after Shown.
        Me.tmrShowMessage.Enabled = False
        Try
            ' The shared flag is set before showing, so the notification appears only while the
            ' flag is still False.
            If (Not STRIP_CHART_SETTINGS_STARTUP_NOTIFICATIONS_SHOWN) Then
                STRIP_CHART_SETTINGS_STARTUP_NOTIFICATIONS_SHOWN = True
                DevComponents.DotNetBar.ToastNotification.DefaultToastPosition = DevComponents.DotNetBar.eToastPosition.MiddleLeft
                ' The notification closes after 3000 ms.
                DevComponents.DotNetBar.ToastNotification.DefaultTimeoutInterval = 3000
                DevComponents.DotNetBar.ToastNotification.DefaultToastGlowColor = DevComponents.DotNetBar.eToastGlowColor.Blue
                DevComponents.DotNetBar.ToastNotification.ToastBackColor = Color.Blue
                DevComponents.DotNetBar.ToastNotification.ToastForeColor = Color.White
                DevComponents.DotNetBar.ToastNotification.ToastFont = New Font("Consolas", 12)
                DevComponents.DotNetBar.ToastNotification.Show(Me, "← Click this expandable bar to change strip chart settings....")
            End If
        Catch ex As Exception
            ' Any failure while setting up or showing the notification is cleared and reported in
            ' a message box instead of propagating.
            Err.Clear()
            MessageBox.Show("Trapped the error (Strip Chart)", "Startup Error", MessageBoxButtons.OK)
        End Try
    End Sub
End Class
