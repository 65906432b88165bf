''' <summary>
''' A modal dialog for entering an averaging count as text, exposed as the Integer property Averages
''' and kept within 1 to 1024. Each edit runs txtEntry_TextChanged, which parses the longest numeric
''' prefix of the text, stores the rounded value in _rtnVal and enables OK only when that value is
''' in range. The Averages getter parses the text again, and its setter writes the kept value back
''' into the text box.
''' </summary>
Public Class frmSetAverages

    Const AllowableCharacters As String = "0123456789"
    Private _rtnVal As Integer = 1
    Private _residualStr As String = ""
    Private _idx As Integer

    'Returns -1 if parse fails, otherwise the number of parsed characters.
    Private Function DoubleTryParseX(ByVal parseString As String, ByRef rtnVal As Double) As Integer

        ' Prefixes are tried from longest to shortest, so the result is the longest leading part
        ' Double.TryParse accepts: for "12 abc" the longer prefixes fail until "12 " parses to 12,
        ' and 3 is returned. Empty text skips the loop and gives -1.
        For idx As Integer = parseString.Length To 1 Step -1
            If (Double.TryParse(parseString.Substring(0, idx), rtnVal)) Then
                Return idx
            End If
        Next

        Return -1

    End Function

    'Returns -1 if parse fails, otherwise the number of parsed characters.
    Private Function DoubleTryParseX(ByVal parseString As String, ByRef rtnVal As Double, ByRef residualStr As String) As Integer

        For idx As Integer = parseString.Length To 1 Step -1
            If (Double.TryParse(parseString.Substring(0, idx), rtnVal)) Then
                residualStr = parseString.Substring(idx, parseString.Length - idx)
                Return idx
            End If
        Next

        Return -1

    End Function

    Private Function DoubleTryParseX(ByVal parseString As String, ByRef rtnVal As Double, ByRef residualStr As String, ByRef idx As Integer) As Boolean

        Dim sng As Boolean

        ' Set before the search so a failure leaves idx at -1. residualStr is written only on
        ' success and otherwise keeps its earlier value.
        idx = -1
        For stringLen As Integer = parseString.Length To 1 Step -1
            sng = Double.TryParse(parseString.Substring(0, stringLen), rtnVal)
            If (sng) Then
                idx = stringLen
                residualStr = parseString.Substring(idx, parseString.Length - idx)
                Return True
            End If
        Next
        Return False

    End Function

    Public Property Averages() As Integer
        Get

            Dim dblAve As Double

            'Try to parse the averages from the text box
            Dim inpUnitsStr As String = txtEntry.Text
            Dim sngParsed As Boolean = DoubleTryParseX(inpUnitsStr, dblAve, _residualStr, _idx)
            ' The implicit conversion rounds half to even, so "2.5" gives 2 and "3.5" gives 4. A
            ' failed parse leaves dblAve at 0.
            Dim intAve As Integer = dblAve

            ' If the text doesn't parse, or rounds outside 1 to 1024, the getter returns whatever
            ' the setter or txtEntry_TextChanged last stored in _rtnVal.
            If (sngParsed) Then
                'check to verify that averages is within allowable limits
                If ((intAve >= 1) And (intAve <= 1024)) Then
                    _rtnVal = intAve
                End If
            End If
            Return _rtnVal
        End Get
        Set(ByVal Value As Integer)
            ' Values out of range are ignored, and the text box shows the kept _rtnVal instead.
            If (Value >= 1) And (Value <= 1024) Then
                _rtnVal = Value
            End If
            txtEntry.Text = _rtnVal.ToString
        End Set
    End Property

    Private Sub OK_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OK_Button.Click
        ' Each edit first disables this button, so after an edit it can be clicked only when the
        ' entry rounded to 1 through 1024.
        Me.DialogResult = DialogResult.OK
        Me.Close()
    End Sub

    Private Sub Cancel_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Cancel_Button.Click
        Me.DialogResult = DialogResult.Cancel
        Me.Close()
    End Sub

    Private Sub txtEntry_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtEntry.TextChanged

        Me.OK_Button.Enabled = False

        ' The parsed number is rounded when copied into the Integer _rtnVal. For example, "0.6"
        ' becomes 1 and enables OK.
        Dim dblVal As Double
        If (DoubleTryParseX(txtEntry.Text, dblVal, _residualStr, _idx)) Then
            ' Only a value that fits in an Integer is copied into _rtnVal. Values outside 1 to
            ' 1024 are still stored, but OK stays disabled.
            If (Math.Round(dblVal) >= Integer.MinValue) And (Math.Round(dblVal) <= Integer.MaxValue) Then
                _rtnVal = dblVal
            End If
            If ((Math.Round(dblVal) >= 1) And (Math.Round(dblVal) <= 1024)) Then
                Me.OK_Button.Enabled = True
            End If
        End If

    End Sub

    Private Sub frmSetAverages_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyClass.Load
        PopulateIcon(Me)
    End Sub

End Class
