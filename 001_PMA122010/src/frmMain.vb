Imports System.Runtime.InteropServices
Imports System.Text
Imports System.Threading
Imports System.Timers
Imports System.Runtime.CompilerServices
Imports System.ComponentModel
Imports DevComponents.DotNetBar
Imports System.Drawing.Drawing2D

''' <summary>
''' MDI parent that owns the sensor tree, the ifcSICL interface and the serialized device write and
''' read helpers. The child windows opened from here are parented to it.
''' </summary>
Public Class frmMain


    'No explicit new sensor within the new object menu should be created - all sensors should
    'be activated via the sensor panel. This mode of operation forces the user to be aware of the sensor 
    'connectivity status and forces a higher degree of connectivity conscientiousness/awareness
    'on the part of the operator
    '
    'Related - all objects opened in ways other than via the sensor panel are unassigned
    '
    'As such, nodes beneath the sensor node will have the Tag property set to denote the current state
    'of the node, such as:
    '   Tag = UNCONFIGURED = physically connected but not (yet) configured (within this application)
    '           Sensors within a physical USB port will be shown as available, but cannot be started
    '           unless first selected and opened
    '   Tag = PHYSICALLY_CONFIGURED = physically connected and configured but not assigned (to a window)
    '           Configured sensors within a physical USB port will be displayed in a context tree node
    '           and will have a Tag of PHYSICALLY_CONFIGURED. Such sensors  are shown in the available
    '           or ready state and can be started by the operator via  right click on the sensor and open (or similar)
    '   Tag = NODE_CONFIGURED = physically connected and configured and has been selected (and attached
    '           to a child window).
    '
    'Each context menu item on the first tree level will indicate the index of the device within
    'the tree structure and the PHYSICAL_CONFG_STATE of the node in the Tag
    'Each. Such items are selectable and can be assigned a sensor window
    'THis helps to establish the number of windows and what windows are attached to what physical devices

#Region "Declarations"

    ''' <summary>
    ''' Values stored in root node Tag and in frmSensor.Tag by RefreshDeviceList. Its sweep removes
    ''' any root still UNCONFIGURED.
    ''' </summary>
    Private Enum OBJ_CONFG_STATE
        UNCONFIGURED
        PHYSICALLY_CONFIGURED
        NODE_CONFIGURED
        WINDOW_CONFIGURED
    End Enum

    ''' <summary>
    ''' Start of every root's text; the serial follows it.
    ''' </summary>
    Friend Const SENSOR_NAME_PREFIX As String = "SN #"
    ''' <summary>
    ''' Tooltip that marks a node as a sensor root. tvDeviceList_KeyDown tests for it.
    ''' </summary>
    Friend Const SNSR_TT_NAME As String = "Sensor name"
    ''' <summary>
    ''' Also the number of one-second attempts each step of Write_Safe and WriteRead_Safe makes.
    ''' </summary>
    Friend Const MAXIMUM_BOOT_UP_SECONDS As Integer = 12 'set this to allow as long as the startup procedure is required (shouldn't really count on this though)

    ''' <summary>
    ''' Returns "1", "2", "3" and so on across calls on the same form instance.
    ''' </summary>
    Friend Function NextDummyId() As String
        Static i As Integer = 1
        i = i + 1
        Return (i - 1).ToString()
    End Function
#End Region

    Private WithEvents pnlMgr As SlidingPanelManager
    Private mouseRef As Point
    Private panelRefWidth As Single

    Friend WithEvents ifcSICL As HID_SICL.HID_SICL.HID_SICL
    Friend devCnt As Long = 0
    Friend WithEvents lblPropertyGridSelectedObjectName As ToolStripLabel

    Private RefreshDeviceListSyncObject As Object = New Object
    Private Const WM_DEVICECHANGE As Integer = &H219
    Private devNotification As IntPtr

    ''' <summary>
    ''' Creates a sensor window parented to this form but does not show it.
    ''' </summary>
    Friend Function NewChild() As frmSensor
        Return New frmSensor With {.MdiParent = Me}
    End Function

    Friend Property PropertyPageObject() As Object
        Get
            Return pg.SelectedObject
        End Get
        Set(ByVal value As Object)
            pg.SelectedObject = value
        End Set
    End Property

    ''' <summary>
    ''' Right edge of the side panel in client pixels. With the designer width and Left = 0, this is
    ''' 275.
    ''' </summary>
    Friend ReadOnly Property PanelOffset() As Integer
        Get
            Return pnlMain.Left + pnlMain.Width
        End Get
    End Property

    ''' <summary>
    ''' Rebuilds tvDeviceList from ifcSICL by mark and sweep. Every root is first marked
    ''' UNCONFIGURED. Roots whose serial is still reported are marked PHYSICALLY_CONFIGURED, unseen
    ''' serials are added, and roots still UNCONFIGURED are removed. Sensor windows whose serial no
    ''' longer appears are then closed. When irefresh fails, nothing is added or removed, and all
    ''' roots keep the UNCONFIGURED tag until the next successful call. expandSensorList only opens
    ''' the side panel; it never collapses it.
    ''' </summary>
    Friend Sub RefreshDeviceList(Optional ByVal expandSensorList As Boolean = False)
        Dim devIndex As Short
        Dim idx As Long
        Dim sn As String = Nothing
        Dim devPath As String = Nothing
        Dim nd As CustomTreeNode
        Dim found As Boolean = False
        Dim openSensors As frmSensor() = New frmSensor() {}

        If expandSensorList AndAlso Not exsSensors.Expanded Then
            exsSensors.Expanded = True
        End If

        ' Monitor locks are re-entrant, so this blocks other threads but not a nested call made on
        ' the same thread.
        SyncLock RefreshDeviceListSyncObject
            'Collect the open sensor windows
            For Each fm As Form In Me.MdiChildren
                If TypeOf fm Is frmSensor Then
                    If openSensors.Count < 1 Then
                        openSensors = New frmSensor(0) {}
                        openSensors(0) = CType(fm, frmSensor)
                    Else
                        ReDim Preserve openSensors(openSensors.Count)
                        openSensors(openSensors.GetUpperBound(0)) = CType(fm, frmSensor)
                    End If
                End If
            Next
            If openSensors.Count > 0 Then
                For i As Integer = 0 To openSensors.GetUpperBound(0)
                Next
            End If

            'Halt all sensors while the list is refreshed
            For Each fm As Form In Me.MdiChildren
                ' Every sensor window is halted until the matching HaltAll(False) at the end,
                ' which runs whether or not irefresh succeeds.
                If TypeOf fm Is frmSensor Then
                    CType(fm, frmSensor).HaltAll(True)
                End If
            Next

            ' This is the mark step: a root that is not re-marked below is removed by the sweep.
            ' It also overwrites any _snsrState stored in Tag when the sensor was opened.
            For Each node As TreeNode In tvDeviceList.Nodes
                node.Tag = OBJ_CONFG_STATE.UNCONFIGURED
            Next
            For Each fm As Form In Me.MdiChildren
                If TypeOf fm Is frmSensor Then
                    fm.Tag = OBJ_CONFG_STATE.UNCONFIGURED
                End If
            Next

            ' Turning Enabled off and on restarts the 5000 ms countdown, so the next Tick comes
            ' 5000 ms after the latest refresh.
            tmrFinalRefresh.Enabled = False
            tmrFinalRefresh.Enabled = True

            If ifcSICL.irefresh() Then
                devCnt = ifcSICL.idevcount()
                ' Device indices passed to idevinfo run from 1 to devCnt.
                If devCnt > 0 Then
                    'Mark the sensors that are still physically present
                    For idx = 1 To devCnt
                        If ifcSICL.idevinfo(CInt(idx), sn, devIndex, devPath) Then
                            ' If idevinfo succeeds but leaves sn or devPath as Nothing, the list
                            ' is re-enumerated and the same index queried again. A one-second
                            ' pause comes before and after the re-enumeration. These sleeps run on
                            ' the calling thread, which is the UI thread when the call comes from
                            ' WndProc or a menu.
                            If IsNothing(sn) Or IsNothing(devIndex) Or IsNothing(devPath) Then
                                Thread.Sleep(1000)
                                ifcSICL.irefresh()
                                Thread.Sleep(1000)
                                ifcSICL.idevinfo(CInt(idx), sn, devIndex, devPath)
                            End If
                            Try
                                ' node.Nodes(1) is the serial child. A root with fewer than two
                                ' children throws, and the Catch ends the scan for this device.
                                For Each node As TreeNode In tvDeviceList.Nodes
                                    If node.Tag = OBJ_CONFG_STATE.UNCONFIGURED AndAlso node.Nodes(1).Text = sn Then
                                        node.Tag = OBJ_CONFG_STATE.PHYSICALLY_CONFIGURED
                                        Exit For
                                    End If
                                Next
                            Catch ex As Exception
                            End Try
                        End If
                    Next

                    'Add the sensors that are not yet in the list
                    For idx = 1 To devCnt
                        found = False
                        If ifcSICL.idevinfo(CInt(idx), sn, devIndex, devPath) Then
                            ' The second pass retries without the pauses used in the first pass.
                            If IsNothing(sn) Or IsNothing(devIndex) Or IsNothing(devPath) Then
                                ifcSICL.irefresh()
                                ifcSICL.idevinfo(CInt(idx), sn, devIndex, devPath)
                            End If
                            Try
                                For Each node As TreeNode In tvDeviceList.Nodes
                                    If node.Nodes(1).Text = sn Then
                                        found = True
                                        Exit For
                                    End If
                                Next
                                If Not found Then
                                    ' Every root follows this layout. Its text is
                                    ' SENSOR_NAME_PREFIX plus the serial, and its children are 0 =
                                    ' enumeration index, 1 = serial, 2 = device index, 3 = device
                                    ' path. Serial matching uses Nodes(1), and FW_Ok reads the
                                    ' path from Nodes(3). If sn is still Nothing here,
                                    ' sn.ToString() throws and the Catch skips this device.
                                    nd = New CustomTreeNode(SENSOR_NAME_PREFIX & sn.ToString())
                                    nd.ToolTipText = SNSR_TT_NAME
                                    tvDeviceList.Nodes.Add(nd)
                                    nd.Nodes.Add(idx.ToString()).ToolTipText = Globals.NODE_STRINGS(0)
                                    nd.Nodes.Add(sn).ToolTipText = Globals.NODE_STRINGS(1)
                                    nd.Nodes.Add(devIndex.ToString()).ToolTipText = Globals.NODE_STRINGS(2)
                                    nd.Nodes.Add(devPath).ToolTipText = Globals.NODE_STRINGS(3)
                                    nd.Tag = OBJ_CONFG_STATE.PHYSICALLY_CONFIGURED
                                    nd.SN = sn
                                    nd.PATH = devPath
                                    nd.IDX = CInt(idx)
                                End If
                            Catch ex As Exception
                            End Try
                        End If
                    Next
                End If
                tvDeviceList.Refresh()

                'Remove the sensors that are no longer present
                For Each node As TreeNode In tvDeviceList.Nodes.Cast(Of TreeNode)().ToArray()
                    Try
                        If Not IsNothing(node) Then
                            If IsNothing(node.Tag) Then
                                tvDeviceList.Nodes.Remove(node)
                            ElseIf node.Tag = OBJ_CONFG_STATE.UNCONFIGURED Then
                                tvDeviceList.Nodes.Remove(node)
                            End If
                        End If
                    Catch ex As Exception
                    End Try
                Next
                tvDeviceList.Refresh()

                'Close the windows of sensors that were disconnected
                For Each fm As Form In Me.MdiChildren
                    ' MdiChildren returns a new array, so closing windows inside this loop does
                    ' not disturb it. The serial comparison here ignores case and surrounding
                    ' spaces.
                    If TypeOf fm Is frmSensor Then
                        Dim ss As frmSensor = CType(fm, frmSensor)
                        Dim stillPresent As Boolean = False
                        For Each node As TreeNode In tvDeviceList.Nodes
                            If ss.devSN.Trim.ToUpper = node.Nodes(1).Text.Trim.ToUpper Then
                                stillPresent = True
                                Exit For
                            End If
                        Next
                        If Not stillPresent Then
                            ' Set before Close, so the flag is already True while the window runs
                            ' its closing code.
                            ss.SurpriseDisconnect = True
                            ss.Close()
                        End If
                    End If
                Next
            End If

            ' Resumes every remaining sensor window, including after a failed irefresh.
            For Each fm As Form In Me.MdiChildren
                If TypeOf fm Is frmSensor Then
                    CType(fm, frmSensor).HaltAll(False)
                End If
            Next
        End SyncLock
    End Sub

    ''' <summary>
    ''' WM_DEVICECHANGE (&amp;H219) triggers a refresh with the side panel expanded. Any exception
    ''' is swallowed. If RefreshDeviceList throws, MyBase.WndProc is skipped for that message.
    ''' </summary>
    Protected Overrides Sub WndProc(ByRef m As System.Windows.Forms.Message)
        Try
            If m.Msg = WM_DEVICECHANGE Then
                RefreshDeviceList(True)
            End If
            MyBase.WndProc(m)
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Persists the background mode and image taken from the menu check marks, saves settings, then
    ''' closes every sensor window. The mode falls back to CUSTOM when neither of the other mode
    ''' items is checked. If no image item is checked, MAIN_BACKGROUND_IMAGE keeps its stored value.
    ''' The Save here also writes SensorSelectionBypass as changed elsewhere.
    ''' </summary>
    Private Sub frmMain_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles MyBase.FormClosing

        'Save the window (tool bar) settings
        If mnuDefaultBackground.Checked Then
            My.Settings.MAIN_BACKGROUND_MODE = "DEFAULT"
        ElseIf mnuSystemDefaultBackground.Checked Then
            My.Settings.MAIN_BACKGROUND_MODE = "SYSTEM"
        Else
            My.Settings.MAIN_BACKGROUND_MODE = "CUSTOM"
        End If
        My.Settings.MAIN_CUSTOM_BACKGROUND_COLOR = customColor
        If mnuBackgroundIsNone.Checked Then
            My.Settings.MAIN_BACKGROUND_IMAGE = "NONE"
        ElseIf mnuBackground_1.Checked Then
            My.Settings.MAIN_BACKGROUND_IMAGE = "IMG_1"
        ElseIf mnuBackground_2.Checked Then
            My.Settings.MAIN_BACKGROUND_IMAGE = "IMG_2"
        ElseIf mnuBackground_3.Checked Then
            My.Settings.MAIN_BACKGROUND_IMAGE = "IMG_3"
        End If
        Select Case My.Settings.MAIN_BACKGROUND_MODE
            Case "DEFAULT"
                Me.BackColor = System.Drawing.Color.FromKnownColor(Drawing.KnownColor.AppWorkspace)
                mnuDefaultBackground.Checked = True
            Case "SYSTEM"
                mnuSystemDefaultBackground.Checked = True
                Me.BackColor = DEFAULT_BACKGROUND_COLOR
            Case "CUSTOM"
                Me.BackColor = My.Settings.MAIN_CUSTOM_BACKGROUND_COLOR
                mnuSelectedBackgroundColor.Checked = True
        End Select
        My.Settings.Save()

        'Wait a second for the application to result - giving the monitoring thread
        'Enough time to recognize a USB close event properly
        tmrRunOnce.Enabled = True


        'halt all sensors (in child windows) so thgat the application can terminate
        'properly
        For Each child As Form In Me.MdiChildren
            ' Only frmSensor children are closed here. Other child windows close with the parent.
            If TypeOf child Is frmSensor Then
                child.Close()
            End If
        Next

    End Sub

    ''' <summary>
    ''' Clears with BackColor, then tiles _theBackgroundImage over the whole client rectangle when
    ''' showBackgroundImage is True. In that case _theBackgroundImage must not be Nothing, because
    ''' TextureBrush rejects a null image.
    ''' </summary>
    Private Sub DrawMDIBackground(ByVal gr As Graphics)
        'Clear the drawing surface using the form's back color
        gr.Clear(Me.BackColor)

        If showBackgroundImage Then
            'Procedurally create a texture brush from the image
            Dim brush As New TextureBrush(Me._theBackgroundImage)
            gr.FillRectangle(brush, Me.ClientRectangle)
            brush.Dispose()
        End If
    End Sub
    ''' <summary>
    ''' Redraws through CreateGraphics on every resize of the MDI client rather than waiting for a
    ''' Paint. The Graphics is disposed after each draw.
    ''' </summary>
    Private Sub MDIPaintOnResize(ByVal sender As Object, ByVal e As EventArgs)
        'Create a Graphics class for the parent form
        Dim gr As Graphics = Me.CreateGraphics()
        'Redraw the background image
        DrawMDIBackground(gr)
        gr.Dispose()

    End Sub
    Private Sub MDIControlPaint(ByVal sender As Object, ByVal e As PaintEventArgs)
        'Paint the client with the background image and color
        DrawMDIBackground(e.Graphics)
    End Sub


    ''' <summary>
    ''' Initial image, also used by Application default mode and by image #1.
    ''' </summary>
    Private _theBackgroundImage As Image = My.Resources.SC_For_Black
    ''' <summary>
    ''' Dark gray (RGB 48, 48, 48) used by Application default mode.
    ''' </summary>
    Private DEFAULT_BACKGROUND_COLOR As Color = Color.FromArgb(48, 48, 48)
    ''' <summary>
    ''' Sets up ifcSICL and hooks the MDI client painting. The saved background preferences are
    ''' applied later, in frmMain_Shown.
    ''' </summary>
    Private Sub frmMain_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load

        InitializeAppRunTimeParams()
        'Populate the application icon needs to be done to make the call
        'to refresh the dll file references work - specifically for the HID_SICL
        'after a recompile
        PopulateIcon(Me)

        'Populate the toolstrip background image and change text accordingly
        If Not APP_INFO.SoftwareName.Equals("PMA-12", StringComparison.OrdinalIgnoreCase) Then
            BackgroundImageToolStripMenuItem.Visible = False
        End If

        Me.Text = APP_INFO.SoftwareName
        ' ifcSICL must exist before Shown, RefreshDeviceList, Write_Safe or FW_Ok run, because
        ' they use it without a null check.
        ifcSICL = New HID_SICL.HID_SICL.HID_SICL
        ifcSICL.iinit()
        ifcSICL.RegisterMeForAllNotifications(Me, devNotification)
        ' This count is taken before any refresh and only decides whether the side panel starts
        ' expanded.
        devCnt = ifcSICL.idevcount()


        'Add a custom color icon to the color menu item
        colorSwatch = New Drawing.Bitmap(16, 16)
        For i As Integer = 0 To 15
            For j As Integer = 0 To 15
                colorSwatch.SetPixel(i, j, My.Settings.MAIN_CUSTOM_BACKGROUND_COLOR)
            Next
        Next

        'Expand the sensor list - so long as no sensors detected
        exsSensors.Expanded = (devCnt < 1)


        'Populate the background
        For Each ctrl As Control In Me.Controls
            ' With IsMdiContainer set, WinForms adds an MdiClient to Controls. The background is
            ' drawn on that MdiClient, not on the form.
            If TypeOf ctrl Is MdiClient Then
                AddHandler ctrl.Paint, AddressOf MDIControlPaint
                AddHandler ctrl.Resize, AddressOf MDIPaintOnResize
                ctrl.BackgroundImage = Me.Icon.ToBitmap
                ctrl.BackgroundImageLayout = ImageLayout.Tile
            End If
        Next
        Me.showBackgroundImage = True
        Me.BackColor = DEFAULT_BACKGROUND_COLOR


    End Sub

    ''' <summary>
    ''' Only loggers and strip charts are told about parent resizes.
    ''' </summary>
    Private Sub frmMain_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Resize
        For Each child As Form In Me.MdiChildren
            If TypeOf child Is frmLogger Then
                CType(child, frmLogger).MDIResize()
            ElseIf TypeOf child Is frmStripChart Then
                CType(child, frmStripChart).MDIResize()
            End If
        Next child
    End Sub
    ''' <summary>
    ''' Applies the saved background preferences, adds the property grid label, refreshes the sensor
    ''' list and opens sensors. RefreshDeviceList must fill tvDeviceList before the startup
    ''' selection below reads its nodes.
    ''' </summary>
    Private Sub frmMain_Shown(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Shown
        'Not very fast but effective to update the background image to the end user's preferences
        mnuSystemDefaultBackground.Checked = False
        mnuDefaultBackground.Checked = False
        mnuSelectedBackgroundColor.Checked = False
        showBackgroundImage = False

        ' An unknown mode string leaves all three mode items unchecked and no image shown.
        Select Case My.Settings.MAIN_BACKGROUND_MODE
            Case "DEFAULT"
                mnuDefaultBackground.Checked = True
                Me.showBackgroundImage = True
                Me.BackColor = DEFAULT_BACKGROUND_COLOR
            Case "SYSTEM"
                mnuSystemDefaultBackground.Checked = True
                Me.showBackgroundImage = False
                Me.BackColor = System.Drawing.Color.FromKnownColor(Drawing.KnownColor.AppWorkspace)
            Case "CUSTOM"
                Me.BackColor = My.Settings.MAIN_CUSTOM_BACKGROUND_COLOR
                mnuSelectedBackgroundColor.Checked = True
        End Select

        'and optionally draw the custom or default background
        mnuBackgroundIsNone.Checked = False
        mnuBackground_1.Checked = False
        mnuBackground_2.Checked = False
        mnuBackground_3.Checked = False
        customColor = My.Settings.MAIN_CUSTOM_BACKGROUND_COLOR
        ' IMG_n shows its image unless System mode is active. NONE hides the image unless
        ' Application default mode is active.
        If My.Settings.MAIN_BACKGROUND_IMAGE = "NONE" Then
            mnuBackgroundIsNone.Checked = True
            'making it this far with no background meas unioning a set or selecting None without
            'having first clicked or selected a custom color will not draw a background image
            If Not mnuDefaultBackground.Checked Then Me.showBackgroundImage = False
        ElseIf My.Settings.MAIN_BACKGROUND_IMAGE = "IMG_1" Then
            If Not mnuSystemDefaultBackground.Checked Then Me.showBackgroundImage = True
            mnuBackground_1.Checked = True
        ElseIf My.Settings.MAIN_BACKGROUND_IMAGE = "IMG_2" Then
            If Not mnuSystemDefaultBackground.Checked Then Me.showBackgroundImage = True
            mnuBackground_2.Checked = True
        ElseIf My.Settings.MAIN_BACKGROUND_IMAGE = "IMG_3" Then
            If Not mnuSystemDefaultBackground.Checked Then Me.showBackgroundImage = True
            mnuBackground_3.Checked = True
        End If
        'Ensure the background image to draw is as the operator selected
        Call SelectCustomImage()

        Me.Refresh()

        mnuColors.Image = System.Drawing.Icon.FromHandle(colorSwatch.GetHicon).ToBitmap

        ' The label goes into the PropertyGrid's own ToolStrip, found among pg.Controls. If
        ' several are found, the field keeps the last label created.
        For Each ctrl As Object In pg.Controls
            If TypeOf ctrl Is ToolStrip Then

                'Make the label and put it in the toolstrip
                Dim ts As ToolStrip = CType(ctrl, ToolStrip)
                Me.lblPropertyGridSelectedObjectName = New ToolStripLabel()
                Me.lblPropertyGridSelectedObjectName.DisplayStyle = ToolStripItemDisplayStyle.ImageAndText
                Me.lblPropertyGridSelectedObjectName.TextImageRelation = TextImageRelation.ImageBeforeText

                Me.lblPropertyGridSelectedObjectName.Image = Me.Icon.ToBitmap
                Me.lblPropertyGridSelectedObjectName.BackColor = System.Drawing.Color.FromKnownColor(System.Drawing.KnownColor.Control)
                Me.lblPropertyGridSelectedObjectName.Overflow = ToolStripItemOverflow.Never
                ts.Items.Insert(0, Me.lblPropertyGridSelectedObjectName)

            End If
        Next
        mnuCascade.Image = cmdCascadeWindows.Image
        mnuTileVertically.Image = cmdTileWindowsVertically.Image
        mnuTileHorizontally.Image = cmdTileWindowsHorizontally.Image

        RefreshDeviceList(False)
        ' devCnt here comes from the refresh just above. After the user clicks OK, the list is
        ' refreshed once more and devCnt re-read. If there is still no sensor, the application
        ' starts anyway with the side panel open.
        If devCnt = 0 Then
            'Refuse to load
            If MessageBox.Show("No sensors were detected, please connect a sensor. After connecting the sensor click Ok (or click cancel to exit)", _
                        String.Format("{0} Startup", APP_INFO.SoftwareName), _
                      MessageBoxButtons.OKCancel) = Windows.Forms.DialogResult.Cancel Then
                'exit the program
                Me.Close()
                Exit Sub
            End If
            'Hopefully the sensor will be seen and devCnt will be > 0
            'if after the second time nothing is seen at least the application
            'will start and the sensor will be detected eventually
            Me.RefreshDeviceList(False)
            'A delay can occur for at least four seconds when a sensor has just been plugged in - so
            'same a few user clicks on the refresh button by telling the user it'll be a few seconds!!!
            MessageBox.Show("You may see a delay of a few seconds while the sensor enumerates", _
                    String.Format("{0} Startup", APP_INFO.SoftwareName), _
                  MessageBoxButtons.OK)
            devCnt = ifcSICL.idevcount()
            If devCnt = 0 Then 'Nothing at all was seen; let the app start up anyway - at least a sensor will be found eventually
                MessageBox.Show("No s ensor was detected. The application will startup without sensors. Click Ok to continue.", _
                      String.Format("{0} Startup", APP_INFO.SoftwareName), _
                    MessageBoxButtons.OK)
                'Anyway, give the opearator options to show sensors
                exsSensors.Expanded = True
            End If
        End If


#Region "ManageHow_Sensors_Are_Selected_at_Startup"
        'If sensors are found present the selection panel
        'If preferences are set to fastboot, at least two sensors exist and check the global "fast" box
        '   check "fast" box: exists within the tv.Tag field; it can be checked and the form unloaded
        '       within the object selection form or via not checking and selecting objects just ok'ing the selection window
        '   Then ok button connects all sensors (if not more than 3 are attached)

        'if only one sensor is present open it immediately
        Dim nd As TreeNode
        Dim d As dlgSensorSelection
        ' With exactly one enumerated device, every root that passes FW_Ok is opened. A root that
        ' fails only shows the firmware message.
        If devCnt = 1 Then
            For Each nd In tvDeviceList.Nodes
                If (FW_Ok(nd)) Then
                    Dim selectedSensors As New frmSensor
                    nd.Tag = selectedSensors._snsrState
                    selectedSensors.MdiParent = Me
                    selectedSensors.SensorIdentity = nd
                    selectedSensors.StartPosition = FormStartPosition.WindowsDefaultLocation
                    selectedSensors.Show()
                Else
                    MessageBox.Show(String.Format("Firmware incompatible with this software. Contact {0} or {1} for assistance", _
                                                  APP_INFO.CompanyContactEmail, APP_INFO.CompanySupportUrl), _
                                    "Sensor Firmware Issue", MessageBoxButtons.OK, MessageBoxIcon.Error)
                End If
            Next
        ElseIf devCnt > 1 Then
            d = New dlgSensorSelection
            d.ShowSelecteDontAskButton = True
            d.TV = Me.tvDeviceList
            d.parentForm = Me
            d.StartingUp = True
            ' When SensorSelectionBypass is set, the dialog is skipped and every root that passes
            ' FW_Ok is opened.
            If Not My.Settings.SensorSelectionBypass Then
                If d.ShowDialog = Windows.Forms.DialogResult.OK Then
                    If d.CheckedCount > 0 Then
                        Dim selectedSensors As frmSensor
                        For Each indx As Integer In d.SelectedItemsIndices
                            ' SelectedItemsIndices are 1-based here: index 1 maps to Nodes(0).
                            nd = tvDeviceList.Nodes(indx - 1)
                            If FW_Ok(nd) Then
                                selectedSensors = New frmSensor
                                nd.Tag = selectedSensors._snsrState
                                selectedSensors.MdiParent = Me
                                selectedSensors.SensorIdentity = nd
                                selectedSensors.StartPosition = FormStartPosition.WindowsDefaultLocation
                                selectedSensors.Show()
                                'use the loop below to delay these guys a bit so the boot up process
                                'occurs more than one at a time.
                                While Not selectedSensors.StartupComplete
                                    ' Pumps messages until this sensor reports StartupComplete, so
                                    ' sensors start one after another. The loop has no timeout.
                                    Application.DoEvents()
                                End While
                            End If
                        Next
                    End If
                Else
                    ' Close does not end this handler. The lines below still run, and the dialog's
                    ' checkbox state is still stored.
                    Me.Close()
                End If
                'update the new setting to no dialog if the dialog box checkbox was selected
                My.Settings.SensorSelectionBypass = d.SelectAllDoNotAsk
            Else
                'load all sensors directly from the selection within this loop at start up
                For Each nd In tvDeviceList.Nodes
                    If FW_Ok(nd) Then
                        Dim selectedSensors As New frmSensor
                        nd.Tag = selectedSensors._snsrState
                        selectedSensors.MdiParent = Me
                        selectedSensors.SensorIdentity = nd
                        selectedSensors.StartPosition = FormStartPosition.WindowsDefaultLocation
                        selectedSensors.Show()
                        'use the loop below to delay these guys a bit so the boot up process
                        'occurs more than one at a time.
                        For i As Integer = 1 To 10
                            ' In bypass mode there is no wait on StartupComplete, only ten
                            ' DoEvents calls between windows.
                            Application.DoEvents()
                        Next
                    End If
                Next
            End If
        End If
        mnuSelectAllSensorsDoNotAsk.Checked = My.Settings.SensorSelectionBypass

#End Region

        tmrRunOnce.Enabled = True

        'Start the new tip about the sensor properties window
        mnuSuppressStartupNotifications.Checked = My.Settings.MAIN_SUPRESS_STARTUP_NOTICES
        ' A True suppress setting marks both notices as already shown, so neither appears.
        POWER_SENSOR_SETTINGS_STARTUP_NOTIFICATIONS_SHOWN = My.Settings.MAIN_SUPRESS_STARTUP_NOTICES
        STRIP_CHART_SETTINGS_STARTUP_NOTIFICATIONS_SHOWN = My.Settings.MAIN_SUPRESS_STARTUP_NOTICES

        If Not POWER_SENSOR_SETTINGS_STARTUP_NOTIFICATIONS_SHOWN Then
            POWER_SENSOR_SETTINGS_STARTUP_NOTIFICATIONS_SHOWN = True
            Try
                ' The hint appears only while the side panel is collapsed.
                If Me.exsSensors.Expanded = False Then
                    'Set the default values for the notification
                    ToastNotification.DefaultToastPosition = eToastPosition.MiddleLeft
                    ' These ToastNotification settings are type-wide defaults and apply to every
                    ' later toast in the process.
                    ToastNotification.DefaultTimeoutInterval = 4000
                    ToastNotification.DefaultToastGlowColor = eToastGlowColor.Blue
                    ToastNotification.ToastBackColor = Color.Blue
                    ToastNotification.ToastForeColor = Color.White
                    ToastNotification.ToastFont = New Font("Consolas", 12)

                    DevComponents.DotNetBar.ToastNotification.Show(Me, "← Click this expandable bar to change power sensor settings....")
                End If
            Catch ex As Exception
                Err.Clear()
                MessageBox.Show("Trapped the error (Main)", "Startup Error", MessageBoxButtons.OK)
                Debug.Print("Debug.Error in Main with message of: " + ex.ToString)
            End Try
        End If

    End Sub

    Private Sub lstDeviceList_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdRefreshList.Click
        RefreshDeviceList(False)
    End Sub

    ''' <summary>
    ''' Ctrl+A copies every root as one CSV line: name, index, serial, device index, path. Ctrl+C on
    ''' a root copies that sensor; on any other node it copies the node's text. Ctrl+Alt+L opens the
    ''' selected sensor with blnOpenWithCommandLog set. The Ctrl+A and Ctrl+C paths need every root
    ''' to have four children.
    ''' </summary>
    Private Sub tvDeviceList_KeyDown(sender As Object, e As KeyEventArgs) Handles tvDeviceList.KeyDown
        If e.Control And Not e.Alt Then
            'control a copies the entire list to the clipboard
            'control c copies the selected node to the clipboard
            If e.KeyCode = Keys.A Then
                Dim s As StringBuilder = New StringBuilder
                s.Clear()
                For Each node As System.Windows.Forms.TreeNode In Me.tvDeviceList.Nodes
                    s.AppendLine(node.Text + "," + node.Nodes(0).Text + "," + node.Nodes(1).Text + "," + node.Nodes(2).Text + "," + node.Nodes(3).Text)
                Next
                System.Windows.Forms.Clipboard.Clear()
                System.Windows.Forms.Clipboard.SetText(s.ToString)
            ElseIf e.KeyCode = Keys.C Then
                If Not IsNothing(tvDeviceList.SelectedNode) Then
                    ' Roots are recognised by their tooltip SNSR_TT_NAME, set when the node is
                    ' created.
                    If tvDeviceList.SelectedNode.ToolTipText = SNSR_TT_NAME Then
                        Dim node As TreeNode = tvDeviceList.SelectedNode
                        System.Windows.Forms.Clipboard.Clear()
                        System.Windows.Forms.Clipboard.SetText(node.Text + "," + node.Nodes(0).Text + "," + node.Nodes(1).Text + "," + node.Nodes(2).Text + "," + node.Nodes(3).Text)
                        ' This SetText replaces the CSV text set just above, so the clipboard ends
                        ' with the labelled multi-line form.
                        System.Windows.Forms.Clipboard.SetText("Node: " + node.Text + vbCrLf + "    " + _
                                      "Index: " + node.Nodes(0).Text + vbCrLf + "    " + "SN: " + node.Nodes(1).Text _
                                      + vbCrLf + "    " + "Path: " + node.Nodes(3).Text)
                    Else
                        System.Windows.Forms.Clipboard.Clear()
                        System.Windows.Forms.Clipboard.SetText(tvDeviceList.SelectedNode.Text)
                    End If
                End If
            End If
        ElseIf e.Control And e.Alt And e.KeyCode = Keys.L Then
            'Open (or activate) the first sensor (logger thinking that this is
            'the most likely measurement to be made
            If Not IsNothing(tvDeviceList.SelectedNode) Then
                Dim nd As TreeNode = Me.tvDeviceList.SelectedNode
                If Not IsNothing(nd.Parent) Then nd = nd.Parent
                If FW_Ok(nd) Then
                    ' If the serial already has an open window, nothing new opens.
                    If Me.MdiChildren.Count > 0 Then
                        'check if its already open
                        For Each nw As Object In Me.MdiChildren
                            If TypeOf (nw) Is frmSensor Then
                                If CType(nw, frmSensor).devSN = nd.Nodes(1).Text Then
                                    Exit Sub
                                End If
                            End If
                        Next
                    End If
                    Dim selectedSensors As New frmSensor
                    selectedSensors.blnOpenWithCommandLog = True
                    nd.Tag = selectedSensors._snsrState
                    selectedSensors.MdiParent = Me
                    selectedSensors.SensorIdentity = nd
                    selectedSensors.StartPosition = FormStartPosition.WindowsDefaultLocation
                    selectedSensors.Show()
                    While Not selectedSensors.StartupComplete
                        Application.DoEvents()
                    End While
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' Runs its body only on the first tick, 3500 ms after being enabled.
    ''' </summary>
    Private Sub tmrRunOnce_Tick(ByVal sender As Object, ByVal e As System.EventArgs) Handles tmrRunOnce.Tick
        Static firstRun As Boolean = False
        If Not firstRun Then
            firstRun = True
            For Each ctl As Form In Me.MdiChildren
                If TypeOf ctl Is frmSensor Then
                    Dim FS As frmSensor = CType(ctl, frmSensor)
                End If
            Next
            tmrRunOnce.Enabled = False
        End If
    End Sub


    ''' <summary>
    ''' Takes effect at the next startup and is written to disk by the Save in frmMain_FormClosing.
    ''' </summary>
    Private Sub mnuSelectAllSensorsDoNotAsk_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuSelectAllSensorsDoNotAsk.Click
        My.Settings.SensorSelectionBypass = mnuSelectAllSensorsDoNotAsk.Checked
    End Sub

    ''' <summary>
    ''' Stacks every child at x = 0, each below the previous one. Example: heights 200 and 300 give
    ''' tops of 0, 200 and 500 for a third window.
    ''' </summary>
    Private Sub ToolStripButton3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdTileWindowsVertically.Click, mnuTileVertically.Click
        'Tile the child forms vertically
        Dim r As Integer = 0
        Dim h As Integer = 0
        For Each fm As Form In Me.MdiChildren
            fm.Location = New Point(r, h)
            'change the height
            h = h + fm.Height
        Next
    End Sub

    ''' <summary>
    ''' Cascades children, offsetting each by one title bar plus one border, measured on the window
    ''' just placed. Example: Width 316 and ClientSize.Width 300 give a border r = 8. Height 239 and
    ''' ClientSize.Height 200 then give h = 239 - 200 - 16 = 23. The next window is offset by 31
    ''' pixels on both axes.
    ''' </summary>
    Private Sub ToolStripButton2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdCascadeWindows.Click, mnuCascade.Click
        Dim r As Integer = 0
        Dim h As Integer = 0
        Dim dx As Integer = 0
        For Each fm As Form In Me.MdiChildren
            fm.Location = New Point(dx, dx)
            fm.BringToFront()
            'change the width and/or the height
            r = CInt((fm.Width - fm.ClientSize.Width) / 2)
            h = fm.Height - fm.ClientSize.Height - 2 * r
            dx = dx + (h + r)
        Next
    End Sub

    ''' <summary>
    ''' Lines children up left to right at y = 0, each starting at the sum of the widths before it.
    ''' </summary>
    Private Sub ToolStripButton4_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdTileWindowsHorizontally.Click, mnuTileHorizontally.Click
        Dim r As Integer = 0
        Dim h As Integer = 0
        For Each fm As Form In Me.MdiChildren
            fm.Location = New Point(r, h)
            r = r + fm.Width
        Next
    End Sub

    ''' <summary>
    ''' Walks up from the selected node to the first node with at least three children, which is the
    ''' sensor root. Simulated sensors, recognised by SIM_SNSR_PATH in Nodes(3), skip FW_Ok. If the
    ''' serial already has an open window, nothing new opens.
    ''' </summary>
    Private Sub mnuNewSensorWindow_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuNewSensorWindow.Click, OpenSelectedSensorToolStripMenuItem.Click
        'open the sensor chosen
        If Not IsNothing(tvDeviceList.SelectedNode) Then
            Dim node As TreeNode = tvDeviceList.SelectedNode
            While node.Nodes.Count < 3 And Not IsNothing(node.Parent)
                node = node.Parent
            End While

            If node.Nodes(3).Text = frmSimSensor.SIM_SNSR_PATH OrElse FW_Ok(node) Then
                'Open new form window   
                If Not IsNothing(node.Parent) Then
                    'this is a child node, get the root which is the one that holds the sensor ID and path
                    node = node.Parent
                End If
                If Me.MdiChildren.Count > 0 Then
                    'check if its already open
                    For Each nw As Object In Me.MdiChildren
                        If TypeOf (nw) Is frmSensor Then
                            If CType(nw, frmSensor).devSN = node.Nodes(1).Text Then
                                Exit Sub
                            End If
                        ElseIf TypeOf (nw) Is frmSimSensor Then
                            If CType(nw, frmSimSensor).devSN = node.Nodes(1).Text Then
                                Exit Sub
                            End If
                        End If
                    Next
                End If
                If node.Nodes(3).Text = frmSimSensor.SIM_SNSR_PATH Then
                    Dim selectedSensors As New frmSimSensor
                    selectedSensors.MdiParent = Me
                    selectedSensors.SetSN(node.Nodes(1).Text)
                    node.Tag = selectedSensors._snsrState
                    selectedSensors.SensorIdentity = node
                    selectedSensors.StartPosition = FormStartPosition.WindowsDefaultLocation
                    selectedSensors.Show()
                Else
                    ' Only real sensors block until StartupComplete. The simulated one is shown
                    ' without waiting.
                    Dim selectedSensors As New frmSensor
                    node.Tag = selectedSensors._snsrState
                    selectedSensors.MdiParent = Me
                    selectedSensors.SensorIdentity = node
                    selectedSensors.StartPosition = FormStartPosition.WindowsDefaultLocation
                    selectedSensors.Show()
                    'use the loop below to delay these guys a bit so the boot up process
                    'occurs more than one at a time.
                    While Not selectedSensors.StartupComplete
                        Application.DoEvents()
                    End While
                End If
            End If
        End If
    End Sub
    ''' <summary>
    ''' Closes the first sensor window whose serial matches the selected root, then returns at once.
    ''' The list is refreshed only when nothing was closed.
    ''' </summary>
    Private Sub CloseSensorToolStripMenuItem_Click(ByVal sender As Object, ByVal e As EventArgs) Handles CloseSensorToolStripMenuItem.Click, ToolStripMenuItem3.Click
        'the root node holds the sensor's full path and therefore serves as the handle for the object
        If Not IsNothing(tvDeviceList.SelectedNode) Then
            Dim node As TreeNode = Me.tvDeviceList.SelectedNode
            If Not IsNothing(node.Parent) Then node = node.Parent
            If Me.MdiChildren.Count > 0 Then
                For Each nw As Object In Me.MdiChildren
                    If TypeOf (nw) Is frmSensor Then
                        Dim ss As frmSensor = CType(nw, frmSensor)
                        If ss.devSN = node.Nodes(1).Text Then
                            ss.Close()
                            Exit Sub
                        End If
                    End If
                Next
            End If
        End If
        cmdRefreshList.PerformClick()
    End Sub

    ''' <summary>
    ''' Replaces the logger's sources with the open sensor and simulated sensor windows whose
    ''' serials were picked. Serials are compared trimmed and case-insensitive. OK with nothing
    ''' picked clears all sources, and any other dialog result changes nothing. A picked serial with
    ''' no open window adds no source.
    ''' </summary>
    Friend Sub ReDoSensors(ByVal frmLoggerList As frmLogger, ByVal stringOfSNs_tabSeparated As String)
        'Add a sensor to the logger list
        'By popping up a dialog
        Dim d As dlgSensorSelection = New dlgSensorSelection
        d.parentForm = Me
        d.TV = Me.tvDeviceList
        d.NoCheckBoxes()
        'When null this pre selects nothing which is okay since nothing was selected now
        d.PreselectTheseSNs = stringOfSNs_tabSeparated
        If d.ShowDialog = Windows.Forms.DialogResult.OK Then
            If d.SelectedCount > 0 Then
                frmLoggerList.ClearAllDataSources()
                For Each sn As String In d.SelectedSerialNumbers
                    For Each fm As Form In Me.MdiChildren
                        If TypeOf fm Is frmSensor Then
                            'Only add the sensor if it is active and if the sensor is selected in the window
                            If CType(fm, frmSensor).devSN.Trim.ToUpper = sn.Trim.ToUpper Then
                                frmLoggerList.AddSource(CType(fm, IMeasurementSource))
                            End If
                        ElseIf TypeOf fm Is frmSimSensor Then
                            If CType(fm, frmSimSensor).devSN.Trim.ToUpper = sn.Trim.ToUpper Then
                                frmLoggerList.AddSource(CType(fm, IMeasurementSource))
                            End If
                        End If
                        'Else do nothing
                    Next fm
                Next
            Else
                frmLoggerList.ClearAllDataSources()
            End If
        End If
    End Sub

    ''' <summary>
    ''' Sets the incident source only when exactly one serial is picked; the dialog result itself is
    ''' not checked. If no window is open for that serial, IncidentSensor keeps its value. If
    ''' several windows match, the last one wins.
    ''' </summary>
    Friend Sub SelectMeasurementIncidentSensor(ByVal frmMeasurement As frmMeasurement)
        Dim lst As dlgSensorSelection

        'Item selection only required
        lst = New dlgSensorSelection()
        lst.TV = Me.tvDeviceList
        lst.SingleSelectionOnly()
        lst.ShowDialog()
        'Select source for the active form
        If lst.SelectedCount = 1 Then
            Dim sn As String = lst.SelectedSerialNumber
            For Each fm As Form In Me.MdiChildren
                If TypeOf fm Is frmSensor Then
                    'Only add the sensor if it is active and if the sensor is selected in the window
                    If CType(fm, frmSensor).devSN.Trim.ToUpper = sn.Trim.ToUpper Then
                        frmMeasurement.IncidentSensor = CType(fm, IMeasurementSource)
                    End If
                ElseIf TypeOf fm Is frmSimSensor Then
                    If CType(fm, frmSimSensor).devSN.Trim.ToUpper = sn.Trim.ToUpper Then
                        frmMeasurement.IncidentSensor = CType(fm, IMeasurementSource)
                    End If
                End If
                'Else do nothing
            Next fm
        End If
    End Sub

    ''' <summary>
    ''' Follows the same rules as SelectMeasurementIncidentSensor, but for ReflectedSensor.
    ''' </summary>
    Friend Sub SelectMeasurementReflectedSensor(ByVal frmMeasurement As frmMeasurement)
        'Select a sensor by popping up a dialog
        Dim lst As dlgSensorSelection

        'Item selection only required
        lst = New dlgSensorSelection()
        lst.TV = Me.tvDeviceList
        lst.SingleSelectionOnly()
        lst.ShowDialog()
        'Select source for the active form
        If lst.SelectedCount = 1 Then
            Dim sn As String = lst.SelectedSerialNumber
            For Each fm As Form In Me.MdiChildren
                If TypeOf fm Is frmSensor Then
                    'Only add the sensor if it is active and if the sensor is selected in the window
                    If CType(fm, frmSensor).devSN.Trim.ToUpper = sn.Trim.ToUpper Then
                        frmMeasurement.ReflectedSensor = CType(fm, IMeasurementSource)
                    End If
                ElseIf TypeOf fm Is frmSimSensor Then
                    If CType(fm, frmSimSensor).devSN.Trim.ToUpper = sn.Trim.ToUpper Then
                        frmMeasurement.ReflectedSensor = CType(fm, IMeasurementSource)
                    End If
                End If
                'Else do nothing
            Next fm
        End If
    End Sub

    ''' <summary>
    ''' Opened with no source and paused right after Show.
    ''' </summary>
    Private Sub OpenUnassignedLogger()
        Dim frmLogger As New frmLogger
        frmLogger.MdiParent = Me
        frmLogger.StartPosition = FormStartPosition.WindowsDefaultLocation
        frmLogger.Show()
        frmLogger.Paused(True)

    End Sub

    Private Sub OpenUnassignedStripChart()
        Dim frmStripChart As New frmStripChart
        frmStripChart.MdiParent = Me
        frmStripChart.StartPosition = FormStartPosition.WindowsDefaultLocation
        frmStripChart.Show()
        frmStripChart.Paused()
    End Sub

    ''' <summary>
    ''' Handles the four window items of the Open/Close menu. The derived-measurement window opens
    ''' at once with no sensor. A meter needs an open sensor window. Loggers and strip charts ask
    ''' whether to open one tied to that sensor or an unassigned one.
    ''' </summary>
    Private Sub OpenLogger_Click(ByVal sender As Object, ByVal e As EventArgs) _
       Handles TabularListToolStripMenuItem.Click, StripChartToolStripMenuItem.Click, MeasurementWindowToolStripMenuItem.Click, GaugeToolStripMenuItem.Click
        Dim wndow As String = ""
        Dim nd As TreeNode
        Dim ndID As String = ""
        Dim ss As frmSensor = Nothing
        'Check if a logger window was selcted - or cancelled
        If sender Is TabularListToolStripMenuItem Then
            wndow = "logger window"
        ElseIf sender Is StripChartToolStripMenuItem Then
            wndow = "strip chart"
        ElseIf sender Is MeasurementWindowToolStripMenuItem Then
            wndow = "measurement window"
        ElseIf sender Is GaugeToolStripMenuItem Then
            wndow = "meter"
        Else
            Return
        End If


        If wndow = "measurement window" Then
            Dim frmMeasurement As New frmMeasurement
            frmMeasurement.MdiParent = Me
            frmMeasurement.StartPosition = FormStartPosition.WindowsDefaultLocation
            frmMeasurement.Show()
            Return 'Exit sub immediately - there's nothing more to do!!!
        End If

        'presort - if only one device is detected - select that device automatically
        If Me.tvDeviceList.Nodes.Count = 1 Then
            ' With a single root, that root is selected automatically.
            Me.tvDeviceList.SelectedNode = Me.tvDeviceList.Nodes(0)
        End If

        'Determine which node is selected and find its open sensor window
        If Not IsNothing(tvDeviceList.SelectedNode) Then
            nd = Me.tvDeviceList.SelectedNode
            If Not IsNothing(nd.Parent) Then nd = nd.Parent
            ' nd.Nodes(1) of the sensor root is the serial. The lookup keeps the last frmSensor
            ' whose devSN equals that trimmed text.
            ndID = nd.Nodes(1).Text
            For Each dev As Form In Me.MdiChildren
                If TypeOf dev Is frmSensor Then
                    If CType(dev, frmSensor).devSN = nd.Nodes(1).Text.Trim Then ss = CType(dev, frmSensor)
                End If
            Next dev
        End If

        If wndow = "meter" Then
            If Not IsNothing(ss) Then
                ss.MeterToolStripMenuItem.PerformClick()
            Else
                MessageBox.Show("Meters cannot be unassigned. Select a sensor with and open window retry", "Open Window", _
                    MessageBoxButtons.OK, MessageBoxIcon.Error)
            End If
            Return
        End If

        If IsNothing(ss) Then
            If wndow = "logger window" Then
                Select Case MessageBox.Show("Open an unassigned logger?", "Open Window", MessageBoxButtons.YesNo, MessageBoxIcon.Question)
                    Case DialogResult.Yes
                        Call OpenUnassignedLogger()
                End Select
            ElseIf wndow = "strip chart" Then
                Select Case MessageBox.Show("Open an unassigned strip chart?", "Open Window", MessageBoxButtons.YesNo, MessageBoxIcon.Question)
                    Case DialogResult.Yes
                        Call OpenUnassignedStripChart()
                End Select

            End If
        Else
            Select Case MessageBox.Show("Open " + wndow + " assigned to " + ndID.Trim + "?" + vbCrLf + vbCrLf + _
                                        "* Yes to open " + wndow + " assigned to " + ndID.Trim + vbCrLf + "* No to open unassigned " + wndow + vbCrLf + "* Cancel otherwise", _
                                        "Open Window", MessageBoxButtons.YesNoCancel, MessageBoxIcon.Question)
                Case DialogResult.Cancel
                    'do not open anything
                Case DialogResult.Yes
                    If sender Is TabularListToolStripMenuItem Then
                        ss.LoggerToolStripMenuItem.PerformClick()
                    Else
                        If sender Is StripChartToolStripMenuItem Then
                            ss.StripChartToolStripMenuItem.PerformClick()
                        End If
                    End If
                Case DialogResult.No
                    If sender Is TabularListToolStripMenuItem Then
                        Call OpenUnassignedLogger()
                    Else
                        If sender Is StripChartToolStripMenuItem Then
                            Call OpenUnassignedStripChart()
                        End If
                    End If
            End Select
        End If
    End Sub

    ''' <summary>
    ''' Lays children out row by row, with numRows taken from the item's Tag ("2" to "4"). Windows
    ''' per row is count / numRows, at least 1, and a row ends once that many are placed. Example: 5
    ''' windows in 2 rows gives 2.5 per row, so rows of 3 and 2. 3 windows in 4 rows gives one per
    ''' row. Each row is as tall as its tallest window.
    ''' </summary>
    Private Sub ArrangeChildrenIn_N_Rows(ByVal sender As Object, ByVal e As EventArgs) _
        Handles mnu2Rows.Click, mnu3Rows.Click, mnu4Rows.Click
        Dim numRows As Integer = CType(CType(sender, ToolStripMenuItem).Tag, Integer)
        If Me.MdiChildren.Count > 0 Then
            Dim r As Integer = 0
            Dim perRow As Single = CSng(Me.MdiChildren.Count) / numRows
            Dim countPerRow As Integer = 0
            Dim verticalLocation As Integer = Me.ClientRectangle.Top
            Dim rowheight As Integer = 0
            If perRow <= 1 Then perRow = 1
            'Arrange all child windows in rows
            For Each fm As Form In Me.MdiChildren
                fm.Location = New Point(r, verticalLocation)
                'change the width and/or the height
                r = r + fm.Width
                countPerRow += 1
                rowheight = IIf(rowheight > fm.Height, rowheight, fm.Height)
                If countPerRow >= perRow Then
                    verticalLocation += rowheight
                    rowheight = 0
                    r = 0
                    countPerRow = 0
                End If
            Next
        End If
    End Sub
    ''' <summary>
    ''' Lays visible children out in numCols columns of at most Ceiling(count / numCols) windows.
    ''' Example: 5 windows in 2 columns gives columns of 3 and 2. Maximized windows are restored
    ''' first. Hidden or minimized windows are skipped but still counted in the column size. Each
    ''' column is as wide as its widest window.
    ''' </summary>
    Private Sub ArrangeChildrenIn_N_Columns(ByVal sender As Object, ByVal e As EventArgs) _
        Handles mnu2Columns.Click, mnu3Columns.Click, mnu4Columns.Click
            Dim numCols As Integer = CType(CType(sender, ToolStripMenuItem).Tag, Integer)
            Dim perCol As Double = Math.Ceiling(Me.MdiChildren.Count / numCols)
            Dim h As Integer = 0
            Dim v As Integer = 0
            Dim c As Integer = 0
            Dim maxWidth As Integer = 0
            'Arrange all child windows in columns
            For Each fm As Form In Me.MdiChildren
                If fm.WindowState = Windows.Forms.FormWindowState.Maximized Then fm.WindowState = Windows.Forms.FormWindowState.Normal
                If fm.Visible And fm.WindowState = Windows.Forms.FormWindowState.Normal Then
                    c += 1
                    If c > perCol Then
                        c = 1
                        h = h + maxWidth
                        maxWidth = 0
                        v = 0
                    End If
                    fm.Location = New Point(h, v)
                    v = v + fm.Height
                    If fm.Width > maxWidth Then maxWidth = fm.Width
                End If
            Next
            Return
    End Sub

    Private Sub ToolStripButton7_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripButton7.Click
        'Show the about box.
        frmAboutBox.ShowDialog()
    End Sub

    Private Sub pg_PropertyValueChanged(ByVal s As Object, ByVal e As PropertyValueChangedEventArgs) Handles pg.PropertyValueChanged
    End Sub

    Private Sub ToolStripButton2_Click_1(ByVal sender As Object, ByVal e As EventArgs) Handles ToolStripButton2.Click
        For Each tn As TreeNode In tvDeviceList.Nodes
            For Each sn As TreeNode In tn.Nodes

            Next
        Next
    End Sub
    ''' <summary>
    ''' Refreshes, then always expands the side panel, even when the refresh changed nothing.
    ''' </summary>
    Private Sub ifcSICL_DeviceAddedOrRemoved() Handles ifcSICL.DeviceAddedOrRemoved
        RefreshDeviceList()
        exsSensors.Expanded = True
    End Sub

    ''' <summary>
    ''' Right click selects the node first, so the context menu items act on it. The menu opens at
    ''' the node's centre.
    ''' </summary>
    Private Sub tvDeviceList_NodeMouseClick(ByVal sender As System.Object, ByVal e As System.Windows.Forms.TreeNodeMouseClickEventArgs) Handles tvDeviceList.NodeMouseClick
        If e.Button = MouseButtons.Right Then
            tvDeviceList.SelectedNode = e.Node
            cmsOpenCloseSensor.Show(tvDeviceList.PointToScreen(New Point(CInt(e.Node.Bounds.Left + e.Node.Bounds.Width / 2), CInt(e.Node.Bounds.Top + e.Node.Bounds.Height / 2))))
        End If
    End Sub

    ''' <summary>
    ''' For a root, this reuses the Ctrl+C path of tvDeviceList_KeyDown with a synthetic key event.
    ''' For a child, it copies only that node's text.
    ''' </summary>
    Private Sub mnuCopySelected_tvDeviceListItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuCopySelected_tvDeviceListItem.Click
        'Copy to the clipboard the string data in the tvDeviceList object
        If tvDeviceList.SelectedNode IsNot Nothing Then
            System.Windows.Forms.Clipboard.Clear()
            'what is being copied - the whole sensor node (if the node is the top
            'level) or just the node?  It depends on whther the node has
            'a parent or not.
            If IsNothing(tvDeviceList.SelectedNode.Parent) Then
                Dim e2 As KeyEventArgs = New KeyEventArgs(Keys.C Or Keys.Control)
                tvDeviceList_KeyDown(Nothing, e2)
            Else
                System.Windows.Forms.Clipboard.SetText(tvDeviceList.SelectedNode.Text)
            End If
        End If
    End Sub

    Private ws_devpath As String
    Private ws_lclCmd As String
    Private ws_lclBytesSent As Integer
    Private ws_rtnVal As Boolean

    Private rs_devPath As String
    Private rs_lclBuf As String
    Private rs_lclBufLen As Integer
    Private rs_lclReason As Integer
    Private rs_lclBytesReceived As Integer
    Private rs_rtnVal As Boolean

    ''' <summary>
    ''' Buffer length for replies read by WriteRead_Safe.
    ''' </summary>
    Private Const MAX_BUFFER_SIZE As Integer = 65535

    Private writeRead_Safe_Lock As Object = New Object

    ''' <summary>
    ''' Runs on a worker thread started by Write_Safe or WriteRead_Safe. Its inputs and result
    ''' travel through the ws_ fields because a ThreadStart delegate takes no arguments.
    ''' </summary>
    Private Sub IFCSICL_IWRITE_SAFE()
        ws_rtnVal = ifcSICL.iwrite_path(ws_devpath, ws_lclCmd, ws_lclCmd.Length, 0, ws_lclBytesSent)
    End Sub
    ''' <summary>
    ''' Read counterpart of IFCSICL_IWRITE_SAFE. It fills rs_lclBuf and rs_rtnVal through the rs_
    ''' fields, which WriteRead_Safe reads back after the join.
    ''' </summary>
    Private Sub IFCSICL_IREAD_SAFE()
        rs_rtnVal = ifcSICL.iread_path(rs_devPath, rs_lclBuf, rs_lclBufLen, rs_lclReason, rs_lclBytesReceived)
    End Sub
    ''' <summary>
    ''' Writes one command with a bounded wait. Each attempt gets its own thread and a one second
    ''' Join. An attempt that has not finished is aborted and a new one started, up to
    ''' MAXIMUM_BOOT_UP_SECONDS attempts. A stalled device therefore holds the caller for about 12
    ''' seconds at most. The result is True on every path; the driver's own result is left in
    ''' ws_rtnVal.
    ''' </summary>
    Public Function Write_Safe(ByVal devPath As String, ByVal lclCmd As String) As Boolean
        Dim mt As String = New String(Chr(0), MAX_BUFFER_SIZE)
        Dim bytesSent As Integer

        'SyncLock ensures that one and only one can be in the execution path at a time
        SyncLock writeRead_Safe_Lock
            ws_devpath = devPath
            ws_lclBytesSent = bytesSent
            ws_lclCmd = lclCmd

            Dim safeClose As Thread
            For startUpSec As Integer = 1 To MAXIMUM_BOOT_UP_SECONDS
                safeClose = New Thread(AddressOf IFCSICL_IWRITE_SAFE)
                safeClose.Start()
                ' Join returns True only when the worker finished within 1000 ms, and that ends
                ' the retries.
                If safeClose.Join(1000) = True Then Exit For
                Try
                    ' Any exception from Abort is ignored, and the loop goes on to the next
                    ' attempt.
                    safeClose.Abort()
                Catch e As Exception
                    'do nothing
                End Try
                safeClose = Nothing
            Next
            safeClose = Nothing

            Return True
        End SyncLock
    End Function
    ''' <summary>
    ''' Writes lclCmd, then reads the reply. Each step uses the same scheme as Write_Safe: one
    ''' second per attempt, up to MAXIMUM_BOOT_UP_SECONDS attempts. A silent device can therefore
    ''' block the caller for about 24 seconds. Returns True and sets lclRtnStr only when the reply
    ''' is not empty after the NUL padding is removed. Otherwise lclRtnStr keeps the value the
    ''' caller passed.
    ''' </summary>
    Public Function WriteRead_Safe(ByVal devPath As String, ByVal lclCmd As String, ByRef lclRtnStr As String) As Boolean
        ' 65535 NUL characters. The driver reads into this buffer, and unused positions stay NUL.
        Dim lclBuf As String = New String(Chr(0), MAX_BUFFER_SIZE)
        Dim lclBufLen As Integer = MAX_BUFFER_SIZE
        Dim lclReason As Short = 0
        Dim lclBytesReceived As Integer = 0
        Dim bytesSent As Integer
        Dim retVal As Boolean = False

        'SyncLock ensures that one and only one can be in the execution path at a time
        SyncLock writeRead_Safe_Lock
            ws_devpath = devPath
            ws_lclBytesSent = bytesSent
            ws_lclCmd = lclCmd

            Dim safeClose As Thread
            For startUpSec As Integer = 1 To MAXIMUM_BOOT_UP_SECONDS
                safeClose = New Thread(AddressOf IFCSICL_IWRITE_SAFE)
                safeClose.Start()
                If safeClose.Join(1000) = True Then Exit For
                Try
                    safeClose.Abort()
                Catch e As Exception
                    'do nothing
                End Try
                safeClose = Nothing
            Next
            safeClose = Nothing

            rs_devPath = devPath
            ' rs_lclBuf starts as the NUL buffer. If every read attempt times out, the trimmed
            ' reply is empty and the function returns False.
            rs_lclBuf = lclBuf
            rs_lclBufLen = lclBufLen
            rs_lclReason = lclReason
            rs_lclBytesReceived = lclBytesReceived

            Dim rdsafe_close As Thread
            For startUpSec As Integer = 1 To MAXIMUM_BOOT_UP_SECONDS
                rdsafe_close = New Thread(AddressOf IFCSICL_IREAD_SAFE)
                rdsafe_close.Start()
                If rdsafe_close.Join(1000) = True Then Exit For
                Try
                    rdsafe_close.Abort()
                Catch e As Exception
                    'do nothing
                End Try
                rdsafe_close = Nothing
            Next
            rdsafe_close = Nothing

            ' Trim(Chr(0)) strips padding at both ends only. Example: "abc" followed by 65532 NULs
            ' becomes "ABC" after ToUpper.
            If rs_lclBuf.Trim(Chr(0)).Length > 0 Then
                lclRtnStr = rs_lclBuf.Trim(Chr(0)).ToUpper
                retVal = lclRtnStr.Length > 0
            End If
            Return retVal
        End SyncLock
    End Function
    ''' <summary>
    ''' Asks the sensor at snsrNode.Nodes(3), the device path, for its firmware version. snsrNode
    ''' must be a sensor root with at least four children. Returns False when the version query gets
    ''' no reply or when IsFWOld rejects the reply.
    ''' </summary>
    Private Function FW_Ok(ByVal snsrNode As TreeNode) As Boolean
        Dim retVal As Boolean
        Dim rtnStr As String = ""
        Dim cmd As String = "SERV:VERS:SYST?"
        Dim devPath As String
        devPath = snsrNode.Nodes(3).Text
        ' DCL is written before the version query, and its outcome is not checked.
        Me.Write_Safe(devPath, "DCL")
        If Me.WriteRead_Safe(devPath, cmd, rtnStr) Then
            retVal = Not IsFWOld(rtnStr)
        Else
            retVal = False
        End If

        Return retVal
    End Function

    ''' <summary>
    ''' Requires lblPropertyGridSelectedObjectName, which exists only after frmMain_Shown has found
    ''' the PropertyGrid ToolStrip.
    ''' </summary>
    Friend Sub PropertyPageObjectName(ByVal txt As String)
        lblPropertyGridSelectedObjectName.Text = txt
    End Sub
    Private Sub lblPropertyGridSelectedObjectName_VisibleChanged(ByVal sender As Object, ByVal e As EventArgs) Handles lblPropertyGridSelectedObjectName.VisibleChanged
    End Sub

    Private Sub pg_HelpRequested(ByVal sender As Object, ByVal hlpevent As System.Windows.Forms.HelpEventArgs) Handles pg.HelpRequested
        Try
            If Not IsNothing(pg.SelectedGridItem) Then
            End If
        Catch ex As Exception
        End Try
    End Sub

    Private Sub pg_MouseClick(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles pg.MouseClick
    End Sub

    ''' <summary>
    ''' Opens a simulated sensor window and adds a root in the same four-child layout, with index -1
    ''' and device index 0. The root gets no Tag, so the next successful RefreshDeviceList removes
    ''' it unless ifcSICL reports a device with the same serial.
    ''' </summary>
    Private Sub SimulatedSensorToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SimulatedSensorToolStripMenuItem.Click
        'Create a new simulated sensor form and add root node and subnodes to 
        'make the sensor visible via the treeview
        Dim simSensor As New frmSimSensor
        simSensor.MdiParent = Me

        Dim nd0 As CustomTreeNode
        nd0 = New CustomTreeNode(SENSOR_NAME_PREFIX + simSensor.SetSN())
        nd0.ToolTipText = SNSR_TT_NAME
        Me.tvDeviceList.Nodes.Add(nd0)

        nd0.Nodes.Add(CStr(-1)).ToolTipText = Globals.NODE_STRINGS(0)
        nd0.Nodes.Add(simSensor.SetSN).ToolTipText = Globals.NODE_STRINGS(1)
        nd0.Nodes.Add((0).ToString()).ToolTipText = Globals.NODE_STRINGS(2)
        nd0.Nodes.Add(simSensor.devPath).ToolTipText = Globals.NODE_STRINGS(3)
        ' Shown (raised inside Show under Mono) needs the serial from SetSN and clears devPath
        simSensor.Show()

    End Sub

    Private Sub mnuExit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuExit.Click
        Me.Close()
    End Sub

    Private Sub mnuColors_Click(ByVal sender As Object, ByVal e As EventArgs)
        If sender Is mnuColors Then
            mnuDefaultBackground.Checked = False
            mnuColors.Checked = True
        Else
            mnuDefaultBackground.Checked = True
            mnuColors.Checked = False
        End If
        Me.Refresh()
    End Sub
    Private Sub SetBackgroundImage(ByVal sender As Object, ByVal e As EventArgs)
    End Sub

    Private showBackgroundImage As Boolean = True

    Private colorSwatch As Bitmap
    ''' <summary>
    ''' The swatch is rebuilt from ColorDialog1.Color even when the dialog is cancelled, in which
    ''' case it shows the last accepted color. The background changes at once only in Custom mode;
    ''' otherwise the color is kept for later.
    ''' </summary>
    Private Sub mnuColor1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuColors.Click
        If Not IsNothing(colorSwatch) Then colorSwatch.Dispose()
        If ColorDialog1.ShowDialog = DialogResult.OK Then
            customColor = ColorDialog1.Color
            If mnuSelectedBackgroundColor.Checked Then
                Me.BackColor = ColorDialog1.Color
            End If
        End If
        colorSwatch = New Bitmap(16, 16)
        For i As Integer = 0 To 15
            For j As Integer = 0 To 15
                colorSwatch.SetPixel(i, j, ColorDialog1.Color)
            Next
            mnuColors.Image = System.Drawing.Icon.FromHandle(colorSwatch.GetHicon).ToBitmap
        Next
        Me.Refresh()
    End Sub

    Private customColor As Color = System.Drawing.Color.FromKnownColor(Drawing.KnownColor.AppWorkspace)

    ''' <summary>
    ''' For Custom mode, picks the image from the checked image item; for Application default, picks
    ''' image #1. In System mode, or in Custom mode with None checked, _theBackgroundImage is left
    ''' as it is, and showBackgroundImage decides whether it is drawn.
    ''' </summary>
    Private Sub SelectCustomImage()
        'Decide on the background image that is most appropriate for the backgroound color selectd
        If mnuSelectedBackgroundColor.Checked Then
            If mnuBackgroundIsNone.Checked Then
                mnuBackgroundIsNone.Checked = True
            ElseIf mnuBackground_1.Checked Then
                If mnuSelectedBackgroundColor.Checked Then
                    Me._theBackgroundImage = My.Resources.SC_For_Black
                End If
            ElseIf mnuBackground_2.Checked Then
                If mnuSelectedBackgroundColor.Checked Then
                    Me._theBackgroundImage = My.Resources.F4_ForuseagainstDarkBackground_1
                End If
            ElseIf mnuBackground_3.Checked Then
                If mnuSelectedBackgroundColor.Checked Then
                    Me._theBackgroundImage = My.Resources.For_White_64
                End If
            End If
        ElseIf mnuDefaultBackground.Checked Then
            Me._theBackgroundImage = My.Resources.SC_For_Black
        End If
    End Sub

    ''' <summary>
    ''' Keeps exactly one image item checked. The image is drawn in Application default mode, or in
    ''' Custom mode when an image other than None is checked, and never in System mode.
    ''' </summary>
    Private Sub SetBackgroundImage_New(ByVal sender As Object, ByVal e As EventArgs) Handles mnuBackgroundIsNone.Click, mnuBackground_1.Click, _
        mnuBackground_2.Click, mnuBackground_3.Click

        'Turn all check marks off
        mnuBackgroundIsNone.Checked = False
        mnuBackground_1.Checked = False
        mnuBackground_2.Checked = False
        mnuBackground_3.Checked = False

        'Match the incoming "sender" to the object (object to object matching) and set the check
        'appropriately
        Select Case sender.GetHashCode
            Case mnuBackgroundIsNone.GetHashCode
                mnuBackgroundIsNone.Checked = True
            Case mnuBackground_1.GetHashCode
                mnuBackground_1.Checked = True
            Case mnuBackground_2.GetHashCode
                mnuBackground_2.Checked = True
            Case mnuBackground_3.GetHashCode
                mnuBackground_3.Checked = True
        End Select

        'Ensure the background image to draw is as the operator selected
        Call SelectCustomImage()

        'Show (or dont show) the background image as requested
        showBackgroundImage = (Not mnuBackgroundIsNone.Checked And mnuSelectedBackgroundColor.Checked) Or mnuDefaultBackground.Checked

        Me.Refresh()
    End Sub

    ''' <summary>
    ''' Keeps exactly one of the three mode items checked. System uses the AppWorkspace color with
    ''' no image. Application default uses DEFAULT_BACKGROUND_COLOR with image #1. Custom uses
    ''' customColor with the checked image, unless None is checked.
    ''' </summary>
    Private Sub SetupBackground(ByVal sender As Object, ByVal e As EventArgs) Handles _
        mnuSystemDefaultBackground.Click, mnuDefaultBackground.Click, mnuSelectedBackgroundColor.Click
        Static runOnce As Boolean
        'Prepare the form for the custom color
        If Not runOnce Then
            For Each ctl As Control In Me.Controls
                If TypeOf ctl Is MdiClient Then
                    AddHandler ctl.Paint, AddressOf MDIControlPaint
                    AddHandler ctl.Resize, AddressOf MDIPaintOnResize
                    ctl.BackgroundImage = Me.Icon.ToBitmap
                    ctl.BackgroundImageLayout = ImageLayout.Tile
                End If
            Next
            runOnce = True
        End If

        'Turn all check marks off
        mnuSystemDefaultBackground.Checked = False
        mnuDefaultBackground.Checked = False
        mnuSelectedBackgroundColor.Checked = False

        'Match the incoming "sender" to the object (object to object matching) and set the check
        'appropriately
        Select Case sender.GetHashCode
            Case mnuSystemDefaultBackground.GetHashCode
                mnuSystemDefaultBackground.Checked = True
                Me.showBackgroundImage = False
                Me.BackColor = System.Drawing.Color.FromKnownColor(Drawing.KnownColor.AppWorkspace)
            Case mnuDefaultBackground.GetHashCode
                mnuDefaultBackground.Checked = True
                Me.BackColor = DEFAULT_BACKGROUND_COLOR
                Me._theBackgroundImage = My.Resources.SC_For_Black
                Me.showBackgroundImage = True
            Case mnuSelectedBackgroundColor.GetHashCode
                mnuSelectedBackgroundColor.Checked = True
                Me.BackColor = customColor
                Me.showBackgroundImage = Not mnuBackgroundIsNone.Checked
                Call SelectCustomImage()
        End Select

        Me.Refresh()
    End Sub

    ''' <summary>
    ''' Saved immediately, unlike the background choices, which are saved on close.
    ''' </summary>
    Private Sub mnuSuppressStartupNotifications_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuSuppressStartupNotifications.Click
        My.Settings.MAIN_SUPRESS_STARTUP_NOTICES = mnuSuppressStartupNotifications.Checked
        My.Settings.Save()
    End Sub

    ''' <summary>
    ''' Same toggle as clicking the exsSensors bar.
    ''' </summary>
    Private Sub mnuSettings_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuSettings.Click
        Me.exsSensors.Expanded = Not exsSensors.Expanded
    End Sub

End Class
