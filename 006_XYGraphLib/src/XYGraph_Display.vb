''' <summary>
''' A user control that hosts the XyGraph1 graph, re-raises its events as its own, turns mouse-wheel
''' movement into a horizontal zoom window, and paints time labels below the graph and value labels
''' to its left. The wheel handler writes the zoom state on XyGraph1 (_horzZoomFactor, _zoomLeft,
''' _zoomCenter, _zoomWidth) and then calls Refresh. The Paint handler reads that state to choose
''' the visible range for the time labels. The Load handler must run before the graph is used,
''' because it gives XyGraph1 its reference back to this control.
''' </summary>
Public Class XYGraph_Display

    ''' <summary>
    ''' Events re-published from XyGraph1, so a host form can subscribe to this control alone; each
    ''' is raised unchanged by a matching handler below.
    ''' </summary>
    Public Event NewData(ByVal val As Single, ByVal gatedMeasurement As Boolean)
    Public Event MarkerChanged(ByVal itme As MARKER_UPDATE_ITEMS, ByVal val As PointF)
    Public Event MarkerEnabledChanged(ByVal mkr As CMarker, ByVal enabled As Boolean, ByVal pos As PointF)
    Public Event GateChanged(ByVal gate As CGate)
    Public Event GateEnabledChanged(ByVal gate As CGate, ByVal enabled As Boolean)
    Public Event TriggerRefChanged(ByVal name As TRIGGER_REF_UPDATE_ITEMS, ByVal value As Single)
    Public Event TriggerRefEnabledChagned(ByVal name As TRIGGER_REF_UPDATE_ITEMS, ByVal enabled As Boolean, ByVal pos As PointF)
    Public Event DMarkerEnabledChanged(ByVal dmkr As CDeltaMarker, ByVal enabled As Boolean)
    Public Event DMarkerChanged(ByVal dmkr As CDeltaMarker)
    Public Event TriggerLevelFinalized(ByVal trgVal As Single)

    Const MIN_ZOOMED_POINTS = 5

    ''' <summary>
    ''' Engineering prefixes, one step per factor of 1000; index 8 is the blank prefix for unscaled
    ''' values, and EngineeringFormat moves its index one step for each multiply or divide by 1000.
    ''' </summary>
    Private prefix_const As String() = {" y", " z", " a", " f", " p", " n", " u", " m", " ", " k", " M", " G", " T"}

    'Adjusts the Zoom & Position of the Graph Display based upon mouse wheel movement.
    Private Sub XyGraph1_MouseWheel(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles XyGraph1.MouseWheel

        Dim flt As Single
        Dim zSpan, zLeft, zCenterx, wpFrac As Single
        Dim zoom As Integer

        ' While ZoomReset is set, the flag is cleared and a wheel-down is ignored, so the first
        ' zoom after a reset can only go inward.
        If XyGraph1.ZoomReset = True Then
            XyGraph1.ZoomReset = False
            If (e.Delta < 0) Then
                Exit Sub
            End If
            zoom = 2
        End If
        ' The zoom doubles on wheel-up and halves on wheel-down, starting from the current factor;
        ' for example 4 becomes 8 or 2.
        zoom = XyGraph1.HorizontalZoomFactor
        If (e.Delta < 0) Then
            If (XyGraph1.HorizontalZoomFactor < 1) Then
                Exit Sub
            End If
            zoom = XyGraph1.HorizontalZoomFactor / 2
        ElseIf (e.Delta > 0) Then
            If (XyGraph1.HorizontalZoomFactor > 128) Then
                Exit Sub
            End If
            zoom = XyGraph1.HorizontalZoomFactor * 2
        End If

        ' The new factor is clamped to 1..128, so 128 with wheel-up stays 128.
        If (zoom < 1) Then
            zoom = 1
        ElseIf (zoom > 128) Then
            zoom = 128
        End If

        ' The stored factor is also clamped, so the tests below that compare it with 1 see a value
        ' in range.
        If (XyGraph1._horzZoomFactor < 1) Then
            XyGraph1._horzZoomFactor = 1
        ElseIf (XyGraph1._horzZoomFactor > 128) Then
            XyGraph1._horzZoomFactor = 128
        End If

        Dim nPts, nLftPt As Integer
        ' When both the old and new factor are 1, the zoom centre is the middle of the trace range
        ' and wpFrac is 0.5, so the cursor is moved to the middle later on.
        If (zoom = 1) And (XyGraph1._horzZoomFactor = 1) Then
            wpFrac = 0.5
            flt = wpFrac
            zCenterx = XyGraph1._trLeft + (XyGraph1._trRight - XyGraph1._trLeft) / 2
            nLftPt = XyGraph1._trace.Count / 2
            nPts = CInt(Math.Ceiling(CSng(XyGraph1._trace.Count)))
        Else
            ' The mouse X as a fraction of the graph width is mapped into the range currently on
            ' screen. For example, e.X 300 on a width of 600 gives 0.5; unzoomed with _grLeft 0
            ' and _grWidth 10, the centre is 5.
            flt = CSng(e.X) / CSng(XyGraph1.Width)
            wpFrac = flt
            If (XyGraph1._horzZoomFactor = 1) Then
                zCenterx = CSng(XyGraph1._grLeft + XyGraph1._grWidth * flt)
            Else
                zCenterx = CSng(XyGraph1._zoomLeft + XyGraph1._zoomWidth * flt)
            End If
            nLftPt = XyGraph1.IndexOfClosestPoint(New PointF(zCenterx, 0))
            nPts = CInt(Math.Ceiling(CSng(XyGraph1._trace.Count) / CSng(zoom)))
        End If
        If nPts < MIN_ZOOMED_POINTS Then nPts = MIN_ZOOMED_POINTS
        If nPts Mod 2 = 0 Then
            nPts += 1
        End If
        If (nLftPt - (nPts - 1) / 2) < 0 Then
            nLftPt = (nPts - 1) / 2
        ElseIf (nLftPt + (nPts - 1) / 2 > XyGraph1._trace.GetUpperBound(0)) Then
            nLftPt = (XyGraph1._trace.GetUpperBound(0) - (nPts - 1) / 2)
        End If
        If (nLftPt > XyGraph1._trace.GetUpperBound(0) - 3) Then
            nLftPt = XyGraph1._trace.GetUpperBound(0) - 3
        End If
        If nLftPt < XyGraph1._trace.GetLowerBound(0) + 3 Then
            nLftPt = XyGraph1._trace.GetLowerBound(0) + 3
        End If

        If nLftPt >= (XyGraph1._trace.Length / 2) Then
            If nLftPt + (nPts / 2) > XyGraph1._trace.GetUpperBound(0) Then
                nPts = (XyGraph1._trace.GetUpperBound(0) - nLftPt)
            End If
        ElseIf (nLftPt - nPts / 2) < XyGraph1._trace.GetLowerBound(0) Then
            nPts = (XyGraph1._trace.GetLowerBound(0) + nLftPt * 2)
        End If

        ' The window width is the full trace span divided by the zoom; for example, span 10 at
        ' zoom 4 gives 2.5, so zLeft is the centre minus 1.25.
        zSpan = XyGraph1._trSpan / zoom

        zLeft = CSng(zCenterx - zSpan / 2)

        ' The window is slid so it stays within the X of the first and last trace points. A window
        ' that would run past the end is pulled back so its right edge lands on the last point.
        If (zLeft + zSpan > XyGraph1._trace(XyGraph1._trace.GetUpperBound(0)).X) Then
            zLeft = XyGraph1._trace(XyGraph1._trace.GetUpperBound(0)).X - zSpan
        ElseIf (zLeft < XyGraph1._trace(XyGraph1._trace.GetLowerBound(0)).X) Then
            zLeft = XyGraph1._trace(XyGraph1._trace.GetLowerBound(0)).X
        End If

        ' This must run before the With block below, because that block stores zCenterx as the
        ' new zoom centre.
        If XyGraph1._horzZoomFactor <> 1 Then
            ' zCenterx is set to the middle of the window after it was slid, so the stored centre
            ' matches zLeft and zSpan.
            flt = CSng(e.X) / CSng(XyGraph1.Width)
            zCenterx = CSng(zLeft + zSpan / 2)
        End If

        With XyGraph1
            ._zoomLeft = zLeft
            ._horzZoomFactor = zoom
            ._zoomCenter.X = zCenterx
            ._zoomWidth = zSpan
        End With
        ' The graph cursor is rebuilt from the current cursor handle before the pointer is moved.
        XyGraph1.Cursor = New System.Windows.Forms.Cursor(System.Windows.Forms.Cursor.Current.Handle)
        ' The pointer is moved to the vertical middle of the graph. A mouse in the middle half
        ' goes to the horizontal centre; otherwise its distance from the nearer edge is doubled.
        ' With width 600, wpFrac 0.9 gives 600 - 600*0.1*2 = 480, and wpFrac 0.1 gives 120.
        If (wpFrac >= 0.25 And wpFrac <= 0.75) Then
            System.Windows.Forms.Cursor.Position = XyGraph1.PointToScreen(New System.Drawing.Point(XyGraph1.ClientRectangle.Width / 2, XyGraph1.ClientRectangle.Height / 2))
        ElseIf (wpFrac > 0.75) Then
            System.Windows.Forms.Cursor.Position = XyGraph1.PointToScreen(New System.Drawing.Point(XyGraph1.ClientRectangle.Width - (XyGraph1.ClientRectangle.Width * (1 - wpFrac) * 2), XyGraph1.ClientRectangle.Height / 2))
        Else
            System.Windows.Forms.Cursor.Position = XyGraph1.PointToScreen(New System.Drawing.Point(XyGraph1.ClientRectangle.Width * wpFrac * 2, XyGraph1.ClientRectangle.Height / 2))
        End If
        Refresh()
    End Sub

    ''' <summary>
    ''' Forwarding handlers: each raises this control's event of the same meaning with the arguments
    ''' unchanged.
    ''' </summary>
    Private Sub XyGraph1_TriggerRefChanged(ByVal name As TRIGGER_REF_UPDATE_ITEMS, ByVal value As Single) Handles XyGraph1.TriggerRefChanged
        RaiseEvent TriggerRefChanged(name, value)
    End Sub

    Private Sub XYGraph_Display_ParentChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.ParentChanged

    End Sub

    Private Sub XYGraph_Display_TriggerRefEnabledChagned(ByVal name As TRIGGER_REF_UPDATE_ITEMS, ByVal enabled As Boolean, ByVal pos As System.Drawing.PointF) Handles Me.TriggerRefEnabledChagned
        RaiseEvent TriggerRefEnabledChagned(name, enabled, pos)
    End Sub

    Private Sub XyGraph1_GateChange(ByVal gate As CGate) Handles XyGraph1.GateChanged
        RaiseEvent GateChanged(gate)
    End Sub

    Private Sub XyGraph1_GateEnabledChanged(ByVal gate As CGate, ByVal enabled As Boolean) Handles XyGraph1.GateEnabledChanged
        RaiseEvent GateEnabledChanged(gate, enabled)
    End Sub

    Private Sub XyGraph1_MarkerChanged(ByVal item As MARKER_UPDATE_ITEMS, ByVal value As System.Drawing.PointF) Handles XyGraph1.MarkerChanged
        RaiseEvent MarkerChanged(item, value)
    End Sub

    Private Sub XyGraph1_NewData(ByVal val As Single, ByVal gatedMeasurement As Boolean) Handles XyGraph1.NewData
        RaiseEvent NewData(val, gatedMeasurement)
    End Sub

    Private Sub XyGraph1_MarkerStateChanged(ByVal mkr As CMarker, ByVal enabled As Boolean, ByVal pos As System.Drawing.PointF) Handles XyGraph1.MarkerStateChanged
        RaiseEvent MarkerEnabledChanged(mkr, enabled, pos)
    End Sub

    Private Sub XYGraph_Display_DMarkerStateChanged(ByVal dmkr As CDeltaMarker, ByVal enabled As Boolean) Handles XyGraph1.DMarkerEnabledChanged
        RaiseEvent DMarkerEnabledChanged(dmkr, enabled)
    End Sub

    Private Sub XYGraph_Display_DMarkerChanged(ByVal dmkr As CDeltaMarker) Handles XyGraph1.DMarkerChanged
        RaiseEvent DMarkerChanged(dmkr)
    End Sub

    'Sets the starting Position In terms of time of the trace.  Assumes trace
    'Starts at t=0 and increases x units/second.
    Public Sub SetTraceStartLength(ByVal traceStartSec As Single, ByVal traceWidthSec As Single)
        ' The new range is stored and a redraw is done only when the start or width differs, so
        ' repeated identical calls cause no repaint.
        If (XyGraph1._grLeft <> traceStartSec) Or (XyGraph1._grWidth <> traceWidthSec) Then
            XyGraph1._grLeft = traceStartSec
            XyGraph1._grWidth = traceWidthSec
            Refresh()
        End If
    End Sub

    ''' <summary>
    ''' Formats a number with an engineering prefix. The magnitude is scaled by 1000 until it lies
    ''' in [1, 1000], the prefix index is moved with each step, and the sign is put back in front.
    ''' For example, 0.0025 becomes 2.5 with index 7 (" m"), and 12345 becomes 12.345 with index 9
    ''' (" k").
    ''' </summary>
    Private Function EngineeringFormat(ByVal number As Double, Optional ByVal significant_digits As Integer = 3, Optional ByVal units As String = "") As String


        Dim g_factor As Integer = 0
        Dim goto_offset As Integer = 8

        Dim eng_str As String
        Dim sign_str As String = ""

        Dim value As Double
        value = number


        ' Remember the sign.
        If value < 0 Then
            sign_str = "-"
            value = Math.Abs(value)
        End If

        ' Scale value.
        If (value > 0 And value < 1) Then
            Do
                value = value * 1000
                g_factor = g_factor - 3
                goto_offset -= 1
            Loop While value < 1
        End If

        ' The test is strictly greater than 1000, so exactly 1000 is printed unscaled with no
        ' prefix.
        If (value > 1000) Then
            Do
                value = value / 1000
                g_factor = g_factor + 3
                goto_offset += 1
            Loop While value >= 1000
        End If

        ' The base pattern always shows one decimal place; with significant_digits 5, as all
        ' callers here pass, one optional "#" is added, so 2.5 prints as "2.5" and 2.57 as "2.57".
        Dim numFormatStr As String = "###.0"
        If value > 100 Then
            If significant_digits > 4 Then
                numFormatStr += StrDup(significant_digits - 4, "#")
            End If

        ElseIf value > 10 Then
            If (significant_digits > 4) Then
                numFormatStr += StrDup(significant_digits - 4, "#")
            End If
        Else
            numFormatStr += StrDup(significant_digits - 4, "#")
        End If

        ' Build the result.
        eng_str = sign_str & value.ToString(numFormatStr.Trim) & prefix_const(goto_offset) & units

        Return eng_str
    End Function

    ''' <summary>
    ''' Passes the trace straight to XyGraph1, which owns the trace data.
    ''' </summary>
    Public Sub SetTrace(ByVal _lclTrace As PointF())
        XyGraph1.SetTrace(_lclTrace)
    End Sub

    Public Sub RedrawGrid()
        XyGraph1.Refresh()
    End Sub
    Public Function GenerateNoiseTrace(ByVal numPts As Integer, ByVal avgNoisePwr As Single, ByVal noisePwrRng As Single) As PointF()
        Return XyGraph1.GenerateNoiseTrace(numPts, avgNoisePwr, noisePwrRng)
    End Function

    ''' <summary>
    ''' Returns the property object held by XyGraph1.
    ''' </summary>
    Public Function _propObj() As XYGraph_Properties
        Return XyGraph1._propObj
    End Function

    ''' <summary>
    ''' Hands the PropertyGrid to XyGraph1 by storing it in the graph's pg field.
    ''' </summary>
    Public Sub SetPropertyGrid(ByVal pg As System.Windows.Forms.PropertyGrid)
        XyGraph1.pg = pg
    End Sub


    Private Sub XYGraph_Display_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load

        ' Double buffering and ResizeRedraw make the label painting below redraw whole on every
        ' resize without flicker.
        Me.BackColor = Color.Black
        Me.ResizeRedraw = True
        Me.DoubleBuffered = True

        ' XyGraph1 gets a reference back to this control.
        XyGraph1.Display = Me

    End Sub

    ''' <summary>
    ''' Measures the formatted time label at each division boundary from _grLeft, stepping by
    ''' _grWidth/_grHorzDivs, and returns the size of the widest.
    ''' </summary>
    Private Function SizeOfLongestString(ByVal gr As Graphics, ByVal fnt As Font) As SizeF
        Dim fltVal As Single
        Dim fltInc As Single
        Dim i As Integer
        Dim retSize, tmpSize As SizeF
        fltVal = XyGraph1._grLeft
        fltInc = XyGraph1._grWidth / XyGraph1._grHorzDivs

        Dim strVal As String = EngineeringFormat(fltVal, 5, "s")
        tmpSize = gr.MeasureString(strVal, XyGraph1._legendFont)

        For i = 1 To XyGraph1._grHorzDivs + 1
            fltVal += fltInc
            strVal = EngineeringFormat(fltVal, 5, "s")
            tmpSize = gr.MeasureString(strVal, XyGraph1._legendFont)
            If IsNothing(retSize) Then
                retSize = tmpSize
            Else
                If retSize.Width < tmpSize.Width Then
                    retSize = tmpSize
                End If
            End If
        Next

        Return retSize

    End Function

    Private Sub MyTriggerLevelFinalized(value As Single) Handles XyGraph1.TriggerLevelFinalized
        RaiseEvent TriggerLevelFinalized(value)
    End Sub

    Private Sub XYGraph_Display_Paint(sender As Object, e As PaintEventArgs) Handles MyBase.Paint
        Dim gr As Graphics = e.Graphics
        ' The brush is created once per paint, shared by both label passes, and disposed at the
        ' end.
        Dim brush As Brush = New SolidBrush(XyGraph1.LegendTextColor)
        ' The time labels sit just below the graph, at XyGraph1.Top + Height in this control's
        ' coordinates. There is one label per division boundary, so _grHorzDivs + 1 labels in all,
        ' spaced XyGraph1.Width / _grHorzDivs pixels apart.
        If XyGraph1._grVertGridLinesEnabled Then
            Dim scrnTicWidth As Single = CSng(XyGraph1.Width) / CSng(XyGraph1._grHorzDivs)
            Dim fltVal, fltInc As Single
            Dim pt As PointF
            Dim strVal As String
            Dim textSz As SizeF
            Dim drawLimit As Single = 0
            Dim scrnLeft As Single


            ' When zoomed, the labels cover the zoom window set by the wheel handler; otherwise
            ' they cover the full graph range.
            If (XyGraph1._horzZoomFactor <> 1) Then
                fltVal = XyGraph1._zoomLeft
                fltInc = XyGraph1._zoomWidth / XyGraph1._grHorzDivs
            Else
                fltVal = XyGraph1._grLeft
                fltInc = XyGraph1._grWidth / XyGraph1._grHorzDivs
            End If
            scrnLeft = XyGraph1.Left

            strVal = EngineeringFormat(fltVal, 5, "s")
            SizeOfLongestString(gr, XyGraph1._legendFont)
            textSz = gr.MeasureString(strVal, XyGraph1._legendFont)
            For i = 1 To XyGraph1._grHorzDivs + 1
                ' The first label is left-aligned at its tick, the last is right-aligned, and the
                ' rest are centred, so the end labels stay within the graph's width.
                If i = 1 Then
                    pt = New PointF(scrnLeft, XyGraph1.Top + XyGraph1.Height)
                ElseIf i = (XyGraph1._grHorzDivs + 1) Then
                    pt = New PointF(scrnLeft - textSz.Width, XyGraph1.Top + XyGraph1.Height)
                Else
                    pt = New PointF(scrnLeft - textSz.Width / 2, XyGraph1.Top + XyGraph1.Height)
                End If
                ' drawLimit keeps labels from overlapping: a label is drawn only if it starts
                ' right of the previous drawn label's end. With ticks 50 px apart and labels 60 px
                ' wide, about every other label is skipped.
                If pt.X > drawLimit Then
                    drawLimit = pt.X + textSz.Width
                    gr.DrawString(strVal, XyGraph1._legendFont, brush, pt)
                End If
                fltVal += fltInc
                scrnLeft += scrnTicWidth
                strVal = EngineeringFormat(fltVal, 5, "s")
                textSz = gr.MeasureString(strVal, XyGraph1._legendFont)
            Next

        End If

        ' The value labels run from _grTop downward, falling by _grHeight/_grVertDivs per tick,
        ' right-aligned against the graph's left edge.
        If XyGraph1._grHorzGridLinesEnabled Then
            Dim scrnTickHeight As Single = CSng(XyGraph1.Height) / CSng(XyGraph1._grVertDivs)
            Dim fltVal, fltInc As Single
            Dim pt As PointF
            fltVal = XyGraph1._grTop
            fltInc = XyGraph1._grHeight / XyGraph1._grVertDivs
            Dim scrnTicTop As Single = XyGraph1.Top
            Dim strVal As String
            strVal = fltVal.ToString("##0.0")
            Dim textSz As SizeF = gr.MeasureString(strVal, XyGraph1._legendFont)
            ' The labels are drawn only if they fit with 1.5 times their height per division. With
            ' text 14 px high and 10 divisions, the graph must be taller than 210 px.
            If textSz.Height * XyGraph1._grVertDivs * 1.5 < XyGraph1.Height Then
                For i = 1 To XyGraph1._grVertDivs + 1
                    ' The bottom label is placed above its tick, the top label below its tick, and
                    ' the rest are centred on their ticks, so none extends past the graph's top or
                    ' bottom.
                    If i = XyGraph1._grVertDivs + 1 Then
                        pt = New PointF(XyGraph1.Left - textSz.Width, scrnTicTop - textSz.Height)
                    ElseIf i = 1 Then
                        pt = New PointF(XyGraph1.Left - textSz.Width, scrnTicTop)

                    Else
                        pt = New PointF(XyGraph1.Left - textSz.Width, scrnTicTop - textSz.Height / 2)
                    End If
                    gr.DrawString(strVal, XyGraph1._legendFont, brush, pt)
                    fltVal -= fltInc
                    scrnTicTop += scrnTickHeight
                    strVal = fltVal.ToString("##0.0")
                    textSz = gr.MeasureString(strVal, XyGraph1._legendFont)
                Next
            End If
        End If
        brush.Dispose()
    End Sub

End Class
