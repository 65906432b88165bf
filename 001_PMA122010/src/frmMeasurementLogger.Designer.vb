<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmMeasurementLogger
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmMeasurementLogger))
        Me.cmdPause = New System.Windows.Forms.Button()
        Me.cmdSelectAll = New System.Windows.Forms.Button()
        Me.cmdDelete = New System.Windows.Forms.Button()
        Me.cmdCopy = New System.Windows.Forms.Button()
        Me.cmdSaveDataToTextFile = New System.Windows.Forms.Button()
        Me.SaveFileDialog1 = New System.Windows.Forms.SaveFileDialog()
        Me.MenuStrip1 = New System.Windows.Forms.MenuStrip()
        Me.FileToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.OpenToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem7 = New System.Windows.Forms.ToolStripSeparator()
        Me.SaveToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem10 = New System.Windows.Forms.ToolStripSeparator()
        Me.PrintToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.PrintPreviewToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem12 = New System.Windows.Forms.ToolStripSeparator()
        Me.ExitToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.EditToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.CutToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.CopyToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.DeleteToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.toolStripSeparator4 = New System.Windows.Forms.ToolStripSeparator()
        Me.SelectAllToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.UnselectAllToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolsToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.SensorsToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem2 = New System.Windows.Forms.ToolStripSeparator()
        Me.UnitsToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.DBmToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem1 = New System.Windows.Forms.ToolStripSeparator()
        Me.WToolStripMenuItem_Eng = New System.Windows.Forms.ToolStripMenuItem()
        Me.WToolStripMenuItem_Sci = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem3 = New System.Windows.Forms.ToolStripSeparator()
        Me.AddBufferedDataToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ShowMostRecentToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem4 = New System.Windows.Forms.ToolStripSeparator()
        Me.FontToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.FixedPitchToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.VariablePitchToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem5 = New System.Windows.Forms.ToolStripSeparator()
        Me.FontTypeToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.OpenFileDialog1 = New System.Windows.Forms.OpenFileDialog()
        Me.dlgFont = New System.Windows.Forms.FontDialog()
        Me.lblCount = New System.Windows.Forms.Label()
        Me.lv = New CListViewDoubleBuffered()
        Me.colIdx_ = CType(New System.Windows.Forms.ColumnHeader(),System.Windows.Forms.ColumnHeader)
        Me.colMeasureValue_ = CType(New System.Windows.Forms.ColumnHeader(),System.Windows.Forms.ColumnHeader)
        Me.colMeasType_ = CType(New System.Windows.Forms.ColumnHeader(),System.Windows.Forms.ColumnHeader)
        Me.colIncSensor_ = CType(New System.Windows.Forms.ColumnHeader(),System.Windows.Forms.ColumnHeader)
        Me.colRefSensor_ = CType(New System.Windows.Forms.ColumnHeader(),System.Windows.Forms.ColumnHeader)
        Me.colDate_ = CType(New System.Windows.Forms.ColumnHeader(),System.Windows.Forms.ColumnHeader)
        Me.colTime_ = CType(New System.Windows.Forms.ColumnHeader(),System.Windows.Forms.ColumnHeader)
        Me.MenuStrip1.SuspendLayout
        Me.SuspendLayout
        '
        'cmdPause
        '
        Me.cmdPause.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom  _
            Or System.Windows.Forms.AnchorStyles.Left),System.Windows.Forms.AnchorStyles)
        Me.cmdPause.Location = New System.Drawing.Point(12, 309)
        Me.cmdPause.Name = "cmdPause"
        Me.cmdPause.Size = New System.Drawing.Size(75, 23)
        Me.cmdPause.TabIndex = 13
        Me.cmdPause.Tag = "Resume"
        Me.cmdPause.Text = "Pause"
        Me.cmdPause.UseVisualStyleBackColor = true
        '
        'cmdSelectAll
        '
        Me.cmdSelectAll.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom  _
            Or System.Windows.Forms.AnchorStyles.Right),System.Windows.Forms.AnchorStyles)
        Me.cmdSelectAll.Enabled = false
        Me.cmdSelectAll.Location = New System.Drawing.Point(135, 309)
        Me.cmdSelectAll.Name = "cmdSelectAll"
        Me.cmdSelectAll.Size = New System.Drawing.Size(52, 23)
        Me.cmdSelectAll.TabIndex = 11
        Me.cmdSelectAll.Text = "Select All"
        Me.cmdSelectAll.UseVisualStyleBackColor = true
        Me.cmdSelectAll.Visible = false
        '
        'cmdDelete
        '
        Me.cmdDelete.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom  _
            Or System.Windows.Forms.AnchorStyles.Right),System.Windows.Forms.AnchorStyles)
        Me.cmdDelete.Enabled = false
        Me.cmdDelete.Location = New System.Drawing.Point(193, 309)
        Me.cmdDelete.Name = "cmdDelete"
        Me.cmdDelete.Size = New System.Drawing.Size(52, 23)
        Me.cmdDelete.TabIndex = 9
        Me.cmdDelete.Text = "Delete"
        Me.cmdDelete.UseVisualStyleBackColor = true
        Me.cmdDelete.Visible = false
        '
        'cmdCopy
        '
        Me.cmdCopy.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom  _
            Or System.Windows.Forms.AnchorStyles.Right),System.Windows.Forms.AnchorStyles)
        Me.cmdCopy.Enabled = false
        Me.cmdCopy.Location = New System.Drawing.Point(309, 309)
        Me.cmdCopy.Name = "cmdCopy"
        Me.cmdCopy.Size = New System.Drawing.Size(52, 23)
        Me.cmdCopy.TabIndex = 10
        Me.cmdCopy.Text = "Copy"
        Me.cmdCopy.UseVisualStyleBackColor = true
        Me.cmdCopy.Visible = false
        '
        'cmdSaveDataToTextFile
        '
        Me.cmdSaveDataToTextFile.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom  _
            Or System.Windows.Forms.AnchorStyles.Right),System.Windows.Forms.AnchorStyles)
        Me.cmdSaveDataToTextFile.Enabled = false
        Me.cmdSaveDataToTextFile.Location = New System.Drawing.Point(251, 309)
        Me.cmdSaveDataToTextFile.Name = "cmdSaveDataToTextFile"
        Me.cmdSaveDataToTextFile.Size = New System.Drawing.Size(52, 23)
        Me.cmdSaveDataToTextFile.TabIndex = 14
        Me.cmdSaveDataToTextFile.Text = "Save..."
        Me.cmdSaveDataToTextFile.UseVisualStyleBackColor = true
        Me.cmdSaveDataToTextFile.Visible = false
        '
        'SaveFileDialog1
        '
        Me.SaveFileDialog1.Tag = "measLogger_"
        '
        'MenuStrip1
        '
        Me.MenuStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.FileToolStripMenuItem, Me.EditToolStripMenuItem, Me.ToolsToolStripMenuItem})
        Me.MenuStrip1.Location = New System.Drawing.Point(0, 0)
        Me.MenuStrip1.Name = "MenuStrip1"
        Me.MenuStrip1.Size = New System.Drawing.Size(598, 24)
        Me.MenuStrip1.TabIndex = 15
        Me.MenuStrip1.Text = "MenuStrip1"
        '
        'FileToolStripMenuItem
        '
        Me.FileToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.OpenToolStripMenuItem, Me.ToolStripMenuItem7, Me.SaveToolStripMenuItem, Me.ToolStripMenuItem10, Me.PrintToolStripMenuItem, Me.PrintPreviewToolStripMenuItem, Me.ToolStripMenuItem12, Me.ExitToolStripMenuItem})
        Me.FileToolStripMenuItem.Name = "FileToolStripMenuItem"
        Me.FileToolStripMenuItem.Size = New System.Drawing.Size(37, 20)
        Me.FileToolStripMenuItem.Text = "&File"
        '
        'OpenToolStripMenuItem
        '
        Me.OpenToolStripMenuItem.Enabled = false
        Me.OpenToolStripMenuItem.Image = CType(resources.GetObject("OpenToolStripMenuItem.Image"),System.Drawing.Image)
        Me.OpenToolStripMenuItem.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.OpenToolStripMenuItem.Name = "OpenToolStripMenuItem"
        Me.OpenToolStripMenuItem.Size = New System.Drawing.Size(143, 22)
        Me.OpenToolStripMenuItem.Text = "&Open"
        '
        'ToolStripMenuItem7
        '
        Me.ToolStripMenuItem7.Name = "ToolStripMenuItem7"
        Me.ToolStripMenuItem7.Size = New System.Drawing.Size(140, 6)
        Me.ToolStripMenuItem7.Visible = false
        '
        'SaveToolStripMenuItem
        '
        Me.SaveToolStripMenuItem.Enabled = false
        Me.SaveToolStripMenuItem.Image = CType(resources.GetObject("SaveToolStripMenuItem.Image"),System.Drawing.Image)
        Me.SaveToolStripMenuItem.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.SaveToolStripMenuItem.Name = "SaveToolStripMenuItem"
        Me.SaveToolStripMenuItem.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.S),System.Windows.Forms.Keys)
        Me.SaveToolStripMenuItem.Size = New System.Drawing.Size(143, 22)
        Me.SaveToolStripMenuItem.Text = "&Save"
        '
        'ToolStripMenuItem10
        '
        Me.ToolStripMenuItem10.Name = "ToolStripMenuItem10"
        Me.ToolStripMenuItem10.Size = New System.Drawing.Size(140, 6)
        '
        'PrintToolStripMenuItem
        '
        Me.PrintToolStripMenuItem.Enabled = false
        Me.PrintToolStripMenuItem.Image = CType(resources.GetObject("PrintToolStripMenuItem.Image"),System.Drawing.Image)
        Me.PrintToolStripMenuItem.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.PrintToolStripMenuItem.Name = "PrintToolStripMenuItem"
        Me.PrintToolStripMenuItem.Size = New System.Drawing.Size(143, 22)
        Me.PrintToolStripMenuItem.Text = "&Print"
        '
        'PrintPreviewToolStripMenuItem
        '
        Me.PrintPreviewToolStripMenuItem.Enabled = false
        Me.PrintPreviewToolStripMenuItem.Image = CType(resources.GetObject("PrintPreviewToolStripMenuItem.Image"),System.Drawing.Image)
        Me.PrintPreviewToolStripMenuItem.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.PrintPreviewToolStripMenuItem.Name = "PrintPreviewToolStripMenuItem"
        Me.PrintPreviewToolStripMenuItem.Size = New System.Drawing.Size(143, 22)
        Me.PrintPreviewToolStripMenuItem.Text = "Print Pre&view"
        '
        'ToolStripMenuItem12
        '
        Me.ToolStripMenuItem12.Name = "ToolStripMenuItem12"
        Me.ToolStripMenuItem12.Size = New System.Drawing.Size(140, 6)
        '
        'ExitToolStripMenuItem
        '
        Me.ExitToolStripMenuItem.Name = "ExitToolStripMenuItem"
        Me.ExitToolStripMenuItem.Size = New System.Drawing.Size(143, 22)
        Me.ExitToolStripMenuItem.Text = "E&xit"
        '
        'EditToolStripMenuItem
        '
        Me.EditToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.CutToolStripMenuItem, Me.CopyToolStripMenuItem, Me.DeleteToolStripMenuItem, Me.toolStripSeparator4, Me.SelectAllToolStripMenuItem, Me.UnselectAllToolStripMenuItem})
        Me.EditToolStripMenuItem.Name = "EditToolStripMenuItem"
        Me.EditToolStripMenuItem.Size = New System.Drawing.Size(39, 20)
        Me.EditToolStripMenuItem.Text = "&Edit"
        '
        'CutToolStripMenuItem
        '
        Me.CutToolStripMenuItem.Enabled = false
        Me.CutToolStripMenuItem.Image = CType(resources.GetObject("CutToolStripMenuItem.Image"),System.Drawing.Image)
        Me.CutToolStripMenuItem.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.CutToolStripMenuItem.Name = "CutToolStripMenuItem"
        Me.CutToolStripMenuItem.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.X),System.Windows.Forms.Keys)
        Me.CutToolStripMenuItem.Size = New System.Drawing.Size(164, 22)
        Me.CutToolStripMenuItem.Text = "Cu&t"
        '
        'CopyToolStripMenuItem
        '
        Me.CopyToolStripMenuItem.Enabled = false
        Me.CopyToolStripMenuItem.Image = CType(resources.GetObject("CopyToolStripMenuItem.Image"),System.Drawing.Image)
        Me.CopyToolStripMenuItem.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.CopyToolStripMenuItem.Name = "CopyToolStripMenuItem"
        Me.CopyToolStripMenuItem.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.C),System.Windows.Forms.Keys)
        Me.CopyToolStripMenuItem.Size = New System.Drawing.Size(164, 22)
        Me.CopyToolStripMenuItem.Text = "&Copy"
        '
        'DeleteToolStripMenuItem
        '
        Me.DeleteToolStripMenuItem.Enabled = false
        Me.DeleteToolStripMenuItem.Image = CType(resources.GetObject("DeleteToolStripMenuItem.Image"),System.Drawing.Image)
        Me.DeleteToolStripMenuItem.Name = "DeleteToolStripMenuItem"
        Me.DeleteToolStripMenuItem.ShortcutKeys = System.Windows.Forms.Keys.Delete
        Me.DeleteToolStripMenuItem.Size = New System.Drawing.Size(164, 22)
        Me.DeleteToolStripMenuItem.Text = "Delete"
        '
        'toolStripSeparator4
        '
        Me.toolStripSeparator4.Name = "toolStripSeparator4"
        Me.toolStripSeparator4.Size = New System.Drawing.Size(161, 6)
        '
        'SelectAllToolStripMenuItem
        '
        Me.SelectAllToolStripMenuItem.Enabled = false
        Me.SelectAllToolStripMenuItem.Name = "SelectAllToolStripMenuItem"
        Me.SelectAllToolStripMenuItem.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.A),System.Windows.Forms.Keys)
        Me.SelectAllToolStripMenuItem.Size = New System.Drawing.Size(164, 22)
        Me.SelectAllToolStripMenuItem.Text = "Select &All"
        '
        'UnselectAllToolStripMenuItem
        '
        Me.UnselectAllToolStripMenuItem.Enabled = false
        Me.UnselectAllToolStripMenuItem.Name = "UnselectAllToolStripMenuItem"
        Me.UnselectAllToolStripMenuItem.Size = New System.Drawing.Size(164, 22)
        Me.UnselectAllToolStripMenuItem.Text = "Unselect All"
        '
        'ToolsToolStripMenuItem
        '
        Me.ToolsToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.SensorsToolStripMenuItem, Me.ToolStripMenuItem2, Me.UnitsToolStripMenuItem, Me.ToolStripMenuItem3, Me.AddBufferedDataToolStripMenuItem, Me.ShowMostRecentToolStripMenuItem, Me.ToolStripMenuItem4, Me.FontToolStripMenuItem})
        Me.ToolsToolStripMenuItem.Name = "ToolsToolStripMenuItem"
        Me.ToolsToolStripMenuItem.Size = New System.Drawing.Size(61, 20)
        Me.ToolsToolStripMenuItem.Text = "&Options"
        '
        'SensorsToolStripMenuItem
        '
        Me.SensorsToolStripMenuItem.Enabled = false
        Me.SensorsToolStripMenuItem.Name = "SensorsToolStripMenuItem"
        Me.SensorsToolStripMenuItem.Size = New System.Drawing.Size(170, 22)
        Me.SensorsToolStripMenuItem.Text = "&Sensors"
        Me.SensorsToolStripMenuItem.Visible = false
        '
        'ToolStripMenuItem2
        '
        Me.ToolStripMenuItem2.Name = "ToolStripMenuItem2"
        Me.ToolStripMenuItem2.Size = New System.Drawing.Size(167, 6)
        Me.ToolStripMenuItem2.Visible = false
        '
        'UnitsToolStripMenuItem
        '
        Me.UnitsToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.DBmToolStripMenuItem, Me.ToolStripMenuItem1, Me.WToolStripMenuItem_Eng, Me.WToolStripMenuItem_Sci})
        Me.UnitsToolStripMenuItem.Enabled = false
        Me.UnitsToolStripMenuItem.Name = "UnitsToolStripMenuItem"
        Me.UnitsToolStripMenuItem.Size = New System.Drawing.Size(170, 22)
        Me.UnitsToolStripMenuItem.Text = "&Units"
        Me.UnitsToolStripMenuItem.Visible = false
        '
        'DBmToolStripMenuItem
        '
        Me.DBmToolStripMenuItem.Checked = true
        Me.DBmToolStripMenuItem.CheckState = System.Windows.Forms.CheckState.Checked
        Me.DBmToolStripMenuItem.Enabled = false
        Me.DBmToolStripMenuItem.Name = "DBmToolStripMenuItem"
        Me.DBmToolStripMenuItem.Size = New System.Drawing.Size(159, 22)
        Me.DBmToolStripMenuItem.Text = "dBm"
        '
        'ToolStripMenuItem1
        '
        Me.ToolStripMenuItem1.Name = "ToolStripMenuItem1"
        Me.ToolStripMenuItem1.Size = New System.Drawing.Size(156, 6)
        '
        'WToolStripMenuItem_Eng
        '
        Me.WToolStripMenuItem_Eng.Enabled = false
        Me.WToolStripMenuItem_Eng.Name = "WToolStripMenuItem_Eng"
        Me.WToolStripMenuItem_Eng.Size = New System.Drawing.Size(159, 22)
        Me.WToolStripMenuItem_Eng.Text = "W (engineering)"
        '
        'WToolStripMenuItem_Sci
        '
        Me.WToolStripMenuItem_Sci.Enabled = false
        Me.WToolStripMenuItem_Sci.Name = "WToolStripMenuItem_Sci"
        Me.WToolStripMenuItem_Sci.Size = New System.Drawing.Size(159, 22)
        Me.WToolStripMenuItem_Sci.Text = "W ( scientific)"
        '
        'ToolStripMenuItem3
        '
        Me.ToolStripMenuItem3.Name = "ToolStripMenuItem3"
        Me.ToolStripMenuItem3.Size = New System.Drawing.Size(167, 6)
        Me.ToolStripMenuItem3.Visible = false
        '
        'AddBufferedDataToolStripMenuItem
        '
        Me.AddBufferedDataToolStripMenuItem.Checked = true
        Me.AddBufferedDataToolStripMenuItem.CheckOnClick = true
        Me.AddBufferedDataToolStripMenuItem.CheckState = System.Windows.Forms.CheckState.Checked
        Me.AddBufferedDataToolStripMenuItem.Name = "AddBufferedDataToolStripMenuItem"
        Me.AddBufferedDataToolStripMenuItem.Size = New System.Drawing.Size(170, 22)
        Me.AddBufferedDataToolStripMenuItem.Text = "Add &buffered data"
        '
        'ShowMostRecentToolStripMenuItem
        '
        Me.ShowMostRecentToolStripMenuItem.CheckOnClick = true
        Me.ShowMostRecentToolStripMenuItem.Name = "ShowMostRecentToolStripMenuItem"
        Me.ShowMostRecentToolStripMenuItem.Size = New System.Drawing.Size(170, 22)
        Me.ShowMostRecentToolStripMenuItem.Text = "Show &most recent"
        '
        'ToolStripMenuItem4
        '
        Me.ToolStripMenuItem4.Name = "ToolStripMenuItem4"
        Me.ToolStripMenuItem4.Size = New System.Drawing.Size(167, 6)
        '
        'FontToolStripMenuItem
        '
        Me.FontToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.FixedPitchToolStripMenuItem, Me.VariablePitchToolStripMenuItem, Me.ToolStripMenuItem5, Me.FontTypeToolStripMenuItem})
        Me.FontToolStripMenuItem.Enabled = false
        Me.FontToolStripMenuItem.Name = "FontToolStripMenuItem"
        Me.FontToolStripMenuItem.Size = New System.Drawing.Size(170, 22)
        Me.FontToolStripMenuItem.Text = "&Font"
        '
        'FixedPitchToolStripMenuItem
        '
        Me.FixedPitchToolStripMenuItem.Checked = true
        Me.FixedPitchToolStripMenuItem.CheckState = System.Windows.Forms.CheckState.Checked
        Me.FixedPitchToolStripMenuItem.Name = "FixedPitchToolStripMenuItem"
        Me.FixedPitchToolStripMenuItem.Size = New System.Drawing.Size(146, 22)
        Me.FixedPitchToolStripMenuItem.Text = "Fixed Pitch"
        '
        'VariablePitchToolStripMenuItem
        '
        Me.VariablePitchToolStripMenuItem.Name = "VariablePitchToolStripMenuItem"
        Me.VariablePitchToolStripMenuItem.Size = New System.Drawing.Size(146, 22)
        Me.VariablePitchToolStripMenuItem.Text = "Variable Pitch"
        '
        'ToolStripMenuItem5
        '
        Me.ToolStripMenuItem5.Name = "ToolStripMenuItem5"
        Me.ToolStripMenuItem5.Size = New System.Drawing.Size(143, 6)
        '
        'FontTypeToolStripMenuItem
        '
        Me.FontTypeToolStripMenuItem.Name = "FontTypeToolStripMenuItem"
        Me.FontTypeToolStripMenuItem.Size = New System.Drawing.Size(146, 22)
        Me.FontTypeToolStripMenuItem.Text = "Font Type..."
        '
        'OpenFileDialog1
        '
        Me.OpenFileDialog1.FileName = "OpenFileDialog1"
        '
        'lblCount
        '
        Me.lblCount.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom  _
            Or System.Windows.Forms.AnchorStyles.Right),System.Windows.Forms.AnchorStyles)
        Me.lblCount.AutoEllipsis = true
        Me.lblCount.BackColor = System.Drawing.SystemColors.Control
        Me.lblCount.Location = New System.Drawing.Point(447, 313)
        Me.lblCount.Name = "lblCount"
        Me.lblCount.Size = New System.Drawing.Size(139, 15)
        Me.lblCount.TabIndex = 16
        Me.lblCount.Tag = "Cnt: "
        Me.lblCount.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'lv
        '
        Me.lv.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top  _
            Or System.Windows.Forms.AnchorStyles.Bottom)  _
            Or System.Windows.Forms.AnchorStyles.Left)  _
            Or System.Windows.Forms.AnchorStyles.Right),System.Windows.Forms.AnchorStyles)
        Me.lv.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.colIdx_, Me.colMeasureValue_, Me.colMeasType_, Me.colIncSensor_, Me.colRefSensor_, Me.colDate_, Me.colTime_})
        Me.lv.Font = New System.Drawing.Font("Consolas", 8.25!)
        Me.lv.FullRowSelect = true
        Me.lv.Location = New System.Drawing.Point(12, 37)
        Me.lv.Name = "lv"
        Me.lv.Size = New System.Drawing.Size(574, 266)
        Me.lv.TabIndex = 17
        Me.lv.UseCompatibleStateImageBehavior = false
        Me.lv.View = System.Windows.Forms.View.Details
        '
        'colIdx_
        '
        Me.colIdx_.Text = "Index"
        Me.colIdx_.Width = 55
        '
        'colMeasureValue_
        '
        Me.colMeasureValue_.Text = "Measured Value"
        Me.colMeasureValue_.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.colMeasureValue_.Width = 109
        '
        'colMeasType_
        '
        Me.colMeasType_.Text = "Type"
        Me.colMeasType_.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'colIncSensor_
        '
        Me.colIncSensor_.Text = "Inc Sensor"
        Me.colIncSensor_.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        Me.colIncSensor_.Width = 80
        '
        'colRefSensor_
        '
        Me.colRefSensor_.Text = "Refl Sensor"
        Me.colRefSensor_.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        Me.colRefSensor_.Width = 80
        '
        'colDate_
        '
        Me.colDate_.Text = "Date"
        Me.colDate_.Width = 85
        '
        'colTime_
        '
        Me.colTime_.Text = "Time"
        Me.colTime_.Width = 88
        '
        'frmMeasurementLogger
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6!, 13!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(598, 344)
        Me.Controls.Add(Me.lv)
        Me.Controls.Add(Me.lblCount)
        Me.Controls.Add(Me.MenuStrip1)
        Me.Controls.Add(Me.cmdSaveDataToTextFile)
        Me.Controls.Add(Me.cmdPause)
        Me.Controls.Add(Me.cmdSelectAll)
        Me.Controls.Add(Me.cmdDelete)
        Me.Controls.Add(Me.cmdCopy)
        Me.DoubleBuffered = true
        Me.Icon = CType(resources.GetObject("$this.Icon"),System.Drawing.Icon)
        Me.MinimumSize = New System.Drawing.Size(450, 200)
        Me.Name = "frmMeasurementLogger"
        Me.Text = "Derived Measurements Logger"
        Me.MenuStrip1.ResumeLayout(false)
        Me.MenuStrip1.PerformLayout
        Me.ResumeLayout(false)
        Me.PerformLayout

End Sub
    Friend WithEvents cmdPause As System.Windows.Forms.Button
    Friend WithEvents cmdSelectAll As System.Windows.Forms.Button
    Friend WithEvents cmdDelete As System.Windows.Forms.Button
    Friend WithEvents cmdCopy As System.Windows.Forms.Button
    Friend WithEvents cmdSaveDataToTextFile As System.Windows.Forms.Button
    Friend WithEvents SaveFileDialog1 As System.Windows.Forms.SaveFileDialog
    Friend WithEvents MenuStrip1 As System.Windows.Forms.MenuStrip
    Friend WithEvents FileToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents SaveToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents EditToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents CutToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents CopyToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents DeleteToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents toolStripSeparator4 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents SelectAllToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolsToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents SensorsToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem2 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents UnitsToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents DBmToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem1 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents WToolStripMenuItem_Eng As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents WToolStripMenuItem_Sci As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem3 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents AddBufferedDataToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ShowMostRecentToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem4 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents FontToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents FixedPitchToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents VariablePitchToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem5 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents FontTypeToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents OpenToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem7 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ToolStripMenuItem10 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents PrintToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents PrintPreviewToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem12 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ExitToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents OpenFileDialog1 As System.Windows.Forms.OpenFileDialog
    Friend WithEvents UnselectAllToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents dlgFont As System.Windows.Forms.FontDialog
    Friend WithEvents lblCount As System.Windows.Forms.Label
    Friend WithEvents lv As CListViewDoubleBuffered
    Friend WithEvents colIdx_ As System.Windows.Forms.ColumnHeader
    Friend WithEvents colMeasureValue_ As System.Windows.Forms.ColumnHeader
    Friend WithEvents colMeasType_ As System.Windows.Forms.ColumnHeader
    Friend WithEvents colIncSensor_ As System.Windows.Forms.ColumnHeader
    Friend WithEvents colRefSensor_ As System.Windows.Forms.ColumnHeader
    Friend WithEvents colDate_ As System.Windows.Forms.ColumnHeader
    Friend WithEvents colTime_ As System.Windows.Forms.ColumnHeader

End Class
