' Keeps named macros, each an ordered list of command strings, in a dictionary and stores them in
' MACROS.INI under the user's application data folder, using the Win32 private-profile functions.
' The [MACROS] section holds CNT and entries 1..CNT that name each macro, and each macro has its
' own section with CNT and commands 1..CNT. LoadMacros rebuilds the dictionary from that file.
' AddThisMacro, DeleteThisMacro and UpdateMacro change the dictionary and then rewrite the whole
' file through SaveMacros, which keeps two rotated backups.
Namespace HID_TestHarness_CS
Public Class CMacros

    ''' <summary>
    ''' Copies at most nSize-1 characters into lpReturnedString and returns the count copied, so
    ''' longer values are cut off.
    ''' </summary>
    Public Declare Function GetPrivateProfileString Lib "kernel32.dll" Alias "GetPrivateProfileStringA" (ByVal lpApplicationName As String, ByVal lpKeyName As String, ByVal lpDefault As String, ByVal lpReturnedString As System.Text.StringBuilder, ByVal nSize As Integer, ByVal lpFileName As String) As Integer

    Private Declare Function WritePrivateProfileString Lib "kernel32.dll" _
        Alias "WritePrivateProfileStringA" (<MarshalAs(UnmanagedType.LPStr)> ByVal lpApplicationName As String, _
            <MarshalAs(UnmanagedType.LPStr)> ByVal lpKeyName As String, <MarshalAs(UnmanagedType.LPStr)> ByVal lpString As String, _
            <MarshalAs(UnmanagedType.LPStr)> ByVal lpFileName As String) As Integer

    ''' <summary>
    ''' Returns nDefault when the key is missing.
    ''' </summary>
    Private Declare Function GetPrivateProfileInt Lib "kernel32.dll" _
        Alias "GetPrivateProfileIntA" (ByVal lpApplicationName As String, _
            ByVal lpKeyName As String, ByVal nDefault As Integer, _
            ByVal lpFileName As String) As Integer

    Private Const MACROS As String = "MACROS"
    Private Const MACRO_CNT As String = "CNT"

    ''' <summary>
    ''' Before writing, SaveMacros shifts MACROS.INI to MACROS_BAK.INI and MACROS_BAK.INI to
    ''' MACROS_BAK2.INI, dropping the oldest copy.
    ''' </summary>
    Private Const MACRO_FILE_NAME As String = "MACROS.INI"
    Private Const MACRO_FILE_NAME_BAK As String = "MACROS_BAK.INI"
    Private Const MACRO_FILE_NAME_BAK2 As String = "MACROS_BAK2.INI"

    Public Class MacroStruct
        Public name As String
        Public cmds() As String

        ''' <summary>
        ''' Each call copies the array into one a slot longer and stores the command last, so the
        ''' order of calls becomes the command order.
        ''' </summary>
        Public Sub AddCommand(ByVal strCmd As String)
            If cmds Is Nothing Then
                ReDim cmds(0)
            Else
                Array.Resize(cmds, cmds.Length + 1)
            End If

            cmds(cmds.GetUpperBound(0)) = strCmd
        End Sub
    End Class

    ''' <summary>
    ''' Resolves every file name against Application.UserAppDataPath, adding a backslash unless
    ''' fname already ends with one.
    ''' </summary>
    Private Function PrependPath(fname As String) As String
        If fname.EndsWith("\") Then
            Return Application.UserAppDataPath & fname
        Else
            Return Application.UserAppDataPath & "\" & fname
        End If

    End Function

    ''' <summary>
    ''' Reads the macro's own section; a CNT of 0 or a missing section adds nothing. Commands that
    ''' read back empty are skipped, so a macro can hold fewer than CNT commands. Dictionary.Add
    ''' throws ArgumentException if the name is already loaded.
    ''' </summary>
    Public Sub AddMacroToCollection(ByVal newMacroName As String)

        Dim macroCnt As Integer
        Dim curCmd As Integer
        Dim strCmd As System.Text.StringBuilder

        macroCnt = GetPrivateProfileInt(newMacroName, MACRO_CNT, 0, PrependPath(MACRO_FILE_NAME))

        If macroCnt > 0 Then
            Dim newMacro As New MacroStruct

            strCmd = Nothing
            newMacro.name = newMacroName

            For curCmd = 1 To macroCnt
                ' The read truncates commands longer than 499 characters.
                strCmd = New System.Text.StringBuilder(500)

                If GetPrivateProfileString(newMacroName, curCmd.ToString, "", strCmd, strCmd.Capacity, PrependPath(MACRO_FILE_NAME)) > 0 Then
                    newMacro.AddCommand(strCmd.ToString.Trim)
                End If
            Next

            Me.MacroCollection.Add(newMacro.name, newMacro)
        End If

    End Sub

    ''' <summary>
    ''' Discards everything in memory first, so unsaved changes are lost. Names are read into a
    ''' 100-character buffer.
    ''' </summary>
    Public Sub LoadMacros()

        Dim macroCnt As Integer
        Dim curMacro As Integer
        Dim macroName As System.Text.StringBuilder

        macroCnt = GetPrivateProfileInt(MACROS, MACRO_CNT, 0, PrependPath(MACRO_FILE_NAME))

        MacroCollection.Clear()

        If macroCnt > 0 Then
            macroName = Nothing

            For curMacro = 1 To macroCnt
                macroName = New System.Text.StringBuilder(100)

                GetPrivateProfileString(MACROS, curMacro.ToString, "", macroName, macroName.Capacity, PrependPath(MACRO_FILE_NAME))
                AddMacroToCollection(macroName.ToString.Trim)
            Next
        End If

    End Sub

    ''' <summary>
    ''' Writes the whole dictionary from scratch instead of editing the file, after rotating the
    ''' existing files into the backups.
    ''' </summary>
    Public Sub SaveMacros()
        Dim curMacro As String
        Dim intCntr As Integer
        Dim intWroteCnt As Integer
        Dim bblnRestoreBackupFiles As Boolean

        bblnRestoreBackupFiles = False

        If System.IO.File.Exists(PrependPath(MACRO_FILE_NAME_BAK2)) Then
            System.IO.File.Delete(PrependPath(MACRO_FILE_NAME_BAK2))
        End If

        If System.IO.File.Exists(PrependPath(MACRO_FILE_NAME_BAK)) Then
            System.IO.File.Move(PrependPath(MACRO_FILE_NAME_BAK), PrependPath(MACRO_FILE_NAME_BAK2))
        End If

        If System.IO.File.Exists(PrependPath(MACRO_FILE_NAME)) Then
            System.IO.File.Move(PrependPath(MACRO_FILE_NAME), PrependPath(MACRO_FILE_NAME_BAK))
        End If

        Try
            ' From here on, any exception leaves the flag True, so Finally deletes the partial
            ' file and moves each backup back one step.
            bblnRestoreBackupFiles = True

            If System.IO.File.Exists(PrependPath(MACRO_FILE_NAME)) Then
                System.IO.File.Delete(PrependPath(MACRO_FILE_NAME))
            End If

            intCntr = 0
            intWroteCnt = WritePrivateProfileString(MACROS, MACRO_CNT, MacroCollection.Count.ToString, PrependPath(MACRO_FILE_NAME))

            ' Macros are numbered in dictionary enumeration order, and the second loop writes each
            ' macro's section in that same order.
            For Each macr As KeyValuePair(Of String, MacroStruct) In MacroCollection
                intCntr = intCntr + 1
                intWroteCnt = WritePrivateProfileString(MACROS, intCntr.ToString, CStr(macr.Key), PrependPath(MACRO_FILE_NAME))
            Next

            For Each macr As KeyValuePair(Of String, MacroStruct) In MacroCollection
                curMacro = CStr(macr.Key)
                ' A macro whose cmds is Nothing throws here; that shows the message box, restores
                ' the backups and rethrows to the caller.
                intWroteCnt = WritePrivateProfileString(curMacro, MACRO_CNT, macr.Value.cmds.Length.ToString, PrependPath(MACRO_FILE_NAME))

                For cmdCnt As Integer = 1 To macr.Value.cmds.Length
                    intWroteCnt = WritePrivateProfileString(CStr(macr.Key), cmdCnt.ToString, macr.Value.cmds(cmdCnt - 1).ToString, PrependPath(MACRO_FILE_NAME))
                Next
            Next

            ' A call with every argument Nothing flushes the system's cached profile data to disk.
            intWroteCnt = WritePrivateProfileString(Nothing, Nothing, Nothing, Nothing)
            bblnRestoreBackupFiles = False

        Catch
            MessageBox.Show("File I/O error", "Update Macros", MessageBoxButtons.OK)
            Throw

        Finally
            ' Restoring moves BAK back to the main name and BAK2 back to BAK, undoing the rotation
            ' done before the Try.
            If bblnRestoreBackupFiles Then
                If System.IO.File.Exists(PrependPath(MACRO_FILE_NAME)) Then
                    System.IO.File.Delete(PrependPath(MACRO_FILE_NAME))
                End If

                If System.IO.File.Exists(PrependPath(MACRO_FILE_NAME_BAK)) Then
                    System.IO.File.Move(PrependPath(MACRO_FILE_NAME_BAK), PrependPath(MACRO_FILE_NAME))
                End If

                If System.IO.File.Exists(PrependPath(MACRO_FILE_NAME_BAK2)) Then
                    System.IO.File.Move(PrependPath(MACRO_FILE_NAME_BAK2), PrependPath(MACRO_FILE_NAME_BAK))
                End If

                If System.IO.File.Exists(PrependPath(MACRO_FILE_NAME_BAK2)) Then
                    System.IO.File.Delete(PrependPath(MACRO_FILE_NAME_BAK2))
                End If
            End If
        End Try
    End Sub

    ''' <summary>
    ''' Returns an empty array, not Nothing, when there are no macros. Names follow dictionary
    ''' enumeration order.
    ''' </summary>
    Public Function MarcoNames() As String()
        Dim intCnt As Integer
        Dim strList() As String

        strList = Nothing

        Try
            If MacroCollection.Count > 0 Then
                intCnt = 0
                ReDim strList(MacroCollection.Count - 1)

                For Each macr As KeyValuePair(Of String, MacroStruct) In MacroCollection
                    strList(intCnt) = CStr(macr.Key)
                    intCnt = intCnt + 1
                Next

                Return strList
            Else
                ReDim strList(-1)

                Return strList
            End If

        Catch
            Return Nothing
        End Try
    End Function
    Public Function MacroExists(ByVal strName As String) As Boolean
        If MacroCollection.ContainsKey(strName) Then
            Return True
        Else
            Return False
        End If
    End Function

    ''' <summary>
    ''' Returns the stored instance itself, so changing it changes the dictionary entry without
    ''' saving it.
    ''' </summary>
    Public Function GetMacro(ByVal strName As String) As MacroStruct
        Dim macr As MacroStruct

        If MacroCollection.ContainsKey(strName) Then
            Try
                macr = MacroCollection.Item(strName)

            Catch
                macr = Nothing

            End Try
        Else
            Return Nothing
        End If

        Return macr
    End Function

    ''' <summary>
    ''' False means either a duplicate name or a failed save; after a failed save the macro stays in
    ''' the dictionary.
    ''' </summary>
    Public Function AddThisMacro(ByVal newMacro As MacroStruct) As Boolean
        If MacroCollection.ContainsKey(newMacro.name) Then
            Return False
        Else
            Try
                MacroCollection.Add(newMacro.name, newMacro)
                SaveMacros()
                Return True

            Catch
                Return False
            End Try
        End If
    End Function

    ''' <summary>
    ''' As with AddThisMacro, a failed save returns False, but the removal has already happened in
    ''' memory.
    ''' </summary>
    Public Function DeleteThisMacro(ByVal strName As String) As Boolean
        If MacroCollection.ContainsKey(strName) Then
            Try
                MacroCollection.Remove(strName)
                SaveMacros()
                Return True

            Catch
                Return False
            End Try
        Else
            Return False
        End If
    End Function

    ''' <summary>
    ''' Replaces the stored macro by deleting and re-adding it, ignoring both results; the file is
    ''' rewritten three times.
    ''' </summary>
    Public Function UpdateMacro(ByVal macroToUpdate As MacroStruct) As Boolean
        If MacroExists(macroToUpdate.name) Then
            Try
                DeleteThisMacro(macroToUpdate.name)
                AddThisMacro(macroToUpdate)
                SaveMacros()
                Return True

            Catch
                Return False
            End Try
        End If

        Return False

    End Function

#Region " Create macros.ini"

    ''' <summary>
    ''' Keyed by macro name with the default ordinal, case-sensitive comparer.
    ''' </summary>
    Private MacroCollection As New Dictionary(Of String, MacroStruct)

#End Region

End Class
End Namespace
