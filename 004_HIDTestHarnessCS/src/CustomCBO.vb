Imports System.ComponentModel

''' <summary>
''' Combo box whose item list is rebuilt from a private master list, filtered to entries that
''' contain the typed text.
''' </summary>
Public Class CustomCBO
    Inherits ComboBox

    Friend _masterList() As String

    <Description("Master list search will be case insensitive if True"),
        DefaultValue(True)>
    Public Property CaseInsensitive As Boolean
        Get
            Return _caseInsensitive
        End Get
        Set(ByVal value As Boolean)
            _caseInsensitive = value
        End Set
    End Property

    Private Sub SelectFromMasterList(str As String)

        Dim arr As List(Of String) = New List(Of String)() 'array used for combobox filtering based on text input and master list

        Items.Clear()              'clear combobox items list

        If str.Length = 0 Then      'return all items if there's no search criteria
            For Each cmd As String In _masterList
                arr.Add(cmd)
            Next
        Else                                                                                        'filter items based on what is in the combobox
            For Each cmd As String In _masterList
                ' With CaseInsensitive on, typed letters arrive upper-cased and match entries in any case.
                If cmd.IndexOf(str, If(_caseInsensitive, System.StringComparison.OrdinalIgnoreCase, System.StringComparison.Ordinal)) >= 0 Then
                    arr.Add(cmd)
                End If
            Next
        End If

        Dim arrFltr() As String = arr.ToArray
        Items.AddRange(arrFltr)

    End Sub

    Friend Property MasterList() As String()
        Get
            Return _masterList
        End Get
        Set(ByVal value As String())
            ' Keeps a copy, so later changes to the caller's array do not alter the filter source.
            _masterList = CType(value.Clone(), String())
        End Set
    End Property

    ''' <summary>
    ''' The base method is not called, so TextChanged is not raised for this control.
    ''' </summary>
    Protected Overrides Sub OnTextChanged(e As EventArgs)

    End Sub

    Private Sub CustomCBO_GotFocus(sender As Object, e As EventArgs)
        SelectFromMasterList(Me.Text)
    End Sub

    'Custom keypress for the combobox
    Friend Sub CustomCBO_KeyPress(sender As Object, e As KeyPressEventArgs)

        Dim selStart As Integer = Me.SelectionStart
        Dim selLen As Integer = Me.SelectionLength

        Dim comboStr As String = Me.Text    'string located in the combobox
        Dim newstring As String = ""        'string that will be inserted in the combobox after processing keyinput
        Dim chr As Char = e.KeyChar

        If _caseInsensitive Then
            chr = System.Char.ToUpper(e.KeyChar)
        End If

        ' The test uses the raw key, so upper-casing does not change which keys are inserted here.
        ' All other keys except Enter get the default handling.
        If System.Char.IsLetterOrDigit(e.KeyChar) OrElse "*:?".Contains(e.KeyChar) Then
            If selLen > 0 Then  'text in combobox is currently selected - so replace it with newest character
                Dim strHead As String = comboStr.Substring(0, selStart)
                ' Example: "ABCD" with B and C selected (start 1, length 2) and X typed gives
                ' "AXD", with the caret at 3.
                Dim strTail As String = comboStr.Substring(selStart + selLen, comboStr.Length - (selStart + selLen))
                newstring = strHead & chr & strTail
                selStart = newstring.Length
                Me.Text = newstring
            ElseIf comboStr.Length > 0 Then
                ' Example: "ABC" with the caret at 1 and X typed gives "AXBC", with the caret at
                ' 2.
                If selStart < comboStr.Length Then  'need to insert character in the middle of the string
                    newstring = comboStr.Substring(0, selStart) & chr & comboStr.Substring(selStart, comboStr.Length - selStart)
                    Me.Text = newstring

                    If selStart < Me.Text.Length - 1 Then
                        selStart += 1
                    End If
                    selLen = 0
                Else
                    newstring = comboStr & chr
                    Me.Text = newstring
                    selStart = Me.Text.Length
                    selLen = 0
                End If
            Else
                newstring = chr
                Me.Text = newstring
                selStart = Me.Text.Length
                selLen = 0
            End If

            selLen = 0
            SelectFromMasterList(Me.Text)

            Me.SelectionStart = selStart
            Me.SelectionLength = selLen
            ' Stops the base control from inserting the character a second time.
            e.Handled = True
        ElseIf e.KeyChar = ControlChars.Cr Then
            Me.DroppedDown = False
            SelectFromMasterList(Me.Text)
            Me.SelectionStart = Me.Text.Length
            Me.SelectionLength = 0
        End If


    End Sub

    ''' <summary>
    ''' Delete raises no KeyPress, and by KeyUp the deletion is already in Text, so the filter sees
    ''' the edited string.
    ''' </summary>
    Friend Sub CustomCBO_KeyUp(sender As Object, e As KeyEventArgs)
        Dim selStart As Integer = Me.SelectionStart
        Dim selLen As Integer = Me.SelectionLength
        Dim delete = (e.KeyCode = Keys.Delete)
        Dim backspace = (e.KeyCode = Keys.Back)

        Dim cboStr As String = Me.Text

        If delete Or backspace Then
            SelectFromMasterList(cboStr)
            Me.SelectionStart = selStart
            Me.SelectionLength = selLen
            e.Handled = True
        End If
    End Sub

    Private _caseInsensitive As Boolean = True

End Class
