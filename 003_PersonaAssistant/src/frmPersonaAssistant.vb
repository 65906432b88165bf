Public Class frmPersonaAssistant

    ''' <summary>
    ''' Forbidden characters are checked after allowed ones and win, so "*" is rejected even though
    ''' it appears in this list. Comma and double quote are absent, so a value cannot split the
    ''' quoted, comma-separated persona commands.
    ''' </summary>
    Private Const AllowedChars As String = "abcdefghijklmnopqrstuvwxyzABCDEFGHIJKLMNOPQRSTUVWXYZ0123456789._*+- "
    Private Const ForbiddenChars As String = """*/:?\"

    ''' <summary>
    ''' Used as txtPersModel.MaxLength in the designer, capping the custom model at 12 characters.
    ''' </summary>
    Private Const MAX_MODEL_LEN As Integer = 12
    Private Const MAX_SN_LEN As Integer = 32
    Private Const MAX_FW_LEN As Integer = 32

    ''' <summary>
    ''' Indexed by COMMANDS values, so entries must stay in the same order as the enum.
    ''' </summary>
    Private cmds() As String = {"SYST:PERS:MAN:DEF?", "SYST:PERS:MOD:DEF?", "*IDN?", "SYST:PERS:MAN:DEF", "SYST:PERS:MOD:DEF", "SYST:PERS:MAN", "SYST:PERS:MOD", "DIAG:BOOT:COLD", "DIAG:BOOT:WARM", "SYST:BLIN", "SERV:VERS:SYST?"}

    Friend WithEvents ifcSICL As HID_SICL.HID_SICL.HID_SICL

    Friend devCnt As Long = 0

    Private devNotification As IntPtr

    Private Const WM_DEVICECHANGE As Integer = &H219

    Protected Overrides Sub WndProc(ByRef m As Message)
        Try
            ' Every device change message rebuilds the list before the message reaches the base
            ' handler.
            If m.Msg = WM_DEVICECHANGE Then
                cmdRefreshList.PerformClick()
            End If
        Catch ex As Exception
            System.Diagnostics.Debug.WriteLine(ex.ToString())
        End Try
        MyBase.WndProc(m)
    End Sub

    ''' <summary>
    ''' Rebuilds entries such as "1, ABC123, 0, SN001". Device numbers run from 1 to devCnt. If
    ''' irefresh fails, the list stays empty.
    ''' </summary>
    Private Sub cmdRefreshList_Click(sender As Object, e As EventArgs) Handles cmdRefreshList.Click
        Dim idx As Long
        Dim model As String = Nothing
        Dim serNum As String = Nothing
        Dim flags As Short
        Dim devInfo As New Text.StringBuilder

        ' reset the selected device and the combobox
        cboDeviceList.SelectedIndex = -1
        ' If an item was selected, resetting the index raises SelectedIndexChanged, whose else
        ' branch resets devIdx and devPath and clears both panels.
        cboDeviceList.Items.Clear()

        ' if the command is successful the refreshlist should return true
        ' othewise returns false ' and do not refresh the list
        If ifcSICL.irefresh() Then

            ' store the number of devices connected
            devCnt = ifcSICL.idevcount()

            ' step through the devices connected
            For idx = 1 To devCnt

                ' get the device info
                If ifcSICL.idevinfo(idx, model, flags, serNum) Then

                    ' clear the string builder
                    devInfo.Clear()

                    ' append the device id 
                    devInfo.Append(idx.ToString)

                    ' delimiter
                    devInfo.Append(", ")

                    ' append the model
                    If model.Trim.Length > 0 Then
                        devInfo.Append(model.TrimEnd)
                    Else
                        devInfo.Append("unknown")
                    End If

                    ' delimiter
                    devInfo.Append(", ")

                    ' append the flags
                    devInfo.Append(flags.ToString)

                    ' delimiter
                    devInfo.Append(", ")

                    ' append the serial number
                    devInfo.Append(serNum)

                    ' add the device to the comboxbox
                    cboDeviceList.Items.Add(devInfo.ToString())

                End If

            Next

        End If

    End Sub

    ''' <summary>
    ''' Closes the interface when the form closes.
    ''' </summary>
    Private Sub frmMain_FormClosing(sender As Object, e As FormClosingEventArgs) Handles Me.FormClosing

        ' stop listening for events
        ifcSICL.iclose()

    End Sub

    ''' <summary>
    ''' The interface must be initialized and registered for notifications before the first list
    ''' refresh.
    ''' </summary>
    Private Sub frmMain_Load(sender As Object, e As EventArgs) Handles MyBase.Load

        ' load the icon to the taskbar icon and alt-tab icon
        Call Globals.PopulateIcon(Me)

        ' create new interface. This is the sole interface to communicate with the HID-SICL Drivers
        ifcSICL = New HID_SICL.HID_SICL.HID_SICL

        ' initilaize the interface
        ifcSICL.iinit()

        ' register the new interface to listen for device added or deleted events
        ifcSICL.RegisterMeForAllNotifications(Me, devNotification)

        ' get the devicecount once the interface is initialized
        devCnt = ifcSICL.idevcount()

        ' refresh the list of devices for the main form
        cmdRefreshList.PerformClick()

    End Sub

    Private Sub ifcSICL_DeviceAddedOrRemoved() Handles ifcSICL.DeviceAddedOrRemoved

        ' refresh the list of devices for the main form
        cmdRefreshList.PerformClick()

    End Sub

    ''' <summary>
    ''' Starts at 0, not -1, but devPath starts as Nothing, so IDIsValid is False until a sensor is
    ''' selected.
    ''' </summary>
    Friend devIdx As Integer = 0
    Friend devPath As String = Nothing

    Private Sub ResetSelectedIDAndPath()
        devIdx = -1
        devPath = Nothing
    End Sub

    Private Function IDIsReset() As Boolean
        If DevIdIsReset() And DevPathIsReset() Then
            Return True
        Else
            Return False
        End If
    End Function

    Private Function DevIdIsReset() As Boolean
        Return devIdx = -1
    End Function

    Private Function DevPathIsReset() As Boolean
        ' VB string "=" treats Nothing and "" as equal, so an empty path also counts as reset.
        Return devPath = Nothing
    End Function

    Private Function IDIsValid() As Boolean
        If DevIdIsReset() Or DevPathIsReset() Then
            Return False
        Else
            Return True
        End If
    End Function

    Friend cmd As String

    Private bytesSent As Integer

    Private Sub cboDeviceList_SelectedIndexChanged(sender As Object, e As EventArgs) Handles cboDeviceList.SelectedIndexChanged

        Dim devInfo() As String

        If cboDeviceList.Items.Count > 0 AndAlso cboDeviceList.SelectedIndex >= 0 Then

            ' extract the device id and serial number from the combobox value
            devInfo = cboDeviceList.SelectedItem.ToString().Split(",")

            ' Entries are built as "idx, model, flags, serial", so field 0 is the 1-based device
            ' number and field 3 is the serial, which serves as the read path.
            devIdx = devInfo(LBound(devInfo))

            devPath = devInfo(3).Trim

            ' fetch firmware version info
            CheckVersionInfo()

            ' if version is ok, load default and persona info
            If _versionOk Then
                ' Runs only after the firmware check passes, since older firmware does not support
                ' the persona queries.
                UpdateDefaultInfo()
                UpdatePersonaInfo()
            Else
                MessageBox.Show(
                        "Version must be 0.99.158 or greater. To use persona assistant, this sensor's firmware must be upgraded.",
                        "Persona Assistant",
                        MessageBoxButtons.OK,
                        MessageBoxIcon.Warning
                    )
                ' prevent any invalid operation given invalid version info
                cmdSetPersona.Enabled = False
                ' The buttons stay disabled until a later selection passes the version check.
                cmdClearPersona.Enabled = False
                ' clear the default and persona info
                ClearDefaultInfo()
                ClearPersonaInfo()
                ' return since parsing has no value
                Return
            End If

            ' otherwise, enabled the set and clear button
            cmdSetPersona.Enabled = True
            cmdClearPersona.Enabled = True

        Else

            ResetSelectedIDAndPath()

            ' clear the default info 
            ClearDefaultInfo()

            ' clear the persona info
            ClearPersonaInfo()

        End If

    End Sub

    Private Sub ClearDefaultInfo()

        txtDefMfg.Text = Nothing
        txtDefModel.Text = Nothing
        txtDefSN.Text = Nothing
        txtDefFW.Text = Nothing

    End Sub

    Private Sub ClearPersonaInfo()

        txtPersMfg.Text = Nothing
        txtPersModel.Text = Nothing
        txtPersSN.Text = Nothing
        txtPersFW.Text = Nothing

    End Sub

    Private _versionOk As Boolean = False
    Private _versionString As String = Nothing
    ''' <summary>
    ''' Accepts major.minor.build with an optional "_suffix" on build. "0.99.158_2" passes,
    ''' "0.98.999" fails and "1.0.0" passes. Anything without exactly three dot-separated parts, or
    ''' with no valid selection, leaves _versionOk unchanged or False.
    ''' </summary>
    Private Sub CheckVersionInfo()

        Dim read As String = New String(" "c, UInt16.MaxValue)
        Dim size As Integer = UInt16.MaxValue
        Dim readCnt As Integer = 0
        Dim sockErr As Integer = 0
        Dim major As Integer = 0
        Dim minor As Integer = 0
        Dim build As Integer = 0

        If IDIsValid() Then

            ' assume default
            _versionOk = False

            ' Commands go out by device number, but replies are read by serial path, so both
            ' devIdx and devPath must describe the same sensor.
            ifcSICL.iwrite(devIdx, cmds(COMMANDS.GET_VERSION_INFO), cmds(COMMANDS.GET_VERSION_INFO).Length, 0, bytesSent)
            ifcSICL.iread_path(devPath, read, size, readCnt, sockErr)

            ' get version string
            _versionString = read.Trim(ControlChars.NullChar)
            _versionString = _versionString.Trim

            If _versionString.Length > 0 Then

                ' split major.minor.build_version
                Dim args() As String = _versionString.Split(".")

                If args.Length = 3 Then

                    If IsNumeric(args(0)) Then major = args(0)
                    If IsNumeric(args(1)) Then minor = args(1)

                    ' split build and version
                    Dim args2() As String = args(2).Split("_")

                    If args2.Length > 0 Then
                        ' Only the part before "_" counts, so "158_rc" gives build 158. A
                        ' non-numeric part stays 0.
                        If IsNumeric(args2(0)) Then build = args2(0)
                    End If

                    ' if major version is greater than zero, no problem
                    If major > 0 Then

                        _versionOk = True

                    ElseIf major = 0 Then

                        ' otherwise if major is zero and minor is greater than 99, no problem
                        If minor > 99 Then

                            _versionOk = True

                            ' finally, if minor is 99, build should be checked
                        ElseIf minor = 99 Then

                            ' if build is 158 or greater, no problem
                            If build >= 158 Then _versionOk = True

                        End If

                    End If

                End If

            End If

        End If

    End Sub

    Private Sub UpdateDefaultInfo()

        Dim read As String = New String(" "c, UInt16.MaxValue)
        Dim size As Integer = UInt16.MaxValue
        Dim readCnt As Integer = 0
        Dim sockErr As Integer = 0
        Dim infoString() As String

        If IDIsValid() Then

            ifcSICL.iwrite(devIdx, cmds(COMMANDS.GET_DEFAULT_MANUFACTURER_INFO), cmds(COMMANDS.GET_DEFAULT_MANUFACTURER_INFO).Length, 0, bytesSent)

            ifcSICL.iread_path(devPath, read, size, readCnt, sockErr)

            txtDefMfg.Text = read.Trim

            ifcSICL.iwrite(devIdx, cmds(COMMANDS.GET_DEFAULT_MODEL_INFO), cmds(COMMANDS.GET_DEFAULT_MODEL_INFO).Length, 0, bytesSent)

            ifcSICL.iread_path(devPath, read, size, readCnt, sockErr)

            ' The reply must hold at least three comma-separated fields. Fewer raises
            ' IndexOutOfRangeException here.
            infoString = read.Trim().Split(",")

            txtDefModel.Text = infoString(0)
            txtDefSN.Text = infoString(1)
            txtDefFW.Text = infoString(2)

        End If

    End Sub

    Private Sub UpdatePersonaInfo()

        Dim read As String = New String(" "c, UInt16.MaxValue)
        Dim size As Integer = UInt16.MaxValue
        Dim readCnt As Integer = 0
        Dim sockErr As Integer = 0
        Dim infoString() As String

        If IDIsValid() Then

            ifcSICL.iwrite(devIdx, cmds(COMMANDS.GET_ALL_PERSONA_INFO), cmds(COMMANDS.GET_ALL_PERSONA_INFO).Length, 0, bytesSent)

            ifcSICL.iread_path(devPath, read, size, readCnt, sockErr)

            ' info string should come back as Mfg, Model, SN, FW i.e. <manufacturer>,<model_num>,<serial_num>,<firmwre_ver>
            infoString = read.Trim().Split(",")

            ' The reply must hold four fields in this order, or the indexing below throws.
            txtPersMfg.Text = infoString(0)
            txtPersModel.Text = infoString(1)
            txtPersSN.Text = infoString(2)
            txtPersFW.Text = infoString(3)

        End If

    End Sub

    ''' <summary>
    ''' Rejects blank text, a leading or trailing space, and any character outside AllowedChars or
    ''' inside ForbiddenChars. "AB 1" passes, while " AB" and "A*B" fail.
    ''' </summary>
    Private Function AllCharactersAreValid(s As String) As Boolean

        If String.IsNullOrWhiteSpace(s) Then
            Return False
        ElseIf s.StartsWith(" ") Or s.EndsWith(" ") Then
            Return False
        Else
            For Each c As Char In s
                If Not AllowedChars.Contains(c) Then
                    Return False
                ElseIf ForbiddenChars.Contains(c) Then
                    Return False
                End If
            Next
            Return True
        End If

    End Function

    Private Function AllPersonaStringsAreValid() As Boolean

        If (AllCharactersAreValid(txtPersMfg.Text)) And
           (AllCharactersAreValid(txtPersModel.Text)) And
           (AllCharactersAreValid(txtPersSN.Text)) And
           (AllCharactersAreValid(txtPersFW.Text)) Then
            Return True
        Else
            Return False
        End If

    End Function

    Private Sub SetPersonaMfgInfo()

        Dim read As String = New String(" "c, UInt16.MaxValue)
        Dim cmdStr As String

        ' Sends, for example, SYST:PERS:MAN "ABC".
        cmdStr = cmds(COMMANDS.SET_PERSONA_MANUFACTURER_INFO) & " " & """" & txtPersMfg.Text & """"

        ifcSICL.iwrite(devIdx, cmdStr, cmdStr.Length, 0, bytesSent)

    End Sub

    Private Sub SetPersonaModelInfo()

        Dim read As String = New String(" "c, UInt16.MaxValue)
        Dim cmdStr As String

        ' Sends model, serial and firmware together, for example SYST:PERS:MOD "M1","S1","F1".
        cmdStr = cmds(COMMANDS.SET_PERSONA_MODEL_INFO) & " " & """" & txtPersModel.Text & """" & "," & """" & txtPersSN.Text & """" & "," & """" & txtPersFW.Text & """"

        ifcSICL.iwrite(devIdx, cmdStr, cmdStr.Length, 0, bytesSent)

    End Sub

    Private Sub RebootSelectedSensor()

        Dim read As String = New String(" "c, UInt16.MaxValue)

        ifcSICL.iwrite(devIdx, cmds(COMMANDS.COLD_BOOT), cmds(COMMANDS.COLD_BOOT).Length, 0, bytesSent)

        ' The interface is closed and initialized again after the boot command, so ifcSICL is
        ' ready for the next operation.
        ifcSICL.iclose()
        ifcSICL.iinit()

    End Sub


    Private Sub cmdUpdatePersona_Click(sender As Object, e As EventArgs) Handles cmdSetPersona.Click

        ' only act on a valid selected sensor
        If IDIsValid() Then

            If AllPersonaStringsAreValid() Then

                ' Both persona writes must precede the reboot, because the cold boot restarts the
                ' sensor.
                SetPersonaMfgInfo()
                SetPersonaModelInfo()
                RebootSelectedSensor()

            Else
                MessageBox.Show("Please check your inputs from above, they either start/end with space or it contains inavlid characters listed.", "Input Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
            End If

        End If

    End Sub

    Private Sub cmdClearPersona_Click(sender As Object, e As EventArgs) Handles cmdClearPersona.Click

        Dim read As String = New String(" "c, UInt16.MaxValue)

        ' only act on a valid selected sensor
        If IDIsValid() Then

            ' verify the user wants to clear the persona
            If MessageBox.Show("The persona of the currently selected sensor will be reset to factory values", "Persona Assistant", MessageBoxButtons.OKCancel) = DialogResult.OK Then

                ' Both identity parts are reset before a single reboot.
                ifcSICL.iwrite(devIdx, cmds(COMMANDS.RESET_PERSONA_MANUFACTURER_INFO_TO_DEFAULT), cmds(COMMANDS.RESET_PERSONA_MANUFACTURER_INFO_TO_DEFAULT).Length, 0, bytesSent)
                ifcSICL.iwrite(devIdx, cmds(COMMANDS.RESET_PERSONA_MODEL_INFO_TO_DEFAULT), cmds(COMMANDS.RESET_PERSONA_MODEL_INFO_TO_DEFAULT).Length, 0, bytesSent)

                RebootSelectedSensor()

            End If

        End If

    End Sub

    Private Sub cmdID_Click(sender As Object, e As EventArgs) Handles cmdID.Click

        Dim read As String = New String(" "c, UInt16.MaxValue)

        ' only act on a valid selected sensor
        If IDIsValid() Then
            ' Three blink commands 250 ms apart. The sleeps block the UI thread for about half a
            ' second.
            ifcSICL.iwrite(devIdx, cmds(COMMANDS.BLINK), cmds(COMMANDS.BLINK).Length, 0, bytesSent)
            System.Threading.Thread.Sleep(250)
            ifcSICL.iwrite(devIdx, cmds(COMMANDS.BLINK), cmds(COMMANDS.BLINK).Length, 0, bytesSent)
            System.Threading.Thread.Sleep(250)
            ifcSICL.iwrite(devIdx, cmds(COMMANDS.BLINK), cmds(COMMANDS.BLINK).Length, 0, bytesSent)

        End If

    End Sub

    Private Sub cmdPersonaInfo_Click(sender As Object, e As EventArgs) Handles cmdPersonaInfo.Click

        ' The relative name is resolved against the current directory and opened with the program
        ' associated with PDF files.
        If Environment.OSVersion.Platform = PlatformID.Unix Then
            ' Mono's shell execute does not pass documents to the desktop's opener: name it.
            System.Diagnostics.Process.Start("xdg-open", "PersonaAssistant.pdf")
        Else
            System.Diagnostics.Process.Start("PersonaAssistant.pdf")
        End If

    End Sub

    ''' <summary>
    ''' Member order must match the cmds array, because each value is used as an index into it.
    ''' </summary>
    Public Enum COMMANDS
        GET_DEFAULT_MANUFACTURER_INFO
        GET_DEFAULT_MODEL_INFO
        GET_ALL_PERSONA_INFO
        RESET_PERSONA_MANUFACTURER_INFO_TO_DEFAULT
        RESET_PERSONA_MODEL_INFO_TO_DEFAULT
        SET_PERSONA_MANUFACTURER_INFO
        SET_PERSONA_MODEL_INFO
        COLD_BOOT
        WARM_BOOT
        BLINK
        GET_VERSION_INFO
    End Enum

End Class
