''' <summary>
''' Dialog for a comment line to put into the measurement log.
''' </summary>
Public Class dlgLogInsertComment

    Public ReadOnly Property LogComment() As String
        Get
            Return txtEntry.Text
        End Get
    End Property

    Private Sub dlgLogInsertComment_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyClass.Load
        PopulateIcon(Me)
    End Sub

End Class
