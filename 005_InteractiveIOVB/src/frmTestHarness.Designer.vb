<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmTestHarness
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmTestHarness))
        Me.ToolStrip1 = New System.Windows.Forms.ToolStrip()
        Me.cmdSensorInfo = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripLabel1 = New System.Windows.Forms.ToolStripLabel()
        Me.cboDeviceList = New System.Windows.Forms.ToolStripComboBox()
        Me.ToolStripSeparator4 = New System.Windows.Forms.ToolStripSeparator()
        Me.cmdRefreshList = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripSeparator2 = New System.Windows.Forms.ToolStripSeparator()
        Me.ToolStripLabel2 = New System.Windows.Forms.ToolStripDropDownButton()
        Me.mnuTMO_1s = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuTMO_2s = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuTMO_5s = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuTMO_10s = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuTMO_20s = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuTMO_50s = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuTMO_100s = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuTMO_Disabled = New System.Windows.Forms.ToolStripMenuItem()
        Me.lblTMO = New System.Windows.Forms.ToolStripLabel()
        Me.sep4 = New System.Windows.Forms.ToolStripSeparator()
        Me.cmdIncreaseFontSize = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripSeparator1 = New System.Windows.Forms.ToolStripSeparator()
        Me.cmdDecreaseFontSize = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripSeparator3 = New System.Windows.Forms.ToolStripSeparator()
        Me.ToolStripButton1 = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripSeparator6 = New System.Windows.Forms.ToolStripSeparator()
        Me.lblContinuousInverval = New System.Windows.Forms.Label()
        Me.cboContinuousRate = New System.Windows.Forms.ComboBox()
        Me.chkContinuous = New System.Windows.Forms.CheckBox()
        Me.chkPrettyFormat = New System.Windows.Forms.CheckBox()
        Me.cmdClear = New System.Windows.Forms.Button()
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.txtFormattedBuffer = New System.Windows.Forms.TextBox()
        Me.Splitter1 = New System.Windows.Forms.Splitter()
        Me.txtUnformattedBuffer = New System.Windows.Forms.TextBox()
        Me.cmdCopy = New System.Windows.Forms.Button()
        Me.cmdClearList = New System.Windows.Forms.Button()
        Me.cmdRST = New System.Windows.Forms.Button()
        Me.cmdDCL = New System.Windows.Forms.Button()
        Me.chkLog = New System.Windows.Forms.CheckBox()
        Me.chkAutoSend = New System.Windows.Forms.CheckBox()
        Me.chkAutoQuery = New System.Windows.Forms.CheckBox()
        Me.cmdSYST_ERR_QM = New System.Windows.Forms.Button()
        Me.lblCommand = New System.Windows.Forms.Label()
        Me.cmdGetBuffer = New System.Windows.Forms.Button()
        Me.cmdSendCmd = New System.Windows.Forms.Button()
        Me.Panel2 = New System.Windows.Forms.Panel()
        Me.tmoLbl = New System.Windows.Forms.Label()
        Me.pbTimeOut = New System.Windows.Forms.ProgressBar()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.cmdAddMacro = New System.Windows.Forms.Button()
        Me.cmdDeleteMacro = New System.Windows.Forms.Button()
        Me.udRepeatCnt = New System.Windows.Forms.NumericUpDown()
        Me.cmdStartLog = New System.Windows.Forms.Button()
        Me.cmdEndLog = New System.Windows.Forms.Button()
        Me.cmdLogFile = New System.Windows.Forms.Button()
        Me.cboMacros = New System.Windows.Forms.ComboBox()
        Me.chkBinaryRead = New System.Windows.Forms.CheckBox()
        Me.txtSelectedCommand = New System.Windows.Forms.TextBox()
        Me.cmdViewMacros = New System.Windows.Forms.Button()
        Me.chkStep = New System.Windows.Forms.CheckBox()
        Me.cboCmdAndParameters = New InteractiveIO_VB.ComboBox_mod_OnKeyPress()
        Me.tmrBlink = New System.Windows.Forms.Timer(Me.components)
        Me.bkWrkr = New System.ComponentModel.BackgroundWorker()
        Me.tmrContinuous = New System.Windows.Forms.Timer(Me.components)
        Me.Label2 = New System.Windows.Forms.Label()
        Me.dlgSendDataToFile = New System.Windows.Forms.SaveFileDialog()
        Me.btnDropCommandList = New System.Windows.Forms.Button()
        Me.cmdList = New System.Windows.Forms.ListBox()
        Me.ToolStrip1.SuspendLayout()
        Me.Panel1.SuspendLayout()
        Me.Panel2.SuspendLayout()
        CType(Me.udRepeatCnt, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'ToolStrip1
        '
        Me.ToolStrip1.GripStyle = System.Windows.Forms.ToolStripGripStyle.Hidden
        Me.ToolStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.cmdSensorInfo, Me.ToolStripLabel1, Me.cboDeviceList, Me.ToolStripSeparator4, Me.cmdRefreshList, Me.ToolStripSeparator2, Me.ToolStripLabel2, Me.lblTMO, Me.sep4, Me.cmdIncreaseFontSize, Me.ToolStripSeparator1, Me.cmdDecreaseFontSize, Me.ToolStripSeparator3, Me.ToolStripButton1, Me.ToolStripSeparator6})
        Me.ToolStrip1.Location = New System.Drawing.Point(0, 0)
        Me.ToolStrip1.Name = "ToolStrip1"
        Me.ToolStrip1.RenderMode = System.Windows.Forms.ToolStripRenderMode.System
        Me.ToolStrip1.Size = New System.Drawing.Size(784, 25)
        Me.ToolStrip1.TabIndex = 0
        Me.ToolStrip1.TabStop = True
        Me.ToolStrip1.Text = "ToolStrip1"
        '
        'cmdSensorInfo
        '
        Me.cmdSensorInfo.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.cmdSensorInfo.Image = CType(resources.GetObject("cmdSensorInfo.Image"), System.Drawing.Image)
        Me.cmdSensorInfo.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.cmdSensorInfo.Name = "cmdSensorInfo"
        Me.cmdSensorInfo.Size = New System.Drawing.Size(23, 22)
        Me.cmdSensorInfo.Text = "Sensor Info"
        Me.cmdSensorInfo.ToolTipText = "Sensor information on the currently selected sensor"
        '
        'ToolStripLabel1
        '
        Me.ToolStripLabel1.Name = "ToolStripLabel1"
        Me.ToolStripLabel1.Size = New System.Drawing.Size(47, 22)
        Me.ToolStripLabel1.Text = "Se&nsors"
        '
        'cboDeviceList
        '
        Me.cboDeviceList.FlatStyle = System.Windows.Forms.FlatStyle.Standard
        Me.cboDeviceList.Font = New System.Drawing.Font("Consolas", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cboDeviceList.Name = "cboDeviceList"
        Me.cboDeviceList.Size = New System.Drawing.Size(300, 25)
        Me.cboDeviceList.ToolTipText = "List of available sensors...currently selected sensor is visible"
        '
        'ToolStripSeparator4
        '
        Me.ToolStripSeparator4.Name = "ToolStripSeparator4"
        Me.ToolStripSeparator4.Size = New System.Drawing.Size(6, 25)
        '
        'cmdRefreshList
        '
        Me.cmdRefreshList.BackColor = System.Drawing.SystemColors.Control
        Me.cmdRefreshList.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.cmdRefreshList.Image = CType(resources.GetObject("cmdRefreshList.Image"), System.Drawing.Image)
        Me.cmdRefreshList.ImageTransparentColor = System.Drawing.Color.Transparent
        Me.cmdRefreshList.Name = "cmdRefreshList"
        Me.cmdRefreshList.Size = New System.Drawing.Size(23, 22)
        Me.cmdRefreshList.Text = "Refresh List"
        Me.cmdRefreshList.ToolTipText = "Refreshes the Sensor List"
        '
        'ToolStripSeparator2
        '
        Me.ToolStripSeparator2.Name = "ToolStripSeparator2"
        Me.ToolStripSeparator2.Size = New System.Drawing.Size(6, 25)
        '
        'ToolStripLabel2
        '
        Me.ToolStripLabel2.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.ToolStripLabel2.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuTMO_1s, Me.mnuTMO_2s, Me.mnuTMO_5s, Me.mnuTMO_10s, Me.mnuTMO_20s, Me.mnuTMO_50s, Me.mnuTMO_100s, Me.mnuTMO_Disabled})
        Me.ToolStripLabel2.Image = CType(resources.GetObject("ToolStripLabel2.Image"), System.Drawing.Image)
        Me.ToolStripLabel2.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.ToolStripLabel2.Name = "ToolStripLabel2"
        Me.ToolStripLabel2.Size = New System.Drawing.Size(70, 22)
        Me.ToolStripLabel2.Text = "Time Out"
        '
        'mnuTMO_1s
        '
        Me.mnuTMO_1s.Name = "mnuTMO_1s"
        Me.mnuTMO_1s.Size = New System.Drawing.Size(175, 22)
        Me.mnuTMO_1s.Tag = "1000"
        Me.mnuTMO_1s.Text = "1000 ms (1 sec)"
        '
        'mnuTMO_2s
        '
        Me.mnuTMO_2s.Name = "mnuTMO_2s"
        Me.mnuTMO_2s.Size = New System.Drawing.Size(175, 22)
        Me.mnuTMO_2s.Tag = "2000"
        Me.mnuTMO_2s.Text = "2000 ms (2 sec)"
        '
        'mnuTMO_5s
        '
        Me.mnuTMO_5s.Checked = True
        Me.mnuTMO_5s.CheckState = System.Windows.Forms.CheckState.Checked
        Me.mnuTMO_5s.Name = "mnuTMO_5s"
        Me.mnuTMO_5s.Size = New System.Drawing.Size(175, 22)
        Me.mnuTMO_5s.Tag = "5000"
        Me.mnuTMO_5s.Text = "5000 ms (5 sec)"
        '
        'mnuTMO_10s
        '
        Me.mnuTMO_10s.Name = "mnuTMO_10s"
        Me.mnuTMO_10s.Size = New System.Drawing.Size(175, 22)
        Me.mnuTMO_10s.Tag = "10000"
        Me.mnuTMO_10s.Text = "10000 ms (10 sec)"
        '
        'mnuTMO_20s
        '
        Me.mnuTMO_20s.Name = "mnuTMO_20s"
        Me.mnuTMO_20s.Size = New System.Drawing.Size(175, 22)
        Me.mnuTMO_20s.Tag = "20000"
        Me.mnuTMO_20s.Text = "20000 ms (20 sec"
        '
        'mnuTMO_50s
        '
        Me.mnuTMO_50s.Name = "mnuTMO_50s"
        Me.mnuTMO_50s.Size = New System.Drawing.Size(175, 22)
        Me.mnuTMO_50s.Tag = "50000"
        Me.mnuTMO_50s.Text = "50000 ms (50 sec)"
        '
        'mnuTMO_100s
        '
        Me.mnuTMO_100s.Name = "mnuTMO_100s"
        Me.mnuTMO_100s.Size = New System.Drawing.Size(175, 22)
        Me.mnuTMO_100s.Tag = "100000"
        Me.mnuTMO_100s.Text = "100000 ms (100sec)"
        '
        'mnuTMO_Disabled
        '
        Me.mnuTMO_Disabled.Name = "mnuTMO_Disabled"
        Me.mnuTMO_Disabled.Size = New System.Drawing.Size(175, 22)
        Me.mnuTMO_Disabled.Tag = "-1"
        Me.mnuTMO_Disabled.Text = "Disabled"
        '
        'lblTMO
        '
        Me.lblTMO.Name = "lblTMO"
        Me.lblTMO.Size = New System.Drawing.Size(50, 22)
        Me.lblTMO.Tag = "5000"
        Me.lblTMO.Text = "5000 ms"
        Me.lblTMO.ToolTipText = "The current timeout in milliseconds"
        '
        'sep4
        '
        Me.sep4.Name = "sep4"
        Me.sep4.Size = New System.Drawing.Size(6, 25)
        '
        'cmdIncreaseFontSize
        '
        Me.cmdIncreaseFontSize.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.cmdIncreaseFontSize.Font = New System.Drawing.Font("Lucida Console", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdIncreaseFontSize.Image = CType(resources.GetObject("cmdIncreaseFontSize.Image"), System.Drawing.Image)
        Me.cmdIncreaseFontSize.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.cmdIncreaseFontSize.Name = "cmdIncreaseFontSize"
        Me.cmdIncreaseFontSize.Size = New System.Drawing.Size(34, 22)
        Me.cmdIncreaseFontSize.Text = "↑A"
        Me.cmdIncreaseFontSize.ToolTipText = "Increase font size"
        '
        'ToolStripSeparator1
        '
        Me.ToolStripSeparator1.Name = "ToolStripSeparator1"
        Me.ToolStripSeparator1.Size = New System.Drawing.Size(6, 25)
        '
        'cmdDecreaseFontSize
        '
        Me.cmdDecreaseFontSize.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.cmdDecreaseFontSize.Font = New System.Drawing.Font("Lucida Console", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdDecreaseFontSize.Image = CType(resources.GetObject("cmdDecreaseFontSize.Image"), System.Drawing.Image)
        Me.cmdDecreaseFontSize.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.cmdDecreaseFontSize.Name = "cmdDecreaseFontSize"
        Me.cmdDecreaseFontSize.Size = New System.Drawing.Size(23, 22)
        Me.cmdDecreaseFontSize.Text = "↓A"
        Me.cmdDecreaseFontSize.ToolTipText = "Decrease font size"
        '
        'ToolStripSeparator3
        '
        Me.ToolStripSeparator3.Name = "ToolStripSeparator3"
        Me.ToolStripSeparator3.Size = New System.Drawing.Size(6, 25)
        '
        'ToolStripButton1
        '
        Me.ToolStripButton1.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.ToolStripButton1.Image = CType(resources.GetObject("ToolStripButton1.Image"), System.Drawing.Image)
        Me.ToolStripButton1.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.ToolStripButton1.Name = "ToolStripButton1"
        Me.ToolStripButton1.Size = New System.Drawing.Size(44, 22)
        Me.ToolStripButton1.Text = "About"
        '
        'ToolStripSeparator6
        '
        Me.ToolStripSeparator6.Name = "ToolStripSeparator6"
        Me.ToolStripSeparator6.Size = New System.Drawing.Size(6, 25)
        '
        'lblContinuousInverval
        '
        Me.lblContinuousInverval.AutoSize = True
        Me.lblContinuousInverval.Location = New System.Drawing.Point(541, 103)
        Me.lblContinuousInverval.Name = "lblContinuousInverval"
        Me.lblContinuousInverval.Size = New System.Drawing.Size(70, 13)
        Me.lblContinuousInverval.TabIndex = 30
        Me.lblContinuousInverval.Text = "sec. (latency)"
        '
        'cboContinuousRate
        '
        Me.cboContinuousRate.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboContinuousRate.FormattingEnabled = True
        Me.cboContinuousRate.Items.AddRange(New Object() {"10", "5", "2", "1", "0.5", "0.2", "0.1", "0.05", "0.02"})
        Me.cboContinuousRate.Location = New System.Drawing.Point(481, 99)
        Me.cboContinuousRate.Name = "cboContinuousRate"
        Me.cboContinuousRate.Size = New System.Drawing.Size(54, 21)
        Me.cboContinuousRate.TabIndex = 29
        Me.cboContinuousRate.TabStop = False
        Me.ToolTip1.SetToolTip(Me.cboContinuousRate, "If ""Continuous"" is checked, this sets the latency or dead time between commands o" & _
        "r macros")
        '
        'chkContinuous
        '
        Me.chkContinuous.AutoSize = True
        Me.chkContinuous.Location = New System.Drawing.Point(396, 101)
        Me.chkContinuous.Name = "chkContinuous"
        Me.chkContinuous.Size = New System.Drawing.Size(79, 17)
        Me.chkContinuous.TabIndex = 28
        Me.chkContinuous.TabStop = False
        Me.chkContinuous.Text = "Continuous"
        Me.ToolTip1.SetToolTip(Me.chkContinuous, "Repeats the current command automatically speced with x seconds of latency ")
        Me.chkContinuous.UseVisualStyleBackColor = True
        '
        'chkPrettyFormat
        '
        Me.chkPrettyFormat.AutoSize = True
        Me.chkPrettyFormat.Checked = True
        Me.chkPrettyFormat.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkPrettyFormat.Location = New System.Drawing.Point(16, 377)
        Me.chkPrettyFormat.Name = "chkPrettyFormat"
        Me.chkPrettyFormat.Size = New System.Drawing.Size(88, 17)
        Me.chkPrettyFormat.TabIndex = 15
        Me.chkPrettyFormat.TabStop = False
        Me.chkPrettyFormat.Text = "Pretty Format"
        Me.ToolTip1.SetToolTip(Me.chkPrettyFormat, "Splits long strings for easy reading (e.g. SYST:HELP:HEAD?)")
        Me.chkPrettyFormat.UseVisualStyleBackColor = True
        '
        'cmdClear
        '
        Me.cmdClear.Location = New System.Drawing.Point(14, 327)
        Me.cmdClear.Name = "cmdClear"
        Me.cmdClear.Size = New System.Drawing.Size(121, 21)
        Me.cmdClear.TabIndex = 13
        Me.cmdClear.TabStop = False
        Me.cmdClear.Text = "&Clear"
        Me.ToolTip1.SetToolTip(Me.cmdClear, "Clear the log")
        Me.cmdClear.UseVisualStyleBackColor = True
        '
        'Panel1
        '
        Me.Panel1.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Panel1.Controls.Add(Me.txtFormattedBuffer)
        Me.Panel1.Controls.Add(Me.Splitter1)
        Me.Panel1.Controls.Add(Me.txtUnformattedBuffer)
        Me.Panel1.Location = New System.Drawing.Point(144, 126)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(626, 369)
        Me.Panel1.TabIndex = 63
        '
        'txtFormattedBuffer
        '
        Me.txtFormattedBuffer.Dock = System.Windows.Forms.DockStyle.Fill
        Me.txtFormattedBuffer.Font = New System.Drawing.Font("Lucida Console", 8.25!)
        Me.txtFormattedBuffer.HideSelection = False
        Me.txtFormattedBuffer.Location = New System.Drawing.Point(0, 109)
        Me.txtFormattedBuffer.Multiline = True
        Me.txtFormattedBuffer.Name = "txtFormattedBuffer"
        Me.txtFormattedBuffer.ScrollBars = System.Windows.Forms.ScrollBars.Both
        Me.txtFormattedBuffer.Size = New System.Drawing.Size(626, 260)
        Me.txtFormattedBuffer.TabIndex = 2
        Me.txtFormattedBuffer.TabStop = False
        Me.ToolTip1.SetToolTip(Me.txtFormattedBuffer, "Log of executed commands (if Log All is checked)")
        '
        'Splitter1
        '
        Me.Splitter1.BackColor = System.Drawing.SystemColors.ControlLight
        Me.Splitter1.Dock = System.Windows.Forms.DockStyle.Top
        Me.Splitter1.Location = New System.Drawing.Point(0, 102)
        Me.Splitter1.Name = "Splitter1"
        Me.Splitter1.Size = New System.Drawing.Size(626, 7)
        Me.Splitter1.TabIndex = 1
        Me.Splitter1.TabStop = False
        '
        'txtUnformattedBuffer
        '
        Me.txtUnformattedBuffer.Dock = System.Windows.Forms.DockStyle.Top
        Me.txtUnformattedBuffer.Font = New System.Drawing.Font("Lucida Console", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtUnformattedBuffer.Location = New System.Drawing.Point(0, 0)
        Me.txtUnformattedBuffer.Multiline = True
        Me.txtUnformattedBuffer.Name = "txtUnformattedBuffer"
        Me.txtUnformattedBuffer.ReadOnly = True
        Me.txtUnformattedBuffer.Size = New System.Drawing.Size(626, 102)
        Me.txtUnformattedBuffer.TabIndex = 0
        Me.txtUnformattedBuffer.TabStop = False
        Me.ToolTip1.SetToolTip(Me.txtUnformattedBuffer, "Most recently send command and return value")
        '
        'cmdCopy
        '
        Me.cmdCopy.Location = New System.Drawing.Point(14, 235)
        Me.cmdCopy.Name = "cmdCopy"
        Me.cmdCopy.Size = New System.Drawing.Size(121, 21)
        Me.cmdCopy.TabIndex = 9
        Me.cmdCopy.TabStop = False
        Me.cmdCopy.Text = "Copy"
        Me.ToolTip1.SetToolTip(Me.cmdCopy, "Copy the selected text to the system clipboard")
        Me.cmdCopy.UseVisualStyleBackColor = True
        '
        'cmdClearList
        '
        Me.cmdClearList.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmdClearList.Location = New System.Drawing.Point(709, 72)
        Me.cmdClearList.Name = "cmdClearList"
        Me.cmdClearList.Size = New System.Drawing.Size(61, 21)
        Me.cmdClearList.TabIndex = 25
        Me.cmdClearList.TabStop = False
        Me.cmdClearList.Text = "Clear List"
        Me.ToolTip1.SetToolTip(Me.cmdClearList, "Clears the command list")
        Me.cmdClearList.UseVisualStyleBackColor = True
        '
        'cmdRST
        '
        Me.cmdRST.Location = New System.Drawing.Point(14, 178)
        Me.cmdRST.Name = "cmdRST"
        Me.cmdRST.Size = New System.Drawing.Size(121, 20)
        Me.cmdRST.TabIndex = 8
        Me.cmdRST.TabStop = False
        Me.cmdRST.Text = "SYST:PRES"
        Me.ToolTip1.SetToolTip(Me.cmdRST, "Executes a preset or resets the sensor")
        Me.cmdRST.UseVisualStyleBackColor = True
        '
        'cmdDCL
        '
        Me.cmdDCL.Location = New System.Drawing.Point(14, 156)
        Me.cmdDCL.Name = "cmdDCL"
        Me.cmdDCL.Size = New System.Drawing.Size(121, 20)
        Me.cmdDCL.TabIndex = 7
        Me.cmdDCL.TabStop = False
        Me.cmdDCL.Text = "DCL"
        Me.ToolTip1.SetToolTip(Me.cmdDCL, "Device clear, resets communication (does not reset the sensor)")
        Me.cmdDCL.UseVisualStyleBackColor = True
        '
        'chkLog
        '
        Me.chkLog.AutoSize = True
        Me.chkLog.Checked = True
        Me.chkLog.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkLog.Location = New System.Drawing.Point(16, 354)
        Me.chkLog.Name = "chkLog"
        Me.chkLog.Size = New System.Drawing.Size(58, 17)
        Me.chkLog.TabIndex = 14
        Me.chkLog.TabStop = False
        Me.chkLog.Text = "Log All"
        Me.ToolTip1.SetToolTip(Me.chkLog, "Causes all commands and return values to be logged")
        Me.chkLog.UseVisualStyleBackColor = True
        '
        'chkAutoSend
        '
        Me.chkAutoSend.AutoSize = True
        Me.chkAutoSend.Checked = True
        Me.chkAutoSend.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkAutoSend.Location = New System.Drawing.Point(144, 101)
        Me.chkAutoSend.Name = "chkAutoSend"
        Me.chkAutoSend.Size = New System.Drawing.Size(161, 17)
        Me.chkAutoSend.TabIndex = 26
        Me.chkAutoSend.TabStop = False
        Me.chkAutoSend.Text = """Send Command"" on Return"
        Me.ToolTip1.SetToolTip(Me.chkAutoSend, "Send the command if the Return key is pressed")
        Me.chkAutoSend.UseVisualStyleBackColor = True
        '
        'chkAutoQuery
        '
        Me.chkAutoQuery.AutoSize = True
        Me.chkAutoQuery.Checked = True
        Me.chkAutoQuery.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkAutoQuery.Location = New System.Drawing.Point(311, 101)
        Me.chkAutoQuery.Name = "chkAutoQuery"
        Me.chkAutoQuery.Size = New System.Drawing.Size(79, 17)
        Me.chkAutoQuery.TabIndex = 27
        Me.chkAutoQuery.TabStop = False
        Me.chkAutoQuery.Text = "Auto Query"
        Me.ToolTip1.SetToolTip(Me.chkAutoQuery, "Automatically ""click"" the Get Buffer button if the command contains a ""?""")
        Me.chkAutoQuery.UseVisualStyleBackColor = True
        '
        'cmdSYST_ERR_QM
        '
        Me.cmdSYST_ERR_QM.Location = New System.Drawing.Point(14, 134)
        Me.cmdSYST_ERR_QM.Name = "cmdSYST_ERR_QM"
        Me.cmdSYST_ERR_QM.Size = New System.Drawing.Size(121, 20)
        Me.cmdSYST_ERR_QM.TabIndex = 6
        Me.cmdSYST_ERR_QM.TabStop = False
        Me.cmdSYST_ERR_QM.Text = "SYST:&ERR?"
        Me.ToolTip1.SetToolTip(Me.cmdSYST_ERR_QM, "Get the next error message.")
        Me.cmdSYST_ERR_QM.UseVisualStyleBackColor = True
        '
        'lblCommand
        '
        Me.lblCommand.AutoSize = True
        Me.lblCommand.Location = New System.Drawing.Point(48, 40)
        Me.lblCommand.Name = "lblCommand"
        Me.lblCommand.Size = New System.Drawing.Size(87, 13)
        Me.lblCommand.TabIndex = 1
        Me.lblCommand.Text = "&Select Command"
        '
        'cmdGetBuffer
        '
        Me.cmdGetBuffer.Enabled = False
        Me.cmdGetBuffer.Location = New System.Drawing.Point(14, 102)
        Me.cmdGetBuffer.Name = "cmdGetBuffer"
        Me.cmdGetBuffer.Size = New System.Drawing.Size(121, 30)
        Me.cmdGetBuffer.TabIndex = 5
        Me.cmdGetBuffer.Text = "&Get Buffer"
        Me.ToolTip1.SetToolTip(Me.cmdGetBuffer, "Get or read the result of a query. This is not required if ""Auto Query"" is checke" & _
        "d.")
        Me.cmdGetBuffer.UseVisualStyleBackColor = True
        '
        'cmdSendCmd
        '
        Me.cmdSendCmd.Location = New System.Drawing.Point(14, 64)
        Me.cmdSendCmd.Name = "cmdSendCmd"
        Me.cmdSendCmd.Size = New System.Drawing.Size(121, 36)
        Me.cmdSendCmd.TabIndex = 4
        Me.cmdSendCmd.TabStop = False
        Me.cmdSendCmd.Text = "E&xecute Command && Parameters"
        Me.ToolTip1.SetToolTip(Me.cmdSendCmd, "Send the command and parameters as type. If Auto Query is checked and the command" & _
        " contains a ""?"" Get Buffer will also be executed.")
        Me.cmdSendCmd.UseVisualStyleBackColor = True
        '
        'Panel2
        '
        Me.Panel2.Controls.Add(Me.tmoLbl)
        Me.Panel2.Controls.Add(Me.pbTimeOut)
        Me.Panel2.Controls.Add(Me.Label1)
        Me.Panel2.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.Panel2.Location = New System.Drawing.Point(0, 512)
        Me.Panel2.Name = "Panel2"
        Me.Panel2.Size = New System.Drawing.Size(784, 20)
        Me.Panel2.TabIndex = 19
        '
        'tmoLbl
        '
        Me.tmoLbl.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.tmoLbl.Location = New System.Drawing.Point(720, 4)
        Me.tmoLbl.Name = "tmoLbl"
        Me.tmoLbl.Size = New System.Drawing.Size(64, 13)
        Me.tmoLbl.TabIndex = 2
        Me.tmoLbl.Text = "-"
        Me.tmoLbl.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'pbTimeOut
        '
        Me.pbTimeOut.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.pbTimeOut.BackColor = System.Drawing.SystemColors.Control
        Me.pbTimeOut.Location = New System.Drawing.Point(61, 0)
        Me.pbTimeOut.Name = "pbTimeOut"
        Me.pbTimeOut.Size = New System.Drawing.Size(653, 24)
        Me.pbTimeOut.TabIndex = 1
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(5, 4)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(50, 13)
        Me.Label1.TabIndex = 0
        Me.Label1.Text = "Time Out"
        Me.Label1.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'cmdAddMacro
        '
        Me.cmdAddMacro.Location = New System.Drawing.Point(14, 258)
        Me.cmdAddMacro.Name = "cmdAddMacro"
        Me.cmdAddMacro.Size = New System.Drawing.Size(121, 21)
        Me.cmdAddMacro.TabIndex = 10
        Me.cmdAddMacro.TabStop = False
        Me.cmdAddMacro.Text = "Add Macro"
        Me.ToolTip1.SetToolTip(Me.cmdAddMacro, "Create a macro from the SELEDTED text. Does nothing of no text is selected")
        Me.cmdAddMacro.UseVisualStyleBackColor = True
        '
        'cmdDeleteMacro
        '
        Me.cmdDeleteMacro.Location = New System.Drawing.Point(14, 281)
        Me.cmdDeleteMacro.Name = "cmdDeleteMacro"
        Me.cmdDeleteMacro.Size = New System.Drawing.Size(121, 21)
        Me.cmdDeleteMacro.TabIndex = 11
        Me.cmdDeleteMacro.TabStop = False
        Me.cmdDeleteMacro.Text = "Delete Macro"
        Me.ToolTip1.SetToolTip(Me.cmdDeleteMacro, "Delete the currently selected macro")
        Me.cmdDeleteMacro.UseVisualStyleBackColor = True
        '
        'udRepeatCnt
        '
        Me.udRepeatCnt.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.udRepeatCnt.Location = New System.Drawing.Point(709, 36)
        Me.udRepeatCnt.Maximum = New Decimal(New Integer() {10000, 0, 0, 0})
        Me.udRepeatCnt.Minimum = New Decimal(New Integer() {1, 0, 0, 0})
        Me.udRepeatCnt.Name = "udRepeatCnt"
        Me.udRepeatCnt.Size = New System.Drawing.Size(61, 20)
        Me.udRepeatCnt.TabIndex = 24
        Me.udRepeatCnt.TabStop = False
        Me.udRepeatCnt.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.ToolTip1.SetToolTip(Me.udRepeatCnt, "Number of times to repeat the selected macro or command when Ctrl-T entered")
        Me.udRepeatCnt.Value = New Decimal(New Integer() {10, 0, 0, 0})
        '
        'cmdStartLog
        '
        Me.cmdStartLog.Location = New System.Drawing.Point(16, 423)
        Me.cmdStartLog.Name = "cmdStartLog"
        Me.cmdStartLog.Size = New System.Drawing.Size(58, 21)
        Me.cmdStartLog.TabIndex = 17
        Me.cmdStartLog.TabStop = False
        Me.cmdStartLog.Text = "Start"
        Me.ToolTip1.SetToolTip(Me.cmdStartLog, "Commence logging (append)")
        Me.cmdStartLog.UseVisualStyleBackColor = True
        '
        'cmdEndLog
        '
        Me.cmdEndLog.Location = New System.Drawing.Point(80, 423)
        Me.cmdEndLog.Name = "cmdEndLog"
        Me.cmdEndLog.Size = New System.Drawing.Size(58, 21)
        Me.cmdEndLog.TabIndex = 18
        Me.cmdEndLog.TabStop = False
        Me.cmdEndLog.Text = "End"
        Me.ToolTip1.SetToolTip(Me.cmdEndLog, "Cease logging")
        Me.cmdEndLog.UseVisualStyleBackColor = True
        '
        'cmdLogFile
        '
        Me.cmdLogFile.Location = New System.Drawing.Point(16, 400)
        Me.cmdLogFile.Name = "cmdLogFile"
        Me.cmdLogFile.Size = New System.Drawing.Size(121, 21)
        Me.cmdLogFile.TabIndex = 16
        Me.cmdLogFile.TabStop = False
        Me.cmdLogFile.Text = "Log file"
        Me.ToolTip1.SetToolTip(Me.cmdLogFile, "Specify or select log file")
        Me.cmdLogFile.UseVisualStyleBackColor = True
        '
        'cboMacros
        '
        Me.cboMacros.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cboMacros.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.SuggestAppend
        Me.cboMacros.AutoCompleteSource = System.Windows.Forms.AutoCompleteSource.ListItems
        Me.cboMacros.FormattingEnabled = True
        Me.cboMacros.Location = New System.Drawing.Point(456, 36)
        Me.cboMacros.Name = "cboMacros"
        Me.cboMacros.Size = New System.Drawing.Size(193, 21)
        Me.cboMacros.TabIndex = 23
        Me.cboMacros.TabStop = False
        Me.ToolTip1.SetToolTip(Me.cboMacros, "Currently selected macro and list of currently available macros")
        '
        'chkBinaryRead
        '
        Me.chkBinaryRead.AutoSize = True
        Me.chkBinaryRead.Location = New System.Drawing.Point(686, 101)
        Me.chkBinaryRead.Name = "chkBinaryRead"
        Me.chkBinaryRead.Size = New System.Drawing.Size(84, 17)
        Me.chkBinaryRead.TabIndex = 31
        Me.chkBinaryRead.TabStop = False
        Me.chkBinaryRead.Text = "Binary Read"
        Me.ToolTip1.SetToolTip(Me.chkBinaryRead, "Preform a binary read")
        Me.chkBinaryRead.UseVisualStyleBackColor = True
        '
        'txtSelectedCommand
        '
        Me.txtSelectedCommand.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtSelectedCommand.Location = New System.Drawing.Point(143, 36)
        Me.txtSelectedCommand.Name = "txtSelectedCommand"
        Me.txtSelectedCommand.Size = New System.Drawing.Size(233, 21)
        Me.txtSelectedCommand.TabIndex = 2
        Me.ToolTip1.SetToolTip(Me.txtSelectedCommand, "Selected command (without parameters)")
        '
        'cmdViewMacros
        '
        Me.cmdViewMacros.Location = New System.Drawing.Point(14, 304)
        Me.cmdViewMacros.Name = "cmdViewMacros"
        Me.cmdViewMacros.Size = New System.Drawing.Size(121, 21)
        Me.cmdViewMacros.TabIndex = 64
        Me.cmdViewMacros.TabStop = False
        Me.cmdViewMacros.Text = "View Macros"
        Me.ToolTip1.SetToolTip(Me.cmdViewMacros, "View all of the macros")
        Me.cmdViewMacros.UseVisualStyleBackColor = True
        '
        'chkStep
        '
        Me.chkStep.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.chkStep.AutoSize = True
        Me.chkStep.Location = New System.Drawing.Point(655, 38)
        Me.chkStep.Name = "chkStep"
        Me.chkStep.Size = New System.Drawing.Size(48, 17)
        Me.chkStep.TabIndex = 65
        Me.chkStep.Text = "Step"
        Me.ToolTip1.SetToolTip(Me.chkStep, "Single steps macro execution until Cancelled")
        Me.chkStep.UseVisualStyleBackColor = True
        '
        'cboCmdAndParameters
        '
        Me.cboCmdAndParameters.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cboCmdAndParameters.FormattingEnabled = True
        Me.cboCmdAndParameters.Location = New System.Drawing.Point(143, 72)
        Me.cboCmdAndParameters.Name = "cboCmdAndParameters"
        Me.cboCmdAndParameters.Size = New System.Drawing.Size(560, 21)
        Me.cboCmdAndParameters.TabIndex = 3
        Me.ToolTip1.SetToolTip(Me.cboCmdAndParameters, "The current or most recent command and a list of previous commands. Press Ctrl-T t" & _
        "o repeat command or macro N times""")
        '
        'tmrBlink
        '
        '
        'tmrContinuous
        '
        Me.tmrContinuous.Interval = 5000
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(384, 40)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(70, 13)
        Me.Label2.TabIndex = 22
        Me.Label2.Text = "Select &Macro"
        Me.Label2.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'dlgSendDataToFile
        '
        Me.dlgSendDataToFile.Filter = "Text files|*.txt|All files|*.*"
        Me.dlgSendDataToFile.Tag = "LBDataLog_"
        '
        'btnDropCommandList
        '
        Me.btnDropCommandList.BackColor = System.Drawing.SystemColors.Window
        Me.btnDropCommandList.FlatAppearance.BorderSize = 0
        Me.btnDropCommandList.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnDropCommandList.Font = New System.Drawing.Font("Wingdings 3", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(2, Byte))
        Me.btnDropCommandList.Location = New System.Drawing.Point(360, 38)
        Me.btnDropCommandList.Name = "btnDropCommandList"
        Me.btnDropCommandList.Size = New System.Drawing.Size(15, 17)
        Me.btnDropCommandList.TabIndex = 32
        Me.btnDropCommandList.TabStop = False
        Me.btnDropCommandList.UseVisualStyleBackColor = False
        '
        'cmdList
        '
        Me.cmdList.FormattingEnabled = True
        Me.cmdList.Location = New System.Drawing.Point(144, 59)
        Me.cmdList.Name = "cmdList"
        Me.cmdList.Size = New System.Drawing.Size(233, 147)
        Me.cmdList.TabIndex = 21
        Me.cmdList.TabStop = False
        Me.cmdList.Visible = False
        '
        'frmTestHarness
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(784, 532)
        Me.Controls.Add(Me.chkStep)
        Me.Controls.Add(Me.cmdViewMacros)
        Me.Controls.Add(Me.btnDropCommandList)
        Me.Controls.Add(Me.cboCmdAndParameters)
        Me.Controls.Add(Me.txtSelectedCommand)
        Me.Controls.Add(Me.chkBinaryRead)
        Me.Controls.Add(Me.cmdEndLog)
        Me.Controls.Add(Me.cmdStartLog)
        Me.Controls.Add(Me.cmdLogFile)
        Me.Controls.Add(Me.cmdDeleteMacro)
        Me.Controls.Add(Me.udRepeatCnt)
        Me.Controls.Add(Me.cmdAddMacro)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.cboMacros)
        Me.Controls.Add(Me.Panel2)
        Me.Controls.Add(Me.lblContinuousInverval)
        Me.Controls.Add(Me.cboContinuousRate)
        Me.Controls.Add(Me.chkContinuous)
        Me.Controls.Add(Me.chkPrettyFormat)
        Me.Controls.Add(Me.cmdClear)
        Me.Controls.Add(Me.Panel1)
        Me.Controls.Add(Me.cmdCopy)
        Me.Controls.Add(Me.cmdClearList)
        Me.Controls.Add(Me.cmdRST)
        Me.Controls.Add(Me.cmdDCL)
        Me.Controls.Add(Me.chkLog)
        Me.Controls.Add(Me.chkAutoSend)
        Me.Controls.Add(Me.chkAutoQuery)
        Me.Controls.Add(Me.cmdSYST_ERR_QM)
        Me.Controls.Add(Me.lblCommand)
        Me.Controls.Add(Me.cmdGetBuffer)
        Me.Controls.Add(Me.cmdSendCmd)
        Me.Controls.Add(Me.ToolStrip1)
        Me.Controls.Add(Me.cmdList)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "frmTestHarness"
        Me.Text = "Interactive IO: LB59xx: VB"
        Me.ToolStrip1.ResumeLayout(False)
        Me.ToolStrip1.PerformLayout()
        Me.Panel1.ResumeLayout(False)
        Me.Panel1.PerformLayout()
        Me.Panel2.ResumeLayout(False)
        Me.Panel2.PerformLayout()
        CType(Me.udRepeatCnt, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents ToolStrip1 As System.Windows.Forms.ToolStrip
    Friend WithEvents cmdSensorInfo As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripLabel1 As System.Windows.Forms.ToolStripLabel
    Friend WithEvents cboDeviceList As System.Windows.Forms.ToolStripComboBox
    Friend WithEvents ToolStripSeparator4 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents cmdRefreshList As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripSeparator2 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ToolStripLabel2 As System.Windows.Forms.ToolStripDropDownButton
    Friend WithEvents mnuTMO_1s As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuTMO_2s As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuTMO_5s As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuTMO_10s As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuTMO_20s As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuTMO_50s As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuTMO_100s As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents lblTMO As System.Windows.Forms.ToolStripLabel
    Friend WithEvents sep4 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents cmdIncreaseFontSize As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripSeparator1 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents cmdDecreaseFontSize As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripSeparator3 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ToolStripButton1 As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripSeparator6 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents lblContinuousInverval As System.Windows.Forms.Label
    Friend WithEvents cboContinuousRate As System.Windows.Forms.ComboBox
    Friend WithEvents chkContinuous As System.Windows.Forms.CheckBox
    Friend WithEvents chkPrettyFormat As System.Windows.Forms.CheckBox
    Friend WithEvents cmdClear As System.Windows.Forms.Button
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents txtFormattedBuffer As System.Windows.Forms.TextBox
    Friend WithEvents Splitter1 As System.Windows.Forms.Splitter
    Friend WithEvents txtUnformattedBuffer As System.Windows.Forms.TextBox
    Friend WithEvents cmdCopy As System.Windows.Forms.Button
    Friend WithEvents cmdClearList As System.Windows.Forms.Button
    Friend WithEvents cmdRST As System.Windows.Forms.Button
    Friend WithEvents cmdDCL As System.Windows.Forms.Button
    Friend WithEvents chkLog As System.Windows.Forms.CheckBox
    Friend WithEvents chkAutoSend As System.Windows.Forms.CheckBox
    Friend WithEvents chkAutoQuery As System.Windows.Forms.CheckBox
    Friend WithEvents cmdSYST_ERR_QM As System.Windows.Forms.Button
    Friend WithEvents lblCommand As System.Windows.Forms.Label
    Friend WithEvents cmdGetBuffer As System.Windows.Forms.Button
    Friend WithEvents cmdSendCmd As System.Windows.Forms.Button
    Friend WithEvents Panel2 As System.Windows.Forms.Panel
    Friend WithEvents tmoLbl As System.Windows.Forms.Label
    Friend WithEvents pbTimeOut As System.Windows.Forms.ProgressBar
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents ToolTip1 As System.Windows.Forms.ToolTip
    Friend WithEvents tmrBlink As System.Windows.Forms.Timer
    Friend WithEvents bkWrkr As System.ComponentModel.BackgroundWorker
    Friend WithEvents tmrContinuous As System.Windows.Forms.Timer
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents cboMacros As System.Windows.Forms.ComboBox
    Friend WithEvents cmdAddMacro As System.Windows.Forms.Button
    Friend WithEvents udRepeatCnt As System.Windows.Forms.NumericUpDown
    Friend WithEvents cmdDeleteMacro As System.Windows.Forms.Button
    Friend WithEvents mnuTMO_Disabled As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents cmdLogFile As System.Windows.Forms.Button
    Friend WithEvents dlgSendDataToFile As System.Windows.Forms.SaveFileDialog
    Friend WithEvents cmdStartLog As System.Windows.Forms.Button
    Friend WithEvents cmdEndLog As System.Windows.Forms.Button
    Friend WithEvents chkBinaryRead As System.Windows.Forms.CheckBox
    Friend WithEvents btnDropCommandList As System.Windows.Forms.Button
    Friend WithEvents txtSelectedCommand As System.Windows.Forms.TextBox
    Friend WithEvents cmdList As System.Windows.Forms.ListBox
    Friend WithEvents cboCmdAndParameters As ComboBox_mod_OnKeyPress
    Friend WithEvents cmdViewMacros As System.Windows.Forms.Button
    Friend WithEvents chkStep As System.Windows.Forms.CheckBox

End Class
