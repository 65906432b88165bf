''' <summary>
''' Dialog for the strip chart's reference level in dBm, in the range of its udRefLevel box.
''' </summary>
Public Class dlgSetStripChartRefLevel

    Public Property RefLevel_dBm() As Decimal
        Get
            Return udEntry.Value
        End Get
        Set(ByVal Value As Decimal)
            udEntry.Value = Value
        End Set
    End Property

    Private Sub dlgSetStripChartRefLevel_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyClass.Load
        PopulateIcon(Me)
    End Sub

End Class
