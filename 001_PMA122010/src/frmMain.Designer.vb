<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmMain
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmMain))
        Me.tsMain = New System.Windows.Forms.ToolStrip()
        Me.mnuFile = New System.Windows.Forms.ToolStripDropDownButton()
        Me.mnuExit = New System.Windows.Forms.ToolStripMenuItem()
        Me.cmdCascadeWindows = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripSeparator1 = New System.Windows.Forms.ToolStripSeparator()
        Me.cmdTileWindowsVertically = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripSeparator3 = New System.Windows.Forms.ToolStripSeparator()
        Me.cmdTileWindowsHorizontally = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripSeparator4 = New System.Windows.Forms.ToolStripSeparator()
        Me.ToolStripButton5 = New System.Windows.Forms.ToolStripSplitButton()
        Me.mnu2Rows = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnu3Rows = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnu4Rows = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator5 = New System.Windows.Forms.ToolStripSeparator()
        Me.ToolStripButton6 = New System.Windows.Forms.ToolStripSplitButton()
        Me.mnu2Columns = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnu3Columns = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnu4Columns = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator6 = New System.Windows.Forms.ToolStripSeparator()
        Me.mnuSettings = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripButton1 = New System.Windows.Forms.ToolStripSeparator()
        Me.ToolStripDropDownButton1 = New System.Windows.Forms.ToolStripDropDownButton()
        Me.BackgroundToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuSystemDefaultBackground = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuDefaultBackground = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuSelectedBackgroundColor = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem10 = New System.Windows.Forms.ToolStripSeparator()
        Me.mnuColors = New System.Windows.Forms.ToolStripMenuItem()
        Me.BackgroundImageToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuBackgroundIsNone = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuBackground_1 = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuBackground_2 = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuBackground_3 = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem7 = New System.Windows.Forms.ToolStripSeparator()
        Me.ToolStripMenuItem6 = New System.Windows.Forms.ToolStripSeparator()
        Me.mnuCascade = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuTileVertically = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuTileHorizontally = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem2 = New System.Windows.Forms.ToolStripSeparator()
        Me.mnuSelectAllSensorsDoNotAsk = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem8 = New System.Windows.Forms.ToolStripSeparator()
        Me.mnuSuppressStartupNotifications = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator7 = New System.Windows.Forms.ToolStripSeparator()
        Me.ToolStripButton7 = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripButton2 = New System.Windows.Forms.ToolStripButton()
        Me.pg = New System.Windows.Forms.PropertyGrid()
        Me.ToolStrip2 = New System.Windows.Forms.ToolStrip()
        Me.cmdRefreshList = New System.Windows.Forms.ToolStripButton()
        Me.cmdNewObject = New System.Windows.Forms.ToolStripDropDownButton()
        Me.mnuNewSensorWindow = New System.Windows.Forms.ToolStripMenuItem()
        Me.CloseSensorToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem1 = New System.Windows.Forms.ToolStripSeparator()
        Me.TabularListToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.MeasurementWindowToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.GaugeToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.StripChartToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem5 = New System.Windows.Forms.ToolStripSeparator()
        Me.SimulatedSensorToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.tvDeviceList = New System.Windows.Forms.TreeView()
        Me.imgList = New System.Windows.Forms.ImageList(Me.components)
        Me.tt = New System.Windows.Forms.ToolTip(Me.components)
        Me.exsSensors = New DevComponents.DotNetBar.ExpandableSplitter()
        Me.pnlMain = New System.Windows.Forms.Panel()
        Me.ExpandablePanel2 = New DevComponents.DotNetBar.ExpandablePanel()
        Me.ExpandableSplitter1 = New DevComponents.DotNetBar.ExpandableSplitter()
        Me.expnlSensors = New DevComponents.DotNetBar.ExpandablePanel()
        Me.tmrRunOnce = New System.Windows.Forms.Timer(Me.components)
        Me.cmsOpenCloseSensor = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.OpenSelectedSensorToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem3 = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem4 = New System.Windows.Forms.ToolStripSeparator()
        Me.mnuCopySelected_tvDeviceListItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.tmrFinalRefresh = New System.Windows.Forms.Timer(Me.components)
        Me.ColorDialog1 = New System.Windows.Forms.ColorDialog()
        Me.tsMain.SuspendLayout()
        Me.ToolStrip2.SuspendLayout()
        Me.pnlMain.SuspendLayout()
        Me.ExpandablePanel2.SuspendLayout()
        Me.expnlSensors.SuspendLayout()
        Me.cmsOpenCloseSensor.SuspendLayout()
        Me.SuspendLayout()
        '
        'tsMain
        '
        Me.tsMain.BackColor = System.Drawing.SystemColors.Control
        Me.tsMain.GripStyle = System.Windows.Forms.ToolStripGripStyle.Hidden
        Me.tsMain.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuFile, Me.cmdCascadeWindows, Me.ToolStripSeparator1, Me.cmdTileWindowsVertically, Me.ToolStripSeparator3, Me.cmdTileWindowsHorizontally, Me.ToolStripSeparator4, Me.ToolStripButton5, Me.ToolStripSeparator5, Me.ToolStripButton6, Me.ToolStripSeparator6, Me.mnuSettings, Me.ToolStripButton1, Me.ToolStripDropDownButton1, Me.ToolStripSeparator7, Me.ToolStripButton7, Me.ToolStripButton2})
        Me.tsMain.Location = New System.Drawing.Point(0, 0)
        Me.tsMain.Name = "tsMain"
        Me.tsMain.Size = New System.Drawing.Size(1150, 25)
        Me.tsMain.TabIndex = 1
        Me.tsMain.Text = "ToolStrip1"
        '
        'mnuFile
        '
        Me.mnuFile.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.mnuFile.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuExit})
        Me.mnuFile.Image = CType(resources.GetObject("mnuFile.Image"), System.Drawing.Image)
        Me.mnuFile.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.mnuFile.Name = "mnuFile"
        Me.mnuFile.Size = New System.Drawing.Size(38, 22)
        Me.mnuFile.Text = "File"
        Me.mnuFile.TextImageRelation = System.Windows.Forms.TextImageRelation.TextBeforeImage
        Me.mnuFile.ToolTipText = "File - exit the application"
        '
        'mnuExit
        '
        Me.mnuExit.Name = "mnuExit"
        Me.mnuExit.Size = New System.Drawing.Size(93, 22)
        Me.mnuExit.Text = "Exit"
        Me.mnuExit.ToolTipText = "Exit the application"
        '
        'cmdCascadeWindows
        '
        Me.cmdCascadeWindows.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.cmdCascadeWindows.Image = CType(resources.GetObject("cmdCascadeWindows.Image"), System.Drawing.Image)
        Me.cmdCascadeWindows.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.cmdCascadeWindows.Name = "cmdCascadeWindows"
        Me.cmdCascadeWindows.Size = New System.Drawing.Size(23, 22)
        Me.cmdCascadeWindows.Text = "Cascade Windows"
        Me.cmdCascadeWindows.Visible = False
        '
        'ToolStripSeparator1
        '
        Me.ToolStripSeparator1.Name = "ToolStripSeparator1"
        Me.ToolStripSeparator1.Size = New System.Drawing.Size(6, 25)
        Me.ToolStripSeparator1.Visible = False
        '
        'cmdTileWindowsVertically
        '
        Me.cmdTileWindowsVertically.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.cmdTileWindowsVertically.Image = CType(resources.GetObject("cmdTileWindowsVertically.Image"), System.Drawing.Image)
        Me.cmdTileWindowsVertically.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.cmdTileWindowsVertically.Name = "cmdTileWindowsVertically"
        Me.cmdTileWindowsVertically.Size = New System.Drawing.Size(23, 22)
        Me.cmdTileWindowsVertically.Text = "Tile Windows Vertically"
        Me.cmdTileWindowsVertically.Visible = False
        '
        'ToolStripSeparator3
        '
        Me.ToolStripSeparator3.Name = "ToolStripSeparator3"
        Me.ToolStripSeparator3.Size = New System.Drawing.Size(6, 25)
        Me.ToolStripSeparator3.Visible = False
        '
        'cmdTileWindowsHorizontally
        '
        Me.cmdTileWindowsHorizontally.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.cmdTileWindowsHorizontally.Image = CType(resources.GetObject("cmdTileWindowsHorizontally.Image"), System.Drawing.Image)
        Me.cmdTileWindowsHorizontally.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.cmdTileWindowsHorizontally.Name = "cmdTileWindowsHorizontally"
        Me.cmdTileWindowsHorizontally.Size = New System.Drawing.Size(23, 22)
        Me.cmdTileWindowsHorizontally.Text = "Tile Windows Horizontally"
        Me.cmdTileWindowsHorizontally.Visible = False
        '
        'ToolStripSeparator4
        '
        Me.ToolStripSeparator4.Name = "ToolStripSeparator4"
        Me.ToolStripSeparator4.Size = New System.Drawing.Size(6, 25)
        Me.ToolStripSeparator4.Visible = False
        '
        'ToolStripButton5
        '
        Me.ToolStripButton5.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.ToolStripButton5.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnu2Rows, Me.mnu3Rows, Me.mnu4Rows})
        Me.ToolStripButton5.Image = CType(resources.GetObject("ToolStripButton5.Image"), System.Drawing.Image)
        Me.ToolStripButton5.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.ToolStripButton5.Name = "ToolStripButton5"
        Me.ToolStripButton5.Size = New System.Drawing.Size(32, 22)
        Me.ToolStripButton5.Text = "Arrange in 2-4 rows"
        Me.ToolStripButton5.ToolTipText = "Arrange child windows in rows"
        Me.ToolStripButton5.Visible = False
        '
        'mnu2Rows
        '
        Me.mnu2Rows.Name = "mnu2Rows"
        Me.mnu2Rows.Size = New System.Drawing.Size(111, 22)
        Me.mnu2Rows.Tag = "2"
        Me.mnu2Rows.Text = "2 Rows"
        Me.mnu2Rows.ToolTipText = "Arrange windows in 2 rows"
        '
        'mnu3Rows
        '
        Me.mnu3Rows.Name = "mnu3Rows"
        Me.mnu3Rows.Size = New System.Drawing.Size(111, 22)
        Me.mnu3Rows.Tag = "3"
        Me.mnu3Rows.Text = "3 Rows"
        Me.mnu3Rows.ToolTipText = "Arrange windows in 3 rows"
        '
        'mnu4Rows
        '
        Me.mnu4Rows.Name = "mnu4Rows"
        Me.mnu4Rows.Size = New System.Drawing.Size(111, 22)
        Me.mnu4Rows.Tag = "4"
        Me.mnu4Rows.Text = "4 Rows"
        Me.mnu4Rows.ToolTipText = "Arrange windows in 4 rows"
        '
        'ToolStripSeparator5
        '
        Me.ToolStripSeparator5.Name = "ToolStripSeparator5"
        Me.ToolStripSeparator5.Size = New System.Drawing.Size(6, 25)
        Me.ToolStripSeparator5.Visible = False
        '
        'ToolStripButton6
        '
        Me.ToolStripButton6.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.ToolStripButton6.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnu2Columns, Me.mnu3Columns, Me.mnu4Columns})
        Me.ToolStripButton6.Image = CType(resources.GetObject("ToolStripButton6.Image"), System.Drawing.Image)
        Me.ToolStripButton6.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.ToolStripButton6.Name = "ToolStripButton6"
        Me.ToolStripButton6.Size = New System.Drawing.Size(32, 22)
        Me.ToolStripButton6.Text = "Arrange in 2-4 columns"
        Me.ToolStripButton6.ToolTipText = "Arrange child windows in columns"
        Me.ToolStripButton6.Visible = False
        '
        'mnu2Columns
        '
        Me.mnu2Columns.Name = "mnu2Columns"
        Me.mnu2Columns.Size = New System.Drawing.Size(131, 22)
        Me.mnu2Columns.Tag = "2"
        Me.mnu2Columns.Text = "2 Columns"
        Me.mnu2Columns.ToolTipText = "Arrange windows in 2 columns"
        '
        'mnu3Columns
        '
        Me.mnu3Columns.Name = "mnu3Columns"
        Me.mnu3Columns.Size = New System.Drawing.Size(131, 22)
        Me.mnu3Columns.Tag = "3"
        Me.mnu3Columns.Text = "3 Columns"
        Me.mnu3Columns.ToolTipText = "Arrange windows in 3 columns"
        '
        'mnu4Columns
        '
        Me.mnu4Columns.Name = "mnu4Columns"
        Me.mnu4Columns.Size = New System.Drawing.Size(131, 22)
        Me.mnu4Columns.Tag = "4"
        Me.mnu4Columns.Text = "4 Columns"
        Me.mnu4Columns.ToolTipText = "Arrange windows in 4 columns"
        '
        'ToolStripSeparator6
        '
        Me.ToolStripSeparator6.Name = "ToolStripSeparator6"
        Me.ToolStripSeparator6.Size = New System.Drawing.Size(6, 25)
        '
        'mnuSettings
        '
        Me.mnuSettings.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.mnuSettings.Image = CType(resources.GetObject("mnuSettings.Image"), System.Drawing.Image)
        Me.mnuSettings.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.mnuSettings.Name = "mnuSettings"
        Me.mnuSettings.Size = New System.Drawing.Size(108, 22)
        Me.mnuSettings.Text = "Sensors && settings"
        Me.mnuSettings.ToolTipText = "Show/hide sensors settings in side panel"
        '
        'ToolStripButton1
        '
        Me.ToolStripButton1.Name = "ToolStripButton1"
        Me.ToolStripButton1.Size = New System.Drawing.Size(6, 25)
        '
        'ToolStripDropDownButton1
        '
        Me.ToolStripDropDownButton1.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.ToolStripDropDownButton1.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.BackgroundToolStripMenuItem, Me.ToolStripMenuItem6, Me.mnuCascade, Me.mnuTileVertically, Me.mnuTileHorizontally, Me.ToolStripMenuItem2, Me.mnuSelectAllSensorsDoNotAsk, Me.ToolStripMenuItem8, Me.mnuSuppressStartupNotifications})
        Me.ToolStripDropDownButton1.Image = CType(resources.GetObject("ToolStripDropDownButton1.Image"), System.Drawing.Image)
        Me.ToolStripDropDownButton1.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.ToolStripDropDownButton1.Name = "ToolStripDropDownButton1"
        Me.ToolStripDropDownButton1.Size = New System.Drawing.Size(69, 22)
        Me.ToolStripDropDownButton1.Text = "Windows"
        Me.ToolStripDropDownButton1.ToolTipText = "Arrange windows, set background and startup preferences"
        '
        'BackgroundToolStripMenuItem
        '
        Me.BackgroundToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuSystemDefaultBackground, Me.mnuDefaultBackground, Me.mnuSelectedBackgroundColor, Me.ToolStripMenuItem10, Me.mnuColors, Me.BackgroundImageToolStripMenuItem, Me.ToolStripMenuItem7})
        Me.BackgroundToolStripMenuItem.Name = "BackgroundToolStripMenuItem"
        Me.BackgroundToolStripMenuItem.Size = New System.Drawing.Size(230, 22)
        Me.BackgroundToolStripMenuItem.Text = "Background"
        Me.BackgroundToolStripMenuItem.ToolTipText = "Set background image and color preferences"
        '
        'mnuSystemDefaultBackground
        '
        Me.mnuSystemDefaultBackground.Name = "mnuSystemDefaultBackground"
        Me.mnuSystemDefaultBackground.Size = New System.Drawing.Size(219, 22)
        Me.mnuSystemDefaultBackground.Text = "Windows or system default"
        Me.mnuSystemDefaultBackground.ToolTipText = "Selects a solid background using the System.AppWorksapce color - usually gray"
        '
        'mnuDefaultBackground
        '
        Me.mnuDefaultBackground.Checked = True
        Me.mnuDefaultBackground.CheckState = System.Windows.Forms.CheckState.Checked
        Me.mnuDefaultBackground.Name = "mnuDefaultBackground"
        Me.mnuDefaultBackground.Size = New System.Drawing.Size(219, 22)
        Me.mnuDefaultBackground.Text = "Application default"
        Me.mnuDefaultBackground.ToolTipText = "Selects a gray background with a lighter colored Smith chart"
        '
        'mnuSelectedBackgroundColor
        '
        Me.mnuSelectedBackgroundColor.Name = "mnuSelectedBackgroundColor"
        Me.mnuSelectedBackgroundColor.Size = New System.Drawing.Size(219, 22)
        Me.mnuSelectedBackgroundColor.Text = "Custom"
        Me.mnuSelectedBackgroundColor.ToolTipText = "Selects the custom color and custom background image"
        '
        'ToolStripMenuItem10
        '
        Me.ToolStripMenuItem10.Name = "ToolStripMenuItem10"
        Me.ToolStripMenuItem10.Size = New System.Drawing.Size(216, 6)
        '
        'mnuColors
        '
        Me.mnuColors.Name = "mnuColors"
        Me.mnuColors.Size = New System.Drawing.Size(219, 22)
        Me.mnuColors.Text = "Custom Color"
        Me.mnuColors.ToolTipText = "Used to set the custom color background"
        '
        'BackgroundImageToolStripMenuItem
        '
        Me.BackgroundImageToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuBackgroundIsNone, Me.mnuBackground_1, Me.mnuBackground_2, Me.mnuBackground_3})
        Me.BackgroundImageToolStripMenuItem.Name = "BackgroundImageToolStripMenuItem"
        Me.BackgroundImageToolStripMenuItem.Size = New System.Drawing.Size(219, 22)
        Me.BackgroundImageToolStripMenuItem.Text = "Custom Background image"
        Me.BackgroundImageToolStripMenuItem.ToolTipText = "Used to select a custom (or no) image"
        '
        'mnuBackgroundIsNone
        '
        Me.mnuBackgroundIsNone.Name = "mnuBackgroundIsNone"
        Me.mnuBackgroundIsNone.Size = New System.Drawing.Size(201, 22)
        Me.mnuBackgroundIsNone.Text = "None (solid color)"
        Me.mnuBackgroundIsNone.ToolTipText = "Select this to supress the background image - custom must be selected"
        '
        'mnuBackground_1
        '
        Me.mnuBackground_1.Checked = True
        Me.mnuBackground_1.CheckState = System.Windows.Forms.CheckState.Checked
        Me.mnuBackground_1.Name = "mnuBackground_1"
        Me.mnuBackground_1.Size = New System.Drawing.Size(201, 22)
        Me.mnuBackground_1.Text = "#1 Smith Chart (default)"
        Me.mnuBackground_1.ToolTipText = "Smith chart background - custom must be selected"
        '
        'mnuBackground_2
        '
        Me.mnuBackground_2.Name = "mnuBackground_2"
        Me.mnuBackground_2.Size = New System.Drawing.Size(201, 22)
        Me.mnuBackground_2.Text = "#2 Dark LadyBug"
        Me.mnuBackground_2.ToolTipText = "Dark colored ladybug used with light colors - custom must be selected"
        '
        'mnuBackground_3
        '
        Me.mnuBackground_3.Name = "mnuBackground_3"
        Me.mnuBackground_3.Size = New System.Drawing.Size(201, 22)
        Me.mnuBackground_3.Text = "#3 Light LadyBug"
        Me.mnuBackground_3.ToolTipText = "Light colored ladybug used with dark colors - custom must be selected"
        '
        'ToolStripMenuItem7
        '
        Me.ToolStripMenuItem7.Name = "ToolStripMenuItem7"
        Me.ToolStripMenuItem7.Size = New System.Drawing.Size(216, 6)
        Me.ToolStripMenuItem7.Visible = False
        '
        'ToolStripMenuItem6
        '
        Me.ToolStripMenuItem6.Name = "ToolStripMenuItem6"
        Me.ToolStripMenuItem6.Size = New System.Drawing.Size(227, 6)
        '
        'mnuCascade
        '
        Me.mnuCascade.Name = "mnuCascade"
        Me.mnuCascade.Size = New System.Drawing.Size(230, 22)
        Me.mnuCascade.Text = "Cascade"
        Me.mnuCascade.ToolTipText = "Cascade child windows"
        '
        'mnuTileVertically
        '
        Me.mnuTileVertically.Name = "mnuTileVertically"
        Me.mnuTileVertically.Size = New System.Drawing.Size(230, 22)
        Me.mnuTileVertically.Text = "Tile Vertically"
        Me.mnuTileVertically.ToolTipText = "Tile the windows in vertical column(s)"
        '
        'mnuTileHorizontally
        '
        Me.mnuTileHorizontally.Name = "mnuTileHorizontally"
        Me.mnuTileHorizontally.Size = New System.Drawing.Size(230, 22)
        Me.mnuTileHorizontally.Text = "Tile Horizontally"
        Me.mnuTileHorizontally.ToolTipText = "Tile the windows in horizontal row(s)"
        '
        'ToolStripMenuItem2
        '
        Me.ToolStripMenuItem2.Name = "ToolStripMenuItem2"
        Me.ToolStripMenuItem2.Size = New System.Drawing.Size(227, 6)
        '
        'mnuSelectAllSensorsDoNotAsk
        '
        Me.mnuSelectAllSensorsDoNotAsk.CheckOnClick = True
        Me.mnuSelectAllSensorsDoNotAsk.Name = "mnuSelectAllSensorsDoNotAsk"
        Me.mnuSelectAllSensorsDoNotAsk.Size = New System.Drawing.Size(230, 22)
        Me.mnuSelectAllSensorsDoNotAsk.Text = "Select all sensors on startup"
        Me.mnuSelectAllSensorsDoNotAsk.ToolTipText = "When starting next time, select all sensors and continue, do not ask"
        '
        'ToolStripMenuItem8
        '
        Me.ToolStripMenuItem8.Name = "ToolStripMenuItem8"
        Me.ToolStripMenuItem8.Size = New System.Drawing.Size(227, 6)
        '
        'mnuSuppressStartupNotifications
        '
        Me.mnuSuppressStartupNotifications.CheckOnClick = True
        Me.mnuSuppressStartupNotifications.Name = "mnuSuppressStartupNotifications"
        Me.mnuSuppressStartupNotifications.Size = New System.Drawing.Size(230, 22)
        Me.mnuSuppressStartupNotifications.Text = "Suppress startup notifications"
        '
        'ToolStripSeparator7
        '
        Me.ToolStripSeparator7.Name = "ToolStripSeparator7"
        Me.ToolStripSeparator7.Size = New System.Drawing.Size(6, 25)
        '
        'ToolStripButton7
        '
        Me.ToolStripButton7.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.ToolStripButton7.Image = CType(resources.GetObject("ToolStripButton7.Image"), System.Drawing.Image)
        Me.ToolStripButton7.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.ToolStripButton7.Name = "ToolStripButton7"
        Me.ToolStripButton7.Size = New System.Drawing.Size(44, 22)
        Me.ToolStripButton7.Text = "About"
        '
        'ToolStripButton2
        '
        Me.ToolStripButton2.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.ToolStripButton2.Image = CType(resources.GetObject("ToolStripButton2.Image"), System.Drawing.Image)
        Me.ToolStripButton2.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.ToolStripButton2.Name = "ToolStripButton2"
        Me.ToolStripButton2.Size = New System.Drawing.Size(31, 22)
        Me.ToolStripButton2.Text = "Test"
        Me.ToolStripButton2.Visible = False
        '
        'pg
        '
        Me.pg.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pg.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!)
        Me.pg.Location = New System.Drawing.Point(0, 26)
        Me.pg.Name = "pg"
        Me.pg.Size = New System.Drawing.Size(273, 455)
        Me.pg.TabIndex = 2
        '
        'ToolStrip2
        '
        Me.ToolStrip2.GripStyle = System.Windows.Forms.ToolStripGripStyle.Hidden
        Me.ToolStrip2.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.cmdRefreshList, Me.cmdNewObject})
        Me.ToolStrip2.LayoutStyle = System.Windows.Forms.ToolStripLayoutStyle.HorizontalStackWithOverflow
        Me.ToolStrip2.Location = New System.Drawing.Point(0, 26)
        Me.ToolStrip2.Name = "ToolStrip2"
        Me.ToolStrip2.Size = New System.Drawing.Size(273, 25)
        Me.ToolStrip2.TabIndex = 0
        Me.ToolStrip2.Text = "ToolStrip2"
        '
        'cmdRefreshList
        '
        Me.cmdRefreshList.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.cmdRefreshList.Image = CType(resources.GetObject("cmdRefreshList.Image"), System.Drawing.Image)
        Me.cmdRefreshList.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.cmdRefreshList.Name = "cmdRefreshList"
        Me.cmdRefreshList.Size = New System.Drawing.Size(23, 22)
        Me.cmdRefreshList.Text = "ToolStripButton1"
        Me.cmdRefreshList.TextDirection = System.Windows.Forms.ToolStripTextDirection.Vertical90
        Me.cmdRefreshList.ToolTipText = "Refresh the sensors list"
        '
        'cmdNewObject
        '
        Me.cmdNewObject.BackgroundImageLayout = System.Windows.Forms.ImageLayout.None
        Me.cmdNewObject.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.cmdNewObject.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuNewSensorWindow, Me.CloseSensorToolStripMenuItem, Me.ToolStripMenuItem1, Me.TabularListToolStripMenuItem, Me.MeasurementWindowToolStripMenuItem, Me.GaugeToolStripMenuItem, Me.StripChartToolStripMenuItem, Me.ToolStripMenuItem5, Me.SimulatedSensorToolStripMenuItem})
        Me.cmdNewObject.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.cmdNewObject.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.cmdNewObject.Name = "cmdNewObject"
        Me.cmdNewObject.Size = New System.Drawing.Size(83, 22)
        Me.cmdNewObject.Text = "Open/Close"
        Me.cmdNewObject.TextImageRelation = System.Windows.Forms.TextImageRelation.TextBeforeImage
        Me.cmdNewObject.ToolTipText = "Open or close windows"
        '
        'mnuNewSensorWindow
        '
        Me.mnuNewSensorWindow.Name = "mnuNewSensorWindow"
        Me.mnuNewSensorWindow.Size = New System.Drawing.Size(195, 22)
        Me.mnuNewSensorWindow.Text = "Open Selected Sensor"
        Me.mnuNewSensorWindow.ToolTipText = "Open the sensor selected in the sensor list"
        '
        'CloseSensorToolStripMenuItem
        '
        Me.CloseSensorToolStripMenuItem.Name = "CloseSensorToolStripMenuItem"
        Me.CloseSensorToolStripMenuItem.Size = New System.Drawing.Size(195, 22)
        Me.CloseSensorToolStripMenuItem.Text = "Close Selected Sensor"
        Me.CloseSensorToolStripMenuItem.ToolTipText = "Close the sensor selected in the sensor list"
        '
        'ToolStripMenuItem1
        '
        Me.ToolStripMenuItem1.Name = "ToolStripMenuItem1"
        Me.ToolStripMenuItem1.Size = New System.Drawing.Size(192, 6)
        '
        'TabularListToolStripMenuItem
        '
        Me.TabularListToolStripMenuItem.Name = "TabularListToolStripMenuItem"
        Me.TabularListToolStripMenuItem.Size = New System.Drawing.Size(195, 22)
        Me.TabularListToolStripMenuItem.Text = "Logger"
        Me.TabularListToolStripMenuItem.ToolTipText = "Open a data logger"
        '
        'MeasurementWindowToolStripMenuItem
        '
        Me.MeasurementWindowToolStripMenuItem.Name = "MeasurementWindowToolStripMenuItem"
        Me.MeasurementWindowToolStripMenuItem.Size = New System.Drawing.Size(195, 22)
        Me.MeasurementWindowToolStripMenuItem.Text = "Derived Measurements"
        Me.MeasurementWindowToolStripMenuItem.ToolTipText = "Open a derived measurment window"
        '
        'GaugeToolStripMenuItem
        '
        Me.GaugeToolStripMenuItem.Name = "GaugeToolStripMenuItem"
        Me.GaugeToolStripMenuItem.Size = New System.Drawing.Size(195, 22)
        Me.GaugeToolStripMenuItem.Text = "Analog Meter"
        Me.GaugeToolStripMenuItem.ToolTipText = "Open a meter"
        '
        'StripChartToolStripMenuItem
        '
        Me.StripChartToolStripMenuItem.Name = "StripChartToolStripMenuItem"
        Me.StripChartToolStripMenuItem.Size = New System.Drawing.Size(195, 22)
        Me.StripChartToolStripMenuItem.Text = "Strip Chart"
        Me.StripChartToolStripMenuItem.ToolTipText = "Open a strip chart"
        '
        'ToolStripMenuItem5
        '
        Me.ToolStripMenuItem5.Name = "ToolStripMenuItem5"
        Me.ToolStripMenuItem5.Size = New System.Drawing.Size(192, 6)
        '
        'SimulatedSensorToolStripMenuItem
        '
        Me.SimulatedSensorToolStripMenuItem.Name = "SimulatedSensorToolStripMenuItem"
        Me.SimulatedSensorToolStripMenuItem.Size = New System.Drawing.Size(195, 22)
        Me.SimulatedSensorToolStripMenuItem.Text = "Simulated Sensor"
        '
        'tvDeviceList
        '
        Me.tvDeviceList.Dock = System.Windows.Forms.DockStyle.Fill
        Me.tvDeviceList.Font = New System.Drawing.Font("Consolas", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.tvDeviceList.HideSelection = False
        Me.tvDeviceList.Location = New System.Drawing.Point(0, 51)
        Me.tvDeviceList.Name = "tvDeviceList"
        Me.tvDeviceList.ShowNodeToolTips = True
        Me.tvDeviceList.Size = New System.Drawing.Size(273, 99)
        Me.tvDeviceList.TabIndex = 0
        '
        'imgList
        '
        Me.imgList.ImageStream = CType(resources.GetObject("imgList.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.imgList.TransparentColor = System.Drawing.Color.Transparent
        Me.imgList.Images.AddRange(New System.Drawing.Image() {New System.Drawing.Bitmap(16, 16), New System.Drawing.Bitmap(16, 16)}) 'blank arrows: the resx holds no ImageStream (Mono cannot write one)
        Me.imgList.Images.SetKeyName(0, "LeftArrow")
        Me.imgList.Images.SetKeyName(1, "RightArrow")
        '
        'exsSensors
        '
        Me.exsSensors.AnimationTime = 250
        Me.exsSensors.BackColor2 = System.Drawing.Color.FromArgb(CType(CType(101, Byte), Integer), CType(CType(147, Byte), Integer), CType(CType(207, Byte), Integer))
        Me.exsSensors.BackColor2SchemePart = CType(62, DevComponents.DotNetBar.eColorSchemePart)
        Me.exsSensors.BackColorSchemePart = DevComponents.DotNetBar.eColorSchemePart.PanelBackground
        Me.exsSensors.ExpandableControl = Me.pnlMain
        Me.exsSensors.Expanded = False
        Me.exsSensors.ExpandFillColor = System.Drawing.Color.FromArgb(CType(CType(101, Byte), Integer), CType(CType(147, Byte), Integer), CType(CType(207, Byte), Integer))
        Me.exsSensors.ExpandFillColorSchemePart = DevComponents.DotNetBar.eColorSchemePart.PanelBorder
        Me.exsSensors.ExpandLineColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.exsSensors.ExpandLineColorSchemePart = DevComponents.DotNetBar.eColorSchemePart.ItemText
        Me.exsSensors.GripDarkColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.exsSensors.GripDarkColorSchemePart = DevComponents.DotNetBar.eColorSchemePart.ItemText
        Me.exsSensors.GripLightColor = System.Drawing.Color.FromArgb(CType(CType(227, Byte), Integer), CType(CType(239, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.exsSensors.GripLightColorSchemePart = DevComponents.DotNetBar.eColorSchemePart.BarBackground
        Me.exsSensors.HotBackColor = System.Drawing.Color.FromArgb(CType(CType(252, Byte), Integer), CType(CType(151, Byte), Integer), CType(CType(61, Byte), Integer))
        Me.exsSensors.HotBackColor2 = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(184, Byte), Integer), CType(CType(94, Byte), Integer))
        Me.exsSensors.HotBackColor2SchemePart = DevComponents.DotNetBar.eColorSchemePart.ItemPressedBackground2
        Me.exsSensors.HotBackColorSchemePart = DevComponents.DotNetBar.eColorSchemePart.ItemPressedBackground
        Me.exsSensors.HotExpandFillColor = System.Drawing.Color.FromArgb(CType(CType(101, Byte), Integer), CType(CType(147, Byte), Integer), CType(CType(207, Byte), Integer))
        Me.exsSensors.HotExpandFillColorSchemePart = DevComponents.DotNetBar.eColorSchemePart.PanelBorder
        Me.exsSensors.HotExpandLineColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.exsSensors.HotExpandLineColorSchemePart = DevComponents.DotNetBar.eColorSchemePart.ItemText
        Me.exsSensors.HotGripDarkColor = System.Drawing.Color.FromArgb(CType(CType(101, Byte), Integer), CType(CType(147, Byte), Integer), CType(CType(207, Byte), Integer))
        Me.exsSensors.HotGripDarkColorSchemePart = DevComponents.DotNetBar.eColorSchemePart.PanelBorder
        Me.exsSensors.HotGripLightColor = System.Drawing.Color.FromArgb(CType(CType(227, Byte), Integer), CType(CType(239, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.exsSensors.HotGripLightColorSchemePart = DevComponents.DotNetBar.eColorSchemePart.BarBackground
        Me.exsSensors.Location = New System.Drawing.Point(0, 25)
        Me.exsSensors.Name = "exsSensors"
        Me.exsSensors.Size = New System.Drawing.Size(6, 683)
        Me.exsSensors.Style = DevComponents.DotNetBar.eSplitterStyle.Office2007
        Me.exsSensors.TabIndex = 6
        Me.exsSensors.TabStop = False
        Me.tt.SetToolTip(Me.exsSensors, "Show/hide sensors settings in side panel")
        '
        'pnlMain
        '
        Me.pnlMain.BackColor = System.Drawing.SystemColors.ControlLight
        Me.pnlMain.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.pnlMain.Controls.Add(Me.ExpandablePanel2)
        Me.pnlMain.Controls.Add(Me.ExpandableSplitter1)
        Me.pnlMain.Controls.Add(Me.expnlSensors)
        Me.pnlMain.Dock = System.Windows.Forms.DockStyle.Left
        Me.pnlMain.Location = New System.Drawing.Point(0, 25)
        Me.pnlMain.Name = "pnlMain"
        Me.pnlMain.Size = New System.Drawing.Size(275, 639)
        Me.pnlMain.TabIndex = 4
        Me.pnlMain.Visible = False
        '
        'ExpandablePanel2
        '
        Me.ExpandablePanel2.AnimationTime = 250
        Me.ExpandablePanel2.AutoScroll = True
        Me.ExpandablePanel2.CanvasColor = System.Drawing.SystemColors.Control
        Me.ExpandablePanel2.ColorSchemeStyle = CType(9, DevComponents.DotNetBar.eDotNetBarStyle)
        Me.ExpandablePanel2.Controls.Add(Me.pg)
        Me.ExpandablePanel2.DisabledBackColor = System.Drawing.Color.Empty
        Me.ExpandablePanel2.Dock = System.Windows.Forms.DockStyle.Fill
        Me.ExpandablePanel2.ExpandButtonVisible = False
        Me.ExpandablePanel2.HideControlsWhenCollapsed = True
        Me.ExpandablePanel2.Location = New System.Drawing.Point(0, 156)
        Me.ExpandablePanel2.Name = "ExpandablePanel2"
        Me.ExpandablePanel2.Size = New System.Drawing.Size(273, 481)
        Me.ExpandablePanel2.Style.Alignment = System.Drawing.StringAlignment.Center
        Me.ExpandablePanel2.Style.BackColor1.ColorSchemePart = DevComponents.DotNetBar.eColorSchemePart.PanelBackground
        Me.ExpandablePanel2.Style.BackColor2.ColorSchemePart = DevComponents.DotNetBar.eColorSchemePart.PanelBackground2
        Me.ExpandablePanel2.Style.Border = DevComponents.DotNetBar.eBorderType.SingleLine
        Me.ExpandablePanel2.Style.BorderColor.ColorSchemePart = DevComponents.DotNetBar.eColorSchemePart.BarDockedBorder
        Me.ExpandablePanel2.Style.ForeColor.ColorSchemePart = DevComponents.DotNetBar.eColorSchemePart.ItemText
        Me.ExpandablePanel2.Style.GradientAngle = 90
        Me.ExpandablePanel2.TabIndex = 5
        Me.ExpandablePanel2.TitleStyle.Alignment = System.Drawing.StringAlignment.Center
        Me.ExpandablePanel2.TitleStyle.BackColor1.ColorSchemePart = DevComponents.DotNetBar.eColorSchemePart.PanelBackground
        Me.ExpandablePanel2.TitleStyle.BackColor2.ColorSchemePart = DevComponents.DotNetBar.eColorSchemePart.PanelBackground2
        Me.ExpandablePanel2.TitleStyle.Border = DevComponents.DotNetBar.eBorderType.RaisedInner
        Me.ExpandablePanel2.TitleStyle.BorderColor.ColorSchemePart = DevComponents.DotNetBar.eColorSchemePart.PanelBorder
        Me.ExpandablePanel2.TitleStyle.ForeColor.ColorSchemePart = DevComponents.DotNetBar.eColorSchemePart.PanelText
        Me.ExpandablePanel2.TitleStyle.GradientAngle = 90
        Me.ExpandablePanel2.TitleText = "Sensor Properties"
        '
        'ExpandableSplitter1
        '
        Me.ExpandableSplitter1.AnimationTime = 250
        Me.ExpandableSplitter1.BackColor2 = System.Drawing.Color.FromArgb(CType(CType(101, Byte), Integer), CType(CType(147, Byte), Integer), CType(CType(207, Byte), Integer))
        Me.ExpandableSplitter1.BackColor2SchemePart = DevComponents.DotNetBar.eColorSchemePart.PanelBorder
        Me.ExpandableSplitter1.BackColorSchemePart = DevComponents.DotNetBar.eColorSchemePart.PanelBackground
        Me.ExpandableSplitter1.Dock = System.Windows.Forms.DockStyle.Top
        Me.ExpandableSplitter1.Expandable = False
        Me.ExpandableSplitter1.ExpandableControl = Me.expnlSensors
        Me.ExpandableSplitter1.ExpandFillColor = System.Drawing.Color.FromArgb(CType(CType(101, Byte), Integer), CType(CType(147, Byte), Integer), CType(CType(207, Byte), Integer))
        Me.ExpandableSplitter1.ExpandFillColorSchemePart = DevComponents.DotNetBar.eColorSchemePart.PanelBorder
        Me.ExpandableSplitter1.ExpandLineColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.ExpandableSplitter1.ExpandLineColorSchemePart = DevComponents.DotNetBar.eColorSchemePart.ItemText
        Me.ExpandableSplitter1.GripDarkColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.ExpandableSplitter1.GripDarkColorSchemePart = DevComponents.DotNetBar.eColorSchemePart.ItemText
        Me.ExpandableSplitter1.GripLightColor = System.Drawing.Color.FromArgb(CType(CType(227, Byte), Integer), CType(CType(239, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.ExpandableSplitter1.GripLightColorSchemePart = DevComponents.DotNetBar.eColorSchemePart.BarBackground
        Me.ExpandableSplitter1.HotBackColor = System.Drawing.Color.FromArgb(CType(CType(252, Byte), Integer), CType(CType(151, Byte), Integer), CType(CType(61, Byte), Integer))
        Me.ExpandableSplitter1.HotBackColor2 = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(184, Byte), Integer), CType(CType(94, Byte), Integer))
        Me.ExpandableSplitter1.HotBackColor2SchemePart = DevComponents.DotNetBar.eColorSchemePart.ItemPressedBackground2
        Me.ExpandableSplitter1.HotBackColorSchemePart = DevComponents.DotNetBar.eColorSchemePart.ItemPressedBackground
        Me.ExpandableSplitter1.HotExpandFillColor = System.Drawing.Color.FromArgb(CType(CType(101, Byte), Integer), CType(CType(147, Byte), Integer), CType(CType(207, Byte), Integer))
        Me.ExpandableSplitter1.HotExpandFillColorSchemePart = DevComponents.DotNetBar.eColorSchemePart.PanelBorder
        Me.ExpandableSplitter1.HotExpandLineColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.ExpandableSplitter1.HotExpandLineColorSchemePart = DevComponents.DotNetBar.eColorSchemePart.ItemText
        Me.ExpandableSplitter1.HotGripDarkColor = System.Drawing.Color.FromArgb(CType(CType(101, Byte), Integer), CType(CType(147, Byte), Integer), CType(CType(207, Byte), Integer))
        Me.ExpandableSplitter1.HotGripDarkColorSchemePart = DevComponents.DotNetBar.eColorSchemePart.PanelBorder
        Me.ExpandableSplitter1.HotGripLightColor = System.Drawing.Color.FromArgb(CType(CType(227, Byte), Integer), CType(CType(239, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.ExpandableSplitter1.HotGripLightColorSchemePart = DevComponents.DotNetBar.eColorSchemePart.BarBackground
        Me.ExpandableSplitter1.Location = New System.Drawing.Point(0, 150)
        Me.ExpandableSplitter1.Name = "ExpandableSplitter1"
        Me.ExpandableSplitter1.Size = New System.Drawing.Size(273, 6)
        Me.ExpandableSplitter1.Style = DevComponents.DotNetBar.eSplitterStyle.Office2007
        Me.ExpandableSplitter1.TabIndex = 4
        Me.ExpandableSplitter1.TabStop = False
        '
        'expnlSensors
        '
        Me.expnlSensors.AnimationTime = 250
        Me.expnlSensors.CanvasColor = System.Drawing.SystemColors.Control
        Me.expnlSensors.ColorSchemeStyle = CType(9, DevComponents.DotNetBar.eDotNetBarStyle)
        Me.expnlSensors.Controls.Add(Me.tvDeviceList)
        Me.expnlSensors.Controls.Add(Me.ToolStrip2)
        Me.expnlSensors.DisabledBackColor = System.Drawing.Color.Empty
        Me.expnlSensors.Dock = System.Windows.Forms.DockStyle.Top
        Me.expnlSensors.HideControlsWhenCollapsed = True
        Me.expnlSensors.Location = New System.Drawing.Point(0, 0)
        Me.expnlSensors.Name = "expnlSensors"
        Me.expnlSensors.Size = New System.Drawing.Size(273, 150)
        Me.expnlSensors.Style.Alignment = System.Drawing.StringAlignment.Center
        Me.expnlSensors.Style.BackColor1.ColorSchemePart = DevComponents.DotNetBar.eColorSchemePart.PanelBackground
        Me.expnlSensors.Style.BackColor2.ColorSchemePart = DevComponents.DotNetBar.eColorSchemePart.PanelBackground2
        Me.expnlSensors.Style.Border = DevComponents.DotNetBar.eBorderType.SingleLine
        Me.expnlSensors.Style.BorderColor.ColorSchemePart = DevComponents.DotNetBar.eColorSchemePart.BarDockedBorder
        Me.expnlSensors.Style.ForeColor.ColorSchemePart = DevComponents.DotNetBar.eColorSchemePart.ItemText
        Me.expnlSensors.Style.GradientAngle = 90
        Me.expnlSensors.TabIndex = 0
        Me.expnlSensors.TitleStyle.Alignment = System.Drawing.StringAlignment.Center
        Me.expnlSensors.TitleStyle.BackColor1.ColorSchemePart = DevComponents.DotNetBar.eColorSchemePart.PanelBackground
        Me.expnlSensors.TitleStyle.BackColor2.ColorSchemePart = DevComponents.DotNetBar.eColorSchemePart.PanelBackground2
        Me.expnlSensors.TitleStyle.Border = DevComponents.DotNetBar.eBorderType.RaisedInner
        Me.expnlSensors.TitleStyle.BorderColor.ColorSchemePart = DevComponents.DotNetBar.eColorSchemePart.PanelBorder
        Me.expnlSensors.TitleStyle.ForeColor.ColorSchemePart = DevComponents.DotNetBar.eColorSchemePart.PanelText
        Me.expnlSensors.TitleStyle.GradientAngle = 90
        Me.expnlSensors.TitleText = "Sensors"
        '
        'tmrRunOnce
        '
        Me.tmrRunOnce.Interval = 3500
        '
        'cmsOpenCloseSensor
        '
        Me.cmsOpenCloseSensor.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.OpenSelectedSensorToolStripMenuItem, Me.ToolStripMenuItem3, Me.ToolStripMenuItem4, Me.mnuCopySelected_tvDeviceListItem})
        Me.cmsOpenCloseSensor.Name = "cmsOpenCloseSensor"
        Me.cmsOpenCloseSensor.ShowImageMargin = False
        Me.cmsOpenCloseSensor.Size = New System.Drawing.Size(164, 76)
        '
        'OpenSelectedSensorToolStripMenuItem
        '
        Me.OpenSelectedSensorToolStripMenuItem.Name = "OpenSelectedSensorToolStripMenuItem"
        Me.OpenSelectedSensorToolStripMenuItem.Size = New System.Drawing.Size(163, 22)
        Me.OpenSelectedSensorToolStripMenuItem.Text = "Open Selected Sensor"
        '
        'ToolStripMenuItem3
        '
        Me.ToolStripMenuItem3.Name = "ToolStripMenuItem3"
        Me.ToolStripMenuItem3.Size = New System.Drawing.Size(163, 22)
        Me.ToolStripMenuItem3.Text = "Close Selected Sensor"
        '
        'ToolStripMenuItem4
        '
        Me.ToolStripMenuItem4.Name = "ToolStripMenuItem4"
        Me.ToolStripMenuItem4.Size = New System.Drawing.Size(160, 6)
        '
        'mnuCopySelected_tvDeviceListItem
        '
        Me.mnuCopySelected_tvDeviceListItem.Name = "mnuCopySelected_tvDeviceListItem"
        Me.mnuCopySelected_tvDeviceListItem.Size = New System.Drawing.Size(163, 22)
        Me.mnuCopySelected_tvDeviceListItem.Text = "Copy"
        '
        'tmrFinalRefresh
        '
        Me.tmrFinalRefresh.Interval = 5000
        '
        'ColorDialog1
        '
        Me.ColorDialog1.AnyColor = True
        Me.ColorDialog1.SolidColorOnly = True
        '
        'frmMain
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.Black
        Me.BackgroundImageLayout = System.Windows.Forms.ImageLayout.None
        Me.ClientSize = New System.Drawing.Size(1150, 708)
        Me.Controls.Add(Me.exsSensors)
        Me.Controls.Add(Me.pnlMain)
        Me.Controls.Add(Me.tsMain)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.IsMdiContainer = True
        Me.Name = "frmMain"
        Me.tsMain.ResumeLayout(False)
        Me.tsMain.PerformLayout()
        Me.ToolStrip2.ResumeLayout(False)
        Me.ToolStrip2.PerformLayout()
        Me.pnlMain.ResumeLayout(False)
        Me.ExpandablePanel2.ResumeLayout(False)
        Me.expnlSensors.ResumeLayout(False)
        Me.expnlSensors.PerformLayout()
        Me.cmsOpenCloseSensor.ResumeLayout(False)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents tsMain As System.Windows.Forms.ToolStrip
    Friend WithEvents cmdCascadeWindows As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripSeparator1 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents cmdTileWindowsVertically As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripSeparator3 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents cmdTileWindowsHorizontally As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripSeparator4 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ToolStripSeparator5 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ToolStripSeparator6 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ToolStripDropDownButton1 As System.Windows.Forms.ToolStripDropDownButton
    Friend WithEvents ToolStripButton7 As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStrip2 As System.Windows.Forms.ToolStrip
    Friend WithEvents ToolStripSeparator7 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents pg As System.Windows.Forms.PropertyGrid
    Friend WithEvents cmdRefreshList As System.Windows.Forms.ToolStripButton
    Friend WithEvents cmdNewObject As System.Windows.Forms.ToolStripDropDownButton
    Friend WithEvents mnuNewSensorWindow As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem1 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents MeasurementWindowToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents GaugeToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents TabularListToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents StripChartToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents tt As System.Windows.Forms.ToolTip
    Friend WithEvents tvDeviceList As System.Windows.Forms.TreeView
    Friend WithEvents tmrRunOnce As System.Windows.Forms.Timer
    Friend WithEvents mnuCascade As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuTileVertically As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem2 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents mnuSelectAllSensorsDoNotAsk As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuTileHorizontally As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents CloseSensorToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripButton5 As System.Windows.Forms.ToolStripSplitButton
    Friend WithEvents mnu2Rows As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnu3Rows As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnu4Rows As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripButton6 As System.Windows.Forms.ToolStripSplitButton
    Friend WithEvents mnu2Columns As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnu3Columns As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnu4Columns As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents imgList As System.Windows.Forms.ImageList
    Friend WithEvents ToolStripButton2 As System.Windows.Forms.ToolStripButton
    Friend WithEvents cmsOpenCloseSensor As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents OpenSelectedSensorToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem3 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents tmrFinalRefresh As System.Windows.Forms.Timer
    Friend WithEvents ToolStripMenuItem4 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents mnuCopySelected_tvDeviceListItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem5 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents SimulatedSensorToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuFile As System.Windows.Forms.ToolStripDropDownButton
    Friend WithEvents mnuExit As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem6 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents BackgroundToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuDefaultBackground As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuColors As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ColorDialog1 As System.Windows.Forms.ColorDialog
    Friend WithEvents ToolStripMenuItem7 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents pnlMain As System.Windows.Forms.Panel
    Friend WithEvents ExpandablePanel2 As DevComponents.DotNetBar.ExpandablePanel
    Friend WithEvents ExpandableSplitter1 As DevComponents.DotNetBar.ExpandableSplitter
    Friend WithEvents expnlSensors As DevComponents.DotNetBar.ExpandablePanel
    Friend WithEvents exsSensors As DevComponents.DotNetBar.ExpandableSplitter
    Friend WithEvents mnuSystemDefaultBackground As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuSelectedBackgroundColor As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem10 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents BackgroundImageToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuBackgroundIsNone As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuBackground_1 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuBackground_2 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuBackground_3 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem8 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents mnuSuppressStartupNotifications As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuSettings As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripButton1 As System.Windows.Forms.ToolStripSeparator
End Class
