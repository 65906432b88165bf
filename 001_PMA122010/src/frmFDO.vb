''' <summary>
''' Edits frequency/correction tables stored in a connected sensor by sending it text commands
''' through HID_Interface. When the form is shown, the table catalogue is fetched and parsed into
''' lstTables. Selecting a table sends a select command and loads that table's frequency and gain
''' lists into lvFreqOffset, where points are added, deleted or pasted, and any such edit sets
''' blnTableIsDirty. When the user switches tables or presses OK or Save, the previously shown table
''' (selectedTableIndex_LOCAL) is written first if dirty: the sensor table is cleared and the full
''' lists are resent, and only then is the new table read. FREQ_POINT_STRING and GAIN_POINT_STRING
''' cache each table's comma-separated lists by list position.
''' </summary>
Public Class frmFDO


    '===[Constants]========================================================================================================================
    Private Const DOUBLE_FORMAT_STRING As String = "0.000000e+00" '=save with double precision

    ''' <summary>
    ''' A count pair followed by ten quoted "name,TABL,0" entries, the same shape the
    ''' TableInputString setter parses; splitting it on quotes would yield CUSTOM_A through CUSTOM_J
    ''' as table names.
    ''' </summary>
    Private Const TABLE_INPUT_STRING As String = _
    "0,4800," & _
    """CUSTOM_A,TABL,0""," & _
    """CUSTOM_B,TABL,0""," & _
    """CUSTOM_C,TABL,0""," & _
    """CUSTOM_D,TABL,0""," & _
    """CUSTOM_E,TABL,0""," & _
    """CUSTOM_F,TABL,0""," & _
    """CUSTOM_G,TABL,0""," & _
    """CUSTOM_H,TABL,0""," & _
    """CUSTOM_I,TABL,0""," & _
    """CUSTOM_J,TABL,0"""

    '===[Globals]========================================================================================================================
    Dim FREQ_POINT_STRING() As String = New String() {"1.000000e+09,2.000000e+09,3.000000e+09,4.000000e+09,5.000000e+09", _
                                                 "1.100000e+09,1.200000e+09,1.300000e+09,1.400000e+09,1.500000e+09", _
                                                 "2.100000e+09,2.200000e+09,2.300000e+09,2.400000e+09,2.500000e+09", _
                                                 "3.100000e+09,3.200000e+09,3.300000e+09,3.400000e+09,3.500000e+09", _
                                                 "3.600000e+09,3.700000e+09,3.800000e+09,3.900000e+09,4.000000e+09", _
                                                 "1.001000e+10,1.003000e+10,1.004000e+10,1.005000e+10,1.070000e+10", _
                                                 "1.100000e+10,1.200000e+10,1.300000e+10,1.400000e+10,1.500000e+10", _
                                                 "2.100000e+10,2.200000e+10,2.300000e+10,2.400000e+10,2.500000e+10", _
                                                 "3.100000e+10,3.200000e+10,3.300000e+10,3.400000e+10,3.500000e+10", _
                                                 "3.600000e+10,3.700000e+10,3.800000e+10,3.900000e+10,4.000000e+10"}

    ''' <summary>
    ''' Parallel to FREQ_POINT_STRING by table index: entry n holds the gain list for the nth entry
    ''' of lstTables, with one value per frequency. Both arrays have ten slots, so any table index
    ''' used with them must be 0 to 9.
    ''' </summary>
    Dim GAIN_POINT_STRING() As String = New String() {"9.710000e+01,9.710000e+01,9.710000e+01,9.710000e+01,9.710000e+01", _
                                                  "9.710000e+01,9.710000e+01,9.710000e+01,9.710000e+01,9.710000e+01", _
                                                  "9.710000e+01,9.710000e+01,9.710000e+01,9.710000e+01,9.710000e+01", _
                                                  "9.710000e+01,9.710000e+01,9.710000e+01,9.710000e+01,9.710000e+01", _
                                                  "9.710000e+01,9.710000e+01,9.710000e+01,9.710000e+01,9.710000e+01", _
                                                  "9.710000e+01,9.710000e+01,9.710000e+01,9.710000e+01,9.710000e+01", _
                                                  "9.710000e+01,9.710000e+01,9.710000e+01,9.710000e+01,9.710000e+01", _
                                                  "9.710000e+01,9.710000e+01,9.710000e+01,9.710000e+01,9.710000e+01", _
                                                  "9.710000e+01,9.710000e+01,9.710000e+01,9.710000e+01,9.710000e+01", _
                                                  "9.710000e+01,9.710000e+01,9.710000e+01,9.710000e+01,9.710000e+01"}
    ''' <summary>
    ''' Backing store for TableInputString, holding the raw catalogue reply last received from the
    ''' sensor.
    ''' </summary>
    Dim tblInpStr As String

    ''' <summary>
    ''' Index in lstTables of the table whose points are currently shown, or -1 before the first
    ''' read. Saves are aimed at this index, and the selection handler compares it with
    ''' SelectedIndex to ignore re-selection of the same table.
    ''' </summary>
    Dim selectedTableIndex_LOCAL As Integer = -1
    ''' <summary>
    ''' Name last sent with MEM:TABL:SEL. While it is Nothing, ReadFrequencyAndOffsetData only
    ''' clears the list view.
    ''' </summary>
    Dim selectedTableName_SENSOR As String = Nothing
    ''' <summary>
    ''' Set by every add, overwrite, delete, paste and clear; SaveTableData writes to the sensor
    ''' only while it is True.
    ''' </summary>
    Dim blnTableIsDirty As Boolean = False
    ''' <summary>
    ''' While True, lstTables_SelectedIndexChanged returns at once, so clearing a table triggers no
    ''' save or re-read.
    ''' </summary>
    Dim blnClearingTheTable As Boolean = False
    ''' <summary>
    ''' Suppresses the selection handler while cmdRename replaces a list entry and restores the
    ''' selection.
    ''' </summary>
    Dim blnModifyingTableNames As Boolean = False

    '=======================================================================================================================================
    Friend HID_Interface As C_iWrite_iRead

    '===[Functions]=========================================================================================================================

#Region "'Interface Public Properties"

    ''' <summary>
    ''' This pair and MinimumFrequency/MaximumFrequency both read and write the bounds of the
    ''' diFrequency input, limiting which frequencies can be entered.
    ''' </summary>
    Friend Property MinFreq_Hz() As Double
        Get
            Return diFrequency.MinValue
        End Get
        Set(ByVal value As Double)
            diFrequency.MinValue = value
        End Set
    End Property

    Friend Property MaxFreq_Hz() As Double
        Get
            Return diFrequency.MaxValue
        End Get
        Set(ByVal value As Double)
            diFrequency.MaxValue = value
        End Set
    End Property

#End Region

#Region "'Local Methods"

    ''' <summary>
    ''' Linear scan that returns the first entry equal to tableName, so with duplicate names the
    ''' lower index wins; returns -1 when the name is not listed.
    ''' </summary>
    Private Function TableIndexFromName(ByVal tableName As String) As Integer

        For i As Integer = 0 To lstTables.Items.Count - 1
            If tableName = lstTables.Items(i) Then Return i
        Next i

        Return -1

    End Function

#End Region

#Region "'Interact with sensor"

    Private Sub PopulateListOfTables()
        ' The catalogue reply goes straight to the TableInputString setter, which rebuilds
        ' lstTables from it.
        Dim rtnStruct As ReturnStruct = HID_Interface.SendCommand(THREADING_MODEL.UNTHREADED_PSEUDO, "MEM:CAT:TABL?")
        TableInputString = rtnStruct.rtnData
    End Sub

    Private Sub RenameTableInSensor(ByVal currName As String, ByVal newName As String)
        ' Both names are wrapped in double quotes, e.g. MEM:TABL:MOVE "CUSTOM_A","NEW".
        Call HID_Interface.SendCommand(THREADING_MODEL.UNTHREADED_PSEUDO, "MEM:TABL:MOVE " & """" & currName & """" & "," & """" & newName & """")
        ' Overwrites the selected list entry, so a table must be selected; cmdRename_Click checks
        ' SelectedIndex >= 0 before getting here.
        lstTables.Items(lstTables.SelectedIndex) = newName
    End Sub

    ''' <summary>
    ''' Wrapper that selects the named table in the sensor and reloads the list view from it.
    ''' </summary>
    Private Sub SelectATable(ByVal newName As String)
        SelectAndReadTable(newName)
    End Sub

    Private Sub SaveTableData(ByVal tableName As String)
        'save the corresponding frequency/offset pairs only if they have been changed
        'otherwise, don't erase the data in the sensor

        If blnTableIsDirty = True Then

            'select the table in the sensor first
            Dim strCmd As String = "MEM:TABL:SEL " & """" & tableName & """"
            ' The clear, frequency and gain commands sent by WriteFrequencyAndOffsetData carry no
            ' table name, so the target table has to be selected in the sensor first.
            Call HID_Interface.SendCommand(THREADING_MODEL.UNTHREADED_PSEUDO, strCmd)
            selectedTableName_SENSOR = tableName

            ' Maps the name to its cache slot in the point arrays; the name must be present in
            ' lstTables.
            Dim tableIndex As Integer = TableIndexFromName(tableName)

            WriteFrequencyAndOffsetData(tableIndex)
        End If

    End Sub

    ''' <summary>
    ''' Builds one comma-separated list from column 0 (frequency) and one from column 1 (offset),
    ''' reformatting each value with DOUBLE_FORMAT_STRING. For example, "     1000000000" becomes
    ''' 1.000000e+09 and "97.100" becomes 9.710000e+01. The lists are cached and sent after the
    ''' sensor table has been cleared.
    ''' </summary>
    Private Sub WriteFrequencyAndOffsetData(ByVal tblIdx As Integer)

        Dim sb As New Text.StringBuilder
        Dim st As New Text.StringBuilder

        If lvFreqOffset.Items.Count > 0 Then

            For i As Integer = 0 To lvFreqOffset.Items.Count - 1
                ' Every value except the last gets a trailing comma, so n rows produce n-1
                ' separators.
                If i < lvFreqOffset.Items.Count - 1 Then
                    'NOTE: send doubles in engineering notation as points to force double-precision resolution
                    sb.Append(CDbl(lvFreqOffset.Items(i).SubItems(0).Text.Trim()).ToString(DOUBLE_FORMAT_STRING) & ",")
                    st.Append(CDbl(lvFreqOffset.Items(i).SubItems(1).Text.Trim()).ToString(DOUBLE_FORMAT_STRING) & ",")
                Else
                    sb.Append(CDbl(lvFreqOffset.Items(i).SubItems(0).Text.Trim()).ToString(DOUBLE_FORMAT_STRING))
                    st.Append(CDbl(lvFreqOffset.Items(i).SubItems(1).Text.Trim()).ToString(DOUBLE_FORMAT_STRING))
                End If
            Next i

            ' The cache is refreshed with the outgoing lists before the commands are sent.
            FREQ_POINT_STRING(tblIdx) = sb.ToString()
            GAIN_POINT_STRING(tblIdx) = st.ToString()

            ' Clears the selected table, then sends all frequencies, then all gains, with 500 ms
            ' pauses around them. The UI thread is blocked for at least 1.5 s.
            HID_Interface.SendCommand(THREADING_MODEL.UNTHREADED_PSEUDO, "MEM:CLE:TABL")
            Dim strCmdFREQ As String = "MEM:TABL:FREQ " & FREQ_POINT_STRING(tblIdx)
            Dim strCmdGAIN As String = "MEM:TABL:GAIN " & GAIN_POINT_STRING(tblIdx)

            Threading.Thread.Sleep(500)
            HID_Interface.SendCommand(THREADING_MODEL.UNTHREADED_PSEUDO, strCmdFREQ)
            Threading.Thread.Sleep(500)
            HID_Interface.SendCommand(THREADING_MODEL.UNTHREADED_PSEUDO, strCmdGAIN)
            Threading.Thread.Sleep(500)

        Else

            ' An empty list sends only the clear command, which leaves the sensor table empty;
            ' cmdClear relies on this path. The cache arrays are not touched here.
            HID_Interface.SendCommand(THREADING_MODEL.UNTHREADED_PSEUDO, "MEM:CLE:TABL")

        End If

    End Sub

    ''' <summary>
    ''' Clears the list view, makes tableName the sensor's selected table and records it, then
    ''' reloads the points from the sensor.
    ''' </summary>
    Private Sub SelectAndReadTable(ByVal tableName As String)

        'clear the listview control
        lvFreqOffset.Items.Clear()

        Dim c As String = "MEM:TABL:SEL " & """" & tableName & """"
        HID_Interface.SendCommand(THREADING_MODEL.UNTHREADED_PSEUDO, c)
        selectedTableName_SENSOR = tableName

        ReadFrequencyAndOffsetData()

    End Sub

    ''' <summary>
    ''' The labels' Tag values hold their caption prefixes. With 12 rows, lblUsed shows prefix &amp;
    ''' "12," and lblRemaining shows prefix &amp; "68", based on the 80-point limit also enforced by
    ''' AddItem and the paste.
    ''' </summary>
    Private Sub UpdatePointCounts()
        lblUsed.Text = lblUsed.Tag.ToString() & lvFreqOffset.Items.Count.ToString() & ","
        lblRemaining.Text = lblRemaining.Tag.ToString() & (80 - CDbl(lvFreqOffset.Items.Count.ToString()))
    End Sub

    Private Sub ReadFrequencyAndOffsetData()

        ' In VB, comparing a string with = Nothing also matches an empty string, so an empty name
        ' counts as no selection.
        If selectedTableName_SENSOR = Nothing Or lstTables.SelectedIndex < 0 Then

            lvFreqOffset.Items.Clear()

        Else
            Dim rtnStruct As ReturnStruct

            'update the lists holding the frequencies and offsets for each table
            rtnStruct = HID_Interface.SendCommand(THREADING_MODEL.UNTHREADED_PSEUDO, "MEM:TABL:FREQ:POIN?")
            ' A point count reported as NAN or 0 means the table is empty, so the cache is blanked
            ' and the lists are not queried.
            If rtnStruct.rtnData.ToString().Contains("NAN") Or rtnStruct.rtnData.ToString().Trim() = "0" Then
                FREQ_POINT_STRING(lstTables.SelectedIndex) = ""
                GAIN_POINT_STRING(lstTables.SelectedIndex) = ""
            Else
                rtnStruct = HID_Interface.SendCommand(THREADING_MODEL.UNTHREADED_PSEUDO, "MEM:TABL:FREQ?")
                FREQ_POINT_STRING(lstTables.SelectedIndex) = rtnStruct.rtnData

                rtnStruct = HID_Interface.SendCommand(THREADING_MODEL.UNTHREADED_PSEUDO, "MEM:TABL:GAIN?")
                GAIN_POINT_STRING(lstTables.SelectedIndex) = rtnStruct.rtnData
            End If

            ' Splitting an empty cache entry yields one empty element, which IsNumeric rejects, so
            ' an empty table adds no rows.
            Dim freqValues() As String = FREQ_POINT_STRING(lstTables.SelectedIndex).Split(",")
            Dim gainValues() As String = GAIN_POINT_STRING(lstTables.SelectedIndex).Split(",")

            'test for the same number of frequencies and gains
            If freqValues.Count <> gainValues.Count Then

                ' When the counts differ, the cache for this table is blanked and freqValues is
                ' emptied so the load loop does not run.
                FREQ_POINT_STRING(lstTables.SelectedIndex) = ""
                GAIN_POINT_STRING(lstTables.SelectedIndex) = ""
                freqValues = New String() {}
            End If

            'load the points in the list view control
            For i As Integer = freqValues.GetLowerBound(0) To freqValues.GetUpperBound(0)

                ' A pair is loaded only when both parts are numeric; other pairs are skipped
                ' silently.
                If IsNumeric(freqValues(i)) And IsNumeric(gainValues(i)) Then
                    ' With the paste flag left False, ListViewItemFromStrings shows no message,
                    ' but it still raises any gain below 1 to 1.
                    lvFreqOffset.Items.Add(ListViewItemFromStrings(New String() {freqValues(i), gainValues(i)}, False))
                End If
            Next i

            'update the edit boxes with the first frequency point
            If lvFreqOffset.Items.Count > 0 Then
                ' Selects the first point and copies it into the edit boxes so Update acts on it.
                lvFreqOffset.Items(0).Selected = True
                diFrequency.Value = CDbl(lvFreqOffset.Items(0).SubItems(0).Text.ToString.Trim())
                diOffset.Value = CDbl(lvFreqOffset.Items(0).SubItems(1).Text.ToString.Trim())
            End If

            'report on the used and remaining points
            UpdatePointCounts()

        End If

    End Sub

#End Region

#Region "'Copy / Cut / Paste"

    ''' <summary>
    ''' Lists the duplicate frequencies collected by PasteItemsFromClipboard, one per line, in a
    ''' single warning.
    ''' </summary>
    Private Sub ShowRedundantFrequencyPointsMessage(strPoints As String)

        Dim msg As String = "Duplicate frequency points were found during the paste opertation: " & vbCrLf & vbCrLf & strPoints
        MessageBox.Show(msg, "FDO input error", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)

    End Sub

    ''' <summary>
    ''' Writes one line per selected row with its frequency, percent and dB columns separated by
    ''' tabs. The paste path splits on CR and tab and uses only the first two fields, so copied rows
    ''' can be pasted back.
    ''' </summary>
    Private Sub CopySelectedItemsToClipboard()

        'get each item that is in the "selected" state and process it
        Dim sb As New System.Text.StringBuilder
        For Each item As ListViewItem In lvFreqOffset.Items
            If item.Selected Then
                sb.AppendLine(item.Text.Trim() & Chr(9) & item.SubItems(1).Text.Trim() & Chr(9) & item.SubItems(2).Text.Trim())
            End If
        Next

        'set the text onto the clipboard
        Clipboard.Clear()
        Clipboard.SetText(sb.ToString())

    End Sub

    ''' <summary>
    ''' Reads tab-separated frequency/percent rows from the clipboard and adds them through AddItem.
    ''' Depending on the user's answers, it first clears the list or replaces points with matching
    ''' frequencies.
    ''' </summary>
    Private Sub PasteItemsFromClipboard()

        Dim txt As String = Clipboard.GetText()
        Dim lines() As String
        Dim zitm() As String

        '=====================================================================================================================
        'do some error checking
        '=====================================================================================================================

        Dim blnOverwriteExistingPoints As Boolean = False
        Dim rtnstr As String
        Dim blnValueErrorMessageShown As Boolean = False

        ' Whitespace-only clipboard text is rejected before any prompt is shown.
        If txt.Trim().Length = 0 Then
            MessageBox.Show("Empty string...no action taken.", "FDO Paste", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Exit Sub
        End If

        'select and read the table, then ask if OK to erase it
        If lvFreqOffset.Items.Count > 0 Then
            ' Yes empties the list. No leads to a second question about whether duplicates should
            ' replace existing points; answering No there too keeps existing points and reports
            ' the duplicates.
            If MessageBox.Show("Clear ALL data before pasting?", "FDO Paste", MessageBoxButtons.YesNo, MessageBoxIcon.Question) = Windows.Forms.DialogResult.Yes Then

                lvFreqOffset.Items.Clear()

            ElseIf MessageBox.Show("Replace existing items with matching frequencies?", "FDO Paste", MessageBoxButtons.YesNo, MessageBoxIcon.Question) = Windows.Forms.DialogResult.Yes Then

                blnOverwriteExistingPoints = True

            End If
        End If

        'assume rows are seperated by return
        lines = txt.Split(Chr(13))

        'make sure there are not more than 80 lines
        If lines.Length > 80 Then

            ' Text that ends with a newline splits into one extra trailing element. For example,
            ' 80 rows plus a final CRLF give 81 elements whose last is blank, so the array is cut
            ' to 80; a non-blank 81st element aborts the paste.
            If lines(80).Trim().Length = 0 Then

                'make a copy of the array with 80 elements and discards the rest
                ReDim Preserve lines(79)

            Else

                'trying to cut and paste more than 80 points
                MessageBox.Show("A maximum of 80 points can be pasted. Copy fewer points and retry.", "FDO Paste", MessageBoxButtons.OK, MessageBoxIcon.Error)
                Exit Sub
            End If

        End If

        '=====================================================================================================================
        'sort out the error and mark redundant frequency points
        '=====================================================================================================================

        'from here on, process the table one line at a time, from value 0 to value (number_lines - 1)

        Dim strErrorPoints As New System.Text.StringBuilder
        For Each line As String In lines

            ' Fields are tab-separated; only the first two are used, and a third (the dB column
            ' from a copy) is ignored.
            zitm = line.Split(Chr(9))

            'if the length of the zitms array is  >= 2
            '   if zitm(0) is numeric and zitm(1) is numeric
            '       add item to listview
            '   else
            '       ignore the pair and proceed to next pair
            If zitm.Length >= 2 Then

                ' The flag is passed ByRef and becomes True at the first gain below 1. The paste
                ' then stops, and rows added before that line remain in the list.
                Dim lvi As ListViewItem = ListViewItemFromStrings(zitm, blnValueErrorMessageShown, True)

                If blnValueErrorMessageShown = True Then
                    MessageBox.Show("A paste error occured. Correct the incorrect values and retry", _
                                    "FDO Paste", MessageBoxButtons.OK, MessageBoxIcon.Error)
                    Exit Sub
                End If

                ' Nothing means a line whose first two fields were not both numeric; such lines
                ' are skipped.
                If Not IsNothing(lvi) Then

                    ' AddItem returns formatted frequency text only for a duplicate that was not
                    ' overwritten; those texts are gathered for one summary message.
                    rtnstr = AddItem(lvi, blnOverwriteExistingPoints)
                    If rtnstr <> Nothing Then strErrorPoints.AppendLine(rtnstr)

                End If
            End If
        Next

        ' The text is non-empty after trimming only when at least one duplicate was collected.
        If strErrorPoints.AppendLine().ToString().Trim().Length <> 0 Then
            ShowRedundantFrequencyPointsMessage(strErrorPoints.ToString())
        End If

        blnTableIsDirty = True

    End Sub

#End Region

#Region "'Populate the listview"

    ''' <summary>
    ''' Column 0 is the frequency rounded to whole hertz and padded to 15 characters, column 1 is
    ''' the percent to three decimals, and column 2 is 10*log10(o/100) in dB. For example, o = 97.1
    ''' gives -0.128, and o = 100 gives 0.000. The unrounded frequency is kept in Tag for duplicate
    ''' checks.
    ''' </summary>
    Private Function ListViewItemFromValues(ByVal f As Double, ByVal o As Double) As ListViewItem

        Dim objSubItms(2) As String
        objSubItms(0) = f.ToString("F0").PadLeft(15)
        objSubItms(1) = o.ToString("F3")
        objSubItms(2) = (10 * Math.Log10(o / 100)).ToString("F3")
        Dim lvi As New ListViewItem(objSubItms)

        lvi.Tag = f

        Return lvi

    End Function

    ''' <summary>
    ''' Returns Nothing unless the first two fields are numeric. A gain below 1 is raised to 1, and
    ''' no upper limit is applied here. The message is shown at most once per paste, because the
    ''' caller's ByRef flag is set the first time.
    ''' </summary>
    Private Function ListViewItemFromStrings(ByVal s() As String, _
                                        ByRef ValueErrorMessageShown As Boolean, _
                                        Optional ByVal showPasteErrorMessage As Boolean = False) _
                                        As ListViewItem

        If s.Length >= 2 AndAlso (IsNumeric(s(0).Trim()) And IsNumeric(s(1).Trim())) Then

            Dim f As Double = CDbl(s(0))
            Dim g As Double = CDbl(s(1))

            If g < 1 Then

                If ValueErrorMessageShown = False And showPasteErrorMessage = True Then
                    MessageBox.Show("The correction must be a per centage value between 1 and 10000.", "FDO Edit", MessageBoxButtons.OK, MessageBoxIcon.Error)
                    ValueErrorMessageShown = True
                End If
                g = 1

            End If

            Return ListViewItemFromValues(f, g)

        Else

            Return Nothing

        End If

    End Function

#End Region

#Region "'ListItem additions and deletions"

    ''' <summary>
    ''' Compares the stored Tag frequency for exact equality, so values that differ by any fraction
    ''' of a hertz count as different points.
    ''' </summary>
    Private Function PointExists(ByVal freq As Double) As Boolean

        For Each item As ListViewItem In lvFreqOffset.Items
            If item.Tag = freq Then
                Return True
            End If
        Next item

        Return False

    End Function

    ''' <summary>
    ''' Returns the index of the first row whose Tag frequency exactly equals the new item's, or -1
    ''' if there is none.
    ''' </summary>
    Private Function GetDuplicateIndex(ByVal lvi As ListViewItem) As Integer

        For Each litm As ListViewItem In lvFreqOffset.Items
            If litm.Tag = lvi.Tag Then
                Return litm.Index
            End If
        Next

        Return -1

    End Function

    ''' <summary>
    ''' Returns Nothing when the point is added, when it replaces a duplicate, or when the list is
    ''' full. Returns formatted text only for a duplicate that is kept because overwriting is off.
    ''' </summary>
    Private Function AddItem(ByVal lvi As ListViewItem, Optional ByVal blnOverwrite As Boolean = False) As String

        Dim pt As Integer = GetDuplicateIndex(lvi)

        If pt = -1 Then

            ' The 80-point cap also applies while pasting, so a paste stops adding rows once the
            ' list is full.
            If lvFreqOffset.Items.Count < 80 Then

                lvFreqOffset.Items.Add(lvi)
                blnTableIsDirty = True
                UpdatePointCounts()
                Return Nothing

            Else

                ' A full list shows this message and falls through to return Nothing, so the paste
                ' summary does not report the rejected point.
                MessageBox.Show("List may contain 0-80 points.", "FDO Add or Modify", MessageBoxButtons.OK, MessageBoxIcon.Error)

            End If
        Else
            If blnOverwrite = True Then

                ' The replaced point is removed and the new one appended, so an edited point moves
                ' to the end of the list.
                lvFreqOffset.Items.RemoveAt(pt)
                lvFreqOffset.Items.Add(lvi)
                blnTableIsDirty = True
                UpdatePointCounts()
                Return Nothing

            ElseIf blnOverwrite = False Then

                Dim strFrequency As String = Nothing
                ' Formats the existing point: 2.5e9 gives "2.500000GHz", 1.5e6 gives "1.500MHz"
                ' and 2000 gives "2kHz". Below 1000 Hz the text stays Nothing, so such duplicates
                ' are not listed.
                Dim freq = CDbl(lvFreqOffset.Items(pt).Tag)

                If freq >= 1000000000 Then
                    strFrequency = (freq / 1000000000).ToString("F6") & "GHz"
                ElseIf freq >= 1000000 Then
                    strFrequency = (freq / 1000000).ToString("F3") & "MHz"
                ElseIf freq >= 1000 Then
                    strFrequency = (freq / 1000).ToString("F0") & "kHz"
                End If

                Return strFrequency

            End If
        End If

        UpdatePointCounts()

        Return Nothing

    End Function

    ''' <summary>
    ''' Removes rows from the end backwards so removals do not shift indices still to be visited.
    ''' Afterwards, the variable index holds the lowest removed position. For example, deleting rows
    ''' 1 and 3 of five leaves three rows, and row 1 (formerly row 2) becomes selected.
    ''' </summary>
    Private Sub DeleteSelectedItems()

        If lvFreqOffset.SelectedIndices.Count = 0 Then Exit Sub

        blnTableIsDirty = True
        Dim index As Integer

        For i As Integer = lvFreqOffset.Items.Count - 1 To 0 Step -1
            If lvFreqOffset.Items(i).Selected Then
                lvFreqOffset.Items(i).Remove()
                index = i
            End If
        Next

        '--[assume that list is sorted]-----------------------------------------------------

        'if not at end of list, select next item; if at end of list, but there are other items, 
        'select last item in list

        If index < lvFreqOffset.Items.Count Then

            lvFreqOffset.Items(index).Selected = True

        ElseIf lvFreqOffset.Items.Count > 0 Then

            lvFreqOffset.Items(lvFreqOffset.Items.Count - 1).Selected = True

        End If

        UpdatePointCounts()

    End Sub

#End Region

#Region "'Table Input String (tables)"

    ''' <summary>
    ''' The setter splits the catalogue on double quotes, so the odd-numbered pieces are the quoted
    ''' entries. For example, 0,4800,"A,TABL,0","B,TABL,0" splits into {"0,4800,", "A,TABL,0", ",",
    ''' "B,TABL,0", ""}. The separators and empty pieces are skipped, and the first comma field of
    ''' each remaining piece is added as a name.
    ''' </summary>
    Private Property TableInputString() As String

        Get
            Return tblInpStr
        End Get

        Set(ByVal value As String)
            tblInpStr = value

            Dim zitm() As String
            Dim values() As String

            zitm = tblInpStr.Split("""")

            lstTables.Items.Clear()

            ' Starts at the second piece to skip the counts that come before the first quote.
            For xyz As Integer = zitm.GetLowerBound(0) + 1 To zitm.GetUpperBound(0)
                If zitm(xyz).Trim() <> "," And zitm(xyz).Trim().Length > 0 Then
                    values = zitm(xyz).Split(",")
                    lstTables.Items.Add(values(0))
                End If
            Next
        End Set
    End Property

#End Region

#Region "'View Public Methods"

    ''' <summary>
    ''' Same diFrequency bounds as MinFreq_Hz and MaxFreq_Hz.
    ''' </summary>
    Friend Property MinimumFrequency() As Double

        Get
            Return diFrequency.MinValue
        End Get

        Set(ByVal value As Double)
            diFrequency.MinValue = value
        End Set

    End Property

    Friend Property MaximumFrequency() As Double

        Get
            Return diFrequency.MaxValue
        End Get

        Set(ByVal value As Double)
            diFrequency.MaxValue = value
        End Set

    End Property

#End Region

#Region "'Event Handlers"

    ''' <summary>
    ''' With a clean table, blnSaveTable stays True, but SaveTableData writes nothing because it
    ''' checks the dirty flag itself. A table must be selected, because the selected table is
    ''' re-read before the dialog closes.
    ''' </summary>
    Private Sub OK_Button_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdOk.Click

        Dim blnSaveTable As Boolean = True

        If blnTableIsDirty Then
            If MessageBox.Show("Update the table?", "Save Table", MessageBoxButtons.YesNo, MessageBoxIcon.Question) = Windows.Forms.DialogResult.Yes Then
                blnSaveTable = True
            Else
                blnSaveTable = False
            End If
        End If

        If blnSaveTable And selectedTableIndex_LOCAL >= 0 Then
            SaveTableData(lstTables.Items(selectedTableIndex_LOCAL))
        End If

        SelectAndReadTable(lstTables.SelectedItem.ToString())
        selectedTableIndex_LOCAL = lstTables.SelectedIndex
        blnTableIsDirty = False

        Me.DialogResult = Windows.Forms.DialogResult.OK
        Me.Close()

    End Sub

    ''' <summary>
    ''' Discarding needs no sensor command, because edits reach the sensor only through
    ''' SaveTableData.
    ''' </summary>
    Private Sub Cancel_Button_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdCancel.Click

        If blnTableIsDirty Then
            If MessageBox.Show("If you continue you will loose the most recent changes. Continue?", "FDO Exit Editor", MessageBoxButtons.YesNo, MessageBoxIcon.Exclamation) = Windows.Forms.DialogResult.No Then
                Exit Sub
            End If
        End If

        Me.DialogResult = Windows.Forms.DialogResult.Cancel
        Me.Close()

    End Sub

    ''' <summary>
    ''' Fetches the catalogue and sets the editor defaults to 1 GHz and 100 percent (0 dB). Setting
    ''' SelectedIndex to 0 fires the selection handler, which reads the first table because
    ''' selectedTableIndex_LOCAL is still -1; at least one table must be listed.
    ''' </summary>
    Private Sub frmFDO_Shown(sender As Object, e As EventArgs) Handles Me.Shown

        PopulateListOfTables()

        diFrequency.Value = 1000000000
        diOffset.Value = 100

        lstTables.SelectedIndex = 0
        lstTables.Focus()

    End Sub

    ''' <summary>
    ''' Opens the dB-to-percent dialog just below diOffset, aligned to its right edge, and copies
    ''' the chosen percent into the offset box on OK.
    ''' </summary>
    Private Sub diOffset_ButtonCustomClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles diOffset.ButtonCustomClick

        Dim dlg As New frmdBtoPercent
        Dim pt As Point = Me.PointToScreen(diOffset.Location) 'control uses its own custom dialog which appears and disappears in a flash
        pt.X += diOffset.Width
        pt.X -= dlg.Width
        pt.Y += diOffset.Height
        dlg.SetDesktopLocation(pt.X, pt.Y)

        If dlg.ShowDialog() = Windows.Forms.DialogResult.OK Then
            diOffset.Value = dlg.Percent
        End If
        dlg.Dispose()

    End Sub

    ''' <summary>
    ''' The Update button overwrites any point with the same frequency. AddItem's return value is
    ''' ignored because an overwrite never produces duplicate text.
    ''' </summary>
    Private Sub cmdAdd_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdUpdate.Click

        Dim blnOverwiteExistingPoints As Boolean = True '---[edit or add button overwrites any duplicate findings in this context]---

        Dim lvi As ListViewItem = ListViewItemFromValues(diFrequency.Value, diOffset.Value)
        AddItem(lvi, blnOverwiteExistingPoints)

    End Sub

    Private Sub lstTables_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles lstTables.SelectedIndexChanged

        'avoids a redundant call to sensor when deleting the the table
        If blnClearingTheTable Then Exit Sub

        If blnModifyingTableNames Then Exit Sub

        'allow selection of same table to edit another element
        If selectedTableIndex_LOCAL = lstTables.SelectedIndex Then Exit Sub


        ' Answering No to the second prompt keeps the changes, so the table is saved anyway.
        Dim blnSaveTable As Boolean = True

        If blnTableIsDirty Then
            If MessageBox.Show("Update the table?", "Save Table", MessageBoxButtons.YesNo, MessageBoxIcon.Question) = Windows.Forms.DialogResult.Yes Then
                blnSaveTable = True
            Else
                If MessageBox.Show("If you continue you will lose changes. Do you want to lose change?", "Save Table", MessageBoxButtons.YesNo, MessageBoxIcon.Question) = Windows.Forms.DialogResult.Yes Then
                    blnSaveTable = False
                Else
                    blnSaveTable = True
                End If
            End If
        End If

        ' Saves to the table that was shown before this change, not to the newly selected one, and
        ' must run before SelectAndReadTable replaces the list contents.
        If blnSaveTable And selectedTableIndex_LOCAL >= 0 Then
            SaveTableData(lstTables.Items(selectedTableIndex_LOCAL))
        End If

        SelectAndReadTable(lstTables.SelectedItem.ToString())
        selectedTableIndex_LOCAL = lstTables.SelectedIndex
        blnTableIsDirty = False

    End Sub

    Private Sub cmdDelete_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdDelete.Click
        DeleteSelectedItems()
    End Sub

    ''' <summary>
    ''' Forces the dirty flag so SaveTableData writes. With the list empty, that write sends only
    ''' the clear command to the sensor.
    ''' </summary>
    Private Sub cmdClear_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdClear.Click

        'clear the selected table

        blnClearingTheTable = True

        blnTableIsDirty = True
        lvFreqOffset.Items.Clear()      'clear the listview and save the table
        SaveTableData(lstTables.SelectedItem.ToString())

        blnTableIsDirty = False
        blnClearingTheTable = False

        UpdatePointCounts() 'update the labels

    End Sub

    ''' <summary>
    ''' Uses selectedTableIndex_LOCAL as the save target, so a table must already have been read. It
    ''' then re-reads the selection to show what the sensor now holds.
    ''' </summary>
    Private Sub cmdSave_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdSave.Click


        SaveTableData(lstTables.Items(selectedTableIndex_LOCAL))
        SelectAndReadTable(lstTables.SelectedItem.ToString())

        selectedTableIndex_LOCAL = lstTables.SelectedIndex
        blnTableIsDirty = False

    End Sub

    ''' <summary>
    ''' Ctrl+C copies, Ctrl+A selects all rows, Ctrl+V pastes, Ctrl+X copies then deletes, and
    ''' Delete removes the selected rows.
    ''' </summary>
    Private Sub lvFreqOffset_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles lvFreqOffset.KeyDown

        If e.Control Then

            If e.KeyCode = Keys.C Then

                CopySelectedItemsToClipboard()
                e.Handled = True

            ElseIf e.KeyCode = Keys.A Then

                For Each item As ListViewItem In lvFreqOffset.Items
                    item.Selected = True
                Next
                e.Handled = True

            ElseIf e.KeyCode = Keys.V Then

                PasteItemsFromClipboard()
                e.Handled = True

            ElseIf e.KeyCode = Keys.X Then

                CopySelectedItemsToClipboard()
                DeleteSelectedItems()

            End If

        ElseIf e.KeyCode = Keys.Delete Then

            DeleteSelectedItems()
            e.Handled = True

        End If

    End Sub

    Private Sub tsDelete_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles tsDelete.Click

        DeleteSelectedItems()

    End Sub

    Private Sub tsCopy_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles tsCopy.Click

        CopySelectedItemsToClipboard()

    End Sub

    Private Sub tsPaste_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles tsPaste.Click

        PasteItemsFromClipboard()

    End Sub

    Private Sub tsCut_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles tsCut.Click

        CopySelectedItemsToClipboard()
        DeleteSelectedItems()

    End Sub

    ''' <summary>
    ''' Copies a single selected point into the edit boxes, so pressing Update replaces that point
    ''' through the overwrite path.
    ''' </summary>
    Private Sub lvFreqOffset_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles lvFreqOffset.Click

        If lvFreqOffset.SelectedItems.Count = 1 Then

            Dim litm As ListViewItem = lvFreqOffset.SelectedItems(0)
            diFrequency.Value = CDbl(litm.SubItems(0).Text.ToString.Trim())
            diOffset.Value = CDbl(litm.SubItems(1).Text.ToString.Trim())

        End If

    End Sub

    ''' <summary>
    ''' The renaming flag keeps the selection handler from saving or re-reading while the entry is
    ''' replaced and the selection index is restored.
    ''' </summary>
    Private Sub cmdRename_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdRename.Click

        If lstTables.SelectedIndex < 0 Then Exit Sub

        Dim dlgRenameFile As New dlgRenameTable
        dlgRenameFile.NameOfTable = lstTables.SelectedItem.ToString()

        blnModifyingTableNames = True
        If dlgRenameFile.ShowDialog() = Windows.Forms.DialogResult.OK Then
            Dim indexOfModifiedItem As Integer = lstTables.SelectedIndex
            Dim newName As String = dlgRenameFile.NameOfTable
            Dim currName As String = lstTables.Items(lstTables.SelectedIndex).ToString()

            'move the table within the lstoftables
            RenameTableInSensor(currName, newName)

            ' Reapplies the original index after the entry was replaced, so the renamed table
            ' stays selected.
            lstTables.SelectedIndex = indexOfModifiedItem

        End If
        dlgRenameFile.Dispose()
        blnModifyingTableNames = False

        lstTables.Focus()

    End Sub

    Private Sub frmFDO_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Call PopulateIcon(Me)
    End Sub

#End Region

End Class
