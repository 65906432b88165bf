' Keeps one chart trace as a growing array of (time, value) points, with its line and marker
' display settings. Points are added only while _source is set. AddPoint stamps each value with
' _sw's elapsed seconds, while AddPointFromFile uses the time it is given.
Imports System.Drawing
Public Class CTrace
    Public _sw As Stopwatch
    Public _source As Object
    Public _SN As String
    Public _trace As PointF()
    Property _markerVisible As Boolean = False
    Property _markerStyle As UStripChart.MARKER_STYLE = UStripChart.MARKER_STYLE.X_MKR
    Property _markerColor As Color = Color.Black
    Property _traceStyle As TRACE_STYLE = TRACE_STYLE.SOLID
    Property _traceColor As Color = Color.Green
    Property _traceVisible As Boolean = True
    Public Sub AddPointFromFile(ByVal tm As Single, ByVal val As Single)
        If Not IsNothing(_source) Then
            If IsNothing(_trace) Then
                ReDim _trace(0)
                _trace(0) = New PointF(tm, val)
            Else
                ' Grows the array by one slot and keeps the existing points, so the new point
                ' lands at the upper bound.
                ReDim Preserve _trace(_trace.Length)
                _trace(_trace.GetUpperBound(0)) = New PointF(tm, val)
            End If
        End If
    End Sub
    Public Sub AddPoint(ByVal Val As Single)
        If Not IsNothing(_source) Then
            If IsNothing(_trace) Then
                ReDim _trace(0)
                ' Converts milliseconds to seconds, so 1500 ms becomes 1.5. _sw must be set
                ' whenever _source is.
                _trace(0) = New PointF(_sw.ElapsedMilliseconds / 1000.0F, Val)
            Else
                ReDim Preserve _trace(_trace.Length)
                _trace(_trace.GetUpperBound(0)) = New PointF(_sw.ElapsedMilliseconds / 1000.0F, Val)
            End If
        End If
    End Sub
End Class
