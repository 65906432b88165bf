<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmAbout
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
    Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmAbout))
    Me.OKButton = New System.Windows.Forms.Button()
    Me.TableLayoutPanel = New System.Windows.Forms.TableLayoutPanel()
    Me.TextBoxDescription = New System.Windows.Forms.TextBox()
    Me.TableLayoutPanel.SuspendLayout()
    Me.SuspendLayout()
    '
    'OKButton
    '
    Me.OKButton.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
    Me.OKButton.DialogResult = System.Windows.Forms.DialogResult.Cancel
    Me.OKButton.Location = New System.Drawing.Point(223, 205)
    Me.OKButton.Name = "OKButton"
    Me.OKButton.Size = New System.Drawing.Size(75, 23)
    Me.OKButton.TabIndex = 3
    Me.OKButton.Text = "&OK"
    '
    'TableLayoutPanel
    '
    Me.TableLayoutPanel.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right, System.Windows.Forms.AnchorStyles)
    Me.TableLayoutPanel.ColumnCount = 1
    Me.TableLayoutPanel.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
    Me.TableLayoutPanel.Controls.Add(Me.TextBoxDescription, 0, 0)
    Me.TableLayoutPanel.Location = New System.Drawing.Point(11, 10)
    Me.TableLayoutPanel.Name = "TableLayoutPanel"
    Me.TableLayoutPanel.RowCount = 1
    Me.TableLayoutPanel.RowStyles.Add(New System.Windows.Forms.RowStyle())
    Me.TableLayoutPanel.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 189.0!))
    Me.TableLayoutPanel.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 189.0!))
    Me.TableLayoutPanel.Size = New System.Drawing.Size(287, 189)
    Me.TableLayoutPanel.TabIndex = 2
    '
    'TextBoxDescription
    '
    Me.TextBoxDescription.Dock = System.Windows.Forms.DockStyle.Fill
    Me.TextBoxDescription.Location = New System.Drawing.Point(6, 3)
    Me.TextBoxDescription.Margin = New System.Windows.Forms.Padding(6, 3, 3, 3)
    Me.TextBoxDescription.Multiline = True
    Me.TextBoxDescription.Name = "TextBoxDescription"
    Me.TextBoxDescription.ReadOnly = True
    Me.TextBoxDescription.ScrollBars = System.Windows.Forms.ScrollBars.Both
    Me.TextBoxDescription.Size = New System.Drawing.Size(278, 183)
    Me.TextBoxDescription.TabIndex = 0
    Me.TextBoxDescription.TabStop = False
    Me.TextBoxDescription.Text = "Description :"
    '
    'frmAbout
    '
    Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
    Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
    Me.ClientSize = New System.Drawing.Size(308, 239)
    Me.Controls.Add(Me.OKButton)
    Me.Controls.Add(Me.TableLayoutPanel)
    Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
    Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
    Me.MaximizeBox = False
    Me.MinimizeBox = False
    Me.Name = "frmAbout"
    Me.ShowInTaskbar = False
    Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
    Me.Text = "About"
    Me.TableLayoutPanel.ResumeLayout(False)
    Me.TableLayoutPanel.PerformLayout()
    Me.ResumeLayout(False)

  End Sub
  Friend WithEvents OKButton As System.Windows.Forms.Button
  Friend WithEvents TableLayoutPanel As System.Windows.Forms.TableLayoutPanel
  Friend WithEvents TextBoxDescription As System.Windows.Forms.TextBox

End Class
