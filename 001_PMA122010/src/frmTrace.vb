' Shows one sensor trace in a graph control (xyDisplay), keeps a table of marker, delta-marker,
' gate, trigger and reference-line readouts, and prints, saves or copies that trace. Trace points
' come in through SetTrace, which draws them on xyDisplay and keeps a copy that CopyofData later
' writes out as tab-separated text. xyDisplay raises events whenever a marker, gate or level moves
' or is switched on or off, and the handlers format the new values into dgMarkersEtc rows
' addressed by DATA_ROWS and DATA_COLUMNS. Clicks in that grid go the other way, changing colours,
' shapes and enabled flags on the display's property object. The Shown handler creates the grid
' rows, so it must run before any readout handler writes to them; printing and image saving share
' one screen capture held in tmpImg.
Imports System.Threading
Imports System.Text
Imports XYGraphLib

Public Class frmTrace

    ''' <summary>
    ''' Row indexes into dgMarkersEtc. The Shown handler adds rows in exactly this order, from
    ''' marker 1 through the reference line, so inserting or reordering a row there shifts every
    ''' index used by the event and click handlers.
    ''' </summary>
    Public Enum DATA_ROWS As Integer
        MKR_1 = 0
        MKR_2 = 1
        MKR_3 = 2
        MKR_4 = 3
        MKR_5 = 4
        DMKR_1 = 5
        DMKR_2 = 6
        GATE_LEFT = 7
        GATE_RIGHT = 8
        GATE_DELTA_T = 9
        GATE_POWER = 10
        TRIGGER = 11
        REF_1 = 12
    End Enum

    ''' <summary>
    ''' Cell indexes within each grid row, matching the order of the values in each row the Shown
    ''' handler adds: check box, label, icon, readout text.
    ''' </summary>
    Public Enum DATA_COLUMNS As Integer
        ENABLED = 0
        NAME = 1
        COLOR = 2
        VALUE = 3
    End Enum


    ''' <summary>
    ''' One hundredth of a second. The NewData handler applies it once as the trace time.
    ''' </summary>
    Friend Const DEFAULT_SWEEP_TIME As Double = 1 / 100
    ''' <summary>
    ''' Sensor window that opened this form. It can be Nothing, and then no trace state is built and
    ''' the single-sweep button stays disabled.
    ''' </summary>
    Friend frmParent As frmSensor
    ''' <summary>
    ''' Object shown in pgTrace. The Shown handler creates it only when frmParent is set.
    ''' </summary>
    Friend _traceState As CSensorState_Trace

    ''' <summary>
    ''' Holds the on-screen colours, position and size that PrintForm replaces with a print palette,
    ''' so its Finally block can put them back.
    ''' </summary>
    Private Structure SavedSizeAndColors
        Dim FormLocation As Point
        Dim FormSize As Point
        Dim Backcolor As Color
        Dim GridBackColor As Color
        Dim ForeColor As Color
        Dim Gridcolor As Color
        Dim Tracecolor As Color
        Dim Mkr1color As Color, Mkr2color As Color, Mkr3color As Color, Mkr4color As Color, Mkr5color As Color
        Dim DMkr1color As Color, DMkr2color As Color
        Dim Gatecolor As Color
        Dim Triggercolor As Color
        Dim RefLinecolor As Color
    End Structure

    ''' <summary>
    ''' Raised again for every NewData event from xyDisplay, carrying the same value and gated flag.
    ''' </summary>
    Public Event NewData(ByVal value As Single, ByVal gatedMeasurement As Boolean)
    ''' <summary>
    ''' Raised from FormClosing after the form is hidden, passing this form so the receiver knows
    ''' which trace window is going away.
    ''' </summary>
    Public Event TraceWindowClosing(ByVal frm As frmTrace)
    ''' <summary>
    ''' Copy of the last trace given to SetTrace. CopyofData exports it and returns Nothing while it
    ''' is still Nothing.
    ''' </summary>
    Private _traceToSave As PointF()
    ''' <summary>
    ''' Starts at 10^6 s, a value a real trace start is unlikely to have, so the first SetTrace call
    ''' counts as a change of time span.
    ''' </summary>
    Private _prevTraceStartSec As Single = 10 ^ 6
    Private _prevTraceWidthSec As Single = 10 ^ 6
    Private _avgSoFar As Integer = 1
    'Ran this many averages so far + 1
    Public Sub SetTrace(ByVal _trace As PointF(), ByVal traceStartSec As Single, ByVal traceWidthSec As Single)

        If Not IsNothing(_traceToSave) Or (_prevTraceStartSec <> traceStartSec) Or (_prevTraceWidthSec <> traceWidthSec) Then
            _avgSoFar += 1
            For Each pt As PointF In _trace
            Next
        Else
            _avgSoFar = 1
        End If

        'Always send to the waveform display control
        _prevTraceWidthSec = traceWidthSec
        ' Stores the span for comparison on the next call. Cloning the array means later changes
        ' to the caller's array do not alter the saved copy; PointF is a structure, so the clone
        ' holds its own points.
        _prevTraceStartSec = traceStartSec
        _traceToSave = _trace.Clone
        ' Passes the time span to the display before the points, and the grid is redrawn once both
        ' are in place.
        xyDisplay.SetTraceStartLength(traceStartSec, traceWidthSec)
        xyDisplay.SetTrace(_trace)
        xyDisplay.RedrawGrid()
    End Sub

    Private mkr1 As DataGridViewRow

    ''' <summary>
    ''' Hides the window first so it disappears before the TraceWindowClosing handlers run. The
    ''' close itself is not cancelled here.
    ''' </summary>
    Private Sub frmTrace_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        Visible = False
        RaiseEvent TraceWindowClosing(Me)
    End Sub

    ''' <summary>
    ''' Darkens each RGB channel by 64 when it is above 64 and leaves it unchanged otherwise. For
    ''' example, (200, 50, 100) becomes (136, 50, 36). The three-argument FromArgb returns an opaque
    ''' colour, so any alpha in the input is dropped.
    ''' </summary>
    Private Function RightGateColorFromLeftGateColor(ByVal leftGateColor As Color) As Color
        Return Color.FromArgb( _
         CInt(IIf(leftGateColor.R > 64, leftGateColor.R - 64, leftGateColor.R)), _
         CInt(IIf(leftGateColor.G > 64, leftGateColor.G - 64, leftGateColor.G)), _
         CInt(IIf(leftGateColor.B > 64, leftGateColor.B - 64, leftGateColor.B)))

    End Function
    ''' <summary>
    ''' Builds the trace state from frmParent and its _snsr when a sensor window opened the form,
    ''' binds both property grids and fills the marker grid.
    ''' </summary>
    Private Sub frmTrace_Shown(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Shown
        ' The simulated sensor shows its trace without a sensor window, so it has no trace state.
        If frmParent IsNot Nothing Then _traceState = New CSensorState_Trace(frmParent, frmParent._snsr)
        ' The single-sweep button works only when a parent window exists and is already in
        ' single-trigger mode. Green on white marks it as live, and system colours mark it as
        ' inactive.
        cmdSingleSweep.Enabled = frmParent IsNot Nothing AndAlso frmParent.SingleTrigger
        If cmdSingleSweep.Enabled Then
            cmdSingleSweep.ButtonBackColor = Color.Green
            cmdSingleSweep.ButtonTextColor = Color.White
        Else
            cmdSingleSweep.ButtonBackColor = SystemColors.Control
            cmdSingleSweep.ButtonTextColor = SystemColors.ControlText
        End If
        ' With no parent, _traceState is Nothing and pgTrace shows an empty grid, while pg still
        ' shows the display's own properties.
        pgTrace.SelectedObject = _traceState
        pg.SelectedObject = xyDisplay._propObj
        xyDisplay.SetPropertyGrid(pg)
        xyDisplay._propObj().DrawOrder = DRAW_ORDER_BOTTOM_TOP.GRID_TRACE_MARKERS
        Dim bmp As Bitmap
        Dim g As Graphics

        ' Each row icon is drawn into a fresh 48x48 bitmap and turned into an Icon through
        ' GetHicon. The bitmap and its Graphics are disposed right away because the icon is built
        ' from the separate handle that GetHicon returns.
        bmp = New Bitmap(48, 48)
        g = Graphics.FromImage(bmp)
        DrawMarkerShape(g, bmp, xyDisplay.XyGraph1._simpleMarkers(CMarker.M1))
        ' Marker rows get a two-part placeholder (time, power). Rows that hold one number get a
        ' one-part placeholder.
        dgMarkersEtc.Rows.Add(New Object() {False, "Mkr #1", Icon.FromHandle(bmp.GetHicon), "- - -.- - -, - - -.- - -"})
        bmp.Dispose()
        g.Dispose()

        bmp = New Bitmap(48, 48)
        g = Graphics.FromImage(bmp)
        DrawMarkerShape(g, bmp, xyDisplay.XyGraph1._simpleMarkers(CMarker.M2))
        dgMarkersEtc.Rows.Add(New Object() {False, "Mkr #2", Icon.FromHandle(bmp.GetHicon), "- - -.- - -, - - -.- - -"})
        bmp.Dispose()
        g.Dispose()

        bmp = New Bitmap(48, 48)
        g = Graphics.FromImage(bmp)
        DrawMarkerShape(g, bmp, xyDisplay.XyGraph1._simpleMarkers(CMarker.M3))
        dgMarkersEtc.Rows.Add(New Object() {False, "Mkr #3", Icon.FromHandle(bmp.GetHicon), "- - -.- - -, - - -.- - -"})
        bmp.Dispose()
        g.Dispose()

        bmp = New Bitmap(48, 48)
        g = Graphics.FromImage(bmp)
        DrawMarkerShape(g, bmp, xyDisplay.XyGraph1._simpleMarkers(CMarker.M4))
        dgMarkersEtc.Rows.Add(New Object() {False, "Mkr #4", Icon.FromHandle(bmp.GetHicon), "- - -.- - -, - - -.- - -"})
        bmp.Dispose()
        g.Dispose()

        bmp = New Bitmap(48, 48)
        g = Graphics.FromImage(bmp)
        DrawMarkerShape(g, bmp, xyDisplay.XyGraph1._simpleMarkers(CMarker.M5))
        dgMarkersEtc.Rows.Add(New Object() {False, "Mkr #5", Icon.FromHandle(bmp.GetHicon), "- - -.- - -, - - -.- - -"})
        bmp.Dispose()
        g.Dispose()

        bmp = New Bitmap(48, 48)
        g = Graphics.FromImage(bmp)
        ' A delta marker's icon is drawn from its first (DMA) half, and DMA is also the half whose
        ' fill setting the colour dialog reads.
        DrawDeltaMarkerShape(g, bmp, xyDisplay.XyGraph1._deltaMarkers(0)._deltaMarkers(CDeltaMarker.DMA))
        dgMarkersEtc.Rows.Add(New Object() {False, "DMkr #1", Icon.FromHandle(bmp.GetHicon), "- - -.- - -, - - -.- - -"})
        bmp.Dispose()
        g.Dispose()
        bmp = New Bitmap(48, 48)
        g = Graphics.FromImage(bmp)
        DrawDeltaMarkerShape(g, bmp, xyDisplay.XyGraph1._deltaMarkers(1)._deltaMarkers(CDeltaMarker.DMA))
        dgMarkersEtc.Rows.Add(New Object() {False, "DMkr #2", Icon.FromHandle(bmp.GetHicon), "- - -.- - -, - - -.- - -"})
        bmp.Dispose()
        g.Dispose()

        bmp = New Bitmap(48, 48)
        g = Graphics.FromImage(bmp)
        ' The left and right gate rows each get an icon of their own gate side. The Δt and power
        ' rows below get a blank icon.
        DrawGateShape(g, bmp, xyDisplay.XyGraph1._gate.LeftGate)
        dgMarkersEtc.Rows.Add(New Object() {False, "Gate Left", Icon.FromHandle(bmp.GetHicon), "- - -.- - -"})
        bmp.Dispose()
        g.Dispose()
        bmp = New Bitmap(48, 48)
        g = Graphics.FromImage(bmp)
        Dim legt As New CGateSide(0, xyDisplay.XyGraph1.GateColor)
        DrawGateShape(g, bmp, xyDisplay.XyGraph1._gate.RightGate)
        dgMarkersEtc.Rows.Add(New Object() {False, "Gate Right", Icon.FromHandle(bmp.GetHicon), "- - -.- - -"})
        bmp.Dispose()
        g.Dispose()

        bmp = New Bitmap(48, 48)
        g = Graphics.FromImage(bmp)
        ' The blank icon is painted in the grid's default cell back colour, and one handle serves
        ' both the Δt row and the power row.
        DrawBlankShape(g, bmp, dgMarkersEtc.RowsDefaultCellStyle.BackColor)
        dgMarkersEtc.Rows.Add(New Object() {CheckState.Unchecked, "Gate Δt", Icon.FromHandle(bmp.GetHicon), "- - -.- - -"})
        dgMarkersEtc.Rows.Add(New Object() {CheckState.Unchecked, "Gate Power", Icon.FromHandle(bmp.GetHicon), "- - -.- - -"})
        bmp.Dispose()
        g.Dispose()

        bmp = New Bitmap(48, 48)
        g = Graphics.FromImage(bmp)
        DrawTriggerShape(g, bmp, xyDisplay.XyGraph1._trigLevel)
        dgMarkersEtc.Rows.Add(New Object() {False, "Trigger", Icon.FromHandle(bmp.GetHicon), "- - -.- - -"})
        bmp.Dispose()
        g.Dispose()

        bmp = New Bitmap(48, 48)
        g = Graphics.FromImage(bmp)
        DrawReferenceLineShape(g, bmp, xyDisplay.XyGraph1._refLevel)
        dgMarkersEtc.Rows.Add(New Object() {False, "Ref line", Icon.FromHandle(bmp.GetHicon), "- - -.- - -"})
        bmp.Dispose()
        g.Dispose()

        ' Both property grids are refreshed after the display and trace state are bound, so they
        ' show current values.
        pg.Refresh()
        pgTrace.Refresh()
    End Sub

    ''' <summary>
    ''' Shows the span between the two halves of a delta marker, taking second minus first. For
    ''' example, halves at 1 ms and 3.5 ms give deltaT 0.0025, which Time2String shows as "2.500
    ''' ms". ΔP uses the relative format and is shown in dB.
    ''' </summary>
    Private Sub XyGraph_Display1_DMarkerChanged(ByVal dmkr As XYGraphLib.CDeltaMarker) Handles xyDisplay.DMarkerChanged
        Dim deltaT As Single = dmkr._deltaMarkers(1).Position.X - dmkr._deltaMarkers(0).Position.X
        Dim deltaY As Single = dmkr._deltaMarkers(1).Position.Y - dmkr._deltaMarkers(0).Position.Y

        ' idx chooses which delta-marker row gets the text. Any other index leaves the grid
        ' unchanged.
        Select Case dmkr.idx
            Case 0
                dgMarkersEtc.Rows(DATA_ROWS.DMKR_1).Cells(DATA_COLUMNS.VALUE).Value = "Δt = " & Time2String(deltaT) & ", ΔP = " & Power2String(deltaY, False, True)
            Case 1
                dgMarkersEtc.Rows(DATA_ROWS.DMKR_2).Cells(DATA_COLUMNS.VALUE).Value = "Δt = " & Time2String(deltaT) & ", ΔP = " & Power2String(deltaY, False, True)
        End Select
    End Sub
    ''' <summary>
    ''' On enable, writes the same Δt/ΔP text as DMarkerChanged so the row shows live values at
    ''' once. On disable, puts back a dashed placeholder.
    ''' </summary>
    Private Sub XyGraph_Display1_DMarkerEnabledChanged(ByVal dmkr As XYGraphLib.CDeltaMarker, ByVal enabled As Boolean) Handles xyDisplay.DMarkerEnabledChanged
        If enabled Then
            Dim deltaT As Single = dmkr._deltaMarkers(1).Position.X - dmkr._deltaMarkers(0).Position.X
            Dim deltaY As Single = dmkr._deltaMarkers(1).Position.Y - dmkr._deltaMarkers(0).Position.Y
            Select Case dmkr.idx
                Case 0
                    dgMarkersEtc.Rows(DATA_ROWS.DMKR_1).Cells(DATA_COLUMNS.VALUE).Value = "Δt = " & Time2String(deltaT) & ", ΔP = " & Power2String(deltaY, False, True)
                Case 1
                    dgMarkersEtc.Rows(DATA_ROWS.DMKR_2).Cells(DATA_COLUMNS.VALUE).Value = "Δt = " & Time2String(deltaT) & ", ΔP = " & Power2String(deltaY, False, True)
            End Select
        Else
            Select Case dmkr.idx
                Case 0
                    ' This placeholder keeps the "Δt =" label, so it differs from the plain dashes
                    ' the Shown handler puts in the row.
                    dgMarkersEtc.Rows(DATA_ROWS.DMKR_1).Cells(DATA_COLUMNS.VALUE).Value = "Δt = - - -.- - -, P = - - -.- - -"
                Case 1
                    dgMarkersEtc.Rows(DATA_ROWS.DMKR_2).Cells(DATA_COLUMNS.VALUE).Value = "Δt = - - -.- - -, P = - - -.- - -"
            End Select
        End If

    End Sub
    ''' <summary>
    ''' All four gate rows are rewritten on every gate change. The Δt row is right edge minus left
    ''' edge, in the same seconds units as the positions.
    ''' </summary>
    Private Sub XyGraph_Display1_GateChanged(ByVal gate As CGate) Handles xyDisplay.GateChanged
        dgMarkersEtc.Rows(DATA_ROWS.GATE_LEFT).Cells(DATA_COLUMNS.VALUE).Value = Time2String(gate.LeftGate.Position.X)
        dgMarkersEtc.Rows(DATA_ROWS.GATE_RIGHT).Cells(DATA_COLUMNS.VALUE).Value = Time2String(gate.RightGate.Position.X)
        dgMarkersEtc.Rows(DATA_ROWS.GATE_DELTA_T).Cells(DATA_COLUMNS.VALUE).Value = Time2String(gate.RightGate.Position.X - gate.LeftGate.Position.X)
        ' Gate power goes through Power2String's default path, so it is shown in dBm.
        dgMarkersEtc.Rows(DATA_ROWS.GATE_POWER).Cells(DATA_COLUMNS.VALUE).Value = Power2String(gate.GatePower)
    End Sub
    ''' <summary>
    ''' On enable, the four gate rows get plain ToString numbers without units. On disable, each
    ''' gets the dashed placeholder.
    ''' </summary>
    Private Sub XyGraph_Display1_GateEnabledChanged(ByVal gate As CGate, ByVal enabled As Boolean) Handles xyDisplay.GateEnabledChanged
        If enabled Then
            dgMarkersEtc.Rows(DATA_ROWS.GATE_LEFT).Cells(DATA_COLUMNS.VALUE).Value = gate.LeftGate.Position.X.ToString
            dgMarkersEtc.Rows(DATA_ROWS.GATE_RIGHT).Cells(DATA_COLUMNS.VALUE).Value = gate.RightGate.Position.X.ToString
            dgMarkersEtc.Rows(DATA_ROWS.GATE_DELTA_T).Cells(DATA_COLUMNS.VALUE).Value = (gate.RightGate.Position.X - gate.LeftGate.Position.X).ToString
            dgMarkersEtc.Rows(DATA_ROWS.GATE_POWER).Cells(DATA_COLUMNS.VALUE).Value = gate.GatePower.ToString
        Else
            dgMarkersEtc.Rows(DATA_ROWS.GATE_LEFT).Cells(DATA_COLUMNS.VALUE).Value = "- - -.- - -"
            dgMarkersEtc.Rows(DATA_ROWS.GATE_RIGHT).Cells(DATA_COLUMNS.VALUE).Value = "- - -.- - -"
            dgMarkersEtc.Rows(DATA_ROWS.GATE_DELTA_T).Cells(DATA_COLUMNS.VALUE).Value = "- - -.- - -"
            dgMarkersEtc.Rows(DATA_ROWS.GATE_POWER).Cells(DATA_COLUMNS.VALUE).Value = "- - -.- - -"
        End If
    End Sub

    ''' <summary>
    ''' Any item other than TRIGGER is handled as the reference line, the same rule
    ''' TriggerRefChanged uses.
    ''' </summary>
    Private Sub xyDisplay_TriggerRefEnabledChagned(ByVal name As TRIGGER_REF_UPDATE_ITEMS, ByVal enabled As System.Boolean, ByVal pos As System.Drawing.PointF) Handles xyDisplay.TriggerRefEnabledChagned
        If enabled Then
            If name = TRIGGER_REF_UPDATE_ITEMS.TRIGGER Then
                dgMarkersEtc.Rows(DATA_ROWS.TRIGGER).Cells(DATA_COLUMNS.ENABLED).Value = Not xyDisplay._propObj.TriggerLevelEnabled
            Else
                dgMarkersEtc.Rows(DATA_ROWS.REF_1).Cells(DATA_COLUMNS.ENABLED).Value = Not xyDisplay._propObj.TriggerLevelEnabled
            End If
        Else
            ' Disabling clears only the readout text. The check box cell is left as it is.
            If name = TRIGGER_REF_UPDATE_ITEMS.TRIGGER Then
                dgMarkersEtc.Rows(DATA_ROWS.TRIGGER).Cells(DATA_COLUMNS.VALUE).Value = "- - -.- - -"
            Else
                dgMarkersEtc.Rows(DATA_ROWS.REF_1).Cells(DATA_COLUMNS.VALUE).Value = "- - -.- - -"
            End If
        End If
    End Sub

    ''' <summary>
    ''' Any item other than TRIGGER is treated as the reference line.
    ''' </summary>
    Private Sub xyDisplay_TriggerRefChanged(ByVal name As TRIGGER_REF_UPDATE_ITEMS, ByVal value As System.Single) Handles xyDisplay.TriggerRefChanged
        If name = TRIGGER_REF_UPDATE_ITEMS.TRIGGER Then
            dgMarkersEtc.Rows(DATA_ROWS.TRIGGER).Cells(DATA_COLUMNS.VALUE).Value = Power2String(value)
        Else
            dgMarkersEtc.Rows(DATA_ROWS.REF_1).Cells(DATA_COLUMNS.VALUE).Value = Power2String(value)
        End If
    End Sub

    ''' <summary>
    ''' Picks the largest unit the value reaches and scales into it. For example, 0.0025 fails
    ''' "&gt;= 1", matches "&gt;= 10^-3", and gives 2.5, shown as "2.500 ms". Values of one second
    ''' or more stay in seconds with no upper unit, so 1500 shows as "1500.000 s". The unit letters
    ''' are literal text in the format string.
    ''' </summary>
    Private Function Time2String(ByVal val As Single) As String
        Select Case val
            Case Is >= 1
                Return val.ToString("##0.000 s")
            Case Is >= 10 ^ -3
                Return (val * 10 ^ 3).ToString("##0.000 ms")
            Case Is >= 10 ^ -6
                Return (val * 10 ^ 6).ToString("##0.000 us")
            Case Is >= 10 ^ -9
                Return (val * 10 ^ 9).ToString("##0.000 ns")
            ' Values below 10^-9, including zero and negative values, are scaled into nanoseconds.
            ' For example, 0 gives "0.000 ns".
            Case Else
                Return (val * 10 ^ 9).ToString("##0.000 ns")
        End Select

    End Function
    ''' <summary>
    ''' Without isW the value is already logarithmic and is only formatted, never scaled. For
    ''' example, -3.5 gives "-3.500 dBm", or "-3.500 dB" when isRelative is set, as the delta-marker
    ''' readouts use.
    ''' </summary>
    Private Function Power2String(ByVal val As Single, Optional ByVal isW As Boolean = False, Optional ByVal isRelative As Boolean = False) As String
        If isW Then
            Select Case val
                Case Is >= 10 ^ 3
                    Return val.ToString("##0.000 kW")
                Case Is >= 1
                    Return val.ToString("##0.000 W")
                Case Is >= 10 ^ -3
                    Return (val * 10 ^ 3).ToString("##0.000 mW")
                Case Is >= 10 ^ -6
                    Return (val * 10 ^ 6).ToString("##0.000 uW")
                Case Is >= 10 ^ -9
                    Return (val * 10 ^ 6).ToString("##0.000 nW")
                Case Is >= 10 ^ -12
                    Return (val * 10 ^ 6).ToString("##0.000 pW")
            End Select
        Else
            ' Relative mode is for differences between two levels, which are ratios and so carry
            ' dB rather than dBm.
            If isRelative Then
                Return val.ToString("##0.000 dB")
            Else
                Return val.ToString("##0.000 dBm")
            End If
        End If
    End Function

    ''' <summary>
    ''' Each of the five marker items writes to its own row. The second assignment replaces the
    ''' first, leaving "time, power" text. For example, (0.0005, -12.25) is shown as "500.000 us,
    ''' -12.250 dBm".
    ''' </summary>
    Private Sub XyGraph_Display1_MarkerChanged(ByVal item As XYGraphLib.MARKER_UPDATE_ITEMS, ByVal val As System.Drawing.PointF) Handles xyDisplay.MarkerChanged

        Select Case item
            Case MARKER_UPDATE_ITEMS.MARKER_1
                dgMarkersEtc.Rows(DATA_ROWS.MKR_1).Cells(DATA_COLUMNS.VALUE).Value = val.ToString
                dgMarkersEtc.Rows(DATA_ROWS.MKR_1).Cells(DATA_COLUMNS.VALUE).Value = Time2String(val.X) & ", " & _
                 Power2String(val.Y)
            Case MARKER_UPDATE_ITEMS.MARKER_2
                dgMarkersEtc.Rows(DATA_ROWS.MKR_2).Cells(DATA_COLUMNS.VALUE).Value = val.ToString
                dgMarkersEtc.Rows(DATA_ROWS.MKR_2).Cells(DATA_COLUMNS.VALUE).Value = Time2String(val.X) & ", " & _
                 Power2String(val.Y)
            Case MARKER_UPDATE_ITEMS.MARKER_3
                dgMarkersEtc.Rows(DATA_ROWS.MKR_3).Cells(DATA_COLUMNS.VALUE).Value = val.ToString
                dgMarkersEtc.Rows(DATA_ROWS.MKR_3).Cells(DATA_COLUMNS.VALUE).Value = Time2String(val.X) & ", " & _
                 Power2String(val.Y)
            Case MARKER_UPDATE_ITEMS.MARKER_4
                dgMarkersEtc.Rows(DATA_ROWS.MKR_4).Cells(DATA_COLUMNS.VALUE).Value = val.ToString
                dgMarkersEtc.Rows(DATA_ROWS.MKR_4).Cells(DATA_COLUMNS.VALUE).Value = Time2String(val.X) & ", " & _
                 Power2String(val.Y)
            Case MARKER_UPDATE_ITEMS.MARKER_5
                dgMarkersEtc.Rows(DATA_ROWS.MKR_5).Cells(DATA_COLUMNS.VALUE).Value = val.ToString
                dgMarkersEtc.Rows(DATA_ROWS.MKR_5).Cells(DATA_COLUMNS.VALUE).Value = Time2String(val.X) & ", " & _
                 Power2String(val.Y)
        End Select

    End Sub
    ''' <summary>
    ''' mkr.Index is matched against the CMarker constants to find the row. On enable the row gets
    ''' the raw PointF text, not the time/power format that MarkerChanged writes.
    ''' </summary>
    Private Sub XyGraph_Display1_MarkerEnabledChanged(ByVal mkr As XYGraphLib.CMarker, ByVal enabled As Boolean, ByVal pos As System.Drawing.PointF) Handles xyDisplay.MarkerEnabledChanged
        If enabled Then
            Select Case mkr.Index
                Case XYGraphLib.CMarker.M1
                    dgMarkersEtc.Rows(DATA_ROWS.MKR_1).Cells(DATA_COLUMNS.VALUE).Value = pos.ToString()
                Case XYGraphLib.CMarker.M2
                    dgMarkersEtc.Rows(DATA_ROWS.MKR_2).Cells(DATA_COLUMNS.VALUE).Value = pos.ToString()
                Case XYGraphLib.CMarker.M3
                    dgMarkersEtc.Rows(DATA_ROWS.MKR_3).Cells(DATA_COLUMNS.VALUE).Value = pos.ToString()
                Case XYGraphLib.CMarker.M4
                    dgMarkersEtc.Rows(DATA_ROWS.MKR_4).Cells(DATA_COLUMNS.VALUE).Value = pos.ToString()
                Case XYGraphLib.CMarker.M5
                    dgMarkersEtc.Rows(DATA_ROWS.MKR_5).Cells(DATA_COLUMNS.VALUE).Value = pos.ToString()
            End Select

        Else
            ' Disabling puts back the same two-part placeholder that the Shown handler used.
            Select Case mkr.Index
                Case XYGraphLib.CMarker.M1
                    dgMarkersEtc.Rows(DATA_ROWS.MKR_1).Cells(DATA_COLUMNS.VALUE).Value = "- - -.- - -, - - -.- - -"
                Case XYGraphLib.CMarker.M2
                    dgMarkersEtc.Rows(DATA_ROWS.MKR_2).Cells(DATA_COLUMNS.VALUE).Value = "- - -.- - -, - - -.- - -"
                Case XYGraphLib.CMarker.M3
                    dgMarkersEtc.Rows(DATA_ROWS.MKR_3).Cells(DATA_COLUMNS.VALUE).Value = "- - -.- - -, - - -.- - -"
                Case XYGraphLib.CMarker.M4
                    dgMarkersEtc.Rows(DATA_ROWS.MKR_4).Cells(DATA_COLUMNS.VALUE).Value = "- - -.- - -, - - -.- - -"
                Case XYGraphLib.CMarker.M5
                    dgMarkersEtc.Rows(DATA_ROWS.MKR_5).Cells(DATA_COLUMNS.VALUE).Value = "- - -.- - -, - - -.- - -"
            End Select
        End If

    End Sub

    ''' <summary>
    ''' Set once the default sweep time has been applied. Nothing in this form clears it, so the
    ''' default is applied at most once per form instance.
    ''' </summary>
    Private _sweepTimeSetOnce As Boolean = False
    ''' <summary>
    ''' Forwards the value to this form's own subscribers before anything else.
    ''' </summary>
    Private Sub XyGraph_Display1_NewData1(ByVal val As Single, ByVal gatedMeasurement As Boolean) Handles xyDisplay.NewData
        RaiseEvent NewData(val, gatedMeasurement)

        ' On the first data to arrive while a trace state exists, sets the trace time to
        ' DEFAULT_SWEEP_TIME and refreshes pgTrace to show it. With no trace state the flag stays
        ' False and the check repeats on each sample.
        If Not _sweepTimeSetOnce And Not IsNothing(_traceState) Then
            _sweepTimeSetOnce = True
            _traceState.TraceTime_sec = DEFAULT_SWEEP_TIME
            pgTrace.Refresh()
        End If
    End Sub

    ''' <summary>
    ''' A click in the icon column opens a style dialog for that row's item, and a click in the
    ''' check column toggles the item. A header click has RowIndex -1, matches no case, and does
    ''' nothing.
    ''' </summary>
    Private Sub dgMarkersEtc_CellClick(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles dgMarkersEtc.CellClick
        If e.ColumnIndex = DATA_COLUMNS.COLOR Then
            Dim dlg As ColorDialog = New ColorDialog()
            Dim bmp As Bitmap
            Dim g As Graphics
            Select Case e.RowIndex
                ' The outer range cases group the rows by kind, and the inner Select picks the
                ' exact marker or delta marker.
                Case DATA_ROWS.MKR_1 To DATA_ROWS.MKR_5
                    Select Case e.RowIndex
                        Case DATA_ROWS.MKR_1
                            Dim dlgColor As New dlgMarkerSelectShapeColor
                            dlgColor.Color = xyDisplay._propObj.Marker1.MarkerColor
                            dlgColor.MarkerStyle = xyDisplay._propObj.Marker1.MarkerStyle
                            dlgColor.MarkerSize = xyDisplay._propObj.Marker1.MarkerSize
                            dlgColor.FillAndOutline = xyDisplay._propObj.Marker1.FillAndOutlineMarker
                            ' Cancelling returns at once, leaving the marker unchanged and
                            ' skipping the ClearSelection call at the end.
                            If dlgColor.ShowDialog() <> Windows.Forms.DialogResult.OK Then Return
                            xyDisplay._propObj.Marker1.MarkerColor = dlgColor.Color
                            xyDisplay._propObj.Marker1.MarkerStyle = dlgColor.MarkerStyle
                            xyDisplay._propObj.Marker1.MarkerSize = dlgColor.MarkerSize
                            xyDisplay._propObj.Marker1.FillAndOutlineMarker = dlgColor.FillAndOutline
                            ' The icon is redrawn from the updated marker so the grid shows the
                            ' newly chosen colour, shape and size.
                            bmp = New Bitmap(48, 48)
                            g = Graphics.FromImage(bmp)
                            DrawMarkerShape(g, bmp, xyDisplay._propObj.Marker1)
                            dgMarkersEtc.Rows(DATA_ROWS.MKR_1).Cells(DATA_COLUMNS.COLOR).Value = Icon.FromHandle(bmp.GetHicon)
                            bmp.Dispose()
                            g.Dispose()
                        Case DATA_ROWS.MKR_2
                            Dim dlgColor As New dlgMarkerSelectShapeColor
                            dlgColor.Color = xyDisplay._propObj.Marker2.MarkerColor
                            dlgColor.MarkerStyle = xyDisplay._propObj.Marker2.MarkerStyle
                            dlgColor.MarkerSize = xyDisplay._propObj.Marker2.MarkerSize
                            dlgColor.FillAndOutline = xyDisplay._propObj.Marker2.FillAndOutlineMarker
                            If dlgColor.ShowDialog() <> Windows.Forms.DialogResult.OK Then Return
                            xyDisplay._propObj.Marker2.MarkerColor = dlgColor.Color
                            xyDisplay._propObj.Marker2.MarkerStyle = dlgColor.MarkerStyle
                            xyDisplay._propObj.Marker2.MarkerSize = dlgColor.MarkerSize
                            xyDisplay._propObj.Marker2.FillAndOutlineMarker = dlgColor.FillAndOutline
                            bmp = New Bitmap(48, 48)
                            g = Graphics.FromImage(bmp)
                            DrawMarkerShape(g, bmp, xyDisplay._propObj.Marker2)
                            dgMarkersEtc.Rows(DATA_ROWS.MKR_2).Cells(DATA_COLUMNS.COLOR).Value = Icon.FromHandle(bmp.GetHicon)
                            bmp.Dispose()
                            g.Dispose()
                        Case DATA_ROWS.MKR_3
                            Dim dlgColor As New dlgMarkerSelectShapeColor
                            dlgColor.Color = xyDisplay._propObj.Marker3.MarkerColor
                            dlgColor.MarkerStyle = xyDisplay._propObj.Marker3.MarkerStyle
                            dlgColor.MarkerSize = xyDisplay._propObj.Marker3.MarkerSize
                            dlgColor.FillAndOutline = xyDisplay._propObj.Marker3.FillAndOutlineMarker
                            If dlgColor.ShowDialog() <> Windows.Forms.DialogResult.OK Then Return
                            xyDisplay._propObj.Marker3.MarkerColor = dlgColor.Color
                            xyDisplay._propObj.Marker3.MarkerStyle = dlgColor.MarkerStyle
                            xyDisplay._propObj.Marker3.MarkerSize = dlgColor.MarkerSize
                            xyDisplay._propObj.Marker3.FillAndOutlineMarker = dlgColor.FillAndOutline
                            bmp = New Bitmap(48, 48)
                            g = Graphics.FromImage(bmp)
                            DrawMarkerShape(g, bmp, xyDisplay._propObj.Marker3)
                            dgMarkersEtc.Rows(DATA_ROWS.MKR_3).Cells(DATA_COLUMNS.COLOR).Value = Icon.FromHandle(bmp.GetHicon)
                            bmp.Dispose()
                            g.Dispose()
                        Case DATA_ROWS.MKR_4
                            Dim dlgColor As New dlgMarkerSelectShapeColor
                            dlgColor.Color = xyDisplay._propObj.Marker4.MarkerColor
                            dlgColor.MarkerStyle = xyDisplay._propObj.Marker4.MarkerStyle
                            dlgColor.MarkerSize = xyDisplay._propObj.Marker4.MarkerSize
                            dlgColor.FillAndOutline = xyDisplay._propObj.Marker4.FillAndOutlineMarker
                            If dlgColor.ShowDialog() <> Windows.Forms.DialogResult.OK Then Return
                            xyDisplay._propObj.Marker4.MarkerColor = dlgColor.Color
                            xyDisplay._propObj.Marker4.MarkerStyle = dlgColor.MarkerStyle
                            xyDisplay._propObj.Marker4.MarkerSize = dlgColor.MarkerSize
                            xyDisplay._propObj.Marker4.FillAndOutlineMarker = dlgColor.FillAndOutline
                            bmp = New Bitmap(48, 48)
                            g = Graphics.FromImage(bmp)
                            DrawMarkerShape(g, bmp, xyDisplay._propObj.Marker4)
                            dgMarkersEtc.Rows(DATA_ROWS.MKR_4).Cells(DATA_COLUMNS.COLOR).Value = Icon.FromHandle(bmp.GetHicon)
                            bmp.Dispose()
                            g.Dispose()
                        Case DATA_ROWS.MKR_5
                            Dim dlgColor As New dlgMarkerSelectShapeColor
                            dlgColor.Color = xyDisplay._propObj.Marker5.MarkerColor
                            dlgColor.MarkerStyle = xyDisplay._propObj.Marker5.MarkerStyle
                            dlgColor.MarkerSize = xyDisplay._propObj.Marker5.MarkerSize
                            dlgColor.FillAndOutline = xyDisplay._propObj.Marker5.FillAndOutlineMarker
                            If dlgColor.ShowDialog() <> Windows.Forms.DialogResult.OK Then Return
                            xyDisplay._propObj.Marker5.MarkerColor = dlgColor.Color
                            xyDisplay._propObj.Marker5.MarkerStyle = dlgColor.MarkerStyle
                            xyDisplay._propObj.Marker5.MarkerSize = dlgColor.MarkerSize
                            xyDisplay._propObj.Marker5.FillAndOutlineMarker = dlgColor.FillAndOutline
                            bmp = New Bitmap(48, 48)
                            g = Graphics.FromImage(bmp)
                            DrawMarkerShape(g, bmp, xyDisplay._propObj.Marker5)
                            dgMarkersEtc.Rows(DATA_ROWS.MKR_5).Cells(DATA_COLUMNS.COLOR).Value = Icon.FromHandle(bmp.GetHicon)
                            bmp.Dispose()
                            g.Dispose()
                    End Select
                ' Delta markers use their own dialog and keep colour, style and size on the pair,
                ' while the fill setting is kept on each half.
                Case DATA_ROWS.DMKR_1 To DATA_ROWS.DMKR_2
                    Select Case e.RowIndex
                        Case DATA_ROWS.DMKR_1
                            Dim dlgColor As New dlgDeltaMarkerSelectShapeColor
                            dlgColor.Color = xyDisplay._propObj.DeltaMarker1.MarkerColor
                            dlgColor.MarkerStyle = xyDisplay._propObj.DeltaMarker1.MarkerStyle
                            dlgColor.MarkerSize = xyDisplay._propObj.DeltaMarker1.MarkerSize
                            dlgColor.FillAndOutline = xyDisplay._propObj.DeltaMarker1._deltaMarkers(CDeltaMarker.DMA).FillAndOutlineMarker
                            If dlgColor.ShowDialog() <> Windows.Forms.DialogResult.OK Then Return
                            xyDisplay._propObj.DeltaMarker1.MarkerColor = dlgColor.Color
                            xyDisplay._propObj.DeltaMarker1.MarkerStyle = dlgColor.MarkerStyle
                            xyDisplay._propObj.DeltaMarker1.MarkerSize = dlgColor.MarkerSize
                            ' The fill choice is written to both halves so the two ends of the
                            ' delta marker always look alike.
                            xyDisplay._propObj.DeltaMarker1._deltaMarkers(CDeltaMarker.DMA).FillAndOutlineMarker = dlgColor.FillAndOutline
                            xyDisplay._propObj.DeltaMarker1._deltaMarkers(CDeltaMarker.DMB).FillAndOutlineMarker = dlgColor.FillAndOutline
                            bmp = New Bitmap(48, 48)
                            g = Graphics.FromImage(bmp)
                            DrawDeltaMarkerShape(g, bmp, xyDisplay._propObj.DeltaMarker1._deltaMarkers(CDeltaMarker.DMA))
                            dgMarkersEtc.Rows(DATA_ROWS.DMKR_1).Cells(DATA_COLUMNS.COLOR).Value = Icon.FromHandle(bmp.GetHicon)
                            bmp.Dispose()
                            g.Dispose()
                        Case DATA_ROWS.DMKR_2
                            Dim dlgColor As New dlgDeltaMarkerSelectShapeColor
                            dlgColor.Color = xyDisplay._propObj.DeltaMarker2.MarkerColor
                            dlgColor.MarkerStyle = xyDisplay._propObj.DeltaMarker2.MarkerStyle
                            dlgColor.MarkerSize = xyDisplay._propObj.DeltaMarker2.MarkerSize
                            dlgColor.FillAndOutline = xyDisplay._propObj.DeltaMarker2._deltaMarkers(CDeltaMarker.DMA).FillAndOutlineMarker
                            If dlgColor.ShowDialog() <> Windows.Forms.DialogResult.OK Then Return
                            xyDisplay._propObj.DeltaMarker2.MarkerColor = dlgColor.Color
                            xyDisplay._propObj.DeltaMarker2.MarkerStyle = dlgColor.MarkerStyle
                            xyDisplay._propObj.DeltaMarker2.MarkerSize = dlgColor.MarkerSize
                            xyDisplay._propObj.DeltaMarker2._deltaMarkers(CDeltaMarker.DMA).FillAndOutlineMarker = dlgColor.FillAndOutline
                            xyDisplay._propObj.DeltaMarker2._deltaMarkers(CDeltaMarker.DMB).FillAndOutlineMarker = dlgColor.FillAndOutline
                            bmp = New Bitmap(48, 48)
                            g = Graphics.FromImage(bmp)
                            DrawDeltaMarkerShape(g, bmp, xyDisplay._propObj.DeltaMarker2._deltaMarkers(CDeltaMarker.DMA))
                            dgMarkersEtc.Rows(DATA_ROWS.DMKR_2).Cells(DATA_COLUMNS.COLOR).Value = Icon.FromHandle(bmp.GetHicon)
                            bmp.Dispose()
                            g.Dispose()
                    End Select
                ' All four gate rows share one gate, so a click on any of them edits the same
                ' colour and fill. Only the left and right icons are redrawn, because the Δt and
                ' power rows show a blank icon.
                Case DATA_ROWS.GATE_LEFT, DATA_ROWS.GATE_POWER, DATA_ROWS.GATE_RIGHT, DATA_ROWS.GATE_DELTA_T
                    Dim dlgC As New dlgColorFillOutline
                    dlgC.Color = xyDisplay.XyGraph1._gate.GateColor
                    dlgC.FillAndOutline = xyDisplay.XyGraph1._gate.FillAndOutlineMarker
                    If dlgC.ShowDialog() = Windows.Forms.DialogResult.OK Then
                        xyDisplay.XyGraph1._gate.GateColor = dlgC.Color
                        xyDisplay.XyGraph1._gate.FillAndOutlineMarker = dlgC.FillAndOutline
                        bmp = New Bitmap(48, 48)
                        g = Graphics.FromImage(bmp)
                        DrawGateShape(g, bmp, xyDisplay.XyGraph1._gate.LeftGate)
                        dgMarkersEtc.Rows(DATA_ROWS.GATE_LEFT).Cells(DATA_COLUMNS.COLOR).Value = Icon.FromHandle(bmp.GetHicon)
                        bmp.Dispose()
                        g.Dispose()
                        bmp = New Bitmap(48, 48)
                        g = Graphics.FromImage(bmp)
                        Dim legt As New CGateSide(0, xyDisplay.XyGraph1._gate.GateColor)
                        DrawGateShape(g, bmp, xyDisplay.XyGraph1._gate.RightGate)
                        dgMarkersEtc.Rows(DATA_ROWS.GATE_RIGHT).Cells(DATA_COLUMNS.COLOR).Value = Icon.FromHandle(bmp.GetHicon)
                        bmp.Dispose()
                        g.Dispose()
                    End If
                    ' Leaves the handler whether or not OK was pressed, so a gate edit skips the
                    ' ClearSelection call below.
                    Exit Sub

                ' The reference line and the trigger line each keep their own line colour and
                ' fill. On OK the new style is applied and the icon redrawn; on cancel nothing
                ' changes.
                Case DATA_ROWS.REF_1
                    Dim dlgFO As New dlgColorFillOutline
                    dlgFO.Color = xyDisplay.XyGraph1._refLevel.LineColor
                    dlgFO.FillAndOutline = xyDisplay.XyGraph1._refLevel.FillAndOutlineMarker
                    If dlgFO.ShowDialog() = Windows.Forms.DialogResult.OK Then
                        xyDisplay.XyGraph1._refLevel.LineColor = dlgFO.Color
                        xyDisplay.XyGraph1._refLevel.FillAndOutlineMarker = dlgFO.FillAndOutline
                        bmp = New Bitmap(48, 48)
                        g = Graphics.FromImage(bmp)
                        DrawReferenceLineShape(g, bmp, xyDisplay.XyGraph1._refLevel)
                        dgMarkersEtc.Rows(DATA_ROWS.REF_1).Cells(DATA_COLUMNS.COLOR).Value = Icon.FromHandle(bmp.GetHicon)
                        bmp.Dispose()
                        g.Dispose()
                    End If
                Case DATA_ROWS.TRIGGER

                    Dim dlgFO As New dlgColorFillOutline
                    dlgFO.Color = xyDisplay.XyGraph1._trigLevel.LineColor
                    dlgFO.FillAndOutline = xyDisplay.XyGraph1._trigLevel.FillAndOutlineMarker
                    If dlgFO.ShowDialog() = Windows.Forms.DialogResult.OK Then
                        xyDisplay.XyGraph1._trigLevel.LineColor = dlgFO.Color
                        xyDisplay.XyGraph1._trigLevel.FillAndOutlineMarker = dlgFO.FillAndOutline
                        bmp = New Bitmap(48, 48)
                        g = Graphics.FromImage(bmp)
                        DrawTriggerShape(g, bmp, xyDisplay.XyGraph1._trigLevel)
                        dgMarkersEtc.Rows(DATA_ROWS.TRIGGER).Cells(DATA_COLUMNS.COLOR).Value = Icon.FromHandle(bmp.GetHicon)
                        bmp.Dispose()
                        g.Dispose()
                    End If
            End Select

            ' Clears the highlight left by the click on the icon cell. Marker cancels and all gate
            ' clicks return before reaching this.
            dgMarkersEtc.ClearSelection()
        ElseIf e.ColumnIndex = DATA_COLUMNS.ENABLED Then
            ' Each case flips the display's own enabled flag and then copies that flag back into
            ' the cell, so the check box follows the display's state and not the grid's toggle.
            Select Case e.RowIndex
                Case DATA_ROWS.MKR_1
                    xyDisplay._propObj.Marker1.Enabled = Not xyDisplay._propObj.Marker1.Enabled
                    dgMarkersEtc.Rows(e.RowIndex).Cells(DATA_COLUMNS.ENABLED).Value = xyDisplay._propObj.Marker1.Enabled
                    xyDisplay.Refresh()
                Case DATA_ROWS.MKR_2
                    xyDisplay._propObj.Marker2.Enabled = Not xyDisplay._propObj.Marker2.Enabled
                    dgMarkersEtc.Rows(e.RowIndex).Cells(DATA_COLUMNS.ENABLED).Value = xyDisplay._propObj.Marker2.Enabled
                    xyDisplay.Refresh()
                Case DATA_ROWS.MKR_3
                    xyDisplay._propObj.Marker3.Enabled = Not xyDisplay._propObj.Marker3.Enabled
                    dgMarkersEtc.Rows(e.RowIndex).Cells(DATA_COLUMNS.ENABLED).Value = xyDisplay._propObj.Marker3.Enabled
                    xyDisplay.Refresh()
                Case DATA_ROWS.MKR_4
                    xyDisplay._propObj.Marker4.Enabled = Not xyDisplay._propObj.Marker4.Enabled
                    dgMarkersEtc.Rows(e.RowIndex).Cells(DATA_COLUMNS.ENABLED).Value = xyDisplay._propObj.Marker4.Enabled
                    xyDisplay.Refresh()
                Case DATA_ROWS.MKR_5
                    xyDisplay._propObj.Marker5.Enabled = Not xyDisplay._propObj.Marker5.Enabled
                    dgMarkersEtc.Rows(e.RowIndex).Cells(DATA_COLUMNS.ENABLED).Value = xyDisplay._propObj.Marker5.Enabled
                    xyDisplay.Refresh()
                Case DATA_ROWS.DMKR_1
                    xyDisplay._propObj.DeltaMarker1.Enabled = Not xyDisplay._propObj.DeltaMarker1.Enabled
                    dgMarkersEtc.Rows(e.RowIndex).Cells(DATA_COLUMNS.ENABLED).Value = xyDisplay._propObj.DeltaMarker1.Enabled
                    xyDisplay.Refresh()
                Case DATA_ROWS.DMKR_2
                    xyDisplay._propObj.DeltaMarker2.Enabled = Not xyDisplay._propObj.DeltaMarker2.Enabled
                    dgMarkersEtc.Rows(e.RowIndex).Cells(DATA_COLUMNS.ENABLED).Value = xyDisplay._propObj.DeltaMarker2.Enabled
                    xyDisplay.Refresh()
                ' A click on any of the four gate rows toggles the single GateEnabled flag and
                ' sets all four check boxes to match.
                Case DATA_ROWS.GATE_DELTA_T, DATA_ROWS.GATE_POWER, DATA_ROWS.GATE_RIGHT, DATA_ROWS.GATE_LEFT
                    xyDisplay._propObj.GateEnabled = Not xyDisplay._propObj.GateEnabled
                    dgMarkersEtc.Rows(DATA_ROWS.GATE_LEFT).Cells(DATA_COLUMNS.ENABLED).Value = xyDisplay._propObj.GateEnabled
                    dgMarkersEtc.Rows(DATA_ROWS.GATE_RIGHT).Cells(DATA_COLUMNS.ENABLED).Value = xyDisplay._propObj.GateEnabled
                    dgMarkersEtc.Rows(DATA_ROWS.GATE_POWER).Cells(DATA_COLUMNS.ENABLED).Value = xyDisplay._propObj.GateEnabled
                    dgMarkersEtc.Rows(DATA_ROWS.GATE_DELTA_T).Cells(DATA_COLUMNS.ENABLED).Value = xyDisplay._propObj.GateEnabled
                    dgMarkersEtc.Rows(e.RowIndex).Cells(DATA_COLUMNS.ENABLED).Value = xyDisplay._propObj.GateEnabled
                    xyDisplay.Refresh()
                Case DATA_ROWS.TRIGGER
                    xyDisplay._propObj.TriggerLevelEnabled = Not xyDisplay._propObj.TriggerLevelEnabled
                    dgMarkersEtc.Rows(e.RowIndex).Cells(DATA_COLUMNS.ENABLED).Value = xyDisplay._propObj.TriggerLevelEnabled
                    xyDisplay.Refresh()
                Case DATA_ROWS.REF_1
                    xyDisplay._propObj.ReferenceLine.Enabled = Not xyDisplay._propObj.ReferenceLine.Enabled
                    dgMarkersEtc.Rows(e.RowIndex).Cells(DATA_COLUMNS.ENABLED).Value = xyDisplay._propObj.ReferenceLine.Enabled
                    xyDisplay.Refresh()
            End Select
        End If
    End Sub
    ''' <summary>
    ''' The icon column holds icons; Mono's image cells draw only images, so each icon is shown as
    ''' its bitmap.
    ''' </summary>
    Private Sub dgMarkersEtc_CellFormatting(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellFormattingEventArgs) Handles dgMarkersEtc.CellFormatting
        If TypeOf e.Value Is Icon Then e.Value = CType(e.Value, Icon).ToBitmap() : e.FormattingApplied = True
    End Sub
    Private Sub dgMarkersEtc_CellMouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellMouseEventArgs) Handles dgMarkersEtc.CellMouseDown
        If e.ColumnIndex = DATA_COLUMNS.ENABLED Then
            If e.RowIndex = DATA_ROWS.GATE_POWER Or e.RowIndex = DATA_ROWS.GATE_RIGHT Or e.RowIndex = DATA_ROWS.GATE_RIGHT Then
            End If
        End If
    End Sub
    ''' <summary>
    ''' When the user finishes dragging the trigger level on the display, the new level is copied
    ''' into the trace state and pgTrace is refreshed to show it.
    ''' </summary>
    Private Sub xyDisplay_TriggerLevelFinalized(ByVal trgVal As Single) Handles xyDisplay.TriggerLevelFinalized
        _traceState.TriggerLevel = trgVal
        pgTrace.Refresh()
    End Sub

    ''' <summary>
    ''' Continuous mode clears the parent's single-trigger flag when a parent exists and disables
    ''' the single-sweep button.
    ''' </summary>
    Private Sub rbContinuous_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles rbContinuous.Click
        If Not frmParent Is Nothing Then frmParent.SingleTrigger = False
        cmdSingleSweep.Enabled = False
        ' Colours follow the Enabled state just set, so here the button always gets system
        ' colours. The same block in rbSingle_Click always gives green.
        If cmdSingleSweep.Enabled Then
            cmdSingleSweep.ButtonBackColor = Color.Green
            cmdSingleSweep.ButtonTextColor = Color.White
        Else
            cmdSingleSweep.ButtonBackColor = SystemColors.Control
            cmdSingleSweep.ButtonTextColor = SystemColors.ControlText
        End If
    End Sub
    ''' <summary>
    ''' Single mode sets the parent's single-trigger flag and enables the single-sweep button.
    ''' </summary>
    Private Sub rbSingle_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles rbSingle.Click
        frmParent.SingleTrigger = True
        cmdSingleSweep.Enabled = True
        If cmdSingleSweep.Enabled Then
            cmdSingleSweep.ButtonBackColor = Color.Green
            cmdSingleSweep.ButtonTextColor = Color.White
        Else
            cmdSingleSweep.ButtonBackColor = SystemColors.Control
            cmdSingleSweep.ButtonTextColor = SystemColors.ControlText
        End If
    End Sub
    ''' <summary>
    ''' Each press asks the parent sensor window to start a measurement, which gives one sweep in
    ''' single-trigger mode.
    ''' </summary>
    Private Sub btnSingleSweep_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdSingleSweep.Click
        frmParent.PokeTheMeasureButton()
    End Sub
    ''' <summary>
    ''' CreateImage copies pixels from the screen, so a minimised window would give nothing. The
    ''' window is made normal for the capture and then put back in its earlier state.
    ''' </summary>
    Private Sub cmdPrintImage_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdPrintImage.Click
        If WindowState = FormWindowState.Maximized Then
            WindowState = FormWindowState.Normal
            PrintForm(chkUseDefaultPrintColors.Checked)
            WindowState = FormWindowState.Maximized
        ElseIf WindowState = FormWindowState.Minimized Then
            WindowState = FormWindowState.Normal
            PrintForm(chkUseDefaultPrintColors.Checked)
            WindowState = FormWindowState.Minimized
        Else
            PrintForm(chkUseDefaultPrintColors.Checked)
        End If

    End Sub
    ''' <summary>
    ''' Copies the graph area as it appears on screen into tmpImg. The form must be visible and not
    ''' covered, which is why both callers set TopMost first. PrintPage and SaveImage use the
    ''' result.
    ''' </summary>
    Friend Sub CreateImage()
        Me.Refresh()
        ' Each capture replaces the previous one, and the old bitmap is disposed first.
        If tmpImg IsNot Nothing Then tmpImg.Dispose()
        tmpImg = New Bitmap(xyDisplay.Width, xyDisplay.Height)
        Dim g As Graphics = Graphics.FromImage(tmpImg)
        ' PanelEx1's location is in client coordinates, and PointToScreen turns it into the screen
        ' point where copying starts. A region the size of xyDisplay is copied into the bitmap's
        ' top-left corner.
        g.CopyFromScreen(Me.PointToScreen(PanelEx1.Location), New Point(0, 0), xyDisplay.Size)
        g.Dispose()

    End Sub
    ''' <summary>
    ''' Builds a text export of the saved trace: a format line, the culture, the serial number, a
    ''' column header, and one tab-separated X/Y line per point. Returns Nothing when no trace has
    ''' been set.
    ''' </summary>
    Private Function CopyofData() As String
        Dim sb As New StringBuilder

        If Not IsNothing(_traceToSave) Then
            sb.AppendLine("PMA-12 TRACE 1.1")
            ' The culture name is recorded because X is written with the current culture's default
            ' formatting, so its decimal separator depends on it.
            sb.AppendLine("LANG 1.1:" & Thread.CurrentThread.CurrentCulture.Name)
            sb.AppendLine("SN: " & _traceState.SerialNumber)
            sb.AppendLine("X" & vbTab & "Y")
            For Each p As PointF In _traceToSave
                ' Y is fixed at three decimals and X uses default formatting. For example, under a
                ' culture with a dot separator, (0.001, -10.5) becomes "0.001", a tab, "-10.500".
                sb.Append(p.X.ToString & vbTab & p.Y.ToString("F3") & vbCrLf)
            Next
            Return sb.ToString
        Else
            ' Callers check for Nothing: the clipboard is left empty, and the file writer writes
            ' nothing.
            Return Nothing
        End If

    End Function

    ''' <summary>
    ''' Draws tmpImg as large as fits on the page without distortion, so tmpImg must already hold a
    ''' capture when printing starts.
    ''' </summary>
    Private Sub PrintDoc_PrintPage(ByVal sender As Object, ByVal e As System.Drawing.Printing.PrintPageEventArgs) Handles PrintDoc.PrintPage
        Dim r As Rectangle = e.MarginBounds
        ' Extends the margin rectangle up and left to 10 units from the page corner. For example,
        ' margins (100, 100, 900x650) become (10, 10, 990x740), with the right and bottom edges
        ' unchanged.
        r.Size = New Size(r.Size.Width + r.Location.X - 10, r.Size.Height + r.Location.Y - 10)
        r.Location = New Point(10, 10)
        ' Compares aspect ratios and shrinks one side to match the image. For example, an 800x400
        ' image (ratio 2) in 990x740 (about 1.34) keeps width 990 and gets height 400 / 800 * 990
        ' = 495.
        If tmpImg.Width / tmpImg.Height > r.Width / r.Height Then
            r.Height = tmpImg.Height / tmpImg.Width * r.Width
        Else
            r.Width = tmpImg.Width / tmpImg.Height * r.Height
        End If
        e.Graphics.DrawImage(tmpImg, r)
        ' The whole capture fits on one page, so the job always ends after this page.
        e.HasMorePages = False

    End Sub
    ''' <summary>
    ''' Last screen capture of the graph area, written by CreateImage and read by PrintPage and
    ''' SaveImage.
    ''' </summary>
    Private tmpImg As Bitmap
    ''' <summary>
    ''' Prints the graph as a landscape image. When useDefaultPrintColors is set, the on-screen
    ''' palette is saved, swapped for a light print palette during the capture, and put back
    ''' afterwards even if printing fails.
    ''' </summary>
    Friend Sub PrintForm(ByVal useDefaultPrintColors As Boolean)
        Me.BringToFront()
        Dim curColors As SavedSizeAndColors

        ' Snapshot of the current colours, location and size. The restore in Finally depends on
        ' the same flag, so the default values in curColors are never applied.
        If useDefaultPrintColors Then
            curColors.FormLocation = Me.Location
            curColors.FormSize = New Point(Me.Size)
            curColors.Backcolor = xyDisplay.BackColor
            curColors.ForeColor = xyDisplay.XyGraph1.LegendTextColor
            curColors.GridBackColor = xyDisplay.XyGraph1.BackColor
            curColors.Tracecolor = xyDisplay.XyGraph1.TraceColor
            curColors.Gridcolor = xyDisplay.XyGraph1.GridColor
            curColors.Mkr1color = xyDisplay.XyGraph1._simpleMarkers(CMarker.M1).MarkerColor
            curColors.Mkr2color = xyDisplay.XyGraph1._simpleMarkers(CMarker.M2).MarkerColor
            curColors.Mkr3color = xyDisplay.XyGraph1._simpleMarkers(CMarker.M3).MarkerColor
            curColors.Mkr4color = xyDisplay.XyGraph1._simpleMarkers(CMarker.M4).MarkerColor
            curColors.Mkr5color = xyDisplay.XyGraph1._simpleMarkers(CMarker.M5).MarkerColor
            curColors.DMkr1color = xyDisplay.XyGraph1._deltaMarkers(0).MarkerColor
            curColors.DMkr2color = xyDisplay.XyGraph1._deltaMarkers(1).MarkerColor
            curColors.Gatecolor = xyDisplay.XyGraph1._gate.GateColor
            curColors.Triggercolor = xyDisplay.XyGraph1._trigLevel.LineColor
            curColors.RefLinecolor = xyDisplay.XyGraph1._refLevel.LineColor


        End If
        ' White background with black trace and text and gray grid, with fixed distinct colours
        ' for the five markers, the gate, the trigger line and the reference line.
        If useDefaultPrintColors Then

            xyDisplay.BackColor = Color.White
            xyDisplay.XyGraph1.BackColor = Color.White
            xyDisplay.ForeColor = Color.Black
            xyDisplay.XyGraph1.LegendTextColor = Color.Black
            xyDisplay.XyGraph1.TraceColor = Color.Black
            xyDisplay.XyGraph1.GridColor = Color.Gray
            xyDisplay.XyGraph1._simpleMarkers(CMarker.M1).MarkerColor = Color.Red
            xyDisplay.XyGraph1._simpleMarkers(CMarker.M2).MarkerColor = Color.Blue
            xyDisplay.XyGraph1._simpleMarkers(CMarker.M3).MarkerColor = Color.Green
            xyDisplay.XyGraph1._simpleMarkers(CMarker.M4).MarkerColor = Color.Chartreuse
            xyDisplay.XyGraph1._simpleMarkers(CMarker.M5).MarkerColor = Color.Magenta
            xyDisplay.XyGraph1._gate.GateColor = Color.Red
            xyDisplay.XyGraph1._trigLevel.LineColor = Color.SaddleBrown
            xyDisplay.XyGraph1._refLevel.LineColor = Color.Coral
        End If
        Try
        ' TopMost keeps other windows off the area that CreateImage copies from the screen. The
        ' size is saved around the capture and set again afterwards.
        Me.TopMost = True
        Dim sz As Size = Me.Size
        CreateImage()
        Me.Size = sz
        xyDisplay.Refresh()
        ' The capture is wider than tall, so landscape gives it more room on the page.
        PrintDoc.DefaultPageSettings.Landscape = True


        ' Starts the job on PrintDoc's current printer settings. PrintDoc_PrintPage then draws the
        ' capture made just above.
        PrintDoc.Print()
        Finally
        ' Runs whether or not printing failed, so the window never stays topmost and any swapped
        ' print colours never stay on screen.
        Me.TopMost = False
        If useDefaultPrintColors Then
            Me.Location = curColors.FormLocation
            Me.Size = curColors.FormSize
            xyDisplay.BackColor = curColors.Backcolor
            xyDisplay.XyGraph1.LegendTextColor = curColors.ForeColor
            xyDisplay.XyGraph1.BackColor = curColors.GridBackColor
            xyDisplay.XyGraph1.GridColor = curColors.Gridcolor
            xyDisplay.XyGraph1.TraceColor = curColors.Tracecolor
            xyDisplay.XyGraph1._simpleMarkers(CMarker.M1).MarkerColor = curColors.Mkr1color
            xyDisplay.XyGraph1._simpleMarkers(CMarker.M2).MarkerColor = curColors.Mkr2color
            xyDisplay.XyGraph1._simpleMarkers(CMarker.M3).MarkerColor = curColors.Mkr3color
            xyDisplay.XyGraph1._simpleMarkers(CMarker.M4).MarkerColor = curColors.Mkr4color
            xyDisplay.XyGraph1._simpleMarkers(CMarker.M5).MarkerColor = curColors.Mkr5color
            xyDisplay.XyGraph1._gate.GateColor = curColors.Gatecolor
            xyDisplay.XyGraph1._trigLevel.LineColor = curColors.Triggercolor
            xyDisplay.XyGraph1._refLevel.LineColor = curColors.RefLinecolor
        End If


        xyDisplay.Refresh()
        End Try
    End Sub
    ''' <summary>
    ''' Captures the graph before the save dialog opens so the dialog does not appear in the image,
    ''' then writes the capture as a GIF if the user confirms.
    ''' </summary>
    Friend Sub SaveImage()
        Me.BringToFront()
        Me.TopMost = True
        CreateImage()
        xyDisplay.Refresh()

        ' The default name is the dialog's Tag followed by the current date and time. Slashes,
        ' backslashes, colons and spaces are replaced with underscores so culture-formatted text
        ' is a valid file name, and milliseconds are added so two saves within the same minute get
        ' different names.
        dlgSaveImage.FileName = dlgSaveImage.Tag.ToString & DateAndTime.Now.ToShortDateString.Replace("/", "_").Replace("\", "_").Replace(" ", "_") & "__" & DateAndTime.Now.ToShortTimeString.Replace(":", "_").Replace(" ", "_") & "_" & DateAndTime.Now.Millisecond.ToString & ".gif"
        If dlgSaveImage.ShowDialog = DialogResult.OK Then
            tmpImg.Save(dlgSaveImage.FileName, Imaging.ImageFormat.Gif)
        End If
        ' TopMost is cleared whether the user saved or cancelled.
        Me.TopMost = False
        xyDisplay.Refresh()

    End Sub

    Private Sub cmdSaveImageToFile_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdSaveImageToFile.Click
        SaveImage()
    End Sub
    ''' <summary>
    ''' Offers a time-stamped .txt name built the same way as in SaveImage, and on OK writes
    ''' CopyofData's text to that file.
    ''' </summary>
    Private Sub cmdSaveDataToFile_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdSaveDataToFile.Click
        SaveFileDialog1.FileName = SaveFileDialog1.Tag.ToString & DateAndTime.Now.ToShortDateString.Replace("/", "_").Replace("\", "_").Replace(" ", "_") & "__" & DateAndTime.Now.ToShortTimeString.Replace(":", "_").Replace(" ", "_") & "_" & DateAndTime.Now.Millisecond.ToString & ".txt"
        If SaveFileDialog1.ShowDialog = DialogResult.OK Then

            Dim s As String = CopyofData()
            ' False overwrites an existing file. When no trace has been set the text is Nothing,
            ' and the file is created empty.
            Using t As New IO.StreamWriter(SaveFileDialog1.FileName, False)
                t.Write(s)
            End Using
        End If

    End Sub
    ''' <summary>
    ''' Puts the export text on the clipboard.
    ''' </summary>
    Private Sub cmdCopyDataToClipboard_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdCopyDataToClipboard.Click
        Dim s As String = CopyofData()
        ' Clearing first means that with no trace the clipboard ends up empty rather than keeping
        ' its earlier contents.
        Clipboard.Clear()
        If Not IsNothing(s) Then Clipboard.SetText(s)
    End Sub

    Private Sub frmTrace_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Globals.PopulateIcon(Me)
    End Sub
End Class
