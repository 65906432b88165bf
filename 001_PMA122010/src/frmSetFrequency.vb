''' <summary>
''' A modal dialog for entering a frequency as a number with an optional unit suffix, such as "10
''' kHz", "2.4G" or "500", and reporting it in hertz or as scaled text. Parsing takes the longest
''' numeric prefix of txtEntry, then looks up the trimmed, upper-cased remainder in unitsDic to get
''' the multiplier. txtEntry_TextChanged enables OK only when both steps succeed. Every call
''' overwrites the shared fields _rtnVal, _residualStr and _idx.
''' </summary>
Public Class frmSetFrequency

    Const DEFAULT_MULTIPLIER As Double = 1
    Private unitMultipliers() As Double = {1, 1000, 1000000, 1000000000}
    Private unitStrings() As String = {"", " Hz", " kHz", " MHz", " GHz"}
    ''' <summary>
    ''' Lookups trim and upper-case the suffix first, so "khz", " kHz" and "K" all map to 1000. The
    ''' empty key covers a bare number in hertz.
    ''' </summary>
    Private unitsDic As New Dictionary(Of String, Double) From {
    {"", 1},
    {"K", 1000},
    {"M", 1000000},
    {"G", 1000000000},
    {"H", 1},
    {"KH", 1000},
    {"MH", 1000000},
    {"GH", 1000000000},
    {"HZ", 1},
    {"KHZ", 1000},
    {"MHZ", 1000000},
    {"GHZ", 1000000000}}
    Private _rtnVal As Double
    Private _rtnStr As String
    Private _residualStr As String = ""
    Private _idx As Integer

    'Returns -1 if parse fails, otherwise the number of parsed characters.
    Private Function DoubleTryParseX(ByVal parseString As String, ByRef rtnVal As Double) As Integer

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

        idx = -1
        ' For "10kHz", every longer prefix fails until "10" parses, which leaves "kHz" as the
        ' residual.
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

    Friend Property Frequency() As Double
        Get

            Dim sng As Boolean = DoubleTryParseX(txtEntry.Text, _rtnVal, _residualStr, _idx)
            Dim unitsMult As Double
            If (sng) Then
                ' The suffix must be a unitsDic key, which txtEntry_TextChanged checks before
                ' enabling OK. For example, "2.4 GHz" gives 2.4 × 1000000000 = 2400000000, and
                ' text with no numeric prefix gives NaN.
                unitsMult = unitsDic(_residualStr.Trim.ToUpper)
            End If
            If (sng) Then
                Return _rtnVal * unitsMult
            End If
            Return Double.NaN

        End Get
        Set(ByVal Value As Double)

            'set frequency
            '1. Round to nearest k
            Dim dblRnd As Double = CDbl(CLng(Value / 1000)) * 1000
            '1.a. Figure out units
            For idx As Integer = LBound(freqUnitStrings) To UBound(freqUnitStrings)
                ' CLng rounds half to even, which snaps the value to whole kHz: 2345678 becomes
                ' 2346000, 2500 becomes 2000 and 500 becomes 0. The first unit that brings the
                ' value under 1000 is chosen, with GHz for anything larger, so 2346000 is shown as
                ' "2.346 MHz".
                If (dblRnd / freqScaleDivisor(idx) < 1000) Or (idx = UBound(freqUnitStrings)) Then
                    txtEntry.Text = (dblRnd / freqScaleDivisor(idx)).ToString & freqUnitStrings(idx)
                    Exit For
                End If
            Next
        End Set
    End Property

    ''' <summary>
    ''' These are instance field initializers, so they are filled at construction, before the
    ''' Frequency setter above can run.
    ''' </summary>
    Private freqUnitStrings() As String = {" Hz", " kHz", " MHz", " GHz"}
    Private freqScaleDivisor() As Double = {1, 1000, 1000000, 1000000000}
    Friend Function FrequencyString() As String

        Dim sng As Boolean = DoubleTryParseX(txtEntry.Text, _rtnVal, _residualStr, _idx)
        If (sng) Then
            Dim unitsMult As Double = unitsDic(_residualStr.Trim.ToUpper)
            _rtnVal *= unitsMult
            ' By this point _rtnVal holds hertz, and each case picks the largest unit that keeps
            ' the number under 1000. For example, "1500 kHz" becomes 1500000 and is returned as
            ' "1.5 MHz". Negative values stay in Hz.
            Select Case _rtnVal
                Case Is < 1000
                    _rtnStr = _rtnVal.ToString & unitStrings(1)
                Case Is < 1000000
                    _rtnStr = (_rtnVal / 1000).ToString & unitStrings(2)
                Case Is < 1000000000
                    _rtnStr = (_rtnVal / 1000000).ToString & unitStrings(3)
                Case Else
                    _rtnStr = (_rtnVal / 1000000000).ToString & unitStrings(4)
            End Select
        Else
            ' NaN is converted to its text form, so a string is returned in either case.
            _rtnStr = Double.NaN
        End If
        Return _rtnStr

    End Function

    Private Sub OK_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OK_Button.Click
        Me.DialogResult = DialogResult.OK
        Me.Close()
    End Sub

    Private Sub Cancel_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Cancel_Button.Click
        Me.DialogResult = DialogResult.Cancel
        Me.Close()
    End Sub

    Private Sub txtEntry_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtEntry.TextChanged
        OK_Button.Enabled = False

        If (DoubleTryParseX(txtEntry.Text, _rtnVal, _residualStr, _idx)) Then
            ' "10 kHzz" parses as 10, but its suffix "KHZZ" is not a key, so OK stays disabled.
            If (unitsDic.ContainsKey(_residualStr.Trim.ToUpper)) Then
                OK_Button.Enabled = True
            End If
        End If

    End Sub

    Private Sub frmSetFrequency_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyClass.Load
        PopulateIcon(Me)
    End Sub
End Class
