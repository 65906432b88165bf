''' <summary>
''' Shows the error messages read from a sensor's error queue.
''' </summary>
Public Class dlgErrorMsgs

    Public Property DeviceSN() As String

    Public WriteOnly Property Messages() As String()
        Set(ByVal Value As String())
            lstMessages.Items.Clear()
            lstMessages.Items.AddRange(Value)
        End Set
    End Property

    Private Sub dlgErrorMsgs_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyClass.Load
        PopulateIcon(Me)
        Me.Text = "Error Messages: " & DeviceSN
    End Sub

End Class
