' Stand-in for the third-party DevComponents DotNetBar library (not available): a check-box column
' drawn with images. Only the members the programs use.
Namespace DotNetBar.Controls

    ''' <summary>
    ''' A DataGridView check-box column whose cells show CheckBoxImageChecked, CheckBoxImageIndeterminate
    ''' or CheckBoxImageUnChecked for their state (the plain check box where that image is not set).
    ''' </summary>
    Public Class DataGridViewCheckBoxXColumn
        Inherits DataGridViewCheckBoxColumn

        Public Property CheckBoxImageChecked As Image
        Public Property CheckBoxImageIndeterminate As Image
        Public Property CheckBoxImageUnChecked As Image
        ''' <summary>Kept only, as are Checked and CheckValue; the cells hold their own states.</summary>
        Public Property CheckState As CheckState
        Public Property CheckValue As String

        ''' <summary>As a CheckBox: True unless CheckState is Unchecked.</summary>
        Public Property Checked As Boolean
            Get
                Return CheckState <> CheckState.Unchecked
            End Get
            Set(value As Boolean)
                CheckState = If(value, CheckState.Checked, CheckState.Unchecked)
            End Set
        End Property

        Public Sub New()
            CellTemplate = New DataGridViewCheckBoxXCell()
        End Sub
    End Class

    Public Class DataGridViewCheckBoxXCell
        Inherits DataGridViewCheckBoxCell

        Protected Overrides Sub Paint(g As Graphics, clipBounds As Rectangle, cellBounds As Rectangle, rowIndex As Integer,
                                      state As DataGridViewElementStates, value As Object, formattedValue As Object, errorText As String,
                                      cellStyle As DataGridViewCellStyle, advancedBorderStyle As DataGridViewAdvancedBorderStyle,
                                      paintParts As DataGridViewPaintParts)
            Dim col As DataGridViewCheckBoxXColumn = TryCast(OwningColumn, DataGridViewCheckBoxXColumn)
            Dim img As Image = Nothing
            If col IsNot Nothing Then
                Dim st As CheckState = If(TypeOf formattedValue Is CheckState, CType(formattedValue, CheckState),
                                          If(CBool(If(formattedValue, False)), CheckState.Checked, CheckState.Unchecked))
                img = If(st = CheckState.Checked, col.CheckBoxImageChecked,
                         If(st = CheckState.Indeterminate, col.CheckBoxImageIndeterminate, col.CheckBoxImageUnChecked))
            End If
            If img Is Nothing Then
                MyBase.Paint(g, clipBounds, cellBounds, rowIndex, state, value, formattedValue, errorText, cellStyle, advancedBorderStyle, paintParts)
                Return
            End If
            MyBase.Paint(g, clipBounds, cellBounds, rowIndex, state, value, formattedValue, errorText, cellStyle, advancedBorderStyle,
                         paintParts And Not DataGridViewPaintParts.ContentForeground)
            Dim s As Integer = Math.Max(1, Math.Min(Math.Min(img.Width, img.Height), cellBounds.Height - 4))
            g.DrawImage(img, cellBounds.X + (cellBounds.Width - s) \ 2, cellBounds.Y + (cellBounds.Height - s) \ 2, s, s)
        End Sub
    End Class

End Namespace
