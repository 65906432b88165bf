Imports Xunit
Imports PMA_12_2010

Public Class MeterTests
    ''' <summary>A sensor as the meter sees it: a serial number that raises readings.</summary>
    Private Class Reader
        Implements IMeasurementSource
        Public Event NewData(ByVal source As IMeasurementSource, ByVal value As Double) Implements IMeasurementSource.NewData
        Public Event NewOffset(ByVal source As IMeasurementSource, ByVal value As Double) Implements IMeasurementSource.NewOffset
        Public Event Disconnect(ByVal identity As TreeNode) Implements IMeasurementSource.Disconnect
        Public ReadOnly Property Identity As TreeNode Implements IMeasurementSource.Identity
        Public ReadOnly Property Idx As Integer Implements IMeasurementSource.Idx
        Public ReadOnly Property Path As String Implements IMeasurementSource.Path
        Public ReadOnly Property SN As String = "M1" Implements IMeasurementSource.SN
        Public Sub Send(ByVal dBm As Double)
            RaiseEvent NewData(Me, dBm)
        End Sub
    End Class

    <Fact>
    Public Sub Meter_ReadingsMoveTheNeedle()
        Using m As New frmMeter()
            Dim r As New Reader()
            m.AddSource(r)
            ' The first reading lands on the gauge at once; the move to 0 may take time, so
            ' messages are pumped for up to 5 s until it is within 0.01.
            r.Send(-20)
            Assert.Equal(-20.0F, m.Gauge1.Value)
            r.Send(0)
            Dim sw As Stopwatch = Stopwatch.StartNew()
            While m.Gauge1.Value < -0.01F AndAlso sw.ElapsedMilliseconds < 5000
                Application.DoEvents()
            End While
            Assert.InRange(m.Gauge1.Value, -0.01F, 0.0F)
        End Using
    End Sub

    <Fact>
    Public Sub Meter_LowSmoothingDropToTheFloor_EndsAtTheFloor()
        Using m As New frmMeter()
            Dim r As New Reader()
            m.AddSource(r)
            r.Send(-11.8)
            ' The private _smoothingRate is set to LOW by reflection after a first reading of
            ' -11.8; a drop to -120 must then settle exactly on MinValue within 500 ms.
            GetType(frmMeter).GetField("_smoothingRate", Reflection.BindingFlags.Instance Or Reflection.BindingFlags.NonPublic).SetValue(m, frmMeter.SMOOTHING_RATE.LOW)
            r.Send(-120)
            Dim sw As Stopwatch = Stopwatch.StartNew()
            While sw.ElapsedMilliseconds < 500
                Application.DoEvents()
            End While
            Assert.Equal(m.Gauge1.MinValue, m.Gauge1.Value)
        End Using
    End Sub
End Class
