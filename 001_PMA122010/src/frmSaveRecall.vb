' Runs a dialog for saving the current settings to one of ten named sensor registers, or recalling
' them from one. InitRegisterData queries the sensor and parses the reply into allRegInfo. The
' Shown handler copies allRegInfo into ten name boxes and ten radio buttons. Picking a button sets
' regIdx and enables Recall only for registers whose flag is set, and edits to a name box are
' written straight back into allRegInfo. Confirming Save or Recall builds a command string from
' regIdx and that register's name, closes with OK, and leaves the string for ResultString.
Option Explicit On

Partial Public Class frmSaveRecall

#Region "enumerations"

#End Region 'enumerations

#Region "constants"

    ''' <summary>
    ''' Radio button tags: RW marks a register whose reply flag was not "0", so it can be recalled
    ''' as well as saved; W marks one that can only be saved to.
    ''' </summary>
    Private Const W_TAG As String = "W"
    Private Const RW_TAG As String = "RW"

#End Region 'constants

#Region "structures"

    ''' <summary>
    ''' One register's name and flag as parsed from the sensor reply.
    ''' </summary>
    Private Structure regInfo
        Dim name As String
        Dim valid As Boolean
    End Structure

    ''' <summary>
    ''' Memory counts from the first two reply fields, plus the ten registers.
    ''' </summary>
    Private Structure regInfos
        Dim usedMem As Integer
        Dim availMem As Integer
        Dim regs() As regInfo
    End Structure

#End Region 'structures

#Region "variables"

    Private _snsr As C_iWrite_iRead
    Private _snsrState As CSensorState
    Private allRegInfo As regInfos

    Private _rtnVal As String = Nothing
    Private _registerNames As String

    ''' <summary>
    ''' Used by IsAllowed, so typed names hold only letters, digits and underscores.
    ''' </summary>
    Private Const allowedChars As String = "abcdefghijklmnopqrstuvwxyzABCDEFGHIJKLMNOPQRSTUVWXYZ_0123456789"

    Private msgConfirmation As String

    ''' <summary>
    ''' Index of the selected register, 0 to 9. It starts at 0 to match the Shown handler, which
    ''' sets Recall from rbNum_0.
    ''' </summary>
    Private regIdx As Integer = 0

#End Region 'variables

#Region "core"

    Public Sub New()
        ' This call is required by the Windows Form Designer.
        InitializeComponent()
        ' Ten slots (0 to 9), so Shown can index them even when nothing is loaded.
        ReDim allRegInfo.regs(9)
    End Sub

    Friend WriteOnly Property SENSOR() As C_iWrite_iRead
        Set(ByVal Value As C_iWrite_iRead)
            _snsr = Value
        End Set
    End Property

    Friend WriteOnly Property STATE() As CSensorState
        Set(ByVal Value As CSensorState)
            _snsrState = Value
        End Set
    End Property


    ''' <summary>
    ''' Must run after SENSOR is set and before the dialog is shown, because Shown displays
    ''' allRegInfo.regs. If no sensor is set, nothing is loaded.
    ''' </summary>
    Friend Sub InitRegisterData()
        Dim tmpString As String
        Try
            If Not IsNothing(_snsr) Then
                ' Trailing NUL characters are stripped before whitespace, otherwise Trim alone
                ' would leave them.
                tmpString = _snsr.SendCommand(THREADING_MODEL.UNTHREADED_PSEUDO, "MEM:CAT:STAT?").rtnData.Trim(Chr(0)).Trim
                ' Quotes become spaces, which the per-field Trim then removes, so "ABC" in the
                ' reply ends up as ABC.
                tmpString = tmpString.Replace("""", " ")
                If tmpString.Length > 0 Then
                    Dim rawRegInfos As String() = tmpString.Split(",")
                    ' A count other than 32 only breaks into an attached debugger, and parsing
                    ' carries on. A shorter reply makes the indexing below throw, and the Catch
                    ' then closes the form.
                    If rawRegInfos.Count <> 32 Then
                        Debugger.Break()
                    End If
                    For rawIdx As Integer = 0 To rawRegInfos.Length - 1
                        rawRegInfos(rawIdx) = rawRegInfos(rawIdx).Trim()
                    Next

                    ReDim allRegInfo.regs(9)

                    With allRegInfo
                        ' Fields 0 and 1 are converted to Integer implicitly, so a non-numeric
                        ' value throws into the Catch.
                        .usedMem = rawRegInfos(0)
                        .availMem = rawRegInfos(1)
                        ' Each register takes three fields after the two memory counts: its name
                        ' at i*3+2 and its flag at i*3+4. Register 9, for example, reads its name
                        ' from field 29 and its flag from field 31, the last of 32.
                        For intIdx As Integer = LBound(.regs) To UBound(.regs)
                            .regs(intIdx).name = rawRegInfos(intIdx * 3 + 2)
                            ' Only an exact "0" marks a register invalid; any other text counts as
                            ' valid.
                            .regs(intIdx).valid = IIf(rawRegInfos(intIdx * 3 + 4).Trim = "0", False, True)
                        Next
                    End With
                End If
            End If
        Catch ex As Exception
            Me.Close()
        End Try
    End Sub

    ''' <summary>
    ''' Returns Nothing unless Save or Recall was confirmed.
    ''' </summary>
    Friend Function ResultString() As String
        Return _rtnVal
    End Function

    Private Sub SetRegisterNames(ByVal regNames As String)
        regNames = regNames.Replace("""", " ")
        Dim regNameList As String() = regNames.Split(",")
        For Each registerName As String In regNames
            registerName.Trim()
        Next
        ' Takes the first ten comma-separated entries. A list with fewer than ten entries throws
        ' IndexOutOfRange.
        txtName_0.Text = regNameList(0).Trim()
        txtName_1.Text = regNameList(1).Trim()
        txtName_2.Text = regNameList(2).Trim()
        txtName_3.Text = regNameList(3).Trim()
        txtName_4.Text = regNameList(4).Trim()
        txtName_5.Text = regNameList(5).Trim()
        txtName_6.Text = regNameList(6).Trim()
        txtName_7.Text = regNameList(7).Trim()
        txtName_8.Text = regNameList(8).Trim()
        txtName_9.Text = regNameList(9).Trim()
    End Sub

    Friend Property RegisterNames() As String
        Get
            Return _registerNames
        End Get
        Set(ByVal Value As String)
            _registerNames = Value
            ' Setting the property fills the name boxes at once, which also raises their
            ' TextChanged handlers.
            SetRegisterNames(_registerNames)
        End Set
    End Property

    Friend Function Result() As String
        Return Nothing
    End Function

    Private Sub Cancel_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Me.DialogResult = Windows.Forms.DialogResult.Cancel
        Me.Close()
    End Sub

#End Region 'core

#Region "form events"

    Private Sub IsAllowed(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles _
        txtName_0.KeyPress, txtName_1.KeyPress, txtName_2.KeyPress, txtName_3.KeyPress, txtName_4.KeyPress, _
        txtName_5.KeyPress, txtName_6.KeyPress, txtName_7.KeyPress, txtName_8.KeyPress, txtName_9.KeyPress
        ' Character 8 is backspace, so it always passes the filter.
        If Asc(e.KeyChar) <> 8 Then
            If allowedChars.Contains(e.KeyChar.ToString()) = False Then
                ' Clearing the character and marking the event handled stops the key from reaching
                ' the box.
                e.KeyChar = ChrW(0)
                e.Handled = True
            End If
        End If
    End Sub

    Private Sub cmdRecall_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdRecall.Click
        msgConfirmation = "The following will occur if you click ""OK"":" & vbCrLf & vbCrLf & "    - Register #" & regIdx.ToString & " will be recalled" & vbCrLf & "    - The name of register #" & regIdx.ToString & " will be set to """ & allRegInfo.regs(regIdx).name & """" & vbCrLf & vbCrLf & "...proceed?"
        If MessageBox.Show(msgConfirmation, "Save/Recall", MessageBoxButtons.OKCancel, MessageBoxIcon.Exclamation) = System.Windows.Forms.DialogResult.OK Then
            ' Builds the recall command from the index and the name, e.g. register 3 named ABC
            ' gives "*RCL,3,ABC".
            _rtnVal = "*RCL," & regIdx.ToString & "," & allRegInfo.regs(regIdx).name
            Me.DialogResult = Windows.Forms.DialogResult.OK
            Me.Close()
        End If
    End Sub


    Private Sub cmdSave_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdSave.Click
        msgConfirmation = "The following will occur if you click ""OK"":" & vbCrLf & vbCrLf & "    - The current settings will be saved to register #" & regIdx.ToString & vbCrLf & "    - The name of register #" & regIdx.ToString & " will be set to """ & allRegInfo.regs(regIdx).name & """" & vbCrLf & vbCrLf & "...proceed?"
        If MessageBox.Show(msgConfirmation, "Save/Recall", MessageBoxButtons.OKCancel, MessageBoxIcon.Exclamation) = System.Windows.Forms.DialogResult.OK Then
            ' Same layout as recall, e.g. "*SAV,3,ABC".
            _rtnVal = "*SAV," & regIdx.ToString & "," & allRegInfo.regs(regIdx).name
            Me.DialogResult = Windows.Forms.DialogResult.OK
            Me.Close()
        End If
    End Sub

    Private Sub cmdOk_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdOk.Click
        ' Clears any earlier result, so ResultString returns Nothing for this button.
        _rtnVal = Nothing
    End Sub


    Private Sub frmSaveRecall_Shown(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Shown
        ' Assigning each Text raises UpdateRegInfo, which writes the same name back into
        ' allRegInfo.
        rbNum_0.Tag = IIf(allRegInfo.regs(0).valid = True, RW_TAG, "W")
        txtName_0.Text = allRegInfo.regs(0).name
        rbNum_1.Tag = IIf(allRegInfo.regs(1).valid = True, RW_TAG, "W")
        txtName_1.Text = allRegInfo.regs(1).name
        rbNum_2.Tag = IIf(allRegInfo.regs(2).valid = True, RW_TAG, "W")
        txtName_2.Text = allRegInfo.regs(2).name
        rbNum_3.Tag = IIf(allRegInfo.regs(3).valid = True, RW_TAG, "W")
        txtName_3.Text = allRegInfo.regs(3).name
        rbNum_4.Tag = IIf(allRegInfo.regs(4).valid = True, RW_TAG, "W")
        txtName_4.Text = allRegInfo.regs(4).name
        rbNum_5.Tag = IIf(allRegInfo.regs(5).valid = True, RW_TAG, "W")
        txtName_5.Text = allRegInfo.regs(5).name
        rbNum_6.Tag = IIf(allRegInfo.regs(6).valid = True, RW_TAG, "W")
        txtName_6.Text = allRegInfo.regs(6).name
        rbNum_7.Tag = IIf(allRegInfo.regs(7).valid = True, RW_TAG, "W")
        txtName_7.Text = allRegInfo.regs(7).name
        rbNum_8.Tag = IIf(allRegInfo.regs(8).valid = True, RW_TAG, "W")
        txtName_8.Text = allRegInfo.regs(8).name
        rbNum_9.Tag = IIf(allRegInfo.regs(9).valid = True, RW_TAG, "W")
        txtName_9.Text = allRegInfo.regs(9).name
        ' Register 0 starts selected, so Recall initially follows its tag.
        cmdRecall.Enabled = rbNum_0.Tag = RW_TAG
        rbNum_0.Focus()
    End Sub

    Private Sub rbNum_0_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles _
        rbNum_0.CheckedChanged, rbNum_1.CheckedChanged, rbNum_2.CheckedChanged, rbNum_3.CheckedChanged, _
        rbNum_4.CheckedChanged, rbNum_5.CheckedChanged, rbNum_6.CheckedChanged, rbNum_7.CheckedChanged, _
        rbNum_8.CheckedChanged, rbNum_9.CheckedChanged
        If TypeOf (sender) Is RadioButton Then
            Dim rb As RadioButton = CType(sender, RadioButton)
            ' Recall is available only for registers tagged RW, that is, those whose flag was not
            ' "0".
            cmdRecall.Enabled = rb.Tag = RW_TAG
            ' The register index comes from the digit in the button's name, checked from 0 up to
            ' 9. Each name holds a single digit, so the first match is the right one.
            If rb.Name.Contains("0") Then
                regIdx = 0
            ElseIf rb.Name.Contains("1") Then
                regIdx = 1
            ElseIf rb.Name.Contains("2") Then
                regIdx = 2
            ElseIf rb.Name.Contains("3") Then
                regIdx = 3
            ElseIf rb.Name.Contains("4") Then
                regIdx = 4
            ElseIf rb.Name.Contains("5") Then
                regIdx = 5
            ElseIf rb.Name.Contains("6") Then
                regIdx = 6
            ElseIf rb.Name.Contains("7") Then
                regIdx = 7
            ElseIf rb.Name.Contains("8") Then
                regIdx = 8
            ElseIf rb.Name.Contains("9") Then
                regIdx = 9
            End If
        End If
    End Sub

    Private Sub UpdateRegInfo(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles _
        txtName_0.TextChanged, txtName_1.TextChanged, txtName_2.TextChanged, txtName_3.TextChanged, txtName_4.TextChanged, _
        txtName_5.TextChanged, txtName_6.TextChanged, txtName_7.TextChanged, txtName_8.TextChanged, txtName_9.TextChanged
        If TypeOf (sender) Is TextBox Then
            Dim txt As TextBox = CType(sender, TextBox)
            ' Uses the box's Tag as the array index, so each name box's Tag must hold its register
            ' number from 0 to 9.
            allRegInfo.regs(txt.Tag).name = txt.Text
        End If
    End Sub

    Private Sub frmSaveRecall_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' Passes the form to PopulateIcon when it loads.
        PopulateIcon(Me)
    End Sub

#End Region 'form events

End Class
