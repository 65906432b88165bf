''' <summary>
''' View Macros: lists every macro kept in MACROS.INI with its commands, read from the file through
''' the profile-string calls, in the file's order. Closing it changes nothing; the caller reloads
''' its list afterwards.
''' </summary>
Public Class frmMacroManager

    Private Sub frmMacroManager_Load(sender As Object, e As EventArgs) Handles MyBase.Load

        Dim fileName As String = frmTestHarness.PrependPath(frmTestHarness.MACROS_FILE_NAME)

        tvMacros.Nodes.Clear()
        For i As Integer = 1 To CInt(Val(ReadEntry(frmTestHarness.MACROS_HEADER, frmTestHarness.MACRO_CNT, fileName)))
            Dim macroName As String = ReadEntry(frmTestHarness.MACROS_HEADER, i.ToString, fileName)
            Dim macroNode As TreeNode = tvMacros.Nodes.Add(macroName)
            For j As Integer = 1 To CInt(Val(ReadEntry(macroName, frmTestHarness.MACRO_CNT, fileName)))
                macroNode.Nodes.Add(ReadEntry(macroName, j.ToString, fileName))
            Next
        Next
        tvMacros.ExpandAll()

    End Sub

    ''' <summary>
    ''' One value of the file, "" when the section or key is missing; read into 500 characters.
    ''' </summary>
    Private Function ReadEntry(ByVal section As String, ByVal key As String, ByVal fileName As String) As String
        Dim s As New System.Text.StringBuilder(500)
        frmTestHarness.GetPrivateProfileString(section, key, "", s, s.Capacity, fileName)
        Return s.ToString.Trim
    End Function

End Class
