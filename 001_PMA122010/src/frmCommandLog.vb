' Keeps a running, numbered log of commands in a four-column list view, fed by LogCommand from any
' thread and moved onto the UI thread with BeginInvoke. The Pause button freezes the list and
' turns on the editing menu items, so copy, cut, delete, selection and comments work on rows that
' are no longer changing. Commands, comments and markers all take their number from one shared
' counter, so numbers stay unique after deletions. The count label is rebuilt from its Tag prefix
' after each change. Shown and FormClosing raise LogOpen and LogClosed so an owning form can track
' whether the log is open.
Imports System.Text

Public Class frmCommandLog

    'Signals to parent form that log has been opened/closed
    Public Event LogOpen()
    Public Event LogClosed()

    Private Const CAPTION_PREFIX As String = "COMMAND LOG: "
    ''' <summary>
    ''' The ampersand makes the next letter the button's access key.
    ''' </summary>
    Private Const PAUSE_TEXT As String = "&Pause"
    Private Const RESUME_TEXT As String = "&Resume"
    ''' <summary>
    ''' The getter returns the full caption, prefix included. Setting "X" shows "COMMAND LOG: X",
    ''' and writing that value back gives "COMMAND LOG: COMMAND LOG: X".
    ''' </summary>
    Friend Property Title() As String
        Get
            Return Me.Text
        End Get
        Set(ByVal value As String)
            Me.Text = CAPTION_PREFIX & value
        End Set
    End Property

    'Delegate to update log when called from another thread
    Delegate Sub lg(ByVal th As String, ByVal rw As String, ByVal cmd As String)
    Private blnPaused As Boolean = False
    ''' <summary>
    ''' This is the row number shared by commands, comments and markers. It is never decremented or
    ''' reset, so deleted rows leave gaps in the numbering.
    ''' </summary>
    Private _idx As Integer = 0
    ''' <summary>
    ''' Counts markers on their own, apart from the row number.
    ''' </summary>
    Private _mrkr As Integer = 0

    'Adds command listing and info to list view unless paused
    Friend Sub LogCommand(ByVal th As String, ByVal rw As String, ByVal cmd As String)

        If InvokeRequired() Then
            Try
                Dim d As lg = New lg(AddressOf LogCommand)
                ' BeginInvoke queues the call and returns at once, without waiting for the row to
                ' be added. Any exception thrown while queueing is discarded.
                Me.BeginInvoke(d, New Object() {th, rw, cmd})
            Catch ex As Exception
            End Try
        Else
            ' Commands that arrive while paused are dropped, not buffered. _idx is not advanced
            ' for them, so numbering carries on without a gap.
            If Not blnPaused Then

                lv.SuspendLayout()
                _idx += 1
                ' The number is padded to seven digits, so 12 becomes "0000012" and text order
                ' matches numeric order up to 9,999,999.
                Dim itm As ListViewItem = lv.Items.Add(_idx.ToString("0000000"))
                itm.SubItems.Add(th)
                itm.SubItems.Add(rw)
                itm.SubItems.Add(cmd)
                itm.EnsureVisible()
                ' The label's Tag supplies the prefix text, and the current row count is appended
                ' to it.
                lblCount.Text = lblCount.Tag.ToString & lv.Items.Count.ToString
                lv.ResumeLayout()
            End If
        End If

    End Sub

    'Raises form closing event to parent
    Private Sub frmCommandLog_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        RaiseEvent LogClosed()
    End Sub

    Private Sub frmCommandLog_Shown(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Shown
        RaiseEvent LogOpen()
    End Sub

    'Sets appropriate list view column width when form is resized
    Private Sub lv_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles lv.Resize
        ' Sums every column width so the last column can take up whatever room is left. For
        ' example, with a 600-pixel client area and columns adding up to 520, column 3 grows by
        ' 75, keeping a 5-pixel margin.
        Dim wd As Integer = 0
        For Each cl As ColumnHeader In lv.Columns
            wd += cl.Width
        Next
        With lv.Columns(3)
            .Width += (lv.ClientRectangle.Width - wd - 5)
        End With
    End Sub

    'Pauses or resumes logging.
    Private Sub cmdPause_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdPause.Click
        ' Editing is enabled only while paused, so selections and deletions are not disturbed by
        ' incoming rows.
        blnPaused = Not blnPaused
        cmdPause.Text = CStr(IIf(blnPaused, RESUME_TEXT, PAUSE_TEXT))
        CopyToolStripMenuItem.Enabled = blnPaused
        DeleteToolStripMenuItem.Enabled = blnPaused
        CutToolStripMenuItem.Enabled = blnPaused
        SelectAllToolStripMenuItem.Enabled = blnPaused
        UnselectAllToolStripMenuItem.Enabled = blnPaused
        InsertCommentToolStripMenuItem.Enabled = blnPaused
    End Sub

    'Organizes list view contents into user readable string
    Private Function LVContentsToString() As String
        Dim sb As New StringBuilder
        sb.Clear()
        ' Uses the selected rows if there are any, otherwise every row. Each line ends with a
        ' trailing tab.
        If lv.SelectedItems.Count > 0 Then
            For Each itm As ListViewItem In lv.SelectedItems
                sb.AppendLine(itm.SubItems(0).Text & vbTab & _
                                itm.SubItems(1).Text & vbTab & _
                                itm.SubItems(2).Text & vbTab & _
                                itm.SubItems(3).Text & vbTab)
            Next
        Else
            If lv.Items.Count > 0 Then
                For i As Integer = 0 To lv.Items.Count - 1
                    With lv.Items(i)
                        sb.AppendLine(.SubItems(0).Text & vbTab & _
                                       .SubItems(1).Text & vbTab & _
                                       .SubItems(2).Text & vbTab & _
                                       .SubItems(3).Text & vbTab)
                    End With
                Next
            Else
                MessageBox.Show("No items to copy", "Command Log", MessageBoxButtons.OK, MessageBoxIcon.Error)
                ' Returns Nothing after the message when the list is empty, and the callers check
                ' for that.
                Return Nothing
            End If
        End If

        Return sb.ToString
    End Function

    'Copies list view contents into clipboard.
    Private Sub cmdCopy_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdCopy.Click, CopyToolStripMenuItem.Click
        Dim s As String = LVContentsToString()
        ' In VB, Nothing compared as a string equals "", so an empty result also skips the
        ' clipboard.
        If s <> Nothing Then
            Clipboard.Clear()
            Clipboard.SetText(s)
        End If
    End Sub

    'Removes selected items from list view.
    Private Sub cmdDelete_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdDelete.Click, DeleteToolStripMenuItem.Click
        Dim cnt As Integer = lv.Items.Count
        ' Fewer than 50 selected rows are removed one at a time. With 50 or more, the list is
        ' rebuilt with only the unselected rows, and the new control replaces the old one.
        If lv.SelectedItems.Count > 0 AndAlso lv.SelectedItems.Count < 50 Then
            lv.SuspendLayout()
            For Each itm As ListViewItem In lv.SelectedItems
                lv.Items.RemoveAt(itm.Index)
            Next
            lv.ResumeLayout()
        ElseIf lv.SelectedItems.Count > 0 Then
            Dim lvx As New CListViewDoubleBuffered
            lvx.Location = lv.Location
            lvx.Size = lv.Size
            lvx.Anchor = lv.Anchor
            ' The four columns are cloned so the new list view has its own headers with the same
            ' widths and text.
            lvx.Columns.AddRange(New ColumnHeader() {DirectCast(lv.Columns(0).Clone, ColumnHeader), _
                                                   DirectCast(lv.Columns(1).Clone, ColumnHeader), _
                                                   DirectCast(lv.Columns(2).Clone, ColumnHeader), _
                                                   DirectCast(lv.Columns(3).Clone, ColumnHeader)})
            lvx.Cursor = System.Windows.Forms.Cursors.Default
            lvx.Font = New Font("Consolas", CSng(8.25), FontStyle.Regular, GraphicsUnit.Point, CType(0, Byte))
            lvx.FullRowSelect = True
            lvx.HideSelection = False
            lvx.Location = lv.Location
            lvx.Size = lv.Size
            lvx.Name = "lv"
            lvx.TabIndex = 0
            lvx.UseCompatibleStateImageBehavior = False
            lvx.View = System.Windows.Forms.View.Details

            ' Only the text of the three subitems and the Tag are copied; other item properties
            ' are not carried over.
            For Each itm As ListViewItem In lv.Items
                If itm.Selected = False Then
                    Dim itmx As New ListViewItem(itm.Text)
                    itmx.Tag = itm.Tag
                    itmx.SubItems.Add(itm.SubItems(1).Text)
                    itmx.SubItems.Add(itm.SubItems(2).Text)
                    itmx.SubItems.Add(itm.SubItems(3).Text)
                    lvx.Items.Add(itmx)
                End If
            Next
            ' Assigning the new control to the WithEvents field lv moves the Handles lv.Resize
            ' wiring onto it.
            Me.Controls.Remove(Me.Controls("lv"))
            lv = Nothing
            lvx.Name = "lv"
            lv = lvx
            Me.Controls.Add(lv)
        End If
        lblCount.Text = lblCount.Tag.ToString & lv.Items.Count.ToString
    End Sub

    'Copies and deletes selected items 
    Private Sub cmdCut(ByVal sender As Object, ByVal e As System.EventArgs) Handles CutToolStripMenuItem.Click
        ' Cut reuses the menu items' own handlers, so the copy always runs before the delete.
        CopyToolStripMenuItem.PerformClick()
        DeleteToolStripMenuItem.PerformClick()
    End Sub

    'selects all items in the list view.
    Private Sub SelectAllToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SelectAllToolStripMenuItem.Click
        ' Focus is set first so the selection highlight shows.
        lv.Focus()
        If lv.Items.Count = 0 Then Return
        lv.Items(0).Selected = True
        ' Extends the selection from the first row to the last. (Keys sent with SendKeys reach only the
        ' active window, which Mono without a window manager does not have.)
        For Each itm As ListViewItem In lv.Items
            itm.Selected = True
        Next
    End Sub

    Private Sub UnselectAllToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles UnselectAllToolStripMenuItem.Click
        lv.SelectedItems.Clear()
    End Sub

    'Allows user to insert a comment into the command log
    Private Sub InsertCommentToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles InsertCommentToolStripMenuItem.Click
        ' The culture's decimal separator goes between seconds and milliseconds. The fields are
        ' not zero-padded, so 9:05:03.007 shows as "9:5:3.7" when the separator is ".".
        Dim ns As String = System.Globalization.CultureInfo.CurrentCulture.NumberFormat.NumberDecimalSeparator
        ' InputBox returns an empty string on Cancel, and the comment row is still added.
        Dim cmt As String = InputBox("Enter comment:", "Command Log Comment")
        lv.SuspendLayout()
        _idx += 1
        Dim itm As ListViewItem = lv.Items.Add(_idx.ToString("0000000"))
        itm.SubItems.Add(Now.Hour.ToString & ":" & Now.Minute.ToString & _
                         ":" & Now.Second.ToString & ns & Now.Millisecond.ToString)
        itm.SubItems.Add("Comment")
        itm.SubItems.Add(cmt)
        itm.EnsureVisible()
        lblCount.Text = lblCount.Tag.ToString & lv.Items.Count.ToString
        lv.ResumeLayout()
    End Sub

    ''' <summary>
    ''' This menu item is not gated by pause, so markers can be dropped into a live log. Marker
    ''' numbers run 1, 2, 3 regardless of deletions.
    ''' </summary>
    Private Sub AddMarkerToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles AddMarkerToolStripMenuItem.Click
        Dim ns As String = System.Globalization.CultureInfo.CurrentCulture.NumberFormat.NumberDecimalSeparator
        lv.SuspendLayout()
        _idx += 1
        _mrkr += 1
        Dim itm As ListViewItem = lv.Items.Add(_idx.ToString("0000000"))
        itm.SubItems.Add(Now.Hour.ToString & ":" & Now.Minute.ToString & ":" & Now.Second.ToString & ns & Now.Millisecond.ToString)
        itm.SubItems.Add("Mkr")
        itm.SubItems.Add("Marker #" & _mrkr.ToString)
        itm.EnsureVisible()
        lblCount.Text = lblCount.Tag.ToString & lv.Items.Count.ToString
        lv.ResumeLayout()
    End Sub

    Private Sub frmCommandLog_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        PopulateIcon(Me)

    End Sub
End Class
