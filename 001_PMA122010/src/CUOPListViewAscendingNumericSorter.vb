' Orders ListView rows by the text of one subitem column: numerically when both cells parse as
' numbers, and as strings otherwise.
Imports System.Collections
Imports System.Windows.Forms

Public Class CUOPListViewAscendingNumericSorter : Implements IComparer

    Private _colIdx As Integer = 0

    Public Sub New()
        MyBase.New()
    End Sub

    Public Sub New(column As Integer)
        MyBase.New()
        _colIdx = column
    End Sub

    Public Function Compare(x As Object, y As Object) As Integer Implements IComparer.Compare
        ' Example: "10" and "9" compare as 10 > 9 and return 1, where a string compare would put
        ' "10" first; a mixed pair such as "abc" and "5" falls back to String.Compare.
        If (IsNumeric(CType(x, ListViewItem).SubItems(_colIdx).Text) And IsNumeric(CType(y, ListViewItem).SubItems(_colIdx).Text)) Then
            Dim val1 As Double = CType(CType(x, ListViewItem).SubItems(_colIdx).Text, Double)
            Dim val2 As Double = CType(CType(y, ListViewItem).SubItems(_colIdx).Text, Double)
            If (val1 < val2) Then
                Return -1
            ElseIf (val1 > val2) Then
                Return 1
            Else
                Return 0
            End If
        Else

            Return String.Compare(CType(x, ListViewItem).SubItems(_colIdx).Text, CType(y, ListViewItem).SubItems(_colIdx).Text)
        End If
    End Function
End Class
