' Simulates a power sensor inside an MDI child form. The tmrSimGen timer calls
' MakeASingleMeasurement on each tick. In normal mode it builds a random dBm reading around the
' configured power, averages it with the previous reading, adds gain and duty-cycle offsets,
' raises NewData to attached displays, optionally appends a log line, tracks a min or max hold
' value and repaints. In trace mode it instead builds a noisy pulse trace and passes it to a child
' trace form, whose NewData events feed back into the displayed value. Settings live in
' _snsrState, created lazily by SetSN, Activated or Shown. Dialog handlers pause the timer and
' restart it only in continuous mode, which is signalled by cmdMeas being disabled.
Option Explicit On

Imports System.IO

Public Class frmSimSensor
  Implements IMeasurementSource

  ''' <summary>
  ''' Stored as the identity path by SetSN(String); devPath starts with it but Shown sets devPath to
  ''' Nothing.
  ''' </summary>
  Public SIM_SNSR_PATH As String = "SimSensor"

  ''' <summary>
  ''' The dev* fields are filled in Shown from _ID. devSN is what the SN property returns, what the
  ''' log lines carry, and what sink window titles are matched against.
  ''' </summary>
  Public devName As String
  Public devCnt As Integer = 0
  Public devIdx As Integer = 0
  Public devPath As String = SIM_SNSR_PATH
  Public devSN As String = Nothing
  Public devAddr As Integer

  ''' <summary>
  ''' Holds the serial number, address and path written only by the first SetSN call.
  ''' </summary>
  Friend _ID As New CSensorID
  Private _SensorIdentity As TreeNode

  ''' <summary>
  ''' Selects the branch taken by both MakeASingleMeasurement and Paint; the Normal and Trace menu
  ''' items switch it.
  ''' </summary>
  Friend snsrMode As SENSOR_MODES = SENSOR_MODES.NML
  ''' <summary>
  ''' One character is shown per measurement in tsTickler, in array order, wrapping back to the
  ''' first; tsTickler.Tag holds the index as a string.
  ''' </summary>
  Dim tickleCharacters() As Char = {"Â", "·", "¸", "¹", "º", "»", "¼", "½", "¾", "¿", "À", "Á"}
  Private stdFont As New Font("Lucida Console", 10)

  ''' <summary>
  ''' Simulated signal in watts. It keeps its last value (initially 1e-12 W, i.e. -90 dBm) whenever
  ''' _snsrState is Nothing during a measurement.
  ''' </summary>
  Private _signal_value As Double = 1.0 * 10 ^ -12
  ''' <summary>
  ''' NaN means no earlier reading exists, so the first reading is taken unfiltered.
  ''' </summary>
  Private prevVal As Double = Double.NaN
  ''' <summary>
  ''' rtnVal is the latest reading in dBm, read by Paint; avgCntr counts readings since averaging
  ''' last restarted and sets the filter weight.
  ''' </summary>
  Private rtnVal, avgCntr As Double
  ''' <summary>
  ''' Total heights of controls docked to the top and bottom, summed in Shown; they bound the text
  ''' drawing area.
  ''' </summary>
  Private t_DockingOffset, b_DockingOffset As Double

  Private drawingRect As RectangleF
  ''' <summary>
  ''' When True, the next Paint resizes the window to fit the reading instead of drawing it, then
  ''' clears the flag.
  ''' </summary>
  Private OptimizeSize As Boolean = False

  ''' <summary>
  ''' Shared settings object; the same instance is handed to the main form's property page, so edits
  ''' made there reach the measurement code.
  ''' </summary>
  Public _snsrState As CSimSensorState = Nothing
  ''' <summary>
  ''' NaN means no hold value yet; the next reading seeds it.
  ''' </summary>
  Dim minMaxHoldValue As Double = Double.NaN
  Dim logStream As StreamWriter
  Dim logData As Boolean = False
  Dim logDataFile As String = Nothing
  ''' <summary>
  ''' Sequence number written into each log line; reset to 1 on overwrite, or continued from the
  ''' file on append.
  ''' </summary>
  Dim logDataIndex As Long = 1

  Private DEFAULT_SIZE As New Size(525, 190)
  ''' <summary>
  ''' Makes only the first SetSN call set the identity; later calls leave it unchanged.
  ''' </summary>
  Dim SSSetOnce As Boolean = False

  Public Const DEFAULT_TRACE_LEN As Integer = 1000

  ''' <summary>
  ''' Set when a new display window is opened, so UpdateOffsets resends the current offset even if
  ''' it has not changed.
  ''' </summary>
  Private _newMeasurementSink As Boolean = False

  Friend Property SensorIdentity() As TreeNode
    Get
      Return _SensorIdentity
    End Get
    Set(value As TreeNode)
      _SensorIdentity = value
    End Set
  End Property

  Private Sub CalculateNewDrawingRectangle()
    ' The rectangle starts 2 pixels below the top strips and its height is the client height minus
    ' both offsets. Example: client 525x190 with a 25-pixel top strip and a 30-pixel bottom panel
    ' gives a rectangle at y=27 with height 135.
    drawingRect = New RectangleF(Me.ClientRectangle.Left, CSng(t_DockingOffset + 2.0), Me.ClientRectangle.Width, CSng(Me.ClientRectangle.Height - (b_DockingOffset + t_DockingOffset)))
  End Sub

  Private Enum LIMITING_DIMENSION
    WIDTH
    HEIGHT
  End Enum

  ''' <summary>
  ''' Chooses an SI prefix from strict thresholds, scales the value, and right-aligns it in 8
  ''' characters with res decimals. Example: 0.00025 W is not above 1/1000 but is above 1/1000000,
  ''' so it becomes 250 and, with res=2, "  250.00 uW". Exactly 1 W fails "&gt; 1" and prints as
  ''' 1000 mW. Values at or below 1e-15 W get no unit, and a res outside 0 to 3 returns only the
  ''' unit label.
  ''' </summary>
  Private Function ConvertWatts2PrefixedWatts_String(dblVal As Double, res As Integer) As String
    Dim unitlabel As String = Nothing
    Dim tmpVal As Double = dblVal
    ' Negative infinity comes from converting zero power to dBm; dashes of the requested width are
    ' shown instead of a number.
    If tmpVal = Double.NegativeInfinity Then
      unitlabel = " W"
      Select Case res
        Case 0 : Return String.Format("{0,8}", "---") & unitlabel
        Case 1 : Return String.Format("{0,8}", "---.-") & unitlabel
        Case 2 : Return String.Format("{0,8}", "---.--") & unitlabel
        Case 3 : Return String.Format("{0,8}", "---.---") & unitlabel
      End Select
      Return unitlabel
    End If
    ' determine mag as +/- 1e3 so that value will be between 0.5 and 1 thousand
    Select Case tmpVal
      Case Is > 1000000.0
        dblVal /= 1000000.0
        unitlabel = " MW"
      Case Is > 1000.0
        dblVal /= 1000.0
        unitlabel = " kW"
      Case Is > 1
        unitlabel = " W"
      Case Is > 1 / 1000
        dblVal *= 1000
        unitlabel = " mW"
      Case Is > 1 / 1000000
        dblVal *= 1000000
        unitlabel = " uW"
      Case Is > 1 / (1000 * 1000000)
        dblVal *= 1000 * 1000000
        unitlabel = " nW"
      Case Is > 1 / (1000.0 * 1000 * 1000000)
        dblVal *= 1000.0 * 1000 * 1000000
        unitlabel = " pW"
      Case Is > 1 / (1000.0 * 1000 * 1000 * 1000000)
        dblVal *= 1000.0 * 1000 * 1000 * 1000000
        unitlabel = " fW"
    End Select
    Select Case res
      Case 0 : Return String.Format("{0,8}", dblVal.ToString("F0")) & unitlabel
      Case 1 : Return String.Format("{0,8}", dblVal.ToString("F1")) & unitlabel
      Case 2 : Return String.Format("{0,8}", dblVal.ToString("F2")) & unitlabel
      Case 3 : Return String.Format("{0,8}", dblVal.ToString("F3")) & unitlabel
    End Select
    Return unitlabel
  End Function

  ''' <summary>
  ''' Each time the window gains focus, its settings object becomes the one shown in the main form's
  ''' property page.
  ''' </summary>
  Private Sub frmSimSensor_Activated(sender As Object, e As System.EventArgs) Handles Me.Activated
    If IsNothing(_snsrState) Then _snsrState = New CSimSensorState(Me)
    frmMain.PropertyPageObject = _snsrState
    frmMain.PropertyPageObjectName(Me.Text)
  End Sub

  Private Sub frmSimSensor_Layout(ByVal sender As Object, ByVal e As System.Windows.Forms.LayoutEventArgs) Handles Me.Layout
    ' The in-progress label covers the whole area between the top tool strip and Panel2.
    lblUOPInProgress.Width = ClientRectangle.Width
    lblUOPInProgress.Height = ClientRectangle.Height - toolStrip.Height - Panel2.Height
    lblUOPInProgress.Location = New Point(0, toolStrip.Height)
    Invalidate()
  End Sub

  Private Sub frmSimSensor_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles Me.Paint
    Dim measMsgIn As String

    If Not (WindowState = FormWindowState.Minimized) Then
      ' In UOP mode only the label's font is recalculated and nothing else is drawn. The text is
      ' measured at 10 pt, so ratio times 10 would fill the limiting dimension, and the extra 0.5
      ' halves that size.
      If snsrMode = SENSOR_MODES.UOP Then
        ' adjust the display to the maximum size
        ' calculate size for the button's rectangle
        Dim sz As SizeF = Nothing
        Dim limitDim As LIMITING_DIMENSION
        Dim font_size As Integer
        sz = e.Graphics.MeasureString(lblUOPInProgress.Text, stdFont)

        ' choose smallest scale to fit whole message either horz or vert
        If sz.Width / lblUOPInProgress.Width > sz.Height / lblUOPInProgress.Height Then
          font_size = CInt(lblUOPInProgress.Width / sz.Width * 10.0! * 0.5)
          limitDim = LIMITING_DIMENSION.WIDTH
        Else
          font_size = CInt(drawingRect.Height / sz.Height * 10.0! * 0.5)
          limitDim = LIMITING_DIMENSION.HEIGHT
        End If

        lblUOPInProgress.Font = New Font("Lucida Console", font_size)
        Return
      End If
      ' Only these three modes draw the numeric reading; any other mode leaves the client area
      ' unpainted.
      If snsrMode = SENSOR_MODES.NML Or snsrMode = SENSOR_MODES.RECORDER_OUT Or snsrMode = SENSOR_MODES.TRACE Then

        Dim v As Double
        If _snsrState.Units = MEAS_UNITS.W Then
          ' Converts dBm to watts: 10^(dBm/10) gives mW, then divide by 1000. Example: -30 dBm
          ' gives 1e-6 W, which formats as 1 uW.
          v = 1.0 / 1000.0 * 10 ^ (rtnVal / 10.0)
        Else
          v = rtnVal
        End If

        ' Recomputed on every paint, so a resize or a change in strip heights is picked up before
        ' measuring text.
        CalculateNewDrawingRectangle()

        ' check for -inf
        If rtnVal = Double.NegativeInfinity Then
          Select Case _snsrState.DispRes
            Case DISPLSAY_RESOLUTION.Digits_0
              Select Case _snsrState.Units
                Case MEAS_UNITS.dBm
                  measMsgIn = String.Format("{0,8}", "---") & " dBm"
                Case MEAS_UNITS.W
                  measMsgIn = ConvertWatts2PrefixedWatts_String(v, 0)
              End Select
            Case DISPLSAY_RESOLUTION.Digits_1
              Select Case _snsrState.Units
                Case MEAS_UNITS.dBm
                  measMsgIn = String.Format("{0,8}", "---.-") & " dBm"
                Case MEAS_UNITS.W
                  measMsgIn = ConvertWatts2PrefixedWatts_String(v, 1)
              End Select
            Case DISPLSAY_RESOLUTION.Digits_2
              Select Case _snsrState.Units
                Case MEAS_UNITS.dBm
                  measMsgIn = String.Format("{0,8}", "---.--") & " dBm"
                Case MEAS_UNITS.W
                  measMsgIn = ConvertWatts2PrefixedWatts_String(v, 2)
              End Select
            Case DISPLSAY_RESOLUTION.Digits_3
              Select Case _snsrState.Units
                Case MEAS_UNITS.dBm
                  measMsgIn = String.Format("{0,8}", "---.---") & " dBm"
                Case MEAS_UNITS.W
                  measMsgIn = ConvertWatts2PrefixedWatts_String(v, 3)
              End Select
          End Select
          ' Skips the numeric formatting because the dash string is already built.
          GoTo AFTER_DIGIT_RESOLUTION
        End If

        ' measMsgIn is only set for the resolution and unit combinations listed; the text then
        ' goes to MeasureString and DrawString.
        Select Case _snsrState.DispRes
          Case DISPLSAY_RESOLUTION.Digits_0
            Select Case _snsrState.Units
              Case MEAS_UNITS.dBm
                measMsgIn = String.Format("{0,8}", rtnVal.ToString("F0")) & " dBm"
              Case MEAS_UNITS.W
                measMsgIn = ConvertWatts2PrefixedWatts_String(v, 0)
            End Select
          Case DISPLSAY_RESOLUTION.Digits_1
            Select Case _snsrState.Units
              Case MEAS_UNITS.dBm
                measMsgIn = String.Format("{0,8}", rtnVal.ToString("F1")) & " dBm"
              Case MEAS_UNITS.W
                measMsgIn = ConvertWatts2PrefixedWatts_String(v, 1)
            End Select
          Case DISPLSAY_RESOLUTION.Digits_2
            Select Case _snsrState.Units
              Case MEAS_UNITS.dBm
                measMsgIn = String.Format("{0,8}", rtnVal.ToString("F2")) & " dBm"
              Case MEAS_UNITS.W
                measMsgIn = ConvertWatts2PrefixedWatts_String(v, 2)
            End Select
          Case DISPLSAY_RESOLUTION.Digits_3
            Select Case _snsrState.Units
              Case MEAS_UNITS.dBm
                measMsgIn = String.Format("{0,8}", rtnVal.ToString("F3")) & " dBm"
              Case MEAS_UNITS.W
                measMsgIn = ConvertWatts2PrefixedWatts_String(v, 3)
            End Select
        End Select

AFTER_DIGIT_RESOLUTION:

        ' adjust the display to the maximum size
        ' calculate size for the button's rectangle
        Dim sz As SizeF = Nothing
        Dim fnt As Font
        Dim limitDim As LIMITING_DIMENSION
        Dim font_size As Integer
        sz = e.Graphics.MeasureString(measMsgIn, stdFont)

        ' choose smallest scale to fit whole message either horz or vert
        If sz.Width / drawingRect.Width > sz.Height / drawingRect.Height Then
          font_size = CInt(drawingRect.Width / sz.Width * 10.0!)
          limitDim = LIMITING_DIMENSION.WIDTH
        Else
          font_size = CInt(drawingRect.Height / sz.Height * 10.0!)
          limitDim = LIMITING_DIMENSION.HEIGHT
        End If

        fnt = New Font("Lucida Console", font_size)
        ' A maximized window is never resized, so the one-shot optimize request is dropped.
        If WindowState = FormWindowState.Maximized Then OptimizeSize = False
        If OptimizeSize Then
          OptimizeSize = False
          ' adjust border of window cell
          Dim sz2 As SizeF = e.Graphics.MeasureString(measMsgIn, fnt)
          ' When width limits, the height is adjusted to the text plus the docked strips;
          ' otherwise the width is set to the text width.
          If limitDim = LIMITING_DIMENSION.WIDTH Then
            Me.ClientSize = New Size(Me.ClientRectangle.Width, CInt(sz2.Height + t_DockingOffset + b_DockingOffset))
          Else
            Me.ClientSize = New Size(CInt(sz2.Width), Me.ClientRectangle.Height)
          End If
          ' after resizing the display window is it necessary to reset the drawing rect
          CalculateNewDrawingRectangle()
          ' repaint the client display area
          Invalidate()
        Else
          ' Draws at the top-left of the drawing rectangle with the font computed above.
          e.Graphics.SmoothingMode = Drawing2D.SmoothingMode.HighSpeed
          e.Graphics.DrawString(measMsgIn, fnt, Brushes.Black, drawingRect.Location)
          fnt = Nothing
        End If
      End If

    End If

  End Sub

  ''' <summary>
  ''' Sets the identity from a caller-supplied serial on the first call only. Shown later takes
  ''' characters 4 to 6 of it, so the serial must have at least six characters.
  ''' </summary>
  Friend Sub SetSN(ssStr As String)
    If Not SSSetOnce Then
      Dim j As Integer = CInt(Rnd() * 100)
      With _ID
        .SN = ssStr
        .Addr = 0
        .Path = SIM_SNSR_PATH
      End With
      SSSetOnce = True
    End If
    ' Runs on every call, so the settings object exists even if the identity was set earlier.
    If IsNothing(_snsrState) Then _snsrState = New CSimSensorState(Me)
  End Sub

  ''' <summary>
  ''' Generates a serial of "999" plus a three-digit number from 000 to 100, so it is always six
  ''' characters long. Later calls return the existing serial.
  ''' </summary>
  Friend Function SetSN() As String
    If Not SSSetOnce Then
      Dim j As Integer = CInt(Rnd() * 100)
      With _ID
        .SN = "999" & j.ToString("000")
        .Addr = 0
        .Path = ""
      End With
      SSSetOnce = True
    End If
    If IsNothing(_snsrState) Then _snsrState = New CSimSensorState(Me)
    Return _ID.SN
  End Function

  ''' <summary>
  ''' Runs once when the form first appears. It needs _ID.SN set beforehand for the Substring call.
  ''' </summary>
  Private Sub frmSimSensor_Shown(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Shown
    t_DockingOffset = 0.0 : b_DockingOffset = 0.0
    ' Only strips and panels count toward the offsets, and only when docked top or bottom; other
    ' docked controls are ignored.
    For Each Ctrl As Control In Me.Controls
      If TypeOf (Ctrl) Is MenuStrip Or TypeOf (Ctrl) Is ToolStrip Or TypeOf (Ctrl) Is StatusStrip Or TypeOf (Ctrl) Is Panel Then
        If Ctrl.Dock = DockStyle.Top Then
          t_DockingOffset += Ctrl.Height
        ElseIf Ctrl.Dock = DockStyle.Bottom Then
          b_DockingOffset += Ctrl.Height
        End If
      End If
    Next

    If IsNothing(_snsrState) Then
      _snsrState = New CSimSensorState(Me)
      frmMain.PropertyPageObject = _snsrState
      frmMain.PropertyPageObjectName(Me.Text)
    End If

    ' Example: serial "999042" gives the device name "Sim_042".
    devName = "Sim_" & _ID.SN.Substring(3, 3)
    devCnt = 0   'Index associated with the number of a particular device type
    devIdx = 0 'Index associated with all devices connected -- serves as the primarly "connection point" object
    devPath = Nothing
    devSN = _ID.SN
    devAddr = 0

    ' Triggers the optimize-and-lock button's handler before measurements begin.
    cmdOptimizeAndLock.PerformClick()
    Me.Text = "SimSensor SN: " & devSN
    ' The timer is started last, so the state object and identity exist before the first tick.
    tmrSimGen.Enabled = True
  End Sub

  ''' <summary>
  ''' Builds one tab-separated line with the 7-digit index, serial, short date, time with
  ''' milliseconds and the value to 5 decimals. Index 12 prints as "0000012". Each call advances
  ''' logDataIndex, so call it only for lines actually written.
  ''' </summary>
  Private Function DataLogString(value As Double) As String
    ' PMA Log File Format, Version 1.0
    ' 00000001	KB1146305	2/27/2014	9:41:19.265	-60.93847	Strip Chart	0,1.5
    Dim decSeparator As String = System.Globalization.CultureInfo.CurrentCulture.NumberFormat.NumberDecimalSeparator
    Dim logString As New Text.StringBuilder
    logString.Clear()
    logString.Append(logDataIndex.ToString("0000000") & vbTab)
    logString.Append(devSN & vbTab)
    logString.Append(Now.ToShortDateString() & vbTab)
    ' Uses the current culture's decimal separator between seconds and milliseconds, matching how
    ' the value column is formatted.
    logString.Append(Now.ToString("H:mm:ss") & decSeparator & Now.Millisecond.ToString("D3") & vbTab)
    logString.Append(FormatNumber(value, 5, TriState.UseDefault, TriState.UseDefault, TriState.UseDefault))
    logDataIndex += 1
    Return logString.ToString
  End Function
  Private Function dBm2mW(dBm As Double) As Double
    ' Example: -60 dBm gives 1e-6 mW.
    Return 10.0 ^ (dBm / 10.0)
  End Function

  Private Function mW2dBm(mW As Double) As Double
    ' Inverse of dBm2mW; 0 mW gives negative infinity.
    Return 10.0 * Math.Log10(mW)
  End Function

  ''' <summary>
  ''' Receives values from the trace window. Storing them in rtnVal makes Paint show the gate or
  ''' trace result, and the label says which kind it is.
  ''' </summary>
  Public Sub nd(value As Single, gatedMeasurement As Boolean) Handles frmTrace.NewData
    rtnVal = value
    lblTraceGate.Text = CStr(IIf(gatedMeasurement, "Gate", "Trace"))
    If Not lblTraceGate.Visible Then
      lblTraceGate.Visible = True
    End If
  End Sub

  ''' <summary>
  ''' Declared WithEvents so nd receives its NewData events; MakeASingleMeasurement recreates it
  ''' after the window is closed.
  ''' </summary>
  Private WithEvents frmTrace As frmTrace

  ''' <summary>
  ''' Time axis of the generated trace in seconds: start and total span.
  ''' </summary>
  Public _traceStart_sec As Single = 0
  Public _traceWidth_sec As Single = 0.1

  Public _traceLength As Integer = DEFAULT_TRACE_LEN
  ''' <summary>
  ''' Holds a single point until the first trace is generated.
  ''' </summary>
  Private _trace() As PointF = {New PointF(0, 0)}

  ''' <summary>
  ''' Produces numPts+1 points, indices 0 to numPts, with Y in dBm. Noise is uniform in mW between
  ''' noise and range*noise, so its mean equals the requested average. A rectangular pulse of
  ''' PulseTopPower is added starting at index half_trace. The returned array is the same one stored
  ''' in _trace.
  ''' </summary>
  Public Function GenerateSimulatedTrace(numPts As Integer, avgNoisePwr As Single, noisePwrRng As Single) As PointF()

    _traceLength = numPts

    ' time between samples in trace
    Dim dt_sec As Single = _traceWidth_sec / _traceLength
    Dim r As New Random

    Dim signal, noise As Double

    'linear random power range
    Dim random_pwr_range As Double = 10 ^ (noisePwrRng / 10.0)
    Dim rnd_val As Double = 0

    Dim rep_rate_sec As Double
    Dim dt_sample_sec As Double
    dt_sample_sec = _traceWidth_sec / _traceLength

    Dim pwr As Double
    Dim max_cnt As Double
    Dim pulse_top_cnt As Integer
    ' Pulse length in samples. Example: a 0.1 s span with 1000 points gives 1e-4 s per sample, so
    ' a 1 ms pulse covers 10 samples.
    pulse_top_cnt = CInt(_snsrState.PulseWidth_sec / dt_sample_sec)

    Dim half_trace As Integer = CInt(_snsrState.TraceSize_pixels / 2.0)

    ' resize the trace array
    ReDim _trace(_traceLength)

    ' average noise power, in mW the range +/- that variation
    signal = dBm2mW(avgNoisePwr)

    ' Chosen so the minimum is noise, the maximum is range*noise and the mean is the average
    ' power. Example: -60 dBm (1e-6 mW) at 10 dB gives a minimum of about 1.82e-7 mW, a maximum of
    ' about 1.82e-6 mW and a mean of 1e-6 mW.
    noise = 2.0 * signal / (random_pwr_range + 1)
    max_cnt = random_pwr_range * noise - noise
    pwr = dBm2mW(_snsrState.PulseTopPower)

    ' build the trace
    Dim cnt As Integer = 0
    ' X advances by dt_sec per index, so the last point lands at start plus the full width.
    For i As Integer = _trace.GetLowerBound(0) To _trace.GetUpperBound(0)
      _trace(i).X = _traceStart_sec + dt_sec * i
      rnd_val = noise + max_cnt * r.NextDouble
      ' linear random power
      If i >= half_trace And cnt < pulse_top_cnt Then
        rnd_val += pwr
        cnt += 1
      End If
      _trace(i).Y = CSng(10.0 * Math.Log10(rnd_val))
    Next

    Return _trace
  End Function

  ''' <summary>
  ''' Shared by the timer tick and the single-measurement button. Normal mode produces one averaged
  ''' and corrected reading; Trace mode produces a whole trace. Other modes do nothing.
  ''' </summary>
  Private Sub MakeASingleMeasurement()
    Dim tmrVal As Integer

    If snsrMode = SENSOR_MODES.NML Then

      If (lblTraceGate.Visible) Then lblTraceGate.Visible = False
      If Not IsNothing(_snsrState) Then
        ' Example: a simulated power of -30 dBm gives 1e-6 W.
        _signal_value = 1.0 / 1000 * 10 ^ (_snsrState.SimulatedPower / 10.0)
        If _snsrState.Pk2PkSignalNoise > 0.0 Then
          Dim random_pwr_range As Double = 10 ^ (_snsrState.Pk2PkSignalNoise / 10.0)
          Dim mxPwr As Double = 1 / 1000 * 10 ^ (_snsrState.SimulatedPower / 10.0)
          ' a and b are placed so their mean is mxPwr and b/a equals the linear range. Example:
          ' 1e-6 W with 3 dB (ratio about 1.995) gives a ≈ 0.668e-6 W and b ≈ 1.332e-6 W.
          Dim b As Double = 2 * mxPwr * random_pwr_range / (1 + random_pwr_range)
          Dim a As Double = 2 * mxPwr - b
          _signal_value = a + Rnd() * (b - a)
        End If
      End If

      ' Adds a 1e-13 W floor plus up to 1.5e-9 W of random noise, then converts W to dBm by
      ' dividing by 1 mW. The floor keeps the logarithm argument positive, so this reading is
      ' finite.
      rtnVal = 10 * Math.Log10((10.0 ^ -13 + Rnd() * 1.5 * 10 ^ -9 + _signal_value) / (1 / 1000))

      If Not Double.IsNaN(prevVal) Then
        ' if the reset measurement filter is checked then restart filtering process, conversley every measurement increment the averaging counter
        If _snsrState.ResetAveraging Then
          avgCntr = 1
        Else
          avgCntr += 1
        End If
        ' if we're getting started just report the first measurement
        Dim divisor As Double = CDbl(1 / (IIf(avgCntr < _snsrState.Averages, avgCntr, _snsrState.Averages)))
        If Not Double.IsNaN(prevVal) Then rtnVal = rtnVal * divisor + (1.0 - divisor) * prevVal
      End If

      ' save the value in memory for use on the next iteration of the timer.
      prevVal = rtnVal

      'do ga2 correct here'
      If _snsrState.Gain2CorrectionState Then
        rtnVal += _snsrState.Gain2Correction
      End If

      ' do duty cycle correction here
      If _snsrState.DutyCycleState Then
        ' Scales an average up to the pulse level. Example: 50 % duty cycle adds 10*log10(2) ≈
        ' 3.01 dB.
        rtnVal += 10 * Math.Log10(100.0 / _snsrState.DutyCycle)
      End If

      ' Listeners receive the corrected dBm value, the same one that is displayed and logged.
      RaiseEvent NewData(Me, rtnVal)

      If IsNumeric(rtnVal) Then
        ' Writes only while a stream is open and logging is on. Flushing each line keeps the file
        ' current while the stream stays open.
        If Not IsNothing(logStream) And logData = True Then
          logStream.WriteLine(DataLogString(rtnVal))
          logStream.Flush()
        End If
      End If

      ' Min hold when its menu item is checked, otherwise max hold. The value is tracked even
      ' while display is off, but is cleared by any hold menu click.
      If ctxMinHold.Checked Then
        If Double.IsNaN(minMaxHoldValue) Then
          minMaxHoldValue = rtnVal
        Else
          minMaxHoldValue = IIf(rtnVal < minMaxHoldValue, rtnVal, minMaxHoldValue)
        End If
      Else
        If Double.IsNaN(minMaxHoldValue) Then
          minMaxHoldValue = rtnVal
        Else
          minMaxHoldValue = IIf(rtnVal > minMaxHoldValue, rtnVal, minMaxHoldValue)
        End If
      End If

      ' Shows the character at the current Tag index, then stores the next index, wrapping after
      ' the last of the twelve characters.
      tmrVal = CInt(tsTickler.Tag + 1)
      If tmrVal > tickleCharacters.GetUpperBound(0) Then tmrVal = tickleCharacters.GetLowerBound(0)

      tsTickler.Text = tickleCharacters(CInt(tsTickler.Tag))
      tsTickler.Tag = (tmrVal).ToString

      If Double.IsNaN(minMaxHoldValue) Or ctxOff.Checked Then
        lblMinMaxHold.Text = vbNullString
      Else
        Select Case _snsrState.Units
          Case MEAS_UNITS.dBm
            lblMinMaxHold.Text = String.Format("{0,8}", minMaxHoldValue.ToString("F3")) & " dBm"
          Case MEAS_UNITS.W
            lblMinMaxHold.Text = ConvertWatts2PrefixedWatts_String(1.0 / 1000.0 * 10 ^ (minMaxHoldValue / 10.0), 3)
        End Select
      End If
      ' Forces an immediate repaint so the new rtnVal is drawn before the next tick.
      Me.Refresh()
    ElseIf snsrMode = SENSOR_MODES.TRACE Then
      ' check pk2pk_snr to ensure that a noise variation has been selected
      ' if the selected pk2pk is <= 0.0 then set it to some large value
      If _snsrState.Pk2PkSignalNoise <= 0.0 Then _snsrState.Pk2PkSignalNoise = 10.0

      ' Regenerated on every tick with the same length, so each trace is a fresh random draw.
      _trace = GenerateSimulatedTrace(_traceLength, CSng(_snsrState.SimulatedPower), CSng(_snsrState.Pk2PkSignalNoise))

      ' if the trace display form is not opened then add it as a child of the mdi application window
      If IsNothing(frmTrace) OrElse frmTrace.IsDisposed Then
        ' Created on the first Trace tick and after the window was closed; other ticks reuse it.
        frmTrace = New frmTrace
        ' if the calling form is a MDI application form NOT a subordinate measurement display form then add the frmTrace as a child of the MDI parent
        frmTrace.MdiParent = frmMain
        frmTrace.Show()
      End If

      ' if the trace form is loaded then it may need to be updated from a different source -- so it's necessary to guard against such a cross thread call back
      If Not IsNothing(frmTrace) Then
        ' Every tick pushes the new trace with its time span to the trace window.
        frmTrace.SetTrace(_trace, _traceStart_sec, _traceWidth_sec)
      End If

      ' continue with the code section used to update the tickler and redraw the form (screen)
      tmrVal = CInt(tsTickler.Tag + 1)
      If tmrVal > tickleCharacters.GetUpperBound(0) Then tmrVal = tickleCharacters.GetLowerBound(0)

      tsTickler.Text = tickleCharacters(CInt(tsTickler.Tag))
      tsTickler.Tag = (tmrVal).ToString

      Me.Refresh()
    End If
  End Sub

  Private Sub tmrMeasGen_Tick(ByVal sender As Object, ByVal e As System.EventArgs) Handles tmrSimGen.Tick
    ' The Interval is set from the latency menu, and Enabled reflects the single or continuous
    ' mode.
    MakeASingleMeasurement()
  End Sub

  ''' <summary>
  ''' ctxOff toggles display of the hold value, while max and min hold exclude each other. Every one
  ''' of these clicks ends by clearing the label and the hold value, so the next reading restarts
  ''' the hold.
  ''' </summary>
  Private Sub ctxMaxMinReset_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ctxOff.Click, ctxMaxHold.Click, ctxMinHold.Click, ctxMaxMinReset.Click, ctxReset.Click
    If sender Is ctxOff Then
      ctxOff.Checked = Not (ctxOff.Checked)
    ElseIf sender Is ctxMaxHold Then
      ctxMinHold.Checked = False
      ctxMaxHold.Checked = True
    ElseIf sender Is ctxMinHold Then
      ctxMinHold.Checked = True
      ctxMaxHold.Checked = False
    ElseIf sender Is ctxMaxMinReset Then
      minMaxHoldValue = Double.NaN
    End If
    lblMinMaxHold.Text = vbNullString
    minMaxHoldValue = Double.NaN
  End Sub

  ''' <summary>
  ''' Each latency item's Tag holds the timer interval in milliseconds. Only the clicked item stays
  ''' checked.
  ''' </summary>
  Private Sub MsToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MsToolStripMenuItem.Click, mnuSlowest.Click, mnuVerySlow.Click, mnuSlow.Click, mnuMediumSlow.Click, mnuMedium.Click, mnuMediumFast.Click, mnuFast.Click, mnuVeryFast.Click, mnuFastest.Click

    Dim mnuItem As ToolStripMenuItem = CType(sender, ToolStripMenuItem)

    For Each tsi As ToolStripMenuItem In mnuLatency.DropDownItems
      tsi.Checked = False
    Next

    mnuItem.Checked = True

    tmrSimGen.Interval = CInt(mnuItem.Tag)
  End Sub

  Public Event Disconnect As IMeasurementSource.DisconnectEventHandler Implements IMeasurementSource.Disconnect

  Public ReadOnly Property Identity() As TreeNode Implements IMeasurementSource.Identity
    Get
      Return SensorIdentity
    End Get
  End Property

  Public ReadOnly Property Idx() As Integer Implements IMeasurementSource.Idx
    Get
      Return devIdx
    End Get
  End Property

  Public Event NewData As IMeasurementSource.NewDataEventHandler Implements IMeasurementSource.NewData

  Public Event NewOffset As IMeasurementSource.NewOffsetEventHandler Implements IMeasurementSource.NewOffset

  ''' <summary>
  ''' Combines the duty-cycle and gain offsets and raises NewOffset only when the sum changes or a
  ''' new display was opened. The DutyCycle &gt; 0 check avoids taking the log of zero or a negative
  ''' value. Example: 25 % and a 1.5 dB gain give 6.02 + 1.5 = 7.52 dB.
  ''' </summary>
  Friend Sub UpdateOffsets()
    ' Static, so the last sent offset persists between calls and repeated calls with unchanged
    ' settings raise nothing.
    Static prev_dutycycleOffset As Double = 0
    Dim local_dutyCycleOffset As Double = 0
    If _snsrState.DutyCycleState AndAlso _snsrState.DutyCycle > 0 Then
      local_dutyCycleOffset = 10 * Math.Log10(100.0 / _snsrState.DutyCycle)
    End If
    If _snsrState.Gain2CorrectionState Then
      local_dutyCycleOffset += _snsrState.Gain2Correction
    End If
    If local_dutyCycleOffset <> prev_dutycycleOffset Or _newMeasurementSink Then
      prev_dutycycleOffset = local_dutyCycleOffset
      RaiseEvent NewOffset(Me, prev_dutycycleOffset)
      _newMeasurementSink = False     ' clear any measurement sink to foreward new offset values to
    End If

  End Sub

  Public ReadOnly Property Path() As String Implements IMeasurementSource.Path
    Get
      Return devPath
    End Get
  End Property

  Public ReadOnly Property SN() As String Implements IMeasurementSource.SN
    Get
      Return devSN
    End Get
  End Property

  Private Sub MeterToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles MeterToolStripMenuItem.Click
    ' Opens a new meter window as an MDI child fed by this source, and flags that the offset must
    ' be resent.
    Dim dispMeter As New frmMeter
    dispMeter.MdiParent = frmMain
    dispMeter.AddSource(Me)
    dispMeter.StartPosition = FormStartPosition.WindowsDefaultLocation
    dispMeter.Show()
    _newMeasurementSink = True
  End Sub

  Private Sub mnuShowStripChart_Click(sender As Object, e As EventArgs) Handles StripChartToolStripMenuItem.Click
    ' Same as the meter case, but opens a strip chart.
    Dim dispChrt As New frmStripChart
    dispChrt.MdiParent = frmMain
    dispChrt.AddSource(Me)
    dispChrt.StartPosition = FormStartPosition.WindowsDefaultLocation
    dispChrt.Show()
    _newMeasurementSink = True
  End Sub

  Private Sub mnuShowLog_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles LoggerToolStripMenuItem.Click
    ' Same as the meter case, but opens a logger.
    Dim dispLogger As New frmLogger
    dispLogger.MdiParent = frmMain
    dispLogger.AddSource(Me)
    dispLogger.StartPosition = FormStartPosition.WindowsDefaultLocation
    dispLogger.Show()
    _newMeasurementSink = True
  End Sub

  Private Sub MeasurementToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MeasurementToolStripMenuItem1.Click
    ' Opens a measurement window and flags the offset for resending; no source is added here.
    Dim frmMsnt As New frmMeasurement
    frmMsnt.MdiParent = frmMain
    frmMsnt.StartPosition = FormStartPosition.WindowsDefaultLocation
    frmMsnt.Show()
    _newMeasurementSink = True
  End Sub

  ''' <summary>
  ''' Lets the user connect or disconnect this source from existing display windows, matched by
  ''' window title. A title that contains this serial counts as already connected and is
  ''' pre-checked. Sensor forms and meters are never listed, and strip charts only when they have a
  ''' free slot for this serial.
  ''' </summary>
  Private Sub ExistingWindowToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ExistingWindowToolStripMenuItem.Click
    Dim foundList As New List(Of String)
    Dim foundAvailableSource As Boolean = False
    Dim selNames As String()
    Dim availSnsStatus As Boolean

    Dim sourceSelector As New dlgSelectMeasurementSinks
    For Each mdi_child As Form In frmMain.MdiChildren
      If TypeOf mdi_child Is frmSensor Then Continue For
      If TypeOf mdi_child Is frmSimSensor Then Continue For
      If TypeOf mdi_child Is IMeasurementSink Then
        If TypeOf mdi_child Is frmMeter Then Continue For
        If TypeOf mdi_child Is frmStripChart Then
          Dim tmp As frmStripChart = CType(mdi_child, frmStripChart)
          availSnsStatus = tmp.DataSourceSlotAvailable(SN)
          If availSnsStatus Then
            foundAvailableSource = True
            sourceSelector.AddName(mdi_child.Text, mdi_child.Text.Contains(SN))
          End If
        Else
          foundAvailableSource = True
          sourceSelector.AddName(mdi_child.Text, mdi_child.Text.Contains(SN))
        End If
      End If
    Next
    ' The dialog is shown only when at least one candidate window was found.
    If foundAvailableSource Then
      If sourceSelector.ShowDialog = DialogResult.OK Then
        selNames = sourceSelector.GetSelectedNames
        If selNames.Count > 0 Then
          'Some or all sink displays were selected to add a source -- if we get here we know frmSell is an IMeasurementSink
          For Each mdi_child As Form In frmMain.MdiChildren
            If TypeOf mdi_child Is frmSensor Then Continue For
            ' Windows that already show this serial are skipped, so a source is never added twice.
            If mdi_child.Text.Contains(SN) Then Continue For
            If TypeOf mdi_child Is IMeasurementSink Then
              Dim object_reference As IMeasurementSink = CType(mdi_child, IMeasurementSink)
              For Each nuItem As String In selNames
                If nuItem = mdi_child.Text Then
                  object_reference.AddSource(Me)
                End If
              Next
            End If
          Next
        End If
        selNames = sourceSelector.GetUnselectedNames
        If selNames.Count > 0 Then
          'Some or all sink displays were selected to be removed as a source -- if we get here we know frmSell is an IMeasurementSink
          For Each mdi_child As Form In frmMain.MdiChildren
            If TypeOf mdi_child Is frmSensor Then Continue For
            ' Only windows that currently show this serial can be disconnected.
            If Not mdi_child.Text.Contains(SN) Then Continue For
            If TypeOf mdi_child Is IMeasurementSink Then
              Dim object_reference As IMeasurementSink = CType(mdi_child, IMeasurementSink)
              For Each nuItem As String In selNames
                If nuItem = mdi_child.Text Then
                  object_reference.RemoveSource(Me)
                End If
              Next
            End If
          Next
        End If

      End If

    End If
  End Sub

  ''' <summary>
  ''' The Single and Continuous items behave like radio buttons. cmdMeas is enabled only in single
  ''' mode, and that state also serves as the mode flag used by every resume check in this form.
  ''' </summary>
  Private Sub mnuContinuousSingle(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuTSSingle.Click, mnuTSContinuous.Click
    tmrSimGen.Enabled = False

    mnuTSSingle.Checked = (sender Is mnuTSSingle)
    mnuTSContinuous.Checked = (sender Is mnuTSContinuous)
    cmdMeas.Enabled = (sender Is mnuTSSingle)

    If mnuTSContinuous.Checked Then
      cmdMeas.BackColor = System.Drawing.Color.FromKnownColor(KnownColor.Control)
      cmdMeas.ForeColor = Color.FromKnownColor(KnownColor.ControlText)
      cmdMeas.Enabled = False

    Else
      cmdMeas.BackColor = Color.Green
      cmdMeas.ForeColor = Color.White
      cmdMeas.Enabled = True

    End If

    ' Assumes the MDI parent is the main form; the property grid is refreshed to show the mode
    ' change.
    CType(MdiParent, frmMain).pg.Refresh()
    ' The timer runs only in continuous mode; in single mode readings come from cmdMeas.
    tmrSimGen.Enabled = mnuTSContinuous.Checked

  End Sub

  Private Sub cmdMeas_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdMeas.Click
    MakeASingleMeasurement()
  End Sub

  ''' <summary>
  ''' The timer is paused while the modal dialog is open. A NaN result means the entry was rejected,
  ''' and the stored value stays unchanged. Exceptions are caught and ignored, and the Finally block
  ''' restarts the timer only in continuous mode.
  ''' </summary>
  Private Sub lblAveragesValue_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles lblAveragesValue.Click
    Dim frmAvgs As New frmSetAverages
    tmrSimGen.Enabled = False

    Try
      frmAvgs.Averages = _snsrState.Averages
      If frmAvgs.ShowDialog() = Windows.Forms.DialogResult.OK Then
        If Not Double.IsNaN(frmAvgs.Averages) Then
          _snsrState.Averages = frmAvgs.Averages
          lblAveragesValue.Text = frmAvgs.Averages.ToString
        Else
          MessageBox.Show("Averages must be a value from 1 to 1024", "Error: Averages Value", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End If
        CType(MdiParent, frmMain).pg.Refresh()
      End If
    Catch ex As Exception
    Finally
      Application.DoEvents()
      If Not cmdMeas.Enabled Then tmrSimGen.Enabled = True
    End Try
  End Sub

  Friend Sub UpdateAverages(ByVal newAvgs As Integer)
    ' Lets the settings object update the label after averages are changed elsewhere; the integer
    ' is converted to text implicitly.
    lblAveragesValue.Text = newAvgs
  End Sub


  ''' <summary>
  ''' Same pause-and-resume pattern as the averages dialog; the label takes the dialog's formatted
  ''' frequency text.
  ''' </summary>
  Private Sub lblFreqValue_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles lblFreqValue.Click
    Dim frmFreq As New frmSetFrequency
    tmrSimGen.Enabled = False

    Try
      frmFreq.Frequency = _snsrState.Frequency
      If frmFreq.ShowDialog() = Windows.Forms.DialogResult.OK Then
        _snsrState.Frequency = frmFreq.Frequency
        CType(MdiParent, frmMain).pg.Refresh()
        lblFreqValue.Text = frmFreq.FrequencyString
      End If

    Catch ex As Exception
    Finally
      Application.DoEvents()
      If Not cmdMeas.Enabled Then tmrSimGen.Enabled = True
    End Try

  End Sub

  Friend Sub UpdateFrequency(newFreq As Double)
    ' A dialog instance is created but never shown, only to reuse its frequency formatting.
    Dim frmFreq As New frmSetFrequency
    frmFreq.Frequency = newFreq
    lblFreqValue.Text = frmFreq.FrequencyString
  End Sub

  ''' <summary>
  ''' Chooses a log file without starting logging. If a file is already open, Yes closes it and
  ''' disables both logging modes, while No or Cancel resumes and leaves it unchanged. The default
  ''' name is the dialog's Tag prefix plus date, time and milliseconds, with separators replaced by
  ''' underscores.
  ''' </summary>
  Private Sub mnuSendDataToFile_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuSendDataToFile.Click
    ' Static, so the hint about choosing overwrite or append appears only once for this window.
    Static bFirst As Boolean = False
    tmrSimGen.Enabled = False
    If Not IsNothing(logStream) Then
      If MessageBox.Show("You are currently logging data to:" & vbCrLf & vbCrLf & logDataFile & vbCrLf & vbCrLf & _
                          "Do you wish to stop logging to this file and start logging to a new file?", "Log Data to File", MessageBoxButtons.YesNoCancel) = Windows.Forms.DialogResult.Yes Then
        logData = False
        logDataFile = Nothing
        logStream.Close()
        logStream = Nothing
        mnuLogOverwriteEnabled.Checked = False
        mnuLogAppendEnabled.Checked = False
        mnuLogOverwriteEnabled.Enabled = False
        mnuLogAppendEnabled.Enabled = False
      Else
        If Not cmdMeas.Enabled Then tmrSimGen.Enabled = True
        Exit Sub
      End If
    End If

    dlgSendDataToFile.FileName = dlgSendDataToFile.Tag.ToString & _
                                  Now.ToShortDateString.Replace("/", "_").Replace("\", "_").Replace(" ", "_") & "__" & _
                                        Now.ToShortTimeString.Replace(":", "_").Replace(" ", "_") & "_" & Now.Millisecond.ToString & ".txt"
    dlgSendDataToFile.Title = "Set Log File Name"

    If dlgSendDataToFile.ShowDialog() = Windows.Forms.DialogResult.OK Then
      ' Cleared before closing the stream so MakeASingleMeasurement does not write to it in
      ' between.
      logData = False   ' set to false so that a possibly running data logger will stop using the file

      'If the logging instance is open close it and make it null
      If Not IsNothing(logStream) Then
        logStream.Close()
        logStream = Nothing
      End If

      logDataFile = dlgSendDataToFile.FileName
      If Not bFirst Then
        bFirst = True
        MessageBox.Show("To begin logging select ""Log Overwrite"" or ""Log Append"".", "Log Data", MessageBoxButtons.OK)
      End If

      ' enable the "Log Overwrite and Log Append" menu items 
      mnuLogOverwriteEnabled.Enabled = True
      mnuLogAppendEnabled.Enabled = True
    End If

    If Not cmdMeas.Enabled Then tmrSimGen.Enabled = True

  End Sub

  Private Sub CurrentLogFileToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CurrentLogFileToolStripMenuItem.Click
    If logDataFile = vbNullString Then
      MessageBox.Show("No file has been set or selected. To log data you must first ""Set Log File..."".", "Log Data File", MessageBoxButtons.OK)
    Else
      MessageBox.Show("File path and name is: " & vbCrLf & vbCrLf & logDataFile, "Log Data File", MessageBoxButtons.OK)
    End If
  End Sub

  ''' <summary>
  ''' Toggles overwrite logging. Turning it on truncates the file, writes the header and restarts
  ''' numbering at 1, and locks out append. Turning it off closes the stream and re-enables append.
  ''' </summary>
  Private Sub mnuLogOverwriteEnabled_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuLogOverwriteEnabled.Click
    tmrSimGen.Enabled = False
    If mnuLogOverwriteEnabled.Checked Then
      ' close the log file
      logStream.Close()
      logData = False
      mnuLogAppendEnabled.Enabled = True
      mnuLogOverwriteEnabled.Checked = False
    Else
      ' create a new log file stream
      logStream = New StreamWriter(logDataFile, False)     ' new writer to logDataFile
      logData = True
      mnuLogAppendEnabled.Enabled = False
      mnuLogOverwriteEnabled.Checked = True
      logDataIndex = 1
      logStream.WriteLine("PMA-12 Log" & vbTab & "1.0")
    End If
    If Not cmdMeas.Enabled Then tmrSimGen.Enabled = True

  End Sub

  ''' <summary>
  ''' Toggles append logging. An empty file gets the header. Otherwise the writer is closed so the
  ''' file can be read, the last index is found, and the file is reopened for appending.
  ''' </summary>
  Private Sub mnuLogAppendEnabled_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuLogAppendEnabled.Click
    Dim strmReader As StreamReader
    Dim lidx As Integer
    Dim truncated_line As Boolean = False

    tmrSimGen.Enabled = False
    If mnuLogAppendEnabled.Checked Then
      ' close the log file
      logStream.Close()
      logData = False
      mnuLogOverwriteEnabled.Enabled = True
      mnuLogAppendEnabled.Checked = False
    Else
      ' create a new log file stream
      logStream = New StreamWriter(logDataFile, True)     ' new writer to logDataFile
      logData = True
      mnuLogOverwriteEnabled.Enabled = False
      mnuLogAppendEnabled.Checked = True
      If logStream.BaseStream.Length = 0 Then
        logStream.WriteLine("PMA-12 Log" & vbTab & "1.0")
      Else

        '  find the next line index to record from the .txt file log
        logStream.Close()
        strmReader = New StreamReader(logDataFile)
        Do While Not strmReader.EndOfStream
          Dim strmLine As String = strmReader.ReadLine
          If strmLine.Trim.Length > 0 Then
            Dim lineSplit() As String = strmLine.Split(vbTab.ToCharArray)
            If lineSplit.GetUpperBound(0) >= 4 Then
              If IsNumeric(lineSplit(0)) Then
                lidx = CLng(lineSplit(0))
                truncated_line = True
              End If
            End If
          End If
        Loop
        ' If no data line is found, logDataIndex keeps its current value.
        If truncated_line Then logDataIndex = lidx + 1
        strmReader.Close()

        logStream = New StreamWriter(logDataFile, True)     ' new writer to logDataFile
      End If
    End If
    If Not cmdMeas.Enabled Then tmrSimGen.Enabled = True
  End Sub

  ''' <summary>
  ''' For other forms that must stop measurements temporarily; pair it with ResumeMeasurements.
  ''' </summary>
  Friend Sub PauseMeasurements()
    tmrSimGen.Enabled = False
  End Sub

  Friend Sub ResumeMeasurements()
    ' Resumes only in continuous mode, so a pause never starts the timer in single mode.
    If Not cmdMeas.Enabled Then tmrSimGen.Enabled = True
  End Sub

  ''' <summary>
  ''' The message is always the same; no error queue is kept here.
  ''' </summary>
  Private Sub cmdErrorMsgs_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdErrorMsgs.Click
    System.Windows.Forms.MessageBox.Show("Error message queue is empty, no error messages", "Show Error Messages: " & _
                                         devSN, System.Windows.Forms.MessageBoxButtons.OK, System.Windows.Forms.MessageBoxIcon.Information)

  End Sub

  Private Sub DefaultToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles DefaultToolStripMenuItem.Click
    ' Runs the unlock handler, sets the window to 525x190, then runs optimize-and-lock on that
    ' size.
    cmdUnlockSize.PerformClick()
    Me.Size = DEFAULT_SIZE
    cmdOptimizeAndLock.PerformClick()
  End Sub

  Private Sub mnuModeNormal_Click(sender As Object, e As EventArgs) Handles mnuModeNormal.Click
    ' Takes effect on the next measurement and the next paint.
    snsrMode = SENSOR_MODES.NML
  End Sub

  Private Sub mnuModeTrace_Click(sender As Object, e As EventArgs) Handles mnuModeTrace.Click
    ' From the next tick, a trace is generated and the trace window opens if it is not already
    ' open.
    snsrMode = SENSOR_MODES.TRACE
  End Sub

  Private Sub frmSimSensor_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Load
    PopulateIcon(Me)
  End Sub
End Class
