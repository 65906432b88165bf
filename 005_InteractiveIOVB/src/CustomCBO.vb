Imports System.Windows.Forms

''' <summary>
''' Combo box whose drop-down list is rebuilt from the master list to show only the entries that
''' contain the typed text. Typed characters are inserted by this class rather than by the base
''' control.
''' </summary>
Public Class CustomCBO : Inherits ComboBox

#Region " Private Constants and Variables "

  Friend _masterList() As String     ' Array of all possible list items
  Private _caseInsensitive As Boolean

#End Region

#Region " Public Constants and Variables "

  Public Sub New()

    ' Default Values
    _caseInsensitive = True

  End Sub

  <System.ComponentModel.Description("Master list search will be case insensitive if True"), System.ComponentModel.DefaultValue(True)> Public Property CaseInsensitive() As Boolean
    Get
      Return _caseInsensitive
    End Get
    Set(ByVal value As Boolean)
      _caseInsensitive = value
    End Set
  End Property

#End Region

  ''' <summary>
  ''' Clears Items and refills them with the master entries that contain str, or with every entry
  ''' when str is empty. MasterList must be set first, because enumerating a Nothing master list
  ''' throws.
  ''' </summary>
  Private Sub SelectFromMasterList(ByVal str As String)
    ' Build a temporary list of all matching items
    Dim a As New List(Of String)

    Items.Clear()

    If str.Length = 0 Then
      For Each item As String In _masterList
        a.Add(item)
      Next

    Else
      For Each item As String In _masterList
        If item.IndexOf(str, If(_caseInsensitive, System.StringComparison.OrdinalIgnoreCase, System.StringComparison.Ordinal)) >= 0 Then
          a.Add(item)
        End If
      Next
    End If

    Items.AddRange(a.ToArray)

  End Sub

  ' Fill the combobox with all available values for autofill
  Friend Property MasterList() As String()
    Get
      Return _masterList
    End Get
    Set(ByVal value As String())
      ' Keeps a copy, so later changes to the caller's array do not alter the list. Assigning
      ' Nothing throws.
      _masterList = CType(value.Clone, String())
    End Set
  End Property

  ''' <summary>
  ''' Leaving out the base call means this control never raises TextChanged.
  ''' </summary>
  Protected Overrides Sub OnTextChanged(ByVal e As System.EventArgs)
    ' Do not call the base class method.
  End Sub

  Private Sub CustomCBO_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.GotFocus
    SelectFromMasterList(Me.Text)

  End Sub

  Friend Sub CustomCBO_KeyPress(ByVal sender As Object, ByVal e As KeyPressEventArgs) Handles Me.KeyPress
    Dim currentIndex As Integer = SelectionStart
    Dim currentLength As Integer = SelectionLength
    Dim str As String = Me.Text
    Dim al As String
    Dim c As Char

    If _caseInsensitive Then
      c = Char.ToUpper(e.KeyChar)
    Else
      c = e.KeyChar
    End If

    ' Only letters, digits and the characters *, : and ? are inserted here. Carriage return is
    ' handled below, and every other key keeps the base behaviour.
    If Char.IsLetterOrDigit(e.KeyChar) Or "*:?".Contains(e.KeyChar) Then
      ' The typed character replaces a selected range. For example, with ABCD and start 1,
      ' length 2, typing X gives AXD with the caret at 3, the end of the text.
      If currentLength > 0 Then
        ' Prefix + new char + suffix
        Dim s1 As String = str.Substring(0, currentIndex)
        Dim s2 As String = str.Substring(currentIndex + currentLength, str.Length - (currentIndex + currentLength))
        al = s1 + c + s2
        currentIndex = al.Length
        Text = al

      ElseIf str.Length > 0 Then
        ' Add char to string
        If currentIndex < str.Length Then
          al = str.Substring(0, currentIndex) + c + str.Substring(currentIndex, str.Length - currentIndex)
          Text = al
          If currentIndex < (Text.Length - 1) Then
            currentIndex += 1
          End If
          currentLength = 0
        Else
          al = str + c
          Text = al
          currentIndex = Text.Length
          currentLength = 0
        End If

      Else
        al = c
        Text = al
        currentIndex = Text.Length
        currentLength = 0
      End If

      ' Make sure string items in drop down list contain the text field entry
      currentLength = 0

      SelectFromMasterList(Text)

      ' Return text point to where is was during any modifications
      SelectionStart = currentIndex
      SelectionLength = currentLength
      ' Handled stops the base control from inserting the key a second time.
      e.Handled = True

    ElseIf e.KeyChar = vbCr Then
      ' Enter closes the list, rebuilds it from the current text and moves the caret to the end.
      DroppedDown = False
      SelectFromMasterList(Me.Text)
      ' A carriage return removes the selection length
      SelectionStart = Me.Text.Length
      SelectionLength = 0
    End If

  End Sub

  Friend Sub CustomCBO_KeyUp(ByVal sender As Object, ByVal e As KeyEventArgs) Handles Me.KeyUp
    Dim currentIndex As Integer = SelectionStart
    Dim currentLength As Integer = SelectionLength
    Dim isDeleteKey As Boolean = (e.KeyCode = Keys.Delete)
    Dim isBackspace As Boolean = (e.KeyCode = Keys.Back)
    Dim str As String = Me.Text

    ' By key-up, Delete and Backspace have already changed Text, so the list is rebuilt from the
    ' result and the caret is put back.
    If isDeleteKey Or isBackspace Then
      ' Make sure items in drop down list contain the text field entry
      SelectFromMasterList(str)

      ' Return text point to where is was during any modifications
      SelectionStart = currentIndex
      SelectionLength = currentLength
      e.Handled = True
    End If

  End Sub

End Class
