<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class dlgColorFillOutline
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
        Me.TableLayoutPanel1 = New System.Windows.Forms.TableLayoutPanel()
        Me.OK_Button = New System.Windows.Forms.Button()
        Me.Cancel_Button = New System.Windows.Forms.Button()
        Me.lblColor = New System.Windows.Forms.Label()
        Me.pnlColor = New System.Windows.Forms.Panel()
        Me.btnColor = New System.Windows.Forms.Button()
        Me.grpFill = New System.Windows.Forms.GroupBox()
        Me.rbFillAndOutline = New System.Windows.Forms.RadioButton()
        Me.rbFillOnly = New System.Windows.Forms.RadioButton()
        Me.rbOutlineOnly = New System.Windows.Forms.RadioButton()
        Me.ColorDialog1 = New System.Windows.Forms.ColorDialog()
        Me.TableLayoutPanel1.SuspendLayout()
        Me.grpFill.SuspendLayout()
        Me.SuspendLayout()
        '
        'TableLayoutPanel1
        '
        Me.TableLayoutPanel1.ColumnCount = 2
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.TableLayoutPanel1.Controls.Add(Me.OK_Button, 0, 0)
        Me.TableLayoutPanel1.Controls.Add(Me.Cancel_Button, 1, 0)
        Me.TableLayoutPanel1.Location = New System.Drawing.Point(56, 141)
        Me.TableLayoutPanel1.Name = "TableLayoutPanel1"
        Me.TableLayoutPanel1.RowCount = 1
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.TableLayoutPanel1.Size = New System.Drawing.Size(146, 29)
        Me.TableLayoutPanel1.TabIndex = 3
        '
        'OK_Button
        '
        Me.OK_Button.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.OK_Button.Location = New System.Drawing.Point(3, 3)
        Me.OK_Button.Name = "OK_Button"
        Me.OK_Button.Size = New System.Drawing.Size(67, 23)
        Me.OK_Button.TabIndex = 0
        Me.OK_Button.Text = "OK"
        '
        'Cancel_Button
        '
        Me.Cancel_Button.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.Cancel_Button.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.Cancel_Button.Location = New System.Drawing.Point(76, 3)
        Me.Cancel_Button.Name = "Cancel_Button"
        Me.Cancel_Button.Size = New System.Drawing.Size(67, 23)
        Me.Cancel_Button.TabIndex = 1
        Me.Cancel_Button.Text = "Cancel"
        '
        'lblColor
        '
        Me.lblColor.AutoSize = True
        Me.lblColor.Location = New System.Drawing.Point(12, 17)
        Me.lblColor.Name = "lblColor"
        Me.lblColor.Size = New System.Drawing.Size(34, 13)
        Me.lblColor.TabIndex = 0
        Me.lblColor.Text = "Color:"
        '
        'pnlColor
        '
        Me.pnlColor.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.pnlColor.Location = New System.Drawing.Point(55, 12)
        Me.pnlColor.Name = "pnlColor"
        Me.pnlColor.Size = New System.Drawing.Size(40, 23)
        Me.pnlColor.TabIndex = 0
        '
        'btnColor
        '
        Me.btnColor.Location = New System.Drawing.Point(101, 12)
        Me.btnColor.Name = "btnColor"
        Me.btnColor.Size = New System.Drawing.Size(75, 23)
        Me.btnColor.TabIndex = 1
        Me.btnColor.Text = "Change..."
        '
        'grpFill
        '
        Me.grpFill.Controls.Add(Me.rbFillAndOutline)
        Me.grpFill.Controls.Add(Me.rbFillOnly)
        Me.grpFill.Controls.Add(Me.rbOutlineOnly)
        Me.grpFill.Location = New System.Drawing.Point(12, 45)
        Me.grpFill.Name = "grpFill"
        Me.grpFill.Size = New System.Drawing.Size(164, 88)
        Me.grpFill.TabIndex = 2
        Me.grpFill.TabStop = False
        Me.grpFill.Text = "Fill and outline"
        '
        'rbFillAndOutline
        '
        Me.rbFillAndOutline.AutoSize = True
        Me.rbFillAndOutline.Checked = True
        Me.rbFillAndOutline.Location = New System.Drawing.Point(12, 19)
        Me.rbFillAndOutline.Name = "rbFillAndOutline"
        Me.rbFillAndOutline.Size = New System.Drawing.Size(98, 17)
        Me.rbFillAndOutline.TabIndex = 0
        Me.rbFillAndOutline.TabStop = True
        Me.rbFillAndOutline.Text = "Fill and outline"
        '
        'rbFillOnly
        '
        Me.rbFillOnly.AutoSize = True
        Me.rbFillOnly.Location = New System.Drawing.Point(12, 42)
        Me.rbFillOnly.Name = "rbFillOnly"
        Me.rbFillOnly.Size = New System.Drawing.Size(62, 17)
        Me.rbFillOnly.TabIndex = 1
        Me.rbFillOnly.Text = "Fill only"
        '
        'rbOutlineOnly
        '
        Me.rbOutlineOnly.AutoSize = True
        Me.rbOutlineOnly.Location = New System.Drawing.Point(12, 65)
        Me.rbOutlineOnly.Name = "rbOutlineOnly"
        Me.rbOutlineOnly.Size = New System.Drawing.Size(82, 17)
        Me.rbOutlineOnly.TabIndex = 2
        Me.rbOutlineOnly.Text = "Outline only"
        '
        'dlgColorFillOutline
        '
        Me.AcceptButton = Me.OK_Button
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.None
        Me.CancelButton = Me.Cancel_Button
        Me.ClientSize = New System.Drawing.Size(214, 182)
        Me.Controls.Add(Me.lblColor)
        Me.Controls.Add(Me.pnlColor)
        Me.Controls.Add(Me.btnColor)
        Me.Controls.Add(Me.grpFill)
        Me.Controls.Add(Me.TableLayoutPanel1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "dlgColorFillOutline"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Color and Fill"
        Me.TableLayoutPanel1.ResumeLayout(False)
        Me.grpFill.ResumeLayout(False)
        Me.grpFill.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents TableLayoutPanel1 As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents OK_Button As System.Windows.Forms.Button
    Friend WithEvents Cancel_Button As System.Windows.Forms.Button
    Friend WithEvents lblColor As System.Windows.Forms.Label
    Friend WithEvents pnlColor As System.Windows.Forms.Panel
    Friend WithEvents btnColor As System.Windows.Forms.Button
    Friend WithEvents grpFill As System.Windows.Forms.GroupBox
    Friend WithEvents rbFillAndOutline As System.Windows.Forms.RadioButton
    Friend WithEvents rbFillOnly As System.Windows.Forms.RadioButton
    Friend WithEvents rbOutlineOnly As System.Windows.Forms.RadioButton
    Friend WithEvents ColorDialog1 As System.Windows.Forms.ColorDialog

End Class
