''' <summary>
''' Lists the measurement windows by title; checked ones receive the source, unchecked ones lose it.
''' </summary>
Public Class dlgSelectMeasurementSinks

    Public Sub AddName(ByVal name As String, ByVal selected As Boolean)
        lstSinks.Items.Add(name, selected)
    End Sub

    Public Function GetSelectedNames() As String()
        Return lstSinks.CheckedItems.Cast(Of String).ToArray()
    End Function

    Public Function GetUnselectedNames() As String()
        Return lstSinks.Items.Cast(Of String).Except(GetSelectedNames()).ToArray()
    End Function

    Private Sub dlgSelectMeasurementSinks_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyClass.Load
        PopulateIcon(Me)
    End Sub

End Class
