Imports Xunit
Imports XYGraphLib

Public Class XYGraphTests
    <Fact>
    Public Sub Marker_ReadsTraceValueAtItsPosition()
        Using f As New Form(), d As New XYGraph_Display()
            f.Controls.Add(d)
            f.Show()
            Dim got As PointF = New PointF(-1, -1)
            AddHandler d.MarkerChanged, Sub(item As MARKER_UPDATE_ITEMS, val As PointF) If item = MARKER_UPDATE_ITEMS.MARKER_1 Then got = val
            Dim tr(10) As PointF
            For i As Integer = 0 To 10
                tr(i) = New PointF(i * 0.001F, -10.0F - i)
            Next
            d.SetTraceStartLength(0, 0.01F)
            d.XyGraph1._simpleMarkers(0).Enabled = True
            d.SetTrace(tr)
            Application.DoEvents()
            Assert.Equal(d.XyGraph1._simpleMarkers(0).Position, got)
            Assert.Contains(got, tr)
        End Using
    End Sub
End Class
