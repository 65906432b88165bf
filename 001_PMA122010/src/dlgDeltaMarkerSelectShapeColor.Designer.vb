<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class dlgDeltaMarkerSelectShapeColor
    Inherits PMA_12_2010.dlgMarkerSelectShapeColor

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.SuspendLayout()
        '
        'TableLayoutPanel1
        '
        Me.TableLayoutPanel1.Location = New System.Drawing.Point(112, 173)
        '
        'lstShapes
        '
        Me.lstShapes.Items.Clear()
        Me.lstShapes.Items.AddRange(New Object() {"Delta", "Diamond"})
        Me.lstShapes.Size = New System.Drawing.Size(48, 56)
        '
        'dlgDeltaMarkerSelectShapeColor
        '
        Me.ClientSize = New System.Drawing.Size(270, 214)
        Me.Name = "dlgDeltaMarkerSelectShapeColor"
        Me.Text = "Delta Marker Shape and Color"
        Me.ResumeLayout(False)

    End Sub

End Class
