Imports Xunit
Imports XYGraphLib

''' <summary>
''' Each test hosts an XYGraph_Display in a shown Form, loads a synthetic trace over x 0 to 0.01 and
''' inspects the inner XyGraph1.
''' </summary>
Public Class XYGraphTests
    <Fact>
    Public Sub Marker_ReadsTraceValueAtItsPosition()
        Using f As New Form(), d As New XYGraph_Display()
            f.Controls.Add(d)
            f.Show()
            Dim got As PointF = New PointF(-1, -1)
            ' got starts at (-1,-1), which is not a trace point, so the Contains check fails if
            ' MARKER_1 never reports a value.
            AddHandler d.MarkerChanged, Sub(item As MARKER_UPDATE_ITEMS, val As PointF) If item = MARKER_UPDATE_ITEMS.MARKER_1 Then got = val
            Dim tr(10) As PointF
            For i As Integer = 0 To 10
                ' The eleven points span x 0 to 0.01 in 0.001 steps with y falling from -10 to
                ' -20, so every sample is distinct.
                tr(i) = New PointF(i * 0.001F, -10.0F - i)
            Next
            d.SetTraceStartLength(0, 0.01F)
            d.XyGraph1._simpleMarkers(0).Enabled = True
            d.SetTrace(tr)
            ' Lets the shown form process pending messages before the marker's reported value is
            ' checked.
            Application.DoEvents()
            Assert.Equal(d.XyGraph1._simpleMarkers(0).Position, got)
            Assert.Contains(got, tr)
        End Using
    End Sub

    <Fact>
    Public Sub Gate_AveragesTheGatedSamplesOfALongerTrace()
        Using f As New Form(), d As New XYGraph_Display()
            f.Controls.Add(d)
            f.Show()
            Dim tr(1000) As PointF
            For i As Integer = 0 To 1000
                ' The step falls at x 0.005, so the gate from 0.006 to 0.0099 spans samples 600 to
                ' 990, all at -10, giving an average of -10.
                tr(i) = New PointF(i * 0.00001F, If(i < 500, -40.0F, -10.0F))
            Next
            d.SetTraceStartLength(0, 0.01F)
            d.SetTrace(tr)
            Application.DoEvents()
            Dim g = d.XyGraph1
            g.GateRight = 0.0099F
            g.GateLeft = 0.006F
            g.GateEnabled = True
            Assert.InRange(g.GateAveragePower, -10.5F, -9.5F)
        End Using
    End Sub

    ''' <summary>A click 28 dB above a marker on a steep step of the trace: neither a marker nor a delta marker half takes it.</summary>
    <Fact>
    Public Sub Markers_AClickFarAboveOnASteepTraceCapturesNone()
        Using f As New Form(), d As New XYGraph_Display()
            f.Controls.Add(d)
            f.Show()
            Dim tr(100) As PointF
            For i As Integer = 0 To 100
                ' The step falls at x 0.0045, so either marker may sit on the steep edge.
                tr(i) = New PointF(i * 0.0001F, If(i < 45, -50.0F, -10.0F))
            Next
            d.SetTraceStartLength(0, 0.01F)
            Dim g = d.XyGraph1
            g._simpleMarkers(0).Enabled = True
            g._deltaMarkers(0).Enabled = True
            d.SetTrace(tr)
            Application.DoEvents()
            For Each m In {g._simpleMarkers(0), g._deltaMarkers(0)._deltaMarkers(CDeltaMarker.DMA)}
                Dim p = m.Position
                ' Markers sit at -10, so the click lands at y 18, 28 dB above.
                Dim e = TraceWindowTests.LeftButtonAt(g, New PointF(p.X, p.Y + 28.0F))
                TraceWindowTests.Raise(g, "OnMouseDown", e)
                ' Captured is read between the press and the release, so it reflects the press
                ' alone.
                Dim caught = m.Captured
                TraceWindowTests.Raise(g, "OnMouseUp", e)
                Assert.Equal(-10.0F, p.Y)
                Assert.False(caught)
            Next
        End Using
    End Sub
End Class
