Imports HID_SICL.Constants
Imports System.Text
Imports System.Globalization
Imports System.Threading
Imports System.Math

Partial Public Class frmSensor
    Inherits System.Windows.Forms.Form
    Implements PMA_12_2010.IMeasurementSource

    ' measurement latency menu logic
    Private Function GetMeasurementLatency() As Integer
        ' If no item is checked, mnu is left on the last item after the loop, and that item's Tag
        ' is returned.
        Dim mnu As ToolStripMenuItem = Nothing
        ' find the menu item that is checked
        For Each mnu In Me.mnuTSLatency.DropDownItems
            If mnu.Checked Then Exit For
        Next
        ' return the corresponding time
        Return CInt(mnu.Tag)
    End Function

    Private Function GetCurrentMeasurementLatency() As Integer
        ' 100 ms is returned when no latency item is checked.
        Dim lat As Integer = 100

        For Each m As ToolStripMenuItem In Me.mnuTSLatency.DropDownItems
            If m.Checked Then
                lat = m.Tag
                Exit For
            End If
        Next

        Return lat
    End Function

    Private Sub SetMeasurementLatency(ByVal lat As Integer)
        ' uncheck everything in the list

        For Each m As ToolStripMenuItem In Me.mnuTSLatency.DropDownItems
            m.Checked = False
        Next
        ' recheck the proper entry to match the sensor state
        For Each m As ToolStripMenuItem In Me.mnuTSLatency.DropDownItems
            If CInt(m.Tag) = lat Then
                ' PerformClick runs the same handlers as a user click, including ChangeLatency,
                ' which pauses measurements. If no Tag matches, every item stays unchecked.
                m.PerformClick()
                Exit For
            End If
        Next
    End Sub

    ''' <summary>Standard handler for setting latency</summary>
    ''' <remarks>Changes to a new measurent latency. Sets the chosen one checked and unchecks all others.
    ''' The sensor is configured for with the new latency if so configured. if measurment loops are started or stopped
    ''' the operation if finished before any of these operations are started. Use when realtime measurements
    ''' start.</remarks>
    Private Sub ChangeLatency(ByVal sender As System.Object, ByVal e As System.EventArgs) _
    Handles mnuTS_5000ms.Click, mnuTS_2000ms.Click, mnuTS_1000ms.Click, mnuTS_500ms.Click, _
    mnuTS_200ms.Click, mnuTS_10ms.Click, mnuTS_5ms.Click, mnuTS_50ms.Click, mnuTS_20ms.Click, _
    mnuTS_100ms.Click

        Dim mnu As ToolStripMenuItem = CType(sender, ToolStripMenuItem)

        ' error trap for trace
        If Me.measState.SWMeasState = STATE_ENUM.TRACE Then
            ' Tags hold the latency in milliseconds. Trace mode rejects anything below 100 ms and
            ' leaves the current selection unchanged.
            If CInt(mnu.Tag) < 100 Then
                MessageBox.Show("Trace requires latency => 100ms", "Change Latency", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                Exit Sub
            End If
        End If

        Dim rs As Boolean = PauseMeasurements() ' pause stop any running operations

        ' uncheck everything in the list
        For Each m As ToolStripMenuItem In Me.mnuTSLatency.DropDownItems
            m.Checked = False
        Next
        ' recheck the proper entry to match the sensor state
        mnu.Checked = True
        ' if the measurement loop was running start the timer to start it and do all other sorts of catch up items
        If rs Then
            With Me._measLatencyRestartTimer
                .AutoReset = False
                .Interval = 1000
                .Start()
            End With
        End If
    End Sub

    Private Sub Update_Display_When(ByVal sender As System.Object, ByVal e As System.EventArgs) _
    Handles mnuTSUpdateCompleteMeasurement.Click, mnuTSUpdateIntermediateResults.Click

        Dim mnu As ToolStripMenuItem = CType(sender, ToolStripMenuItem)
        ' uncheck everything in the list
        Me.mnuTSUpdateCompleteMeasurement.Checked = False
        Me.mnuTSUpdateIntermediateResults.Checked = False
        ' recheck the proper entry to match the sensor state
        mnu.Checked = True

        ' Holding slObject keeps the abort, reconfiguration and restart together, so they cannot
        ' interleave with other code that locks the same object.
        SyncLock Me.slObject
            ' stop the display logic
            Me._snsr.Abort()
            ' reset error button
            ReadAndStoreErrorMessages()
            ' clear the display values
            Me.ClearMeasuredValue.Invoke()
            ' at the 5000 ms setting the tickle character stops so reset it
            ResetTickleCharacter()

            ' set the unit's state correctly
            Me.SUFC.Invoke()

            ' The display setting and the Single/Continuous setting together pick one of four
            ' states. INT_CONT_TRIG is on only for intermediate updates.
            If mnu Is mnuTSUpdateIntermediateResults Then
                Me._snsrState.INT_CONT_TRIG = True
                If Me.mnuTSSingle.Checked = True Then
                    Me.measState.SWMeasState = STATE_ENUM.SINGLE_INTERMEDIATE_UPDATES
                Else
                    Me.measState.SWMeasState = STATE_ENUM.CONTINUOUS_INTERMEDIATE_UPDATES
                End If
            Else
                Me._snsrState.INT_CONT_TRIG = False
                If Me.mnuTSSingle.Checked = True Then
                    Me.measState.SWMeasState = STATE_ENUM.SINGLE_WHEN_COMPLETE_UPDATES
                Else
                    Me.measState.SWMeasState = STATE_ENUM.CONTINUOUS_WHEN_COMPLETE_UPDATES
                End If
            End If

            ' setup menu according to measurement state
            SetupMenus()
            ' setup butttons according to measurement state
            SetupButtons()
            ' clear the display
            Me.ClearMeasuredValue.Invoke()
            ' re-start the measurement loops
            If CBool(Me.mnuTSContinuous.Checked) Then
                ' The loop restarts only in continuous mode. In single mode it stays stopped after
                ' the abort.
                If Me.measState.SWMeasState = STATE_ENUM.CONTINUOUS_INTERMEDIATE_UPDATES Then
                    Me.RSML_Intermediate.Invoke()
                ElseIf Me.measState.SWMeasState = STATE_ENUM.CONTINUOUS_WHEN_COMPLETE_UPDATES Then
                    Me.RSML_WhenComplete.Invoke()
                End If
            End If
        End SyncLock
    End Sub

    Private Sub cmdROToggle_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) _
    Handles mnuStartRO.MouseDown
        ' MouseDown is raised by a real mouse press, not by PerformClick, so this flag separates a
        ' physical click from a programmatic one.
        cmdROTogglePhysicallyClicked = True
    End Sub

    ''' <summary>
    ''' This updates only the menu checks to reflect a known trigger source; the sensor state is not
    ''' changed here. An unknown value leaves all three unchecked.
    ''' </summary>
    Friend Sub UpdateTriggerSource(ByVal trigSour As TRIGGER_SOURCE)
        Me.mnuTriggerSourceInternal.Checked = False
        Me.mnuTriggerSourceExternal.Checked = False
        Me.mnuTriggerSourceImmediate.Checked = False
        Select Case trigSour
            Case TRIGGER_SOURCE.EXTERNAL
                Me.mnuTriggerSourceExternal.Checked = True
            Case TRIGGER_SOURCE.IMMEDIATE
                Me.mnuTriggerSourceImmediate.Checked = True
            Case TRIGGER_SOURCE.INTERNAL
                Me.mnuTriggerSourceInternal.Checked = True
        End Select
    End Sub

    Private Sub ChangeTriggerSource(ByVal sender As Object, ByVal e As System.EventArgs) _
    Handles mnuTriggerSourceInternal.Click, mnuTriggerSourceExternal.Click, mnuTriggerSourceImmediate.Click

        Me.mnuTriggerSourceInternal.Checked = False
        Me.mnuTriggerSourceExternal.Checked = False
        Me.mnuTriggerSourceImmediate.Checked = False
        ' Unlike UpdateTriggerSource, a user choice here sets both the menu check and the sensor
        ' state.
        If sender Is Me.mnuTriggerSourceInternal Then
            Me.mnuTriggerSourceInternal.Checked = True
            Me._snsrState.TriggerSource = TRIGGER_SOURCE.INTERNAL
        ElseIf sender Is Me.mnuTriggerSourceExternal Then
            Me._snsrState.TriggerSource = TRIGGER_SOURCE.EXTERNAL
            Me.mnuTriggerSourceExternal.Checked = True
        ElseIf sender Is Me.mnuTriggerSourceImmediate Then
            Me._snsrState.TriggerSource = TRIGGER_SOURCE.IMMEDIATE
            Me.mnuTriggerSourceImmediate.Checked = True
        End If
    End Sub

    Private Function DataLogString(ByVal value As Double) As String

        Dim ni As NumberFormatInfo = CultureInfo.CurrentCulture.NumberFormat
        Dim strBuilder As New StringBuilder

        Dim tnds As String = ni.NumberDecimalSeparator

        strBuilder.Clear()

        ' The index is zero-padded to seven digits. Values above 9,999,999 simply print more
        ' digits.
        strBuilder.Append(logDataIndex.ToString("0000000") & vbTab) ' int
        ' put out the serial number
        strBuilder.Append(Me._snsrState.SerialNumber & vbTab) ' int
        'put out the date
        strBuilder.Append(Now.ToShortDateString() & vbTab) ' a string
        ' put out the low precision time
        strBuilder.Append(Now.ToString("H:mm:ss") & tnds & Now.Millisecond.ToString("D3") & vbTab) ' a string

        If (Me._snsrState.Units = MEAS_UNITS.W) Then
            ' Watt readings are logged in dBm, 10·log10(P / 1 mW). For example 0.01 W gives 10.0
            ' and 0.001 W gives 0.0. A reading of 0 gives negative infinity, and a negative
            ' reading gives NaN.
            value = 10.0 * Log10(value / 0.001)
        End If

        ' Five decimal places, with digit grouping and the leading zero taken from the current
        ' culture.
        strBuilder.Append(FormatNumber(value, 5, TriState.UseDefault, TriState.UseDefault, TriState.UseDefault)) ' a number with a certain number of decimal places

        ' The index advances on every call, whether or not the returned line is written.
        logDataIndex += 1
        Return strBuilder.ToString()
    End Function

    Private Sub mnuSendDataToFile_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuSendDataToFile.Click
        Static dontShowHintAgain As Boolean = False

        Dim rs As Boolean = PauseMeasurements()  ' stop any running commands

        If Not IsNothing(Me.logStream) Then ' user is already logging
            Dim t As DialogResult = _
            MessageBox.Show("You are currently logging data to:" & vbCrLf & vbCrLf & Me.logDataFile & vbCrLf & vbCrLf & _
            "Do you wish to stop logging to this file and start logging to a new file?", "Log Data to File", _
            MessageBoxButtons.YesNoCancel, MessageBoxIcon.Question)

            ' Only Yes closes the current log. No and Cancel leave logging unchanged.
            If t = Windows.Forms.DialogResult.Yes Then ' User say yes stop logging to the old file
                Me.logData = False
                Me.logDataFile = vbNullString
                Me.logStream.Close()
                Me.logStream = Nothing

                Me.mnuLogOverwriteEnabled.Checked = False

                Me.mnuLogAppendEnabled.Enabled = False
                Me.mnuLogOverwriteEnabled.Enabled = False
                Me.mnuLogAppendEnabled.Enabled = False
            Else ' user did not say yes don't proceed to start logging to a new file
                ResumeMeasurements()
                Exit Sub
            End If
        End If

        ' The default name is the dialog's Tag plus the date, time and milliseconds. Slashes,
        ' backslashes, colons and spaces become underscores so the name is a legal file name.
        Me.dlgSendDataToFile.FileName = Me.dlgSendDataToFile.Tag.ToString & _
        Now.ToShortDateString.Replace("/", "_").Replace("\", "_").Replace(" ", "_") & "__" & Now.ToShortTimeString.Replace(":", "_").Replace(" ", "_") & _
        "_" & Now.Millisecond.ToString & ".txt"
        Me.dlgSendDataToFile.Title = "Set Log File Name"

        If Me.dlgSendDataToFile.ShowDialog() = Windows.Forms.DialogResult.OK Then
            ' A newly chosen file does not start logging. The user must still pick Overwrite or
            ' Append.
            Me.logData = False
            If Not IsNothing(Me.logStream) Then
                Me.logStream.Close()
                Me.logStream = Nothing
            End If
            Me.logDataFile = Me.dlgSendDataToFile.FileName

            ' A Static local keeps its value for the life of this form instance, so the hint
            ' appears once per window.
            If Not dontShowHintAgain Then
                dontShowHintAgain = True
                MessageBox.Show("To begin logging select ""Log Overwrite"" or you can select ""Log Append"" if the file exists.", _
                                "Log Data", MessageBoxButtons.OK, MessageBoxIcon.Information)
            End If

            ' this may be troubling
            Me.mnuLogOverwriteEnabled.Enabled = True
            Me.mnuLogAppendEnabled.Enabled = True
            ' end of troubleing section

        End If

        ' Insert Command is available only while one of the log modes is checked.
        Me.mnuLogInsertCommand.Enabled = Me.mnuLogAppendEnabled.Checked Or Me.mnuLogOverwriteEnabled.Checked

        ' restore state to previous condition
        ResumeMeasurements()
    End Sub

    Private Sub StopOverwriteLogging()
        If Not IsNothing(Me.logStream) Then
            Me.logStream.Close()
            Me.logStream = Nothing
        End If
        Me.logData = False

        ' this may be troubling
        Me.mnuLogAppendEnabled.Enabled = True
        Me.mnuLogOverwriteEnabled.Checked = False
        Me.mnuLogOverwriteEnabled.Enabled = True
        Me.mnuLogAppendEnabled.Checked = False
        ' end of troubling section
        Me.mnuLogInsertCommand.Enabled = Me.mnuLogAppendEnabled.Checked Or Me.mnuLogOverwriteEnabled.Checked
    End Sub

    Private Sub StartOverwriteLoggoing()
        ' False truncates an existing file or creates a new one, so numbering restarts at 1 under
        ' a fresh header.
        Me.logStream = New System.IO.StreamWriter(Me.logDataFile, False)
        Me.logData = True
        Me.mnuLogAppendEnabled.Enabled = False
        Me.mnuLogOverwriteEnabled.Checked = True

        Me.logDataIndex = 1
        ' These two header lines are exactly what the append path looks for on its first two
        ' lines.
        Me.logStream.WriteLine("PMA-12 Log" & vbTab & "1.1")
        Me.logStream.WriteLine("LANG 1.1:" & Thread.CurrentThread.CurrentCulture.Name())
        ' this may be troubleing
        Me.mnuLogInsertCommand.Enabled = Me.mnuLogAppendEnabled.Checked Or Me.mnuLogOverwriteEnabled.Checked
    End Sub

    Private Sub mnuLogOverwriteEnabled_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuLogOverwriteEnabled.Click

        ' stop the measurement loop until we're done
        Dim rs As Boolean = PauseMeasurements()

        ' Checked holds the state before this click: checked means overwrite logging is on, so the
        ' click stops it.
        If Me.mnuLogOverwriteEnabled.Checked Then
            StopOverwriteLogging()
        Else
            StartOverwriteLoggoing()
        End If

        ' restore stat
        ResumeMeasurements()

    End Sub

    Private Sub StopAppendLogging()
        If Not IsNothing(Me.logStream) Then
            Me.logStream.Close()
            Me.logStream = Nothing
        End If
        Me.logData = False
        Me.mnuLogAppendEnabled.Enabled = True
        Me.mnuLogOverwriteEnabled.Checked = False
        Me.mnuLogOverwriteEnabled.Enabled = True
        Me.mnuLogAppendEnabled.Checked = False
        Me.mnuLogInsertCommand.Enabled = Me.mnuLogAppendEnabled.Checked Or Me.mnuLogOverwriteEnabled.Checked
    End Sub

    Private Sub mnuLogAppendEnabled_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) _
    Handles mnuLogAppendEnabled.Click

        ' stop the measurement loop until we're done
        Dim rs As Boolean = PauseMeasurements()

        ' Checked holds the state before this click: checked means append logging is on, so the
        ' click stops it.
        If Me.mnuLogAppendEnabled.Checked Then
            StopAppendLogging()
        Else

            If Not System.IO.File.Exists(Me.logDataFile) Then
                MessageBox.Show("File does not exist. File must exist before appending. Suggest trying Log Overwrite.", _
                                "Append Log File", MessageBoxButtons.OK, MessageBoxIcon.Error)
                ResumeMeasurements()
                Exit Sub
            End If

            Dim sr As New System.IO.StreamReader(Me.logDataFile)
            Dim fileTypeAndVersion As String = sr.ReadLine()
            Dim lang As String = sr.ReadLine()

            ' The first header line decides how the file is checked. A logger-format file may be
            ' appended to only under a culture whose name contains "en". A "PMA-12 Log 1.1" file
            ' must name the current culture on its LANG line, because dates, times and decimal
            ' separators in the rows depend on the culture.
            If fileTypeAndVersion Is Nothing Then
                ' empty file, the header is written below
            ElseIf fileTypeAndVersion.Contains(frmLogger.FILE_TYPE_NAME_1) And fileTypeAndVersion.Contains(frmLogger.FILE_TYPE_VERSION_1) Then
                If Not Thread.CurrentThread.CurrentCulture.Name.Contains("en") Then
                    sr.Close()
                    MessageBox.Show("File type or file version or language error.", "Append Log File", MessageBoxButtons.OK)
                    ResumeMeasurements()
                    Exit Sub
                End If

            ElseIf fileTypeAndVersion.Contains("PMA-12 Log" & vbTab & "1.1") Then
                If Not lang.Contains(Thread.CurrentThread.CurrentCulture.Name) Then
                    sr.Close()
                    MessageBox.Show("File type or file version or language error.", "Append Log File", MessageBoxButtons.OK)
                    ResumeMeasurements()
                    Exit Sub
                End If

            Else
                sr.Close()
                MessageBox.Show("File type or file version or language error.", "Append  Log File", MessageBoxButtons.OK)
                ResumeMeasurements()
                Exit Sub
            End If

            sr.Close()
            sr.Dispose()


            Me.logStream = New System.IO.StreamWriter(Me.logDataFile, True)
            Me.logData = True

            Me.mnuLogOverwriteEnabled.Enabled = False
            Me.mnuLogAppendEnabled.Checked = True

            ' don't put out the header info if we already have it in file
            If Me.logStream.BaseStream.Length = 0 Then
                Me.logStream.WriteLine("PMA-12 Log" & vbTab & "1.1")
                Me.logStream.WriteLine("LANG 1.1:" & Thread.CurrentThread.CurrentCulture.Name)
            Else ' do put out the fields and look for the end of the file to find the previous data index value

                Dim reader As System.IO.StreamReader

                Dim dataSeen As Boolean = False
                Dim measRunCycle As Integer

                ' The append writer is closed before the file is scanned, because a reader cannot
                ' open the file while the writer still has it open for writing.
                Me.logStream.Close()
                reader = New System.IO.StreamReader(Me.logDataFile)

                While Not reader.EndOfStream
                    Dim str As String = reader.ReadLine
                    If str.Trim.Length > 0 Then
                        Dim strSplit() As String = str.Split(CChar(vbTab))
                        ' if the number of fields exceeds some value
                        If strSplit.GetUpperBound(0) >= 4 Then
                            ' and the first column contains a number
                            If IsNumeric(strSplit(0)) Then
                                ' record the measurment number
                                measRunCycle = CLng(strSplit(0))
                                dataSeen = True
                            End If
                        End If
                    End If
                End While
                ' update the measurement number
                If dataSeen Then
                    Me.logDataIndex = measRunCycle + 1
                End If

                reader.Close()
                Me.logStream = New System.IO.StreamWriter(Me.logDataFile, True)
            End If
        End If

        ' make this disappear if not appending either
        Me.mnuLogInsertCommand.Enabled = Me.mnuLogAppendEnabled.Checked Or Me.mnuLogOverwriteEnabled.Checked
        ' restore state to previous condition
        ResumeMeasurements()

    End Sub

    Private Sub CurrentLogFileToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) _
    Handles CurrentLogFileToolStripMenuItem.Click

        ' The = operator treats Nothing and an empty string as equal, so both count as no file
        ' set.
        If Me.logDataFile = vbNullString Then
            MessageBox.Show("No file has been set or selected. To log data you must first ""Set Log File..."".", _
                            "Log Data File", MessageBoxButtons.OK, MessageBoxIcon.Error)
        Else
            MessageBox.Show("File path and name is: " & vbCrLf & vbCrLf & Me.logDataFile, _
                             "Log Data File", MessageBoxButtons.OK, MessageBoxIcon.Information)
        End If
    End Sub

    Public Sub SetCmdMask(ByVal execCmds As ExecStateCmds)
        Me._cmdMask = execCmds
    End Sub
End Class
