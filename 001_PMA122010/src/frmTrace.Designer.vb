<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmTrace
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmTrace))
        Me.pnlTrace = New System.Windows.Forms.Panel
        Me.ExpandablePanel1 = New DevComponents.DotNetBar.ExpandablePanel
        Me.pgTrace = New System.Windows.Forms.PropertyGrid
        Me.ExpandablePanel3 = New DevComponents.DotNetBar.ExpandablePanel
        Me.cmdCopyDataToClipboard = New System.Windows.Forms.Button
        Me.cmdSaveDataToFile = New System.Windows.Forms.Button
        Me.cmdSaveImageToFile = New System.Windows.Forms.Button
        Me.chkUseDefaultPrintColors = New System.Windows.Forms.CheckBox
        Me.cmdPrintImage = New System.Windows.Forms.Button
        Me.ExpandableSplitter3 = New DevComponents.DotNetBar.ExpandableSplitter
        Me.expnlMarkersGatesEtc = New DevComponents.DotNetBar.ExpandablePanel
        Me.dgMarkersEtc = New System.Windows.Forms.DataGridView
        Me.colOn = New System.Windows.Forms.DataGridViewCheckBoxColumn
        Me.colDesc = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.Column1 = New System.Windows.Forms.DataGridViewImageColumn
        Me.colValue = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.ExpandableSplitter2 = New DevComponents.DotNetBar.ExpandableSplitter
        Me.expnlAppearance = New DevComponents.DotNetBar.ExpandablePanel
        Me.pg = New System.Windows.Forms.PropertyGrid
        Me.ExpandablePanel2 = New DevComponents.DotNetBar.ExpandablePanel
        Me.PanelEx2 = New DevComponents.DotNetBar.PanelEx
        Me.cmdSingleSweep = New PMA_12_2010.UButton
        Me.pbTrace = New System.Windows.Forms.ProgressBar
        Me.GroupBox2 = New System.Windows.Forms.GroupBox
        Me.rbSingle = New System.Windows.Forms.RadioButton
        Me.rbContinuous = New System.Windows.Forms.RadioButton
        Me.PanelEx1 = New DevComponents.DotNetBar.PanelEx
        Me.xyDisplay = New XYGraphLib.XYGraph_Display
        Me.DataGridViewCheckBoxXColumn1 = New DevComponents.DotNetBar.Controls.DataGridViewCheckBoxXColumn
        Me.ExpandableSplitter1 = New DevComponents.DotNetBar.ExpandableSplitter
        Me.dlgPrintPreview = New System.Windows.Forms.PrintPreviewDialog
        Me.dlgPrint = New System.Windows.Forms.PrintDialog
        Me.PrintDoc = New System.Drawing.Printing.PrintDocument
        Me.dlgSaveImage = New System.Windows.Forms.SaveFileDialog
        Me.SaveFileDialog1 = New System.Windows.Forms.SaveFileDialog
        Me.pnlTrace.SuspendLayout()
        Me.ExpandablePanel1.SuspendLayout()
        Me.ExpandablePanel3.SuspendLayout()
        Me.expnlMarkersGatesEtc.SuspendLayout()
        CType(Me.dgMarkersEtc, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.expnlAppearance.SuspendLayout()
        Me.ExpandablePanel2.SuspendLayout()
        Me.PanelEx2.SuspendLayout()
        Me.GroupBox2.SuspendLayout()
        Me.PanelEx1.SuspendLayout()
        Me.SuspendLayout()
        '
        'pnlTrace
        '
        Me.pnlTrace.Controls.Add(Me.ExpandablePanel1)
        Me.pnlTrace.Controls.Add(Me.ExpandablePanel3)
        Me.pnlTrace.Controls.Add(Me.ExpandableSplitter3)
        Me.pnlTrace.Controls.Add(Me.expnlMarkersGatesEtc)
        Me.pnlTrace.Controls.Add(Me.ExpandableSplitter2)
        Me.pnlTrace.Controls.Add(Me.expnlAppearance)
        Me.pnlTrace.Controls.Add(Me.ExpandablePanel2)
        Me.pnlTrace.Dock = System.Windows.Forms.DockStyle.Left
        Me.pnlTrace.Location = New System.Drawing.Point(0, 0)
        Me.pnlTrace.Name = "pnlTrace"
        Me.pnlTrace.Size = New System.Drawing.Size(244, 540)
        Me.pnlTrace.TabIndex = 4
        '
        'ExpandablePanel1
        '
        Me.ExpandablePanel1.AnimationTime = 250
        Me.ExpandablePanel1.CanvasColor = System.Drawing.SystemColors.Control
        Me.ExpandablePanel1.ColorSchemeStyle = DevComponents.DotNetBar.eDotNetBarStyle.Office2007
        Me.ExpandablePanel1.Controls.Add(Me.pgTrace)
        Me.ExpandablePanel1.DisabledBackColor = System.Drawing.Color.Empty
        Me.ExpandablePanel1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.ExpandablePanel1.ExpandButtonVisible = False
        Me.ExpandablePanel1.HideControlsWhenCollapsed = True
        Me.ExpandablePanel1.Location = New System.Drawing.Point(0, 262)
        Me.ExpandablePanel1.Name = "ExpandablePanel1"
        Me.ExpandablePanel1.Size = New System.Drawing.Size(244, 278)
        Me.ExpandablePanel1.Style.Alignment = System.Drawing.StringAlignment.Center
        Me.ExpandablePanel1.Style.BackColor1.ColorSchemePart = DevComponents.DotNetBar.eColorSchemePart.PanelBackground
        Me.ExpandablePanel1.Style.BackColor2.ColorSchemePart = DevComponents.DotNetBar.eColorSchemePart.PanelBackground2
        Me.ExpandablePanel1.Style.Border = DevComponents.DotNetBar.eBorderType.SingleLine
        Me.ExpandablePanel1.Style.BorderColor.ColorSchemePart = DevComponents.DotNetBar.eColorSchemePart.BarDockedBorder
        Me.ExpandablePanel1.Style.ForeColor.ColorSchemePart = DevComponents.DotNetBar.eColorSchemePart.ItemText
        Me.ExpandablePanel1.Style.GradientAngle = 90
        Me.ExpandablePanel1.TabIndex = 71
        Me.ExpandablePanel1.TitleHeight = 20
        Me.ExpandablePanel1.TitleStyle.Alignment = System.Drawing.StringAlignment.Center
        Me.ExpandablePanel1.TitleStyle.BackColor1.ColorSchemePart = DevComponents.DotNetBar.eColorSchemePart.PanelBackground
        Me.ExpandablePanel1.TitleStyle.BackColor2.ColorSchemePart = DevComponents.DotNetBar.eColorSchemePart.PanelBackground2
        Me.ExpandablePanel1.TitleStyle.Border = DevComponents.DotNetBar.eBorderType.RaisedInner
        Me.ExpandablePanel1.TitleStyle.BorderColor.ColorSchemePart = DevComponents.DotNetBar.eColorSchemePart.PanelBorder
        Me.ExpandablePanel1.TitleStyle.ForeColor.ColorSchemePart = DevComponents.DotNetBar.eColorSchemePart.PanelText
        Me.ExpandablePanel1.TitleStyle.GradientAngle = 90
        Me.ExpandablePanel1.TitleText = "Measurement Setttings"
        '
        'pgTrace
        '
        Me.pgTrace.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pgTrace.HelpVisible = False
        Me.pgTrace.Location = New System.Drawing.Point(0, 20)
        Me.pgTrace.Name = "pgTrace"
        Me.pgTrace.Size = New System.Drawing.Size(244, 258)
        Me.pgTrace.TabIndex = 4
        Me.pgTrace.ToolbarVisible = False
        '
        'ExpandablePanel3
        '
        Me.ExpandablePanel3.AnimationTime = 250
        Me.ExpandablePanel3.CanvasColor = System.Drawing.SystemColors.Control
        Me.ExpandablePanel3.ColorSchemeStyle = DevComponents.DotNetBar.eDotNetBarStyle.Office2007
        Me.ExpandablePanel3.Controls.Add(Me.cmdCopyDataToClipboard)
        Me.ExpandablePanel3.Controls.Add(Me.cmdSaveDataToFile)
        Me.ExpandablePanel3.Controls.Add(Me.cmdSaveImageToFile)
        Me.ExpandablePanel3.Controls.Add(Me.chkUseDefaultPrintColors)
        Me.ExpandablePanel3.Controls.Add(Me.cmdPrintImage)
        Me.ExpandablePanel3.DisabledBackColor = System.Drawing.Color.Empty
        Me.ExpandablePanel3.Dock = System.Windows.Forms.DockStyle.Top
        Me.ExpandablePanel3.Expanded = False
        Me.ExpandablePanel3.ExpandedBounds = New System.Drawing.Rectangle(0, 147, 244, 170)
        Me.ExpandablePanel3.HideControlsWhenCollapsed = True
        Me.ExpandablePanel3.Location = New System.Drawing.Point(0, 242)
        Me.ExpandablePanel3.Name = "ExpandablePanel3"
        Me.ExpandablePanel3.Size = New System.Drawing.Size(244, 20)
        Me.ExpandablePanel3.Style.Alignment = System.Drawing.StringAlignment.Center
        Me.ExpandablePanel3.Style.BackColor1.ColorSchemePart = DevComponents.DotNetBar.eColorSchemePart.PanelBackground
        Me.ExpandablePanel3.Style.BackColor2.ColorSchemePart = DevComponents.DotNetBar.eColorSchemePart.PanelBackground2
        Me.ExpandablePanel3.Style.Border = DevComponents.DotNetBar.eBorderType.SingleLine
        Me.ExpandablePanel3.Style.BorderColor.ColorSchemePart = DevComponents.DotNetBar.eColorSchemePart.BarDockedBorder
        Me.ExpandablePanel3.Style.ForeColor.ColorSchemePart = DevComponents.DotNetBar.eColorSchemePart.ItemText
        Me.ExpandablePanel3.Style.GradientAngle = 90
        Me.ExpandablePanel3.TabIndex = 67
        Me.ExpandablePanel3.TitleHeight = 20
        Me.ExpandablePanel3.TitleStyle.Alignment = System.Drawing.StringAlignment.Center
        Me.ExpandablePanel3.TitleStyle.BackColor1.ColorSchemePart = DevComponents.DotNetBar.eColorSchemePart.PanelBackground
        Me.ExpandablePanel3.TitleStyle.BackColor2.ColorSchemePart = DevComponents.DotNetBar.eColorSchemePart.PanelBackground2
        Me.ExpandablePanel3.TitleStyle.Border = DevComponents.DotNetBar.eBorderType.RaisedInner
        Me.ExpandablePanel3.TitleStyle.BorderColor.ColorSchemePart = DevComponents.DotNetBar.eColorSchemePart.PanelBorder
        Me.ExpandablePanel3.TitleStyle.ForeColor.ColorSchemePart = DevComponents.DotNetBar.eColorSchemePart.PanelText
        Me.ExpandablePanel3.TitleStyle.GradientAngle = 90
        Me.ExpandablePanel3.TitleText = "Copy, Print && File Operations"
        '
        'cmdCopyDataToClipboard
        '
        Me.cmdCopyDataToClipboard.Location = New System.Drawing.Point(15, 29)
        Me.cmdCopyDataToClipboard.Name = "cmdCopyDataToClipboard"
        Me.cmdCopyDataToClipboard.Size = New System.Drawing.Size(113, 23)
        Me.cmdCopyDataToClipboard.TabIndex = 19
        Me.cmdCopyDataToClipboard.Text = "Copy to Clipboard..."
        Me.cmdCopyDataToClipboard.UseVisualStyleBackColor = True
        '
        'cmdSaveDataToFile
        '
        Me.cmdSaveDataToFile.Location = New System.Drawing.Point(15, 140)
        Me.cmdSaveDataToFile.Name = "cmdSaveDataToFile"
        Me.cmdSaveDataToFile.Size = New System.Drawing.Size(113, 23)
        Me.cmdSaveDataToFile.TabIndex = 18
        Me.cmdSaveDataToFile.Text = "Save Data to File..."
        Me.cmdSaveDataToFile.UseVisualStyleBackColor = True
        '
        'cmdSaveImageToFile
        '
        Me.cmdSaveImageToFile.Location = New System.Drawing.Point(15, 111)
        Me.cmdSaveImageToFile.Name = "cmdSaveImageToFile"
        Me.cmdSaveImageToFile.Size = New System.Drawing.Size(113, 23)
        Me.cmdSaveImageToFile.TabIndex = 17
        Me.cmdSaveImageToFile.Text = "Save Image to File..."
        Me.cmdSaveImageToFile.UseVisualStyleBackColor = True
        '
        'chkUseDefaultPrintColors
        '
        Me.chkUseDefaultPrintColors.AutoSize = True
        Me.chkUseDefaultPrintColors.BackColor = System.Drawing.Color.Transparent
        Me.chkUseDefaultPrintColors.Checked = True
        Me.chkUseDefaultPrintColors.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkUseDefaultPrintColors.Location = New System.Drawing.Point(15, 85)
        Me.chkUseDefaultPrintColors.Name = "chkUseDefaultPrintColors"
        Me.chkUseDefaultPrintColors.Size = New System.Drawing.Size(138, 17)
        Me.chkUseDefaultPrintColors.TabIndex = 16
        Me.chkUseDefaultPrintColors.Text = "Use Default Print Colors"
        Me.chkUseDefaultPrintColors.UseVisualStyleBackColor = False
        '
        'cmdPrintImage
        '
        Me.cmdPrintImage.Location = New System.Drawing.Point(15, 60)
        Me.cmdPrintImage.Name = "cmdPrintImage"
        Me.cmdPrintImage.Size = New System.Drawing.Size(113, 23)
        Me.cmdPrintImage.TabIndex = 15
        Me.cmdPrintImage.Text = "Print Image"
        Me.cmdPrintImage.UseVisualStyleBackColor = True
        '
        'ExpandableSplitter3
        '
        Me.ExpandableSplitter3.BackColor2 = System.Drawing.Color.FromArgb(CType(CType(101, Byte), Integer), CType(CType(147, Byte), Integer), CType(CType(207, Byte), Integer))
        Me.ExpandableSplitter3.BackColor2SchemePart = DevComponents.DotNetBar.eColorSchemePart.PanelBorder
        Me.ExpandableSplitter3.BackColorSchemePart = DevComponents.DotNetBar.eColorSchemePart.PanelBackground
        Me.ExpandableSplitter3.Dock = System.Windows.Forms.DockStyle.Top
        Me.ExpandableSplitter3.Expandable = False
        Me.ExpandableSplitter3.ExpandableControl = Me.expnlMarkersGatesEtc
        Me.ExpandableSplitter3.ExpandFillColor = System.Drawing.Color.FromArgb(CType(CType(101, Byte), Integer), CType(CType(147, Byte), Integer), CType(CType(207, Byte), Integer))
        Me.ExpandableSplitter3.ExpandFillColorSchemePart = DevComponents.DotNetBar.eColorSchemePart.PanelBorder
        Me.ExpandableSplitter3.ExpandLineColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.ExpandableSplitter3.ExpandLineColorSchemePart = DevComponents.DotNetBar.eColorSchemePart.ItemText
        Me.ExpandableSplitter3.GripDarkColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.ExpandableSplitter3.GripDarkColorSchemePart = DevComponents.DotNetBar.eColorSchemePart.ItemText
        Me.ExpandableSplitter3.GripLightColor = System.Drawing.Color.FromArgb(CType(CType(227, Byte), Integer), CType(CType(239, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.ExpandableSplitter3.GripLightColorSchemePart = DevComponents.DotNetBar.eColorSchemePart.BarBackground
        Me.ExpandableSplitter3.HotBackColor = System.Drawing.Color.FromArgb(CType(CType(252, Byte), Integer), CType(CType(151, Byte), Integer), CType(CType(61, Byte), Integer))
        Me.ExpandableSplitter3.HotBackColor2 = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(184, Byte), Integer), CType(CType(94, Byte), Integer))
        Me.ExpandableSplitter3.HotBackColor2SchemePart = DevComponents.DotNetBar.eColorSchemePart.ItemPressedBackground2
        Me.ExpandableSplitter3.HotBackColorSchemePart = DevComponents.DotNetBar.eColorSchemePart.ItemPressedBackground
        Me.ExpandableSplitter3.HotExpandFillColor = System.Drawing.Color.FromArgb(CType(CType(101, Byte), Integer), CType(CType(147, Byte), Integer), CType(CType(207, Byte), Integer))
        Me.ExpandableSplitter3.HotExpandFillColorSchemePart = DevComponents.DotNetBar.eColorSchemePart.PanelBorder
        Me.ExpandableSplitter3.HotExpandLineColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.ExpandableSplitter3.HotExpandLineColorSchemePart = DevComponents.DotNetBar.eColorSchemePart.ItemText
        Me.ExpandableSplitter3.HotGripDarkColor = System.Drawing.Color.FromArgb(CType(CType(101, Byte), Integer), CType(CType(147, Byte), Integer), CType(CType(207, Byte), Integer))
        Me.ExpandableSplitter3.HotGripDarkColorSchemePart = DevComponents.DotNetBar.eColorSchemePart.PanelBorder
        Me.ExpandableSplitter3.HotGripLightColor = System.Drawing.Color.FromArgb(CType(CType(227, Byte), Integer), CType(CType(239, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.ExpandableSplitter3.HotGripLightColorSchemePart = DevComponents.DotNetBar.eColorSchemePart.BarBackground
        Me.ExpandableSplitter3.Location = New System.Drawing.Point(0, 236)
        Me.ExpandableSplitter3.Name = "ExpandableSplitter3"
        Me.ExpandableSplitter3.Size = New System.Drawing.Size(244, 6)
        Me.ExpandableSplitter3.Style = DevComponents.DotNetBar.eSplitterStyle.Office2007
        Me.ExpandableSplitter3.TabIndex = 54
        Me.ExpandableSplitter3.TabStop = False
        '
        'expnlMarkersGatesEtc
        '
        Me.expnlMarkersGatesEtc.AnimationTime = 250
        Me.expnlMarkersGatesEtc.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.expnlMarkersGatesEtc.CanvasColor = System.Drawing.SystemColors.Control
        Me.expnlMarkersGatesEtc.ColorSchemeStyle = DevComponents.DotNetBar.eDotNetBarStyle.Office2007
        Me.expnlMarkersGatesEtc.Controls.Add(Me.dgMarkersEtc)
        Me.expnlMarkersGatesEtc.DisabledBackColor = System.Drawing.Color.Empty
        Me.expnlMarkersGatesEtc.Dock = System.Windows.Forms.DockStyle.Top
        Me.expnlMarkersGatesEtc.Expanded = False
        Me.expnlMarkersGatesEtc.ExpandedBounds = New System.Drawing.Rectangle(0, 121, 244, 94)
        Me.expnlMarkersGatesEtc.HideControlsWhenCollapsed = True
        Me.expnlMarkersGatesEtc.Location = New System.Drawing.Point(0, 216)
        Me.expnlMarkersGatesEtc.Name = "expnlMarkersGatesEtc"
        Me.expnlMarkersGatesEtc.Size = New System.Drawing.Size(244, 20)
        Me.expnlMarkersGatesEtc.Style.Alignment = System.Drawing.StringAlignment.Center
        Me.expnlMarkersGatesEtc.Style.BackColor1.ColorSchemePart = DevComponents.DotNetBar.eColorSchemePart.PanelBackground
        Me.expnlMarkersGatesEtc.Style.BackColor2.ColorSchemePart = DevComponents.DotNetBar.eColorSchemePart.PanelBackground2
        Me.expnlMarkersGatesEtc.Style.Border = DevComponents.DotNetBar.eBorderType.SingleLine
        Me.expnlMarkersGatesEtc.Style.BorderColor.ColorSchemePart = DevComponents.DotNetBar.eColorSchemePart.BarDockedBorder
        Me.expnlMarkersGatesEtc.Style.ForeColor.ColorSchemePart = DevComponents.DotNetBar.eColorSchemePart.ItemText
        Me.expnlMarkersGatesEtc.Style.GradientAngle = 90
        Me.expnlMarkersGatesEtc.TabIndex = 53
        Me.expnlMarkersGatesEtc.TitleHeight = 20
        Me.expnlMarkersGatesEtc.TitleStyle.Alignment = System.Drawing.StringAlignment.Center
        Me.expnlMarkersGatesEtc.TitleStyle.BackColor1.ColorSchemePart = DevComponents.DotNetBar.eColorSchemePart.PanelBackground
        Me.expnlMarkersGatesEtc.TitleStyle.BackColor2.ColorSchemePart = DevComponents.DotNetBar.eColorSchemePart.PanelBackground2
        Me.expnlMarkersGatesEtc.TitleStyle.Border = DevComponents.DotNetBar.eBorderType.RaisedInner
        Me.expnlMarkersGatesEtc.TitleStyle.BorderColor.ColorSchemePart = DevComponents.DotNetBar.eColorSchemePart.PanelBorder
        Me.expnlMarkersGatesEtc.TitleStyle.ForeColor.ColorSchemePart = DevComponents.DotNetBar.eColorSchemePart.PanelText
        Me.expnlMarkersGatesEtc.TitleStyle.GradientAngle = 90
        Me.expnlMarkersGatesEtc.TitleText = "Markers, Gates..."
        '
        'dgMarkersEtc
        '
        Me.dgMarkersEtc.AllowUserToAddRows = False
        Me.dgMarkersEtc.AllowUserToDeleteRows = False
        Me.dgMarkersEtc.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.dgMarkersEtc.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.colOn, Me.colDesc, Me.Column1, Me.colValue})
        Me.dgMarkersEtc.Dock = System.Windows.Forms.DockStyle.Fill
        Me.dgMarkersEtc.Location = New System.Drawing.Point(0, 20)
        Me.dgMarkersEtc.Name = "dgMarkersEtc"
        Me.dgMarkersEtc.RowHeadersVisible = False
        Me.dgMarkersEtc.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.CellSelect
        Me.dgMarkersEtc.Size = New System.Drawing.Size(244, 0)
        Me.dgMarkersEtc.TabIndex = 4
        '
        'colOn
        '
        Me.colOn.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.Fill
        Me.colOn.FillWeight = 10.0!
        Me.colOn.HeaderText = "On"
        Me.colOn.MinimumWidth = 20
        Me.colOn.Name = "colOn"
        Me.colOn.ReadOnly = True
        Me.colOn.Resizable = System.Windows.Forms.DataGridViewTriState.[True]
        '
        'colDesc
        '
        Me.colDesc.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.Fill
        Me.colDesc.FillWeight = 27.0!
        Me.colDesc.HeaderText = "Name"
        Me.colDesc.Name = "colDesc"
        Me.colDesc.ReadOnly = True
        '
        'Column1
        '
        Me.Column1.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.Fill
        Me.Column1.FillWeight = 10.0!
        Me.Column1.HeaderText = ""
        Me.Column1.ImageLayout = System.Windows.Forms.DataGridViewImageCellLayout.Zoom
        Me.Column1.MinimumWidth = 10
        Me.Column1.Name = "Column1"
        '
        'colValue
        '
        Me.colValue.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.Fill
        Me.colValue.FillWeight = 58.0!
        Me.colValue.HeaderText = "Value"
        Me.colValue.Name = "colValue"
        Me.colValue.ReadOnly = True
        '
        'ExpandableSplitter2
        '
        Me.ExpandableSplitter2.BackColor2 = System.Drawing.Color.FromArgb(CType(CType(101, Byte), Integer), CType(CType(147, Byte), Integer), CType(CType(207, Byte), Integer))
        Me.ExpandableSplitter2.BackColor2SchemePart = DevComponents.DotNetBar.eColorSchemePart.PanelBorder
        Me.ExpandableSplitter2.BackColorSchemePart = DevComponents.DotNetBar.eColorSchemePart.PanelBackground
        Me.ExpandableSplitter2.Dock = System.Windows.Forms.DockStyle.Top
        Me.ExpandableSplitter2.Expandable = False
        Me.ExpandableSplitter2.ExpandableControl = Me.expnlAppearance
        Me.ExpandableSplitter2.ExpandFillColor = System.Drawing.Color.FromArgb(CType(CType(101, Byte), Integer), CType(CType(147, Byte), Integer), CType(CType(207, Byte), Integer))
        Me.ExpandableSplitter2.ExpandFillColorSchemePart = DevComponents.DotNetBar.eColorSchemePart.PanelBorder
        Me.ExpandableSplitter2.ExpandLineColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.ExpandableSplitter2.ExpandLineColorSchemePart = DevComponents.DotNetBar.eColorSchemePart.ItemText
        Me.ExpandableSplitter2.GripDarkColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.ExpandableSplitter2.GripDarkColorSchemePart = DevComponents.DotNetBar.eColorSchemePart.ItemText
        Me.ExpandableSplitter2.GripLightColor = System.Drawing.Color.FromArgb(CType(CType(227, Byte), Integer), CType(CType(239, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.ExpandableSplitter2.GripLightColorSchemePart = DevComponents.DotNetBar.eColorSchemePart.BarBackground
        Me.ExpandableSplitter2.HotBackColor = System.Drawing.Color.FromArgb(CType(CType(252, Byte), Integer), CType(CType(151, Byte), Integer), CType(CType(61, Byte), Integer))
        Me.ExpandableSplitter2.HotBackColor2 = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(184, Byte), Integer), CType(CType(94, Byte), Integer))
        Me.ExpandableSplitter2.HotBackColor2SchemePart = DevComponents.DotNetBar.eColorSchemePart.ItemPressedBackground2
        Me.ExpandableSplitter2.HotBackColorSchemePart = DevComponents.DotNetBar.eColorSchemePart.ItemPressedBackground
        Me.ExpandableSplitter2.HotExpandFillColor = System.Drawing.Color.FromArgb(CType(CType(101, Byte), Integer), CType(CType(147, Byte), Integer), CType(CType(207, Byte), Integer))
        Me.ExpandableSplitter2.HotExpandFillColorSchemePart = DevComponents.DotNetBar.eColorSchemePart.PanelBorder
        Me.ExpandableSplitter2.HotExpandLineColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.ExpandableSplitter2.HotExpandLineColorSchemePart = DevComponents.DotNetBar.eColorSchemePart.ItemText
        Me.ExpandableSplitter2.HotGripDarkColor = System.Drawing.Color.FromArgb(CType(CType(101, Byte), Integer), CType(CType(147, Byte), Integer), CType(CType(207, Byte), Integer))
        Me.ExpandableSplitter2.HotGripDarkColorSchemePart = DevComponents.DotNetBar.eColorSchemePart.PanelBorder
        Me.ExpandableSplitter2.HotGripLightColor = System.Drawing.Color.FromArgb(CType(CType(227, Byte), Integer), CType(CType(239, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.ExpandableSplitter2.HotGripLightColorSchemePart = DevComponents.DotNetBar.eColorSchemePart.BarBackground
        Me.ExpandableSplitter2.Location = New System.Drawing.Point(0, 210)
        Me.ExpandableSplitter2.Name = "ExpandableSplitter2"
        Me.ExpandableSplitter2.Size = New System.Drawing.Size(244, 6)
        Me.ExpandableSplitter2.Style = DevComponents.DotNetBar.eSplitterStyle.Office2007
        Me.ExpandableSplitter2.TabIndex = 49
        Me.ExpandableSplitter2.TabStop = False
        '
        'expnlAppearance
        '
        Me.expnlAppearance.AnimationTime = 250
        Me.expnlAppearance.CanvasColor = System.Drawing.SystemColors.Control
        Me.expnlAppearance.ColorSchemeStyle = DevComponents.DotNetBar.eDotNetBarStyle.Office2007
        Me.expnlAppearance.Controls.Add(Me.pg)
        Me.expnlAppearance.DisabledBackColor = System.Drawing.Color.Empty
        Me.expnlAppearance.Dock = System.Windows.Forms.DockStyle.Top
        Me.expnlAppearance.HideControlsWhenCollapsed = True
        Me.expnlAppearance.Location = New System.Drawing.Point(0, 110)
        Me.expnlAppearance.Name = "expnlAppearance"
        Me.expnlAppearance.Size = New System.Drawing.Size(244, 100)
        Me.expnlAppearance.Style.Alignment = System.Drawing.StringAlignment.Center
        Me.expnlAppearance.Style.BackColor1.ColorSchemePart = DevComponents.DotNetBar.eColorSchemePart.PanelBackground
        Me.expnlAppearance.Style.BackColor2.ColorSchemePart = DevComponents.DotNetBar.eColorSchemePart.PanelBackground2
        Me.expnlAppearance.Style.Border = DevComponents.DotNetBar.eBorderType.SingleLine
        Me.expnlAppearance.Style.BorderColor.ColorSchemePart = DevComponents.DotNetBar.eColorSchemePart.BarDockedBorder
        Me.expnlAppearance.Style.ForeColor.ColorSchemePart = DevComponents.DotNetBar.eColorSchemePart.ItemText
        Me.expnlAppearance.Style.GradientAngle = 90
        Me.expnlAppearance.TabIndex = 44
        Me.expnlAppearance.TitleHeight = 20
        Me.expnlAppearance.TitleStyle.Alignment = System.Drawing.StringAlignment.Center
        Me.expnlAppearance.TitleStyle.BackColor1.ColorSchemePart = DevComponents.DotNetBar.eColorSchemePart.PanelBackground
        Me.expnlAppearance.TitleStyle.BackColor2.ColorSchemePart = DevComponents.DotNetBar.eColorSchemePart.PanelBackground2
        Me.expnlAppearance.TitleStyle.Border = DevComponents.DotNetBar.eBorderType.RaisedInner
        Me.expnlAppearance.TitleStyle.BorderColor.ColorSchemePart = DevComponents.DotNetBar.eColorSchemePart.PanelBorder
        Me.expnlAppearance.TitleStyle.ForeColor.ColorSchemePart = DevComponents.DotNetBar.eColorSchemePart.PanelText
        Me.expnlAppearance.TitleStyle.GradientAngle = 90
        Me.expnlAppearance.TitleText = "Appearance Settings"
        '
        'pg
        '
        Me.pg.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pg.HelpVisible = False
        Me.pg.LineColor = System.Drawing.SystemColors.ControlDark
        Me.pg.Location = New System.Drawing.Point(0, 20)
        Me.pg.MinimumSize = New System.Drawing.Size(50, 50)
        Me.pg.Name = "pg"
        Me.pg.Size = New System.Drawing.Size(244, 80)
        Me.pg.TabIndex = 0
        Me.pg.ToolbarVisible = False
        '
        'ExpandablePanel2
        '
        Me.ExpandablePanel2.CanvasColor = System.Drawing.SystemColors.Control
        Me.ExpandablePanel2.ColorSchemeStyle = DevComponents.DotNetBar.eDotNetBarStyle.Office2007
        Me.ExpandablePanel2.Controls.Add(Me.PanelEx2)
        Me.ExpandablePanel2.DisabledBackColor = System.Drawing.Color.Empty
        Me.ExpandablePanel2.Dock = System.Windows.Forms.DockStyle.Top
        Me.ExpandablePanel2.ExpandButtonVisible = False
        Me.ExpandablePanel2.HideControlsWhenCollapsed = True
        Me.ExpandablePanel2.Location = New System.Drawing.Point(0, 0)
        Me.ExpandablePanel2.Name = "ExpandablePanel2"
        Me.ExpandablePanel2.Size = New System.Drawing.Size(244, 110)
        Me.ExpandablePanel2.Style.Alignment = System.Drawing.StringAlignment.Center
        Me.ExpandablePanel2.Style.BackColor1.ColorSchemePart = DevComponents.DotNetBar.eColorSchemePart.PanelBackground
        Me.ExpandablePanel2.Style.BackColor2.ColorSchemePart = DevComponents.DotNetBar.eColorSchemePart.PanelBackground2
        Me.ExpandablePanel2.Style.Border = DevComponents.DotNetBar.eBorderType.SingleLine
        Me.ExpandablePanel2.Style.BorderColor.ColorSchemePart = DevComponents.DotNetBar.eColorSchemePart.BarDockedBorder
        Me.ExpandablePanel2.Style.ForeColor.ColorSchemePart = DevComponents.DotNetBar.eColorSchemePart.ItemText
        Me.ExpandablePanel2.Style.GradientAngle = 90
        Me.ExpandablePanel2.TabIndex = 37
        Me.ExpandablePanel2.TitleHeight = 20
        Me.ExpandablePanel2.TitleStyle.Alignment = System.Drawing.StringAlignment.Center
        Me.ExpandablePanel2.TitleStyle.BackColor1.ColorSchemePart = DevComponents.DotNetBar.eColorSchemePart.PanelBackground
        Me.ExpandablePanel2.TitleStyle.BackColor2.ColorSchemePart = DevComponents.DotNetBar.eColorSchemePart.PanelBackground2
        Me.ExpandablePanel2.TitleStyle.Border = DevComponents.DotNetBar.eBorderType.RaisedInner
        Me.ExpandablePanel2.TitleStyle.BorderColor.ColorSchemePart = DevComponents.DotNetBar.eColorSchemePart.PanelBorder
        Me.ExpandablePanel2.TitleStyle.ForeColor.ColorSchemePart = DevComponents.DotNetBar.eColorSchemePart.PanelText
        Me.ExpandablePanel2.TitleStyle.GradientAngle = 90
        Me.ExpandablePanel2.TitleText = "Sweep Control"
        '
        'PanelEx2
        '
        Me.PanelEx2.CanvasColor = System.Drawing.SystemColors.Control
        Me.PanelEx2.ColorSchemeStyle = DevComponents.DotNetBar.eDotNetBarStyle.Office2007
        Me.PanelEx2.Controls.Add(Me.cmdSingleSweep)
        Me.PanelEx2.Controls.Add(Me.pbTrace)
        Me.PanelEx2.Controls.Add(Me.GroupBox2)
        Me.PanelEx2.DisabledBackColor = System.Drawing.Color.Empty
        Me.PanelEx2.Dock = System.Windows.Forms.DockStyle.Fill
        Me.PanelEx2.Location = New System.Drawing.Point(0, 20)
        Me.PanelEx2.Name = "PanelEx2"
        Me.PanelEx2.Size = New System.Drawing.Size(244, 90)
        Me.PanelEx2.Style.Alignment = System.Drawing.StringAlignment.Center
        Me.PanelEx2.Style.BackColor1.ColorSchemePart = DevComponents.DotNetBar.eColorSchemePart.PanelBackground
        Me.PanelEx2.Style.BackColor2.ColorSchemePart = DevComponents.DotNetBar.eColorSchemePart.PanelBackground2
        Me.PanelEx2.Style.Border = DevComponents.DotNetBar.eBorderType.SingleLine
        Me.PanelEx2.Style.BorderColor.ColorSchemePart = DevComponents.DotNetBar.eColorSchemePart.PanelBorder
        Me.PanelEx2.Style.ForeColor.ColorSchemePart = DevComponents.DotNetBar.eColorSchemePart.PanelText
        Me.PanelEx2.Style.GradientAngle = 90
        Me.PanelEx2.TabIndex = 33
        '
        'cmdSingleSweep
        '
        Me.cmdSingleSweep.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.cmdSingleSweep.ButtonActiveBorderColor = System.Drawing.SystemColors.ActiveBorder
        Me.cmdSingleSweep.ButtonBackColor = System.Drawing.SystemColors.Control
        Me.cmdSingleSweep.ButtonDisabledBackColor = System.Drawing.SystemColors.Control
        Me.cmdSingleSweep.ButtonDisabledTextColor = System.Drawing.SystemColors.ControlDark
        Me.cmdSingleSweep.ButtonDownBackColor = System.Drawing.SystemColors.ControlLight
        Me.cmdSingleSweep.ButtonGradientPerCent = 0
        Me.cmdSingleSweep.ButtonInactiveBorderColor = System.Drawing.SystemColors.ControlDark
        Me.cmdSingleSweep.ButtonRollOverBackColor = System.Drawing.SystemColors.ControlLightLight
        Me.cmdSingleSweep.ButtonRollOverEnabled = False
        Me.cmdSingleSweep.ButtonText = "Single Sweep"
        Me.cmdSingleSweep.ButtonTextColor = System.Drawing.Color.Black
        Me.cmdSingleSweep.CornerRadiusPerCent = 10
        Me.cmdSingleSweep.CornerRadiusPixels = 7
        Me.cmdSingleSweep.CornerRadiusType = PMA_12_2010.UButton.RadiusType.PIXELS
        Me.cmdSingleSweep.Cursor = System.Windows.Forms.Cursors.Hand
        Me.cmdSingleSweep.Enabled = False
        Me.cmdSingleSweep.Location = New System.Drawing.Point(12, 43)
        Me.cmdSingleSweep.Name = "cmdSingleSweep"
        Me.cmdSingleSweep.Size = New System.Drawing.Size(93, 21)
        Me.cmdSingleSweep.TabIndex = 10
        Me.cmdSingleSweep.TextAlignment = System.Drawing.ContentAlignment.MiddleCenter
        '
        'pbTrace
        '
        Me.pbTrace.Anchor = CType(((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.pbTrace.Location = New System.Drawing.Point(0, 75)
        Me.pbTrace.Name = "pbTrace"
        Me.pbTrace.Size = New System.Drawing.Size(244, 14)
        Me.pbTrace.TabIndex = 9
        '
        'GroupBox2
        '
        Me.GroupBox2.Controls.Add(Me.rbSingle)
        Me.GroupBox2.Controls.Add(Me.rbContinuous)
        Me.GroupBox2.Location = New System.Drawing.Point(111, 7)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Size = New System.Drawing.Size(104, 59)
        Me.GroupBox2.TabIndex = 7
        Me.GroupBox2.TabStop = False
        Me.GroupBox2.Text = "Sweep Mode"
        '
        'rbSingle
        '
        Me.rbSingle.AutoSize = True
        Me.rbSingle.Location = New System.Drawing.Point(11, 35)
        Me.rbSingle.Name = "rbSingle"
        Me.rbSingle.Size = New System.Drawing.Size(54, 17)
        Me.rbSingle.TabIndex = 1
        Me.rbSingle.Text = "Single"
        Me.rbSingle.UseVisualStyleBackColor = True
        '
        'rbContinuous
        '
        Me.rbContinuous.AutoSize = True
        Me.rbContinuous.Checked = True
        Me.rbContinuous.Location = New System.Drawing.Point(11, 16)
        Me.rbContinuous.Name = "rbContinuous"
        Me.rbContinuous.Size = New System.Drawing.Size(78, 17)
        Me.rbContinuous.TabIndex = 0
        Me.rbContinuous.TabStop = True
        Me.rbContinuous.Text = "Continuous"
        Me.rbContinuous.UseVisualStyleBackColor = True
        '
        'PanelEx1
        '
        Me.PanelEx1.CanvasColor = System.Drawing.SystemColors.Control
        Me.PanelEx1.ColorSchemeStyle = DevComponents.DotNetBar.eDotNetBarStyle.Office2007
        Me.PanelEx1.Controls.Add(Me.xyDisplay)
        Me.PanelEx1.DisabledBackColor = System.Drawing.Color.Empty
        Me.PanelEx1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.PanelEx1.Location = New System.Drawing.Point(254, 0)
        Me.PanelEx1.Name = "PanelEx1"
        Me.PanelEx1.Size = New System.Drawing.Size(810, 540)
        Me.PanelEx1.Style.Alignment = System.Drawing.StringAlignment.Center
        Me.PanelEx1.Style.BackColor1.ColorSchemePart = DevComponents.DotNetBar.eColorSchemePart.PanelBackground
        Me.PanelEx1.Style.BackColor2.ColorSchemePart = DevComponents.DotNetBar.eColorSchemePart.PanelBackground2
        Me.PanelEx1.Style.Border = DevComponents.DotNetBar.eBorderType.SingleLine
        Me.PanelEx1.Style.BorderColor.ColorSchemePart = DevComponents.DotNetBar.eColorSchemePart.PanelBorder
        Me.PanelEx1.Style.ForeColor.ColorSchemePart = DevComponents.DotNetBar.eColorSchemePart.PanelText
        Me.PanelEx1.Style.GradientAngle = 90
        Me.PanelEx1.TabIndex = 6
        Me.PanelEx1.Text = "PanelEx1"
        '
        'xyDisplay
        '
        Me.xyDisplay.BackColor = System.Drawing.Color.Black
        Me.xyDisplay.Dock = System.Windows.Forms.DockStyle.Fill
        Me.xyDisplay.Location = New System.Drawing.Point(0, 0)
        Me.xyDisplay.MinimumSize = New System.Drawing.Size(150, 0)
        Me.xyDisplay.Name = "xyDisplay"
        Me.xyDisplay.Size = New System.Drawing.Size(810, 540)
        Me.xyDisplay.TabIndex = 0
        '
        'DataGridViewCheckBoxXColumn1
        '
        Me.DataGridViewCheckBoxXColumn1.CheckBoxImageChecked = My.Resources.Resources.OK
        Me.DataGridViewCheckBoxXColumn1.CheckBoxImageIndeterminate = My.Resources.Resources.NoAccess
        Me.DataGridViewCheckBoxXColumn1.CheckBoxImageUnChecked = My.Resources.Resources.Delete
        '
        '
        '
        Me.DataGridViewCheckBoxXColumn1.Checked = True
        Me.DataGridViewCheckBoxXColumn1.CheckState = System.Windows.Forms.CheckState.Indeterminate
        Me.DataGridViewCheckBoxXColumn1.CheckValue = "N"
        Me.DataGridViewCheckBoxXColumn1.FillWeight = 15.0!
        Me.DataGridViewCheckBoxXColumn1.HeaderText = "On"
        Me.DataGridViewCheckBoxXColumn1.Name = "DataGridViewCheckBoxXColumn1"
        Me.DataGridViewCheckBoxXColumn1.Resizable = System.Windows.Forms.DataGridViewTriState.[True]
        Me.DataGridViewCheckBoxXColumn1.Width = 37
        '
        'ExpandableSplitter1
        '
        Me.ExpandableSplitter1.AnimationTime = 250
        Me.ExpandableSplitter1.BackColor2 = System.Drawing.Color.FromArgb(CType(CType(101, Byte), Integer), CType(CType(147, Byte), Integer), CType(CType(207, Byte), Integer))
        Me.ExpandableSplitter1.BackColor2SchemePart = DevComponents.DotNetBar.eColorSchemePart.PanelBorder
        Me.ExpandableSplitter1.BackColorSchemePart = DevComponents.DotNetBar.eColorSchemePart.PanelBackground
        Me.ExpandableSplitter1.ExpandableControl = Me.pnlTrace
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
        Me.ExpandableSplitter1.Location = New System.Drawing.Point(244, 0)
        Me.ExpandableSplitter1.Name = "ExpandableSplitter1"
        Me.ExpandableSplitter1.Size = New System.Drawing.Size(10, 540)
        Me.ExpandableSplitter1.Style = DevComponents.DotNetBar.eSplitterStyle.Office2007
        Me.ExpandableSplitter1.TabIndex = 5
        Me.ExpandableSplitter1.TabStop = False
        '
        'dlgPrintPreview
        '
        Me.dlgPrintPreview.AutoScrollMargin = New System.Drawing.Size(0, 0)
        Me.dlgPrintPreview.AutoScrollMinSize = New System.Drawing.Size(0, 0)
        Me.dlgPrintPreview.ClientSize = New System.Drawing.Size(400, 300)
        Me.dlgPrintPreview.Enabled = True
        Me.dlgPrintPreview.Icon = CType(resources.GetObject("dlgPrintPreview.Icon"), System.Drawing.Icon)
        Me.dlgPrintPreview.Name = "dlgPrintPreview"
        Me.dlgPrintPreview.Visible = False
        '
        'dlgPrint
        '
        Me.dlgPrint.UseEXDialog = True
        '
        'dlgSaveImage
        '
        Me.dlgSaveImage.Filter = "GIF |*.gif"
        Me.dlgSaveImage.Tag = "trace_"
        '
        'SaveFileDialog1
        '
        Me.SaveFileDialog1.Filter = "Text File|*.txt"
        Me.SaveFileDialog1.Tag = "graph_"
        Me.SaveFileDialog1.Title = "Save File..."
        '
        'frmTrace
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(1064, 540)
        Me.Controls.Add(Me.PanelEx1)
        Me.Controls.Add(Me.ExpandableSplitter1)
        Me.Controls.Add(Me.pnlTrace)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "frmTrace"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
        Me.Text = "Trace"
        Me.pnlTrace.ResumeLayout(False)
        Me.ExpandablePanel1.ResumeLayout(False)
        Me.ExpandablePanel3.ResumeLayout(False)
        Me.ExpandablePanel3.PerformLayout()
        Me.expnlMarkersGatesEtc.ResumeLayout(False)
        CType(Me.dgMarkersEtc, System.ComponentModel.ISupportInitialize).EndInit()
        Me.expnlAppearance.ResumeLayout(False)
        Me.ExpandablePanel2.ResumeLayout(False)
        Me.PanelEx2.ResumeLayout(False)
        Me.GroupBox2.ResumeLayout(False)
        Me.GroupBox2.PerformLayout()
        Me.PanelEx1.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents xyDisplay As XYGraphLib.XYGraph_Display
    Friend WithEvents pnlTrace As System.Windows.Forms.Panel
    Friend WithEvents PanelEx1 As DevComponents.DotNetBar.PanelEx
    Friend WithEvents DataGridViewCheckBoxXColumn1 As DevComponents.DotNetBar.Controls.DataGridViewCheckBoxXColumn
    Friend WithEvents PanelEx2 As DevComponents.DotNetBar.PanelEx
    Friend WithEvents ExpandableSplitter3 As DevComponents.DotNetBar.ExpandableSplitter
    Friend WithEvents expnlMarkersGatesEtc As DevComponents.DotNetBar.ExpandablePanel
    Friend WithEvents dgMarkersEtc As System.Windows.Forms.DataGridView
    Friend WithEvents colOn As System.Windows.Forms.DataGridViewCheckBoxColumn
    Friend WithEvents colDesc As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents Column1 As System.Windows.Forms.DataGridViewImageColumn
    Friend WithEvents colValue As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents ExpandableSplitter2 As DevComponents.DotNetBar.ExpandableSplitter
    Friend WithEvents expnlAppearance As DevComponents.DotNetBar.ExpandablePanel
    Friend WithEvents pg As System.Windows.Forms.PropertyGrid
    Friend WithEvents ExpandablePanel2 As DevComponents.DotNetBar.ExpandablePanel
    Friend WithEvents GroupBox2 As System.Windows.Forms.GroupBox
    Friend WithEvents rbSingle As System.Windows.Forms.RadioButton
    Friend WithEvents rbContinuous As System.Windows.Forms.RadioButton
    Friend WithEvents ExpandableSplitter1 As DevComponents.DotNetBar.ExpandableSplitter
    Friend WithEvents ExpandablePanel1 As DevComponents.DotNetBar.ExpandablePanel
    Friend WithEvents pgTrace As System.Windows.Forms.PropertyGrid
    Friend WithEvents ExpandablePanel3 As DevComponents.DotNetBar.ExpandablePanel
    Friend WithEvents cmdSaveDataToFile As System.Windows.Forms.Button
    Friend WithEvents cmdSaveImageToFile As System.Windows.Forms.Button
    Friend WithEvents chkUseDefaultPrintColors As System.Windows.Forms.CheckBox
    Friend WithEvents cmdPrintImage As System.Windows.Forms.Button
    Friend WithEvents dlgPrintPreview As System.Windows.Forms.PrintPreviewDialog
    Friend WithEvents dlgPrint As System.Windows.Forms.PrintDialog
    Friend WithEvents PrintDoc As System.Drawing.Printing.PrintDocument
    Friend WithEvents dlgSaveImage As System.Windows.Forms.SaveFileDialog
    Friend WithEvents SaveFileDialog1 As System.Windows.Forms.SaveFileDialog
    Friend WithEvents cmdCopyDataToClipboard As System.Windows.Forms.Button
    Friend WithEvents pbTrace As System.Windows.Forms.ProgressBar
    Friend WithEvents cmdSingleSweep As PMA_12_2010.UButton

End Class
