''' <summary>
''' Lists the FDO tables stored in the sensor (MEM:CAT:TABL?) and returns the one picked with OK
''' in selectedTableName_SENSOR; otherwise it stays "Not selected".
''' </summary>
Public Class dlgFDOSelection

    Friend HID_Interface As C_iWrite_iRead
    Friend selectedTableName_SENSOR As String = CSensorState.FDO_NOT_SELECTED_TABLE_NAME

    Private Sub dlgFDOSelection_Shown(sender As Object, e As EventArgs) Handles Me.Shown
        ' The catalogue quotes each table as "NAME,TYPE,SIZE"; the name is the text before the comma.
        Dim zitm() As String = (HID_Interface.SendCommand(THREADING_MODEL.UNTHREADED_PSEUDO, "MEM:CAT:TABL?").rtnData & "").Split("""")
        For xyz As Integer = 1 To zitm.GetUpperBound(0) Step 2
            lstTables.Items.Add(zitm(xyz).Split(",")(0))
        Next
    End Sub

    Private Sub OK_Button_Click(sender As Object, e As EventArgs) Handles OK_Button.Click
        If lstTables.SelectedIndex >= 0 Then selectedTableName_SENSOR = lstTables.SelectedItem.ToString()
    End Sub

    Private Sub dlgFDOSelection_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyClass.Load
        PopulateIcon(Me)
    End Sub

End Class
