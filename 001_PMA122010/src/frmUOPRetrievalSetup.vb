''' <summary>
''' Dialog where the user picks a contiguous range of stored records to retrieve. The caller sets
''' FirstRecord and LastRecord before showing it. On Shown, both records are listed, totals are
''' appended to the labels, and the two up-down controls are bounded by the record indices.
''' IndexofFirstRecordToRetieve and CountToRetieve read back the chosen start and count. Every start
''' change resets the count's maximum so that start plus count minus one never passes the last
''' index.
''' </summary>
Public Class frmUOPRetrievalSetup
    <System.Runtime.InteropServices.StructLayout(System.Runtime.InteropServices.LayoutKind.Sequential)> Friend Structure UOPDate
        Dim YYYY As Integer
        Dim MM As Integer
        Dim DD As Integer
    End Structure
    <System.Runtime.InteropServices.StructLayout(System.Runtime.InteropServices.LayoutKind.Sequential)> Friend Structure UOPTime
        Dim HH As Integer
        Dim MM As Integer
        Dim SS As Single
    End Structure
    <System.Runtime.InteropServices.StructLayout(System.Runtime.InteropServices.LayoutKind.Sequential)> Friend Structure UOPRecord
        Dim Index As Integer
        Dim [Date] As UOPDate
        Dim Time As UOPTime
        Dim MeasuredValue As Double
        Dim Flags As String
    End Structure
    ''' <summary>
    ''' Used only for the remaining-records label: 614400 * 100 = 61,440,000.
    ''' </summary>
    Friend MAX_UOP_RECORDS_AVAILABLE As Long = 614400 * 100
    Friend Property FirstRecord() As UOPRecord
    Friend Property LastRecord() As UOPRecord
    Friend Property UnusedRecords() As Integer = 0
    Friend ReadOnly Property IndexofFirstRecordToRetieve() As Integer
        Get
            ' The Decimal up-down value is converted to Integer on return.
            Return udFirst.Value
        End Get
    End Property
    Friend ReadOnly Property CountToRetieve() As Integer
        Get
            Return udCount.Value
        End Get
    End Property
    Private Sub frmUOPRetrievalSetup_Shown(sender As Object, e As EventArgs) Handles MyBase.Shown
        Dim lvi As ListViewItem = lv.Items.Add("First Rec")
        lvi.SubItems.Add(_FirstRecord.Index.ToString)
        lvi.SubItems.Add(_FirstRecord.Date.MM.ToString + "/" + _FirstRecord.Date.DD.ToString + "/" + _FirstRecord.Date.YYYY.ToString)
        ' No zero padding is applied, and seconds get three decimals: HH 9, MM 5, SS 3.5 shows
        ' "9:5:3.500".
        lvi.SubItems.Add(_FirstRecord.Time.HH.ToString + ":" + _FirstRecord.Time.MM.ToString + ":" + _FirstRecord.Time.SS.ToString("F3"))
        lvi.SubItems.Add(_FirstRecord.MeasuredValue.ToString("F3"))
        lvi.SubItems.Add(_FirstRecord.Flags)
        lvi = lv.Items.Add("Last Rec")
        lvi.SubItems.Add(_LastRecord.Index.ToString)
        lvi.SubItems.Add(_LastRecord.Date.MM.ToString + "/" + _LastRecord.Date.DD.ToString + "/" + _LastRecord.Date.YYYY.ToString)
        lvi.SubItems.Add(_LastRecord.Time.HH.ToString + ":" + _LastRecord.Time.MM.ToString + ":" + _LastRecord.Time.SS.ToString("F3"))
        If Double.IsInfinity(_LastRecord.MeasuredValue) Then
            lvi.SubItems.Add(_LastRecord.MeasuredValue.ToString)
        Else
            lvi.SubItems.Add(_LastRecord.MeasuredValue.ToString("F3"))
        End If
        lvi.SubItems.Add(_LastRecord.Flags)

        ' &= appends to the designer text, so Shown must run once per instance: indices 10 to 59
        ' give 50.
        lblTotalRecorded.Text &= (_LastRecord.Index - _FirstRecord.Index + 1).ToString
        ' Capacity minus the recorded span, e.g. 61,440,000 - 50 = 61,439,950.
        lblTotalRemaining.Text &= (MAX_UOP_RECORDS_AVAILABLE - (_LastRecord.Index - _FirstRecord.Index + 1)).ToString
        ' udFirst is bounded first so that its Value is clamped into range before the count
        ' maximum below reads it.
        udFirst.Minimum = _FirstRecord.Index
        udFirst.Maximum = _LastRecord.Index
        udCount.Minimum = 1
        udCount.Maximum = (_LastRecord.Index - udFirst.Value + 1)


    End Sub

    Private Sub cmdRetrieveAll_Click(sender As Object, e As EventArgs) Handles cmdRetrieveAll.Click
        ' udFirst is set first so that its ValueChanged widens udCount.Maximum to the full span;
        ' otherwise the count could exceed the old maximum and the assignment would throw.
        udFirst.Value = _FirstRecord.Index
        udCount.Value = _LastRecord.Index - _FirstRecord.Index + 1
    End Sub

    Private Sub udFirst_ValueChanged(sender As Object, e As EventArgs) Handles udFirst.ValueChanged
        ' E.g. last index 59 and start 40 allow at most 20 records.
        udCount.Maximum = _LastRecord.Index - udFirst.Value + 1
    End Sub

    Private Sub frmUOPRetrievalSetup_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        PopulateIcon(Me)
    End Sub
End Class
