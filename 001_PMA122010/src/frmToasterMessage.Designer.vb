<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmToasterMessage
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
        Me.chkBoxForSizing = New System.Windows.Forms.CheckBox()
        Me.chkDoNotShowAgain = New System.Windows.Forms.CheckBox()
        Me.lblMessage = New System.Windows.Forms.Label()
        Me.SuspendLayout()
        '
        'chkBoxForSizing
        '
        Me.chkBoxForSizing.AutoSize = True
        Me.chkBoxForSizing.Location = New System.Drawing.Point(431, 54)
        Me.chkBoxForSizing.Name = "chkBoxForSizing"
        Me.chkBoxForSizing.Size = New System.Drawing.Size(15, 14)
        Me.chkBoxForSizing.TabIndex = 5
        Me.chkBoxForSizing.UseVisualStyleBackColor = True
        Me.chkBoxForSizing.Visible = False
        '
        'chkDoNotShowAgain
        '
        Me.chkDoNotShowAgain.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.chkDoNotShowAgain.AutoSize = True
        Me.chkDoNotShowAgain.Location = New System.Drawing.Point(457, 53)
        Me.chkDoNotShowAgain.Name = "chkDoNotShowAgain"
        Me.chkDoNotShowAgain.Size = New System.Drawing.Size(216, 17)
        Me.chkDoNotShowAgain.TabIndex = 4
        Me.chkDoNotShowAgain.Tag = "Do not show again"
        Me.chkDoNotShowAgain.Text = "Do not show ever, every and ever again"
        Me.chkDoNotShowAgain.UseVisualStyleBackColor = True
        '
        'lblMessage
        '
        Me.lblMessage.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.lblMessage.AutoSize = True
        Me.lblMessage.BackColor = System.Drawing.SystemColors.Control
        Me.lblMessage.Location = New System.Drawing.Point(2, 2)
        Me.lblMessage.Name = "lblMessage"
        Me.lblMessage.Size = New System.Drawing.Size(85, 13)
        Me.lblMessage.TabIndex = 3
        Me.lblMessage.Text = "This is some text"
        Me.lblMessage.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'frmToasterMessage
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(674, 72)
        Me.ControlBox = False
        Me.Controls.Add(Me.chkBoxForSizing)
        Me.Controls.Add(Me.chkDoNotShowAgain)
        Me.Controls.Add(Me.lblMessage)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmToasterMessage"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
        Me.TopMost = True
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents chkBoxForSizing As System.Windows.Forms.CheckBox
    Friend WithEvents chkDoNotShowAgain As System.Windows.Forms.CheckBox
    Friend WithEvents lblMessage As System.Windows.Forms.Label
End Class
