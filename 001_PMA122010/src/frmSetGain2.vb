''' <summary>
''' Dialog for the gain correction (CORR:GAIN2) in dB, from -100 to +100.
''' </summary>
Public Class frmSetGain2

    Public Property Value() As Double
        Get
            Return CDbl(udEntry.Value)
        End Get
        Set(ByVal Value As Double)
            udEntry.Value = CDec(Value)
        End Set
    End Property

    Private Sub frmSetGain2_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyClass.Load
        PopulateIcon(Me)
    End Sub

End Class
