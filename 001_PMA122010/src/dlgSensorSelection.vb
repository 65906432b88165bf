''' <summary>
''' Lists the sensors of the main window's tree (one item per root, tagged with its serial, the
''' root's child 1). By default each item has a check box; NoCheckBoxes and SingleSelectionOnly
''' turn it into a list of highlighted items instead.
''' </summary>
Public Class dlgSensorSelection

    Private _tv As TreeView

    Public Shadows Property ParentForm() As Form

    Public Property TV() As TreeView
        Get
            Return _tv
        End Get
        Set(ByVal value As TreeView)
            _tv = value
            lvSensors.Items.Clear()
            For Each nd As TreeNode In _tv.Nodes
                lvSensors.Items.Add(nd.Text).Tag = nd.Nodes(1).Text
            Next
        End Set
    End Property

    Public Property ShowSelecteDontAskButton() As Boolean
        Get
            Return chkSelectAllDontAsk.Visible
        End Get
        Set(ByVal value As Boolean)
            chkSelectAllDontAsk.Visible = value
        End Set
    End Property

    ''' <summary>
    ''' At start-up Cancel ends the program, so the button says so.
    ''' </summary>
    Public WriteOnly Property StartingUp() As Boolean
        Set(ByVal value As Boolean)
            Cancel_Button.Text = If(value, "Exit", "Cancel")
        End Set
    End Property

    Public ReadOnly Property SelectAllDoNotAsk() As Boolean
        Get
            Return chkSelectAllDontAsk.Checked
        End Get
    End Property

    Public ReadOnly Property CheckedCount() As Integer
        Get
            Return lvSensors.CheckedItems.Count
        End Get
    End Property

    ''' <summary>
    ''' 1-based positions of the checked sensors, in tree order.
    ''' </summary>
    Public ReadOnly Property SelectedItemsIndices() As Integer()
        Get
            Return lvSensors.CheckedIndices.Cast(Of Integer).Select(Function(i) i + 1).ToArray()
        End Get
    End Property

    Public ReadOnly Property SelectedCount() As Integer
        Get
            Return lvSensors.SelectedItems.Count
        End Get
    End Property

    Public ReadOnly Property SelectedSerialNumbers() As String()
        Get
            Return lvSensors.SelectedItems.Cast(Of ListViewItem).Select(Function(itm) CStr(itm.Tag)).ToArray()
        End Get
    End Property

    Public ReadOnly Property SelectedSerialNumber() As String
        Get
            Return SelectedSerialNumbers(0)
        End Get
    End Property

    ''' <summary>
    ''' Tab-separated serials to highlight; Nothing highlights none.
    ''' </summary>
    Public WriteOnly Property PreselectTheseSNs() As String
        Set(ByVal value As String)
            Dim sns() As String = If(value, "").Split(vbTab)
            For Each itm As ListViewItem In lvSensors.Items
                itm.Selected = sns.Contains(CStr(itm.Tag))
            Next
        End Set
    End Property

    Public Sub NoCheckBoxes()
        lvSensors.CheckBoxes = False
    End Sub

    Public Sub SingleSelectionOnly()
        lvSensors.CheckBoxes = False
        lvSensors.MultiSelect = False
    End Sub

    Private Sub chkSelectAllDontAsk_CheckedChanged(sender As Object, e As EventArgs) Handles chkSelectAllDontAsk.CheckedChanged
        If chkSelectAllDontAsk.Checked Then
            For Each itm As ListViewItem In lvSensors.Items
                itm.Checked = True
            Next
        End If
    End Sub

    Private Sub dlgSensorSelection_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyClass.Load
        PopulateIcon(Me)
        If ParentForm IsNot Nothing Then
            StartPosition = FormStartPosition.Manual
            Location = New Point(ParentForm.Left + (ParentForm.Width - Width) \ 2, ParentForm.Top + (ParentForm.Height - Height) \ 2)
        End If
    End Sub

End Class
