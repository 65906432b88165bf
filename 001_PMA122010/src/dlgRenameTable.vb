''' <summary>
''' Dialog for the new name of an FDO table.
''' </summary>
Public Class dlgRenameTable

    Public Property NameOfTable() As String
        Get
            ' The getter trims surrounding white space, so the name read back can differ from the
            ' text given to the setter.
            Return txtEntry.Text.Trim
        End Get
        Set(ByVal Value As String)
            txtEntry.Text = Value
        End Set
    End Property

    Private Sub txtEntry_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtEntry.TextChanged
        ' OK stays disabled while the entry is empty or only white space; setting NameOfTable also
        ' raises this event.
        OK_Button.Enabled = txtEntry.Text.Trim.Length > 0
    End Sub

    Private Sub dlgRenameTable_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyClass.Load
        PopulateIcon(Me)
    End Sub

End Class
