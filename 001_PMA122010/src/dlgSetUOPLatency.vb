''' <summary>
''' Dialog for the UOP measurement interval in seconds. Latency is NaN when the text is not a
''' number from 0 to 86400.
''' </summary>
Public Class dlgSetUOPLatency

    Public Property Latency() As Double
        Get
            Dim val As Double
            If Double.TryParse(txtEntry.Text, val) AndAlso val >= 0 AndAlso val <= 86400 Then Return val
            Return Double.NaN
        End Get
        Set(ByVal Value As Double)
            txtEntry.Text = Value.ToString
        End Set
    End Property

    Private Sub dlgSetUOPLatency_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyClass.Load
        PopulateIcon(Me)
    End Sub

End Class
