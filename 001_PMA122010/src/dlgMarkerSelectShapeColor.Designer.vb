<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class dlgMarkerSelectShapeColor
    Inherits PMA_12_2010.dlgColorFillOutline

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
        Me.lblShape = New System.Windows.Forms.Label()
        Me.lstShapes = New System.Windows.Forms.ListBox()
        Me.imgShapes = New System.Windows.Forms.ImageList(Me.components)
        Me.lblSize = New System.Windows.Forms.Label()
        Me.cboSize = New System.Windows.Forms.ComboBox()
        Me.SuspendLayout()
        '
        'TableLayoutPanel1
        '
        Me.TableLayoutPanel1.Location = New System.Drawing.Point(112, 221)
        '
        'lblShape
        '
        Me.lblShape.AutoSize = True
        Me.lblShape.Location = New System.Drawing.Point(190, 12)
        Me.lblShape.Name = "lblShape"
        Me.lblShape.Size = New System.Drawing.Size(41, 13)
        Me.lblShape.TabIndex = 4
        Me.lblShape.Text = "Shape:"
        '
        'lstShapes
        '
        Me.lstShapes.DrawMode = System.Windows.Forms.DrawMode.OwnerDrawFixed
        Me.lstShapes.ItemHeight = 26
        Me.lstShapes.Items.AddRange(New Object() {"X", "Plus", "Box", "Circle", "Down arrow", "Up arrow", "Vertical line"})
        Me.lstShapes.Location = New System.Drawing.Point(190, 30)
        Me.lstShapes.Name = "lstShapes"
        Me.lstShapes.Size = New System.Drawing.Size(48, 186)
        Me.lstShapes.TabIndex = 5
        '
        'imgShapes
        '
        Me.imgShapes.ColorDepth = System.Windows.Forms.ColorDepth.Depth32Bit
        Me.imgShapes.ImageSize = New System.Drawing.Size(24, 24)
        Me.imgShapes.TransparentColor = System.Drawing.Color.Transparent
        '
        'lblSize
        '
        Me.lblSize.AutoSize = True
        Me.lblSize.Location = New System.Drawing.Point(12, 147)
        Me.lblSize.Name = "lblSize"
        Me.lblSize.Size = New System.Drawing.Size(30, 13)
        Me.lblSize.TabIndex = 6
        Me.lblSize.Text = "Size:"
        '
        'cboSize
        '
        Me.cboSize.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboSize.Items.AddRange(New Object() {"Very small", "Small", "Medium", "Large", "Very large"})
        Me.cboSize.Location = New System.Drawing.Point(55, 144)
        Me.cboSize.Name = "cboSize"
        Me.cboSize.Size = New System.Drawing.Size(121, 21)
        Me.cboSize.TabIndex = 7
        '
        'dlgMarkerSelectShapeColor
        '
        Me.ClientSize = New System.Drawing.Size(270, 262)
        Me.Controls.Add(Me.lblShape)
        Me.Controls.Add(Me.lstShapes)
        Me.Controls.Add(Me.lblSize)
        Me.Controls.Add(Me.cboSize)
        Me.Name = "dlgMarkerSelectShapeColor"
        Me.Text = "Marker Shape and Color"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents lblShape As System.Windows.Forms.Label
    Friend WithEvents lstShapes As System.Windows.Forms.ListBox
    Friend WithEvents imgShapes As System.Windows.Forms.ImageList
    Friend WithEvents lblSize As System.Windows.Forms.Label
    Friend WithEvents cboSize As System.Windows.Forms.ComboBox

End Class
