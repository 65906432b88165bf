''' <summary>
''' Dialog for a trace sweep time in microseconds. SweepTime is NaN when the text is not a number
''' from 0.1 µs to 10 s.
''' </summary>
Public Class frmSetSweepTime

    Public Property SweepTime() As Double
        Get
            Dim val As Double
            If Double.TryParse(txtEntry.Text, val) AndAlso val >= 0.1 AndAlso val <= 10000000.0 Then Return val
            Return Double.NaN
        End Get
        Set(ByVal Value As Double)
            txtEntry.Text = Value.ToString
        End Set
    End Property

    Private Sub frmSetSweepTime_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyClass.Load
        PopulateIcon(Me)
    End Sub

End Class
