''' <summary>
''' Dialog for the length of a timed UOP run in seconds, from 0.001 to 86400.
''' </summary>
Public Class dlgUOPTimer

    Public ReadOnly Property UOPTimer() As Double
        Get
            Return CDbl(udEntry.Value)
        End Get
    End Property

    Private Sub dlgUOPTimer_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyClass.Load
        PopulateIcon(Me)
    End Sub

End Class
