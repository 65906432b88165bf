' Renders the live sensor reading on the form and keeps the status labels fitted to the window,
' and also drives UOP data retrieval and the UOP countdown timer. The Paint handler builds the
' reading text from rtnVal, units and resolution, then scales a Lucida Console font so the text
' fits drawingRect. When OptimizeSize is set, Paint resizes the client area once instead of
' drawing; ManageBorderAndSize_Click sets that flag and calls Refresh to trigger the pass. The
' Shown handler clears the sensor, settles the mode and, in NML mode, pushes a default state. The
' label-click handlers pause measurements around their dialogs, and SetupRO and TearDownRO save
' and restore sensor settings around recorder-out mode through the shared saved_RO_ fields.
Option Strict Off
Option Explicit On

Imports System.Threading

Partial Public Class frmSensor
    Inherits System.Windows.Forms.Form
    Implements IMeasurementSource

    ''' <summary>
    ''' The font size is derived from how much the text overflows its target area in stdFont, so the
    ''' text grows or shrinks with the window on every repaint.
    ''' </summary>
    Private Sub frmSensor_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles Me.Paint
        ' Nothing is visible while minimized, so the ratios below are never taken against the
        ' collapsed window.
        If Me.WindowState = FormWindowState.Minimized Then Exit Sub
        Dim fBig As Font = Nothing
        Dim siz As Integer
        ' This dash text is drawn whenever no Select branch below matches the resolution and units
        ' pair.
        Dim rtnStr As String = "---.---"
        Dim size1 As SizeF, size2 As SizeF
        Dim limitingDim As LIMITING_DIMENSION
        Dim nfInfo As Globalization.NumberFormatInfo = Thread.CurrentThread.CurrentCulture.NumberFormat

        If Me.snsrMode = SENSOR_MODES.UOP Then

            size1 = e.Graphics.MeasureString(lblUOPInProgress.Text, stdFont)

            ' Whichever dimension the text overfills more limits the size. For example, text
            ' measuring 200x20 in a 100x50 label gives 2 against 0.4, so width limits and siz =
            ' CInt(100/200*10*0.5) = CInt(2.5) = 2, because CInt rounds halves to even.
            If size1.Width / lblUOPInProgress.Width > size1.Height / lblUOPInProgress.Height Then
                siz = CInt((lblUOPInProgress.Width / size1.Width) * 10 * 0.5)
                limitingDim = LIMITING_DIMENSION.WIDTH
            Else
                siz = CInt((lblUOPInProgress.Height / size1.Height) * 10 * 0.5)
                limitingDim = LIMITING_DIMENSION.HEIGHT
            End If

            ' A size below 1 leaves the current font in place, since a Font needs a positive size.
            If siz >= 1 Then
                Dim oldFont As Font = lblUOPInProgress.Font
                lblUOPInProgress.Font = New Font("Lucida Console", siz)
                ' The parent's font and stdFont are shared with other controls, so only a font
                ' created by an earlier pass is disposed.
                If oldFont IsNot lblUOPInProgress.Parent.Font AndAlso oldFont IsNot stdFont Then oldFont.Dispose()
            End If


        ElseIf (Me.snsrMode = SENSOR_MODES.NML Or Me.snsrMode = SENSOR_MODES.RECORDER_OUT Or Me.snsrMode = SENSOR_MODES.BURST_MEASUREMENT) Then

            ' drawingRect is recalculated before measuring, so the fit follows the current client
            ' size.
            CalculateNewDrawingRectangle()

            ' NegativeInfinity marks a missing reading. In dBm, dashes matching the chosen
            ' resolution are shown instead; in W, the value still goes to
            ' ConvertWatts2PrefixedWatts_String.
            If rtnVal = Double.NegativeInfinity Then
                Select Case _snsrState.DispRes
                    Case DISPLSAY_RESOLUTION.Digits_0
                        Select Case _snsrState.Units
                            Case MEAS_UNITS.dBm
                                ' "{0,8}" right-aligns the text in eight characters, so " dBm"
                                ' stays in the same column for every resolution; "---" becomes
                                ' five spaces plus "---".
                                rtnStr = [String].Format(nfInfo, "{0,8}", "---") + " dBm"
                            Case MEAS_UNITS.W
                                rtnStr = ConvertWatts2PrefixedWatts_String(rtnVal, 0)
                        End Select
                    Case DISPLSAY_RESOLUTION.Digits_1
                        Select Case _snsrState.Units
                            Case MEAS_UNITS.dBm
                                rtnStr = [String].Format(nfInfo, "{0,8}", "---.-") + " dBm"
                            Case MEAS_UNITS.W
                                rtnStr = ConvertWatts2PrefixedWatts_String(rtnVal, 1)
                        End Select
                    Case DISPLSAY_RESOLUTION.Digits_2
                        Select Case _snsrState.Units
                            Case MEAS_UNITS.dBm
                                rtnStr = [String].Format(nfInfo, "{0,8}", "---.--") + " dBm"
                            Case MEAS_UNITS.W
                                rtnStr = ConvertWatts2PrefixedWatts_String(rtnVal, 2)
                        End Select
                    Case DISPLSAY_RESOLUTION.Digits_3
                        Select Case _snsrState.Units
                            Case MEAS_UNITS.dBm
                                rtnStr = [String].Format(nfInfo, "{0,8}", "---.---") + " dBm"
                            Case MEAS_UNITS.W
                                rtnStr = ConvertWatts2PrefixedWatts_String(rtnVal, 3)
                        End Select
                End Select
            Else
                Select Case _snsrState.DispRes
                    Case DISPLSAY_RESOLUTION.Digits_0
                        Select Case _snsrState.Units
                            Case MEAS_UNITS.dBm
                                ' Rounds the reading to the chosen decimal places. At Digits_2,
                                ' -12.3456 gives "-12.35", padded to "  -12.35 dBm".
                                rtnStr = [String].Format(nfInfo, "{0,8}", CStr(rtnVal.ToString("F0"))) + " dBm"
                            Case MEAS_UNITS.W
                                rtnStr = ConvertWatts2PrefixedWatts_String(rtnVal, 0)
                        End Select
                    Case DISPLSAY_RESOLUTION.Digits_1
                        Select Case _snsrState.Units
                            Case MEAS_UNITS.dBm
                                rtnStr = [String].Format(nfInfo, "{0,8}", CStr(rtnVal.ToString("F1"))) + " dBm"
                            Case MEAS_UNITS.W
                                rtnStr = ConvertWatts2PrefixedWatts_String(rtnVal, 1)
                        End Select
                    Case DISPLSAY_RESOLUTION.Digits_2
                        Select Case _snsrState.Units
                            Case MEAS_UNITS.dBm
                                rtnStr = [String].Format(nfInfo, "{0,8}", CStr(rtnVal.ToString("F2"))) + " dBm"
                            Case MEAS_UNITS.W
                                rtnStr = ConvertWatts2PrefixedWatts_String(rtnVal, 2)
                        End Select
                    Case DISPLSAY_RESOLUTION.Digits_3
                        Select Case _snsrState.Units
                            Case MEAS_UNITS.dBm
                                rtnStr = [String].Format(nfInfo, "{0,8}", CStr(rtnVal.ToString("F3"))) + " dBm"
                            Case MEAS_UNITS.W
                                rtnStr = ConvertWatts2PrefixedWatts_String(rtnVal, 3)
                        End Select
                End Select
            End If

            ' Measuring in stdFont gives the reference size that the scale factor below is applied
            ' to.
            size1 = e.Graphics.MeasureString(rtnStr, stdFont)

            ' This uses the same rule as the UOP label, but without the 0.5 factor, so the text
            ' fills drawingRect. For a 400x100 rectangle and 160x20 text, 0.4 beats 0.2, so width
            ' limits and siz = CInt(400/160*10) = 25.
            If size1.Width / Me.drawingRect.Width > size1.Height / Me.drawingRect.Height Then
                siz = CInt((Me.drawingRect.Width / size1.Width) * 10)
                limitingDim = LIMITING_DIMENSION.WIDTH
            Else
                siz = CInt((Me.drawingRect.Height / size1.Height) * 10)
                limitingDim = LIMITING_DIMENSION.HEIGHT
            End If

            If siz >= 1 Then
                fBig = New Font("Lucida Console", siz)
                ' A maximized window cannot take the optimized size, so the request is dropped and
                ' does not apply after the window is restored.
                If Me.WindowState = FormWindowState.Maximized Then Me.OptimizeSize = False

                ' This is a one-shot pass: the flag is cleared first, the client area is set to
                ' the text size in the new font, and the handler returns without drawing.
                If OptimizeSize = True Then
                    OptimizeSize = False
                    size2 = e.Graphics.MeasureString(rtnStr, fBig)
                    If limitingDim = LIMITING_DIMENSION.HEIGHT Then
                        ' When height limits, the new height is the text height plus the heights
                        ' of docked strips from CalculateDockingOffsets plus half of
                        ' lblMinMaxHold; the width is kept.
                        Me.ClientSize = New System.Drawing.Size(Me.ClientRectangle.Width, CInt(size2.Height + t_DockingOffset + b_DockingOffset + lblMinMaxHold.Height / 2))
                    Else
                        ' When width limits, only the width changes, to the text width in the new
                        ' font.
                        Me.ClientSize = New System.Drawing.Size(CInt(size2.Width), Me.ClientRectangle.Height)
                    End If
                    CalculateNewDrawingRectangle()
                    ' Disposed here because Exit Sub skips the disposal at the end of the handler.
                    fBig.Dispose()
                    Exit Sub

                Else

                    e.Graphics.SmoothingMode = Drawing2D.SmoothingMode.HighSpeed
                    ' The text is drawn from the top-left corner of drawingRect.
                    e.Graphics.DrawString(rtnStr, fBig, Brushes.Black, Me.drawingRect.Location)
                End If


            End If


        ElseIf snsrMode = SENSOR_MODES.MODE_IS_UNKNOWN Then
            ' In unknown mode, nothing is drawn.
            Exit Sub
        End If

        ' fBig is only created in the reading branch; after it is drawn, it is released here.
        If Not IsNothing(fBig) Then fBig.Dispose()

        fBig = Nothing
    End Sub

    ''' <summary>
    ''' Right-aligns the averages pair against cmdAbort, and hides the frequency and averages pairs
    ''' when the gap between cmdMeasure and cmdAbort is too narrow.
    ''' </summary>
    Private Sub frmSensor_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Resize
        ' Optimizing is offered only in Normal state, matching Paint, which drops OptimizeSize
        ' when the window is maximized.
        Me.cmdOptimizeSize.Enabled = (Me.WindowState = FormWindowState.Normal)
        ' The position comes from the width of lblAveragesValueHidden, not from the width of the
        ' visible value label.
        Me.lblAveragesValue.Left = Me.cmdAbort.Left - Me.lblAveragesValueHidden.Width
        Me.lblAveragesLabel.Left = Me.lblAveragesValue.Left - Me.lblAveragesLabel.Width
        ' The labels appear only if all four widths fit in the gap. For example, widths of 60, 80,
        ' 70 and 40 total 250, which against a 240 gap hides both labels.
        Me.lblAveragesLabel.Visible = Me.lblFreqLabel.Width + Me.lblFreqValue.Width + Me.lblAveragesLabel.Width + Me.lblAveragesValue.Width < Me.cmdAbort.Left - Me.cmdMeasure.Right
        Me.lblFreqLabel.Visible = Me.lblAveragesLabel.Visible
        If Me.lblFreqLabel.Visible Then
            Me.lblFreqValue.Left = Me.lblFreqLabel.Left + Me.lblFreqLabel.Width
        Else
            ' When its caption is hidden, the frequency value moves into the caption's place.
            Me.lblFreqValue.Left = Me.lblFreqLabel.Left
        End If
        ' Both values are shown only if the frequency value ends before the averages value starts.
        Me.lblFreqValue.Visible = (Me.lblFreqValue.Left + Me.lblFreqValue.Width) < Me.lblAveragesValue.Left
        Me.lblAveragesValue.Visible = Me.lblFreqValue.Visible
    End Sub

    ''' <summary>
    ''' Totals the heights of strips and panels docked to the top and bottom for Paint's
    ''' height-limited resize. Only direct children of the form count, and any other dock style is
    ''' ignored.
    ''' </summary>
    Private Sub CalculateDockingOffsets()
        ' Reset first so that repeated calls do not accumulate.
        Me.t_DockingOffset = 0
        Me.b_DockingOffset = 0
        For Each ctl As Control In Me.Controls
            If (TypeOf ctl Is MenuStrip) Or (TypeOf ctl Is ToolStrip) Or (TypeOf ctl Is StatusStrip) Or (TypeOf ctl Is Panel) Then
                If ctl.Dock = DockStyle.Top Then
                    Me.t_DockingOffset += ctl.Height
                ElseIf ctl.Dock = DockStyle.Bottom Then
                    Me.b_DockingOffset += ctl.Height
                End If
            End If
        Next
    End Sub

    Private Sub frmSensor_Shown(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Shown

        Me.Size = DEFAULT_SIZE
        measLatencyTimer.AutoReset = False
        ' "DCL" is sent before the mode is read and any state is configured.
        _snsr.SendCommand(THREADING_MODEL.UNTHREADED_PSEUDO, "DCL")
        CalculateDockingOffsets()
        snsrMode = SENSOR_MODES.MODE_IS_UNKNOWN
        ' The branches below act on whatever snsrMode holds after SetMode returns.
        SetMode(snsrMode)

        If Me.snsrMode = SENSOR_MODES.NML Then
            ' NML startup default: 1 GHz, 10 averages, dBm at three decimals, continuous
            ' triggering and double rate, each written through _snsrState.
            _snsr.SendCommand(THREADING_MODEL.UNTHREADED_PSEUDO, "TRAC:STAT 0")
            _snsrState.Frequency = 10 ^ 9
            _snsrState.AutoAverage = False
            _snsrState.TriggerDelayAuto = False
            _snsrState.INT_CONT_TRIG = True
            _snsrState.AverageState = True
            Application.DoEvents()
            _snsrState.MeasuremntRate = MEASUREMENT_RATE.DOUBLE
            _snsrState.StepDetect = False
            _snsrState.Units = MEAS_UNITS.dBm
            _snsrState.DispRes = DISPLSAY_RESOLUTION.Digits_3
            _snsrState.TimeOut_ms = DEFAULT_TIME_OUT_ms
            _snsrState.Averages = 10
            ' Reads the state back so the GUI and measState start from the values the sensor
            ' actually holds.
            ReadSensorState()
            Application.DoEvents()
            UpdateGUIPropertyValues()
            measState.Init(_snsrState)
            measState.SWMeasState = STATE_ENUM.CONTINUOUS_INTERMEDIATE_UPDATES
            SetupMenus()
            SetupButtons()
            ' The latency timer starts only after state, menus and buttons are set up.
            measLatencyTimer.Enabled = True
            frmMain.pg.Refresh()

            UserPresetOnStartupToolStripMenuItem.Checked = My.Settings.USER_DEFINED_STATE_STARTUP
            ' Runs ManageBorderAndSize_Click as cmdOptimizeAndLock, so the window is sized to the
            ' reading and then locked.
            cmdOptimizeAndLock.PerformClick()

        ElseIf Me.snsrMode = SENSOR_MODES.UOP Then
            Me.SetUOPActiveOnStartup()

        ElseIf Me.snsrMode = SENSOR_MODES.RECORDER_OUT Then

            ' In recorder-out mode, the option flag and the saved continuous-trigger flag are set
            ' before SetROActiveOnStartup runs. The mode menu stays disabled, as SetupRO also
            ' leaves it.
            _snsrState._opt_001 = True

            Me.saved_RO_INIT_CONT = True
            SetROActiveOnStartup()
            mnuMode.Enabled = False

        End If

    End Sub

    Private Sub cmdRetrieveUOP_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdRetrieveUOP.Click

        Dim dlg As frmUOPRetrievalSetup = New frmUOPRetrievalSetup

        Dim cmd As String

        cmd = "UOP:RBAC?"
        Dim rtn As ReturnStruct = _snsr.SendCommand(THREADING_MODEL.UNTHREADED_PSEUDO, cmd)
        buf = rtn.rtnData
        buf = buf.Trim(vbNullChar)
        Dim s_array() As String = buf.Split(ControlChars.Lf)
        Dim rec_array() As String

        If s_array.GetUpperBound(0) >= 2 Then  'contains at least index and UOP mode

            rec_array = s_array(1).Split(",")
            ' Fewer than five fields, or an index of zero or below, is reported as no data.
            If rec_array.GetUpperBound(0) < 4 Then
                MessageBox.Show("Error: No data or corrupt UOP data found", "Retrieve UOP Data", MessageBoxButtons.OK, MessageBoxIcon.Error)
                Exit Sub
            Else
                If CType(rec_array(0).Trim, Long) <= 0 Then
                    MessageBox.Show("Error: No data or corrupt UOP data found", "Retrieve UOP Data", MessageBoxButtons.OK, MessageBoxIcon.Error)
                    Exit Sub
                End If
            End If

            ' The date splits on "/" as month, day, year, and the time splits on ":" as hours,
            ' minutes and seconds, with seconds kept fractional.
            Dim ds() As String = rec_array(1).Split("/")
            Dim ts() As String = rec_array(2).Split(":")
            Dim uopRcd As frmUOPRetrievalSetup.UOPRecord

            uopRcd.Index = CType(rec_array(0).Trim, Long)
            uopRcd.Date.YYYY = CType(ds(2), Long)
            uopRcd.Date.MM = CType(ds(0), Long)
            uopRcd.Date.DD = CType(ds(1), Long)
            uopRcd.Time.HH = CType(ts(0), Long)
            uopRcd.Time.MM = CType(ts(1), Long)
            uopRcd.Time.SS = CType(ts(2), Single)

            ' "-INF" must be tested before the bare "INF" case, which also matches it; an unsigned
            ' INF counts as positive infinity.
            If rec_array(3).ToUpper.Contains("-INF") Then
                uopRcd.MeasuredValue = Double.NegativeInfinity
            ElseIf rec_array(3).ToUpper.Contains("+INF") Then
                uopRcd.MeasuredValue = Double.PositiveInfinity
            ElseIf rec_array(3).ToUpper.Contains("INF") Then
                uopRcd.MeasuredValue = Double.PositiveInfinity
            Else
                uopRcd.MeasuredValue = CType(rec_array(3).Trim, Double)
            End If

            uopRcd.Flags = rec_array(4).Trim()

            dlg.FirstRecord() = uopRcd

            ' The last record gets the same validation and parsing as the first.
            rec_array = s_array(2).Split(",")

            If rec_array.GetUpperBound(0) < 4 Then
                MessageBox.Show("Error: No data or corrupt UOP data found", "Retrieve UOP Data", MessageBoxButtons.OK, MessageBoxIcon.Error)
                Exit Sub
            Else
                If CType(rec_array(0).Trim, Long) <= 0 Then
                    MessageBox.Show("Error: No data or corrupt UOP data found", "Retrieve UOP Data", MessageBoxButtons.OK, MessageBoxIcon.Error)
                    Exit Sub
                End If
            End If

            ds = rec_array(1).Split("/")
            ts = rec_array(2).Split(":")

            uopRcd.Index = CType(rec_array(0).Trim, Long)
            uopRcd.Date.YYYY = CType(ds(2), Long)
            uopRcd.Date.MM = CType(ds(0), Long)
            uopRcd.Date.DD = CType(ds(1), Long)
            uopRcd.Time.HH = CType(ts(0), Long)
            uopRcd.Time.MM = CType(ts(1), Long)
            uopRcd.Time.SS = CType(ts(2), Single)


            If rec_array(3).ToUpper.Contains("-INF") Then
                uopRcd.MeasuredValue = Double.NegativeInfinity
            ElseIf rec_array(3).ToUpper.Contains("+INF") Then
                uopRcd.MeasuredValue = Double.PositiveInfinity
            ElseIf rec_array(3).ToUpper.Contains("INF") Then
                uopRcd.MeasuredValue = Double.PositiveInfinity
            Else
                uopRcd.MeasuredValue = CType(rec_array(3).Trim, Double)

            End If

            uopRcd.Flags = rec_array(4).Trim()

            dlg.LastRecord() = uopRcd

            ' The dialog returns the first index and the count that were chosen.
            If dlg.ShowDialog() = System.Windows.Forms.DialogResult.OK Then

                Dim idxStart As Integer = dlg.IndexofFirstRecordToRetieve
                Dim nrec As Integer = dlg.CountToRetieve
                Dim frm As frmUOPData = New frmUOPData
                frm._modelNumber = _snsrState.ModelNumber
                frm._serialNumber = _snsrState.SerialNumber
                Me.BringToFront()
                frm.MdiParent = Me.MdiParent

                ' Up to 1000 records are fetched in one request; larger counts go through the
                ' chunked loop with a progress bar.
                If dlg.CountToRetieve <= 1000 Then
                    cmd = "UOP:RBAC? " + idxStart.ToString + "," + nrec.ToString
                    rtn = _snsr.SendCommand(THREADING_MODEL.UNTHREADED_PSEUDO, cmd)
                    buf = rtn.rtnData
                    buf = buf.Trim(vbNullChar)
                    frm.AddData(buf)
                Else
                    Dim frmPG As frmUOPProgress = New frmUOPProgress
                    dlg.Hide()
                    ' Estimates 1.5 s per 1000 records to retrieve. With count 10000: 10000 /
                    ' 1000 * 1.5 = 15, so CInt gives 15. The prompt
                    ' then reads "15 to 30 seconds", and the bar maximum is 30.
                    Dim secs As Integer = CInt(dlg.CountToRetieve / 1000 * 1.5)
                    frmPG.pb.Minimum = 0
                    frmPG.pb.Maximum = secs * 2
                    ' The progress form is 70% of this form's width and sits at its vertical
                    ' middle.
                    frmPG.Width = Me.Width * 0.7
                    frmPG.MdiParent = Me.MdiParent
                    frmPG.Location = New Point(Me.Left + (Me.Width * 0.1), Me.Top + (Me.Height / 2))
                    If MessageBox.Show("This may take " + secs.ToString + " to " + (secs * 2).ToString + " seconds. Proceed?", _
                                       "UOP Retrieve Data", MessageBoxButtons.YesNo, MessageBoxIcon.Information) _
                                        = Windows.Forms.DialogResult.Yes Then
                        Dim iterations As Integer = CInt(nrec / 1000)
                        ' The form is disabled because DoEvents runs inside the loop and would
                        ' otherwise accept input mid-retrieval.
                        Me.Enabled = False
                        frmPG.Show()
                        frmPG.BringToFront()
                        frmPG.Refresh()
                        Dim tmoSave As Integer = _snsr.tmo
                        ' Each chunk may take longer than the normal timeout, so 15000 is used for
                        ' the loop and the saved value is restored afterwards.
                        _snsr.tmo = 15000

                        ' Each request asks for 1000 records from idx. Starting at 1 with a count
                        ' of 2500, requests go out at 1, 1001 and 2001.
                        For idx As Integer = idxStart To idxStart + nrec - 1 Step 1000
                            cmd = "UOP:RBAC? " + idx.ToString + "," + CStr(1000)
                            rtn = _snsr.SendCommand(THREADING_MODEL.UNTHREADED_PSEUDO, cmd)
                            buf = rtn.rtnData
                            ' The bar moves one step per chunk, capped at Maximum, because a
                            ' ProgressBar rejects a Value above Maximum. 10000 records give 10
                            ' steps against a maximum of 30.
                            If frmPG.pb.Value < frmPG.pb.Maximum Then frmPG.pb.Value += 1
                            frmPG.Refresh()
                            buf = buf.Trim(vbNullChar)
                            Application.DoEvents()
                            frm.AddData(buf)
                            Application.DoEvents()

                        Next
                        _snsr.tmo = tmoSave
                        frmPG.Hide()
                        Me.Enabled = True
                    Else
                        ' Declining leaves the data window unshown.
                        Exit Sub
                    End If
                End If
                ' The data window opens 25 pixels offset from this form, with this form's title
                ' appended.
                frm.InitialLocation = New Point(Me.Location.X + 25, Me.Location.Y + 25)
                frm.Text &= ": " & Me.Text
                frm.Show()
            End If
        Else
            MessageBox.Show("Error: No data or corrupt UOP data found", "Retrieve UOP Data", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End If
    End Sub

    ''' <summary>
    ''' Counts remainingUOPTime_ms down by the interval. Above 1000 the bar advances; between 50 and
    ''' 1000 the interval shrinks so the last tick lands at the end. For example, 1700 becomes 700,
    ''' the interval becomes 700, and the next tick reaches 0 and halts.
    ''' </summary>
    Private Sub tmrUOP_Tick(ByVal sender As Object, ByVal e As System.EventArgs) Handles tmrUOP.Tick

        ' Cancelling stops the timer, but the rest of this tick still runs.
        If blnTimedUOPCanceled Then
            tmrUOP.Enabled = False
        End If

        If blnUpdateProgressBar Then

            remainingUOPTime_ms -= tmrUOP.Interval

            ' A remaining time of exactly 1000 matches no branch, so the next tick subtracts
            ' again; with a 1000 interval that gives 0 and a halt.
            If remainingUOPTime_ms > (1000) Then
                pbTimeOut.Value += 1
            ElseIf remainingUOPTime_ms < 1000 And remainingUOPTime_ms > 50 Then
                tmrUOP.Interval = remainingUOPTime_ms
            ElseIf remainingUOPTime_ms <= 50 Then
                tmrUOP.Enabled = False
                ' Halting goes through the menu item's click handler, so it ends the same way a
                ' manual halt does.
                mnuHaltUOP.PerformClick()
                pbTimeOut.Value = 0
            End If

        Else

            ' Without a progress bar the interval is the whole duration, so the first tick ends
            ' the run.
            tmrUOP.Enabled = False
            mnuHaltUOP.PerformClick()

        End If

    End Sub

    ''' <summary>
    ''' Converts the entered seconds to milliseconds; 2.5 s gives 2500 ms. The menu text is the Tag
    ''' prefix plus the seconds to three decimals.
    ''' </summary>
    Private Sub UOPTimerToolStripMenuItem_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles UOPTimerToolStripMenuItem.Click

        Dim dlg As dlgUOPTimer = New dlgUOPTimer

        If dlg.ShowDialog = Windows.Forms.DialogResult.OK Then

            totalUOPTime_ms = CInt(dlg.UOPTimer * 1000)
            UOPTimerToolStripMenuItem.Text = UOPTimerToolStripMenuItem.Tag.ToString + dlg.UOPTimer.ToString("F3") + " sec)"

            ' Long runs tick every second to feed the progress bar; shorter ones get a single tick
            ' of the full duration.
            If totalUOPTime_ms >= UPDATE_PROGRESS_BAR_MINIMUM Then
                tmrUOP.Interval = 1000
            Else
                tmrUOP.Interval = CInt(dlg.UOPTimer * 1000)
            End If

        End If

    End Sub

    ''' <summary>
    ''' Both check marks are cleared, and each branch then sets the one that matches. The optimize
    ''' branches set OptimizeSize and call Refresh, which repaints at once and runs Paint's one-shot
    ''' resize.
    ''' </summary>
    Private Sub ManageBorderAndSize_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdOptimizeSize.Click, cmdOptimizeAndLock.Click, cmdLockSize.Click, cmdUnlockSize.Click, mnuDefaultSizeLock.Click
        cmdLockSize.Checked = False
        cmdUnlockSize.Checked = False
        If sender Is Me.cmdOptimizeSize Then
            Me.FormBorderStyle = Windows.Forms.FormBorderStyle.Sizable
            Me.OptimizeSize = True
            Me.MinimizeBox = True
            Me.MaximizeBox = True
            cmdUnlockSize.Checked = True
            Me.Refresh()
        ElseIf sender Is Me.cmdLockSize Then
            Me.FormBorderStyle = Windows.Forms.FormBorderStyle.Fixed3D
            Me.MinimizeBox = False
            Me.MaximizeBox = False
            cmdLockSize.Checked = True
        ElseIf sender Is Me.cmdUnlockSize Then
            Me.FormBorderStyle = Windows.Forms.FormBorderStyle.Sizable
            Me.MinimizeBox = True
            Me.MaximizeBox = True
            Me.Refresh()
            cmdUnlockSize.Checked = True
        ElseIf sender Is Me.cmdOptimizeAndLock Then
            ' The border stays sizable while the optimize pass changes ClientSize, and only after
            ' Refresh returns is it locked as Fixed3D.
            Me.FormBorderStyle = Windows.Forms.FormBorderStyle.Sizable
            Me.MinimizeBox = False
            Me.MaximizeBox = False
            Me.OptimizeSize = True
            Me.Refresh()
            Me.FormBorderStyle = Windows.Forms.FormBorderStyle.Fixed3D
            cmdLockSize.Checked = True
        ElseIf sender Is Me.mnuDefaultSizeLock Then
            Me.FormBorderStyle = Windows.Forms.FormBorderStyle.Sizable
            ' Starts from a fixed 550x210 before the optimize pass resizes the window to the
            ' reading.
            Me.Size = New Size(550, 210)
            Me.MinimizeBox = False
            Me.MaximizeBox = False
            Me.OptimizeSize = True
            Me.Refresh()
            Me.FormBorderStyle = Windows.Forms.FormBorderStyle.Fixed3D
            cmdLockSize.Checked = True
        End If
    End Sub

    ''' <summary>
    ''' Scales by powers of 1000 and appends the unit. For example, 915000 is below 10^6 and gives
    ''' "915 kHz", while 2.45E9 gives "2.45 GHz"; negative values fall into the Hz case.
    ''' </summary>
    Private Function FrequencyToString(ByVal fr As Double) As String

        Dim multiLabel() As String = {"", " Hz", " kHz", " MHz", " GHz"}
        Select Case fr
            Case Is < 1000
                FrequencyToString = fr.ToString + multiLabel(1)
            Case Is < 10 ^ 6
                FrequencyToString = (fr / 1000).ToString + multiLabel(2)
            Case Is < 10 ^ 9
                FrequencyToString = (fr / 10 ^ 6).ToString + multiLabel(3)
            Case Else
                FrequencyToString = (fr / 10 ^ 9).ToString + multiLabel(4)
        End Select
    End Function

    Friend Sub lblFreqValue_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles lblFreqValue.Click
        Dim dlg As frmSetFrequency = New frmSetFrequency
        ' Measurements resume in Finally only if PauseMeasurements reported that they were
        ' running.
        Dim resumeAfterFuncCall As Boolean = PauseMeasurements()
        Try

            dlg.Frequency = _snsrState.Frequency

            If dlg.ShowDialog() = Windows.Forms.DialogResult.OK Then
                _snsrState.Frequency = dlg.Frequency
                ' After writing, the state is read back and the dialog takes the read-back
                ' frequency, so the label shows the sensor's value.
                ReadSensorState()
                dlg.Frequency = _snsrState.Frequency
                CType(Me.MdiParent, frmMain).pg.Refresh()
                Me.lblFreqValue.Text = dlg.FrequencyString
            End If

        Catch ex As Exception
            MessageBox.Show(ex.Message, "Error: Frequency", MessageBoxButtons.OK, MessageBoxIcon.Error)
        Finally
            Application.DoEvents()
            If resumeAfterFuncCall Then ResumeMeasurements()
        End Try
    End Sub


    ''' <summary>
    ''' In burst mode the pair shows the trace time in microseconds, so 0.0005 s shows "500 usec".
    ''' Otherwise the caption and tooltip are restored from the labels' Tag values. Both pairs are
    ''' right-aligned against cmdAbort.
    ''' </summary>
    Friend Sub UpdateAveragesLabel()
        If snsrMode = SENSOR_MODES.BURST_MEASUREMENT Then
            'change averages label to SWEEP TIME
            Me.lblAveragesLabel.Text = "Swp Time: "
            Me.lblAveragesValue.Text = CInt(_snsrState.TraceTime_sec * 10 ^ 6).ToString + " usec"
            Me.ToolTip1.SetToolTip(Me.lblAveragesValue, "Click to set trace time")
            Me.lblAveragesValue.Left = Me.cmdAbort.Left - Me.lblAveragesValue.Width
            Me.lblAveragesLabel.Left = Me.lblAveragesValue.Left - Me.lblAveragesLabel.Width
        Else
            'change averages label to averages
            Me.lblAveragesLabel.Text = Me.lblAveragesLabel.Tag.ToString
            Me.ToolTip1.SetToolTip(Me.lblAveragesValue, Me.lblAveragesValue.Tag.ToString)
            Me.lblAveragesValue.Text = _snsrState.Averages.ToString
            Me.lblAveragesValue.Left = Me.cmdAbort.Left - Me.lblAveragesValue.Width
            Me.lblAveragesLabel.Left = Me.lblAveragesValue.Left - Me.lblAveragesLabel.Width

        End If

    End Sub

    Friend Sub UpdateFrequencyLabel()
        Me.lblFreqValue.Text = FrequencyToString(_snsrState.Frequency)
    End Sub

    ''' <summary>
    ''' An item is checked only when TriggerSource equals its value, so a source outside these three
    ''' leaves all of them unchecked.
    ''' </summary>
    Friend Sub UpdateTriggerSourceAndUpdateMode()
        Me.mnuTriggerSourceImmediate.Checked = _snsrState.TriggerSource = TRIGGER_SOURCE.IMMEDIATE
        Me.mnuTriggerSourceExternal.Checked = _snsrState.TriggerSource = TRIGGER_SOURCE.EXTERNAL
        Me.mnuTriggerSourceInternal.Checked = _snsrState.TriggerSource = TRIGGER_SOURCE.INTERNAL

    End Sub

    ''' <summary>
    ''' The sweep dialog works in microseconds and its result is divided by 10^6; a NaN result means
    ''' rejected input. ReadSensorState runs even after the error message, so the display matches
    ''' the sensor.
    ''' </summary>
    Friend Sub lblAveragesValue_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles lblAveragesValue.Click
        If snsrMode = SENSOR_MODES.BURST_MEASUREMENT Then
            Dim dlg As frmSetSweepTime = New frmSetSweepTime
            Dim resumeAfterFuncCall As Boolean = PauseMeasurements()
            Try
                Dim val_sec As Double
                dlg.SweepTime = _snsrState.TraceTime_sec * 10 ^ 6
                If dlg.ShowDialog() = Windows.Forms.DialogResult.OK Then
                    val_sec = dlg.SweepTime / 10 ^ 6
                    If Not Double.IsNaN(val_sec) Then
                        _snsrState.TraceTime_sec = val_sec
                        UpdateAveragesLabel()
                    Else
                        MessageBox.Show("Trace time must be a value between 0.0000001 (1us) and 10 sec", "Error: Trace time", MessageBoxButtons.OK, MessageBoxIcon.Error)
                    End If
                    ' The trace window and its graph are refreshed along with the main property
                    ' grid, because the trace time changes what they show.
                    ReadSensorState()
                    CType(Me.MdiParent, frmMain).pg.Refresh()
                    Me.frmTrace.Refresh()
                    Me.frmTrace.pgTrace.Refresh()
                End If

            Catch ex As Exception
                MessageBox.Show(ex.Message, "Error: Trace time", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Finally
                Application.DoEvents()
                If resumeAfterFuncCall Then ResumeMeasurements()
            End Try
        Else
            Dim dlg As frmSetAverages = New frmSetAverages
            Dim resumeAfterFuncCall As Boolean = PauseMeasurements()
            Try
                dlg.Averages = _snsrState.Averages
                If dlg.ShowDialog() = Windows.Forms.DialogResult.OK Then
                    If Not Double.IsNaN(dlg.Averages) Then
                        _snsrState.Averages = dlg.Averages
                        UpdateAveragesLabel()
                    Else
                        MessageBox.Show("Averages must be a value from 1 to 1024", "Error: Averages Value", MessageBoxButtons.OK, MessageBoxIcon.Error)
                    End If
                    ReadSensorState()
                    CType(Me.MdiParent, frmMain).pg.Refresh()
                End If
            Catch ex As Exception
                MessageBox.Show(ex.Message, "Error: Averages Value", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Finally
                Application.DoEvents()
                If resumeAfterFuncCall Then ResumeMeasurements()
            End Try
        End If
    End Sub

    ''' <summary>
    ''' Saves the settings that recorder-out mode changes into the saved_RO_ fields. TearDownRO
    ''' writes them back, so the two calls must come in pairs.
    ''' </summary>
    Private Sub SetupRO()
        saved_RO_MRATE = _snsrState.MeasuremntRate
        saved_RO_AVERAGE = _snsrState.Averages
        saved_RO_AVERAGE_STATE = _snsrState.AverageState
        saved_RO_SDET = _snsrState.StepDetect
        saved_RO_INIT_CONT = _snsrState.INT_CONT_TRIG

        saved_RO_Timer_Continuous = blnROResumeMeasurements
        saved_RO_ContinuousMeasurements = continuousMeasurements

        ' UOP may be started from recorder-out mode only when Opt_UOP is present and Opt_MIL is
        ' not.
        If _snsrState.Opt_UOP And (Not _snsrState.Opt_MIL) Then
            Me.mnuStartUOP.Enabled = True
        End If
        Me.mnuMode.Enabled = False
    End Sub

    ''' <summary>
    ''' Restores the sensor settings and the measurement flags saved by SetupRO, then disables UOP
    ''' start and re-enables the mode menu.
    ''' </summary>
    Private Sub TearDownRO()
        _snsrState.MeasuremntRate = saved_RO_MRATE
        _snsrState.Averages = saved_RO_AVERAGE
        _snsrState.AverageState = saved_RO_AVERAGE_STATE
        _snsrState.StepDetect = saved_RO_SDET
        _snsrState.INT_CONT_TRIG = saved_RO_INIT_CONT

        Dim Continuous_Interval As Single

        Continuous_Interval = Me.saved_RO_Continuous_Interval

        blnROResumeMeasurements = saved_RO_Timer_Continuous
        Me.continuousMeasurements = saved_RO_ContinuousMeasurements

        Me.mnuStartUOP.Enabled = False
        Me.mnuMode.Enabled = True

    End Sub

End Class
