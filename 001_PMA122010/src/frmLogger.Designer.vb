<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmLogger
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmLogger))
        Me.cmsCalc = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.ctxCut = New System.Windows.Forms.ToolStripMenuItem()
        Me.ctxCopy = New System.Windows.Forms.ToolStripMenuItem()
        Me.ctxDel = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem6 = New System.Windows.Forms.ToolStripSeparator()
        Me.ctxAverage = New System.Windows.Forms.ToolStripMenuItem()
        Me.ctxMax = New System.Windows.Forms.ToolStripMenuItem()
        Me.ctxMinimum = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem7 = New System.Windows.Forms.ToolStripSeparator()
        Me.ctxSelectMaximum = New System.Windows.Forms.ToolStripMenuItem()
        Me.ctxSelectMinimum = New System.Windows.Forms.ToolStripMenuItem()
        Me.cmdPause = New System.Windows.Forms.Button()
        Me.SaveFileDialog1 = New System.Windows.Forms.SaveFileDialog()
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.lblCount = New System.Windows.Forms.Label()
        Me.MenuStrip1 = New System.Windows.Forms.MenuStrip()
        Me.FileToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.OpenToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator3 = New System.Windows.Forms.ToolStripSeparator()
        Me.SaveToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.SaveInStripChartFormatToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator5 = New System.Windows.Forms.ToolStripSeparator()
        Me.PrintToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.PrintPreviewToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator6 = New System.Windows.Forms.ToolStripSeparator()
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
        Me.ShowMostRecendToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem4 = New System.Windows.Forms.ToolStripSeparator()
        Me.FontToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.FixedPitchToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.VariablePitchToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem5 = New System.Windows.Forms.ToolStripSeparator()
        Me.FontTypeToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.dlgFont = New System.Windows.Forms.FontDialog()
        Me.OpenFileDialog1 = New System.Windows.Forms.OpenFileDialog()
        Me.lblSelectedCount = New System.Windows.Forms.Label()
        Me.lv = New PMA_12_2010.CListViewDoubleBuffered()
        Me.colIdx = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.colSensor = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.colDate = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.colTime = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.colMeasureValue = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.cmsCalc.SuspendLayout()
        Me.MenuStrip1.SuspendLayout()
        Me.SuspendLayout()
        '
        'cmsCalc
        '
        Me.cmsCalc.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ctxCut, Me.ctxCopy, Me.ctxDel, Me.ToolStripMenuItem6, Me.ctxAverage, Me.ctxMax, Me.ctxMinimum, Me.ToolStripMenuItem7, Me.ctxSelectMaximum, Me.ctxSelectMinimum})
        Me.cmsCalc.Name = "cmsCalc"
        Me.cmsCalc.Size = New System.Drawing.Size(163, 192)
        '
        'ctxCut
        '
        Me.ctxCut.Enabled = False
        Me.ctxCut.Image = CType(resources.GetObject("ctxCut.Image"), System.Drawing.Image)
        Me.ctxCut.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.ctxCut.Name = "ctxCut"
        Me.ctxCut.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.X), System.Windows.Forms.Keys)
        Me.ctxCut.Size = New System.Drawing.Size(162, 22)
        Me.ctxCut.Text = "Cu&t"
        '
        'ctxCopy
        '
        Me.ctxCopy.Enabled = False
        Me.ctxCopy.Image = CType(resources.GetObject("ctxCopy.Image"), System.Drawing.Image)
        Me.ctxCopy.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.ctxCopy.Name = "ctxCopy"
        Me.ctxCopy.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.C), System.Windows.Forms.Keys)
        Me.ctxCopy.Size = New System.Drawing.Size(162, 22)
        Me.ctxCopy.Text = "&Copy"
        '
        'ctxDel
        '
        Me.ctxDel.Enabled = False
        Me.ctxDel.Image = CType(resources.GetObject("ctxDel.Image"), System.Drawing.Image)
        Me.ctxDel.Name = "ctxDel"
        Me.ctxDel.ShortcutKeys = System.Windows.Forms.Keys.Delete
        Me.ctxDel.Size = New System.Drawing.Size(162, 22)
        Me.ctxDel.Text = "Delete"
        '
        'ToolStripMenuItem6
        '
        Me.ToolStripMenuItem6.Name = "ToolStripMenuItem6"
        Me.ToolStripMenuItem6.Size = New System.Drawing.Size(159, 6)
        '
        'ctxAverage
        '
        Me.ctxAverage.Enabled = False
        Me.ctxAverage.Name = "ctxAverage"
        Me.ctxAverage.Size = New System.Drawing.Size(162, 22)
        Me.ctxAverage.Text = "Average..."
        '
        'ctxMax
        '
        Me.ctxMax.Enabled = False
        Me.ctxMax.Name = "ctxMax"
        Me.ctxMax.Size = New System.Drawing.Size(162, 22)
        Me.ctxMax.Text = "Maximum..."
        '
        'ctxMinimum
        '
        Me.ctxMinimum.Enabled = False
        Me.ctxMinimum.Name = "ctxMinimum"
        Me.ctxMinimum.Size = New System.Drawing.Size(162, 22)
        Me.ctxMinimum.Text = "Minimum..."
        '
        'ToolStripMenuItem7
        '
        Me.ToolStripMenuItem7.Name = "ToolStripMenuItem7"
        Me.ToolStripMenuItem7.Size = New System.Drawing.Size(159, 6)
        '
        'ctxSelectMaximum
        '
        Me.ctxSelectMaximum.Enabled = False
        Me.ctxSelectMaximum.Name = "ctxSelectMaximum"
        Me.ctxSelectMaximum.Size = New System.Drawing.Size(162, 22)
        Me.ctxSelectMaximum.Text = "Select Maximum"
        '
        'ctxSelectMinimum
        '
        Me.ctxSelectMinimum.Enabled = False
        Me.ctxSelectMinimum.Name = "ctxSelectMinimum"
        Me.ctxSelectMinimum.Size = New System.Drawing.Size(162, 22)
        Me.ctxSelectMinimum.Text = "Select Minimum"
        '
        'cmdPause
        '
        Me.cmdPause.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.cmdPause.Location = New System.Drawing.Point(12, 314)
        Me.cmdPause.Name = "cmdPause"
        Me.cmdPause.Size = New System.Drawing.Size(64, 23)
        Me.cmdPause.TabIndex = 8
        Me.cmdPause.Tag = "Resume"
        Me.cmdPause.Text = "Pause"
        Me.ToolTip1.SetToolTip(Me.cmdPause, "Pauses or resumes the logging of data. When paused, data is lost only if Options-" & _
                ">Add buffered data is unchecked. To add buffered data ensure Options->Add buffer" & _
                "ed data is checked before resuming.")
        Me.cmdPause.UseVisualStyleBackColor = True
        '
        'SaveFileDialog1
        '
        Me.SaveFileDialog1.Filter = "Text|*.txt"
        Me.SaveFileDialog1.Tag = "logger_"
        Me.SaveFileDialog1.Title = "Save Data"
        '
        'lblCount
        '
        Me.lblCount.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblCount.AutoEllipsis = True
        Me.lblCount.BackColor = System.Drawing.SystemColors.Control
        Me.lblCount.Location = New System.Drawing.Point(288, 318)
        Me.lblCount.Name = "lblCount"
        Me.lblCount.Size = New System.Drawing.Size(139, 15)
        Me.lblCount.TabIndex = 11
        Me.lblCount.Tag = "Cnt: "
        Me.lblCount.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'MenuStrip1
        '
        Me.MenuStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.FileToolStripMenuItem, Me.EditToolStripMenuItem, Me.ToolsToolStripMenuItem})
        Me.MenuStrip1.Location = New System.Drawing.Point(0, 0)
        Me.MenuStrip1.Name = "MenuStrip1"
        Me.MenuStrip1.Size = New System.Drawing.Size(439, 24)
        Me.MenuStrip1.TabIndex = 13
        Me.MenuStrip1.Text = "MenuStrip1"
        '
        'FileToolStripMenuItem
        '
        Me.FileToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.OpenToolStripMenuItem, Me.ToolStripSeparator3, Me.SaveToolStripMenuItem, Me.SaveInStripChartFormatToolStripMenuItem, Me.ToolStripSeparator5, Me.PrintToolStripMenuItem, Me.PrintPreviewToolStripMenuItem, Me.ToolStripSeparator6, Me.ExitToolStripMenuItem})
        Me.FileToolStripMenuItem.Name = "FileToolStripMenuItem"
        Me.FileToolStripMenuItem.Size = New System.Drawing.Size(37, 20)
        Me.FileToolStripMenuItem.Text = "&File"
        '
        'OpenToolStripMenuItem
        '
        Me.OpenToolStripMenuItem.Enabled = False
        Me.OpenToolStripMenuItem.Image = CType(resources.GetObject("OpenToolStripMenuItem.Image"), System.Drawing.Image)
        Me.OpenToolStripMenuItem.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.OpenToolStripMenuItem.Name = "OpenToolStripMenuItem"
        Me.OpenToolStripMenuItem.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.O), System.Windows.Forms.Keys)
        Me.OpenToolStripMenuItem.Size = New System.Drawing.Size(208, 22)
        Me.OpenToolStripMenuItem.Text = "&Open"
        '
        'ToolStripSeparator3
        '
        Me.ToolStripSeparator3.Name = "ToolStripSeparator3"
        Me.ToolStripSeparator3.Size = New System.Drawing.Size(205, 6)
        '
        'SaveToolStripMenuItem
        '
        Me.SaveToolStripMenuItem.Enabled = False
        Me.SaveToolStripMenuItem.Image = CType(resources.GetObject("SaveToolStripMenuItem.Image"), System.Drawing.Image)
        Me.SaveToolStripMenuItem.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.SaveToolStripMenuItem.Name = "SaveToolStripMenuItem"
        Me.SaveToolStripMenuItem.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.S), System.Windows.Forms.Keys)
        Me.SaveToolStripMenuItem.Size = New System.Drawing.Size(208, 22)
        Me.SaveToolStripMenuItem.Text = "&Save"
        '
        'SaveInStripChartFormatToolStripMenuItem
        '
        Me.SaveInStripChartFormatToolStripMenuItem.Enabled = False
        Me.SaveInStripChartFormatToolStripMenuItem.Name = "SaveInStripChartFormatToolStripMenuItem"
        Me.SaveInStripChartFormatToolStripMenuItem.Size = New System.Drawing.Size(208, 22)
        Me.SaveInStripChartFormatToolStripMenuItem.Text = "Export to Strip Chart file..."
        Me.SaveInStripChartFormatToolStripMenuItem.Visible = False
        '
        'ToolStripSeparator5
        '
        Me.ToolStripSeparator5.Name = "ToolStripSeparator5"
        Me.ToolStripSeparator5.Size = New System.Drawing.Size(205, 6)
        '
        'PrintToolStripMenuItem
        '
        Me.PrintToolStripMenuItem.Enabled = False
        Me.PrintToolStripMenuItem.Image = CType(resources.GetObject("PrintToolStripMenuItem.Image"), System.Drawing.Image)
        Me.PrintToolStripMenuItem.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.PrintToolStripMenuItem.Name = "PrintToolStripMenuItem"
        Me.PrintToolStripMenuItem.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.P), System.Windows.Forms.Keys)
        Me.PrintToolStripMenuItem.Size = New System.Drawing.Size(208, 22)
        Me.PrintToolStripMenuItem.Text = "&Print"
        '
        'PrintPreviewToolStripMenuItem
        '
        Me.PrintPreviewToolStripMenuItem.Enabled = False
        Me.PrintPreviewToolStripMenuItem.Image = CType(resources.GetObject("PrintPreviewToolStripMenuItem.Image"), System.Drawing.Image)
        Me.PrintPreviewToolStripMenuItem.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.PrintPreviewToolStripMenuItem.Name = "PrintPreviewToolStripMenuItem"
        Me.PrintPreviewToolStripMenuItem.Size = New System.Drawing.Size(208, 22)
        Me.PrintPreviewToolStripMenuItem.Text = "Print Pre&view"
        '
        'ToolStripSeparator6
        '
        Me.ToolStripSeparator6.Name = "ToolStripSeparator6"
        Me.ToolStripSeparator6.Size = New System.Drawing.Size(205, 6)
        '
        'ExitToolStripMenuItem
        '
        Me.ExitToolStripMenuItem.Name = "ExitToolStripMenuItem"
        Me.ExitToolStripMenuItem.Size = New System.Drawing.Size(208, 22)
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
        Me.CutToolStripMenuItem.Enabled = False
        Me.CutToolStripMenuItem.Image = CType(resources.GetObject("CutToolStripMenuItem.Image"), System.Drawing.Image)
        Me.CutToolStripMenuItem.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.CutToolStripMenuItem.Name = "CutToolStripMenuItem"
        Me.CutToolStripMenuItem.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.X), System.Windows.Forms.Keys)
        Me.CutToolStripMenuItem.Size = New System.Drawing.Size(164, 22)
        Me.CutToolStripMenuItem.Text = "Cu&t"
        '
        'CopyToolStripMenuItem
        '
        Me.CopyToolStripMenuItem.Enabled = False
        Me.CopyToolStripMenuItem.Image = CType(resources.GetObject("CopyToolStripMenuItem.Image"), System.Drawing.Image)
        Me.CopyToolStripMenuItem.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.CopyToolStripMenuItem.Name = "CopyToolStripMenuItem"
        Me.CopyToolStripMenuItem.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.C), System.Windows.Forms.Keys)
        Me.CopyToolStripMenuItem.Size = New System.Drawing.Size(164, 22)
        Me.CopyToolStripMenuItem.Text = "&Copy"
        '
        'DeleteToolStripMenuItem
        '
        Me.DeleteToolStripMenuItem.Enabled = False
        Me.DeleteToolStripMenuItem.Image = CType(resources.GetObject("DeleteToolStripMenuItem.Image"), System.Drawing.Image)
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
        Me.SelectAllToolStripMenuItem.Enabled = False
        Me.SelectAllToolStripMenuItem.Name = "SelectAllToolStripMenuItem"
        Me.SelectAllToolStripMenuItem.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.A), System.Windows.Forms.Keys)
        Me.SelectAllToolStripMenuItem.Size = New System.Drawing.Size(164, 22)
        Me.SelectAllToolStripMenuItem.Text = "Select &All"
        '
        'UnselectAllToolStripMenuItem
        '
        Me.UnselectAllToolStripMenuItem.Enabled = False
        Me.UnselectAllToolStripMenuItem.Name = "UnselectAllToolStripMenuItem"
        Me.UnselectAllToolStripMenuItem.Size = New System.Drawing.Size(164, 22)
        Me.UnselectAllToolStripMenuItem.Text = "Unselect All"
        '
        'ToolsToolStripMenuItem
        '
        Me.ToolsToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.SensorsToolStripMenuItem, Me.ToolStripMenuItem2, Me.UnitsToolStripMenuItem, Me.ToolStripMenuItem3, Me.AddBufferedDataToolStripMenuItem, Me.ShowMostRecendToolStripMenuItem, Me.ToolStripMenuItem4, Me.FontToolStripMenuItem})
        Me.ToolsToolStripMenuItem.Name = "ToolsToolStripMenuItem"
        Me.ToolsToolStripMenuItem.Size = New System.Drawing.Size(61, 20)
        Me.ToolsToolStripMenuItem.Text = "&Options"
        '
        'SensorsToolStripMenuItem
        '
        Me.SensorsToolStripMenuItem.Enabled = False
        Me.SensorsToolStripMenuItem.Name = "SensorsToolStripMenuItem"
        Me.SensorsToolStripMenuItem.Size = New System.Drawing.Size(170, 22)
        Me.SensorsToolStripMenuItem.Text = "&Sensors"
        '
        'ToolStripMenuItem2
        '
        Me.ToolStripMenuItem2.Name = "ToolStripMenuItem2"
        Me.ToolStripMenuItem2.Size = New System.Drawing.Size(167, 6)
        '
        'UnitsToolStripMenuItem
        '
        Me.UnitsToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.DBmToolStripMenuItem, Me.ToolStripMenuItem1, Me.WToolStripMenuItem_Eng, Me.WToolStripMenuItem_Sci})
        Me.UnitsToolStripMenuItem.Enabled = False
        Me.UnitsToolStripMenuItem.Name = "UnitsToolStripMenuItem"
        Me.UnitsToolStripMenuItem.Size = New System.Drawing.Size(170, 22)
        Me.UnitsToolStripMenuItem.Text = "&Units"
        '
        'DBmToolStripMenuItem
        '
        Me.DBmToolStripMenuItem.Checked = True
        Me.DBmToolStripMenuItem.CheckState = System.Windows.Forms.CheckState.Checked
        Me.DBmToolStripMenuItem.Enabled = False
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
        Me.WToolStripMenuItem_Eng.Enabled = False
        Me.WToolStripMenuItem_Eng.Name = "WToolStripMenuItem_Eng"
        Me.WToolStripMenuItem_Eng.Size = New System.Drawing.Size(159, 22)
        Me.WToolStripMenuItem_Eng.Text = "W (engineering)"
        '
        'WToolStripMenuItem_Sci
        '
        Me.WToolStripMenuItem_Sci.Enabled = False
        Me.WToolStripMenuItem_Sci.Name = "WToolStripMenuItem_Sci"
        Me.WToolStripMenuItem_Sci.Size = New System.Drawing.Size(159, 22)
        Me.WToolStripMenuItem_Sci.Text = "W ( scientific)"
        '
        'ToolStripMenuItem3
        '
        Me.ToolStripMenuItem3.Name = "ToolStripMenuItem3"
        Me.ToolStripMenuItem3.Size = New System.Drawing.Size(167, 6)
        '
        'AddBufferedDataToolStripMenuItem
        '
        Me.AddBufferedDataToolStripMenuItem.Checked = True
        Me.AddBufferedDataToolStripMenuItem.CheckOnClick = True
        Me.AddBufferedDataToolStripMenuItem.CheckState = System.Windows.Forms.CheckState.Checked
        Me.AddBufferedDataToolStripMenuItem.Name = "AddBufferedDataToolStripMenuItem"
        Me.AddBufferedDataToolStripMenuItem.Size = New System.Drawing.Size(170, 22)
        Me.AddBufferedDataToolStripMenuItem.Text = "Add &buffered data"
        '
        'ShowMostRecendToolStripMenuItem
        '
        Me.ShowMostRecendToolStripMenuItem.CheckOnClick = True
        Me.ShowMostRecendToolStripMenuItem.Name = "ShowMostRecendToolStripMenuItem"
        Me.ShowMostRecendToolStripMenuItem.Size = New System.Drawing.Size(170, 22)
        Me.ShowMostRecendToolStripMenuItem.Text = "Show &most recent"
        '
        'ToolStripMenuItem4
        '
        Me.ToolStripMenuItem4.Name = "ToolStripMenuItem4"
        Me.ToolStripMenuItem4.Size = New System.Drawing.Size(167, 6)
        '
        'FontToolStripMenuItem
        '
        Me.FontToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.FixedPitchToolStripMenuItem, Me.VariablePitchToolStripMenuItem, Me.ToolStripMenuItem5, Me.FontTypeToolStripMenuItem})
        Me.FontToolStripMenuItem.Enabled = False
        Me.FontToolStripMenuItem.Name = "FontToolStripMenuItem"
        Me.FontToolStripMenuItem.Size = New System.Drawing.Size(170, 22)
        Me.FontToolStripMenuItem.Text = "&Font"
        '
        'FixedPitchToolStripMenuItem
        '
        Me.FixedPitchToolStripMenuItem.Checked = True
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
        Me.OpenFileDialog1.DefaultExt = "txt"
        Me.OpenFileDialog1.FileName = "*.txt"
        Me.OpenFileDialog1.Filter = "Text files|*.txt"
        Me.OpenFileDialog1.Title = "Open Log File"
        '
        'lblSelectedCount
        '
        Me.lblSelectedCount.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.lblSelectedCount.AutoEllipsis = True
        Me.lblSelectedCount.BackColor = System.Drawing.SystemColors.Control
        Me.lblSelectedCount.Location = New System.Drawing.Point(82, 318)
        Me.lblSelectedCount.Name = "lblSelectedCount"
        Me.lblSelectedCount.Size = New System.Drawing.Size(106, 15)
        Me.lblSelectedCount.TabIndex = 15
        Me.lblSelectedCount.Tag = "Selected: "
        Me.lblSelectedCount.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'lv
        '
        Me.lv.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lv.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.colIdx, Me.colSensor, Me.colDate, Me.colTime, Me.colMeasureValue})
        Me.lv.ContextMenuStrip = Me.cmsCalc
        Me.lv.Font = New System.Drawing.Font("Consolas", 8.25!)
        Me.lv.FullRowSelect = True
        Me.lv.HideSelection = False
        Me.lv.Location = New System.Drawing.Point(12, 35)
        Me.lv.Name = "lv"
        Me.lv.Size = New System.Drawing.Size(415, 273)
        Me.lv.TabIndex = 14
        Me.lv.UseCompatibleStateImageBehavior = False
        Me.lv.View = System.Windows.Forms.View.Details
        '
        'colIdx
        '
        Me.colIdx.Text = "Index"
        '
        'colSensor
        '
        Me.colSensor.Text = "Sensor"
        Me.colSensor.Width = 67
        '
        'colDate
        '
        Me.colDate.Text = "Date"
        Me.colDate.Width = 85
        '
        'colTime
        '
        Me.colTime.Text = "Time"
        Me.colTime.Width = 90
        '
        'colMeasureValue
        '
        Me.colMeasureValue.Text = "Value (dBm)"
        Me.colMeasureValue.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.colMeasureValue.Width = 95
        '
        'frmLogger
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(439, 349)
        Me.Controls.Add(Me.lblSelectedCount)
        Me.Controls.Add(Me.lv)
        Me.Controls.Add(Me.lblCount)
        Me.Controls.Add(Me.cmdPause)
        Me.Controls.Add(Me.MenuStrip1)
        Me.DoubleBuffered = True
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.KeyPreview = True
        Me.MainMenuStrip = Me.MenuStrip1
        Me.MinimumSize = New System.Drawing.Size(250, 250)
        Me.Name = "frmLogger"
        Me.Tag = "Logger SNs"
        Me.Text = "Logger"
        Me.cmsCalc.ResumeLayout(False)
        Me.MenuStrip1.ResumeLayout(False)
        Me.MenuStrip1.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents cmdPause As System.Windows.Forms.Button
    Friend WithEvents SaveFileDialog1 As System.Windows.Forms.SaveFileDialog
    Friend WithEvents ToolTip1 As System.Windows.Forms.ToolTip
    Friend WithEvents lblCount As System.Windows.Forms.Label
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
    Friend WithEvents UnitsToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents DBmToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents WToolStripMenuItem_Eng As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents AddBufferedDataToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ShowMostRecendToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem1 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents WToolStripMenuItem_Sci As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem2 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ToolStripMenuItem3 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ToolStripMenuItem4 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents FontToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents FixedPitchToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents VariablePitchToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem5 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents FontTypeToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents dlgFont As System.Windows.Forms.FontDialog
    Friend WithEvents OpenToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator3 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ToolStripSeparator5 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents PrintToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents PrintPreviewToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator6 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ExitToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents OpenFileDialog1 As System.Windows.Forms.OpenFileDialog
    Friend WithEvents cmsCalc As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents ctxAverage As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ctxMax As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ctxMinimum As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ctxCut As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ctxCopy As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ctxDel As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem6 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents UnselectAllToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents SaveInStripChartFormatToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents lv As CListViewDoubleBuffered
    Friend WithEvents colIdx As System.Windows.Forms.ColumnHeader
    Friend WithEvents colSensor As System.Windows.Forms.ColumnHeader
    Friend WithEvents colDate As System.Windows.Forms.ColumnHeader
    Friend WithEvents colTime As System.Windows.Forms.ColumnHeader
    Friend WithEvents colMeasureValue As System.Windows.Forms.ColumnHeader
    Friend WithEvents ToolStripMenuItem7 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ctxSelectMaximum As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ctxSelectMinimum As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents lblSelectedCount As System.Windows.Forms.Label
End Class
