''' <summary>
''' Progress window that brings itself to the front when shown, and that Done hides rather than
''' closes.
''' </summary>
Public Class frmUOPProgress
    Friend Sub Done()
        Me.Hide()
    End Sub

    Private Sub frmUOPProgress_Shown(sender As Object, e As EventArgs) Handles MyBase.Shown
        Me.BringToFront()
    End Sub

    Private Sub frmUOPProgress_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        PopulateIcon(Me)
    End Sub
End Class
