''' <summary>
''' Dialog for the colour and the fill and outline of a gate, trigger or reference line. The
''' marker dialogs inherit it and add the shape and size.
''' </summary>
Public Class dlgColorFillOutline

    Private _color As System.Drawing.Color = System.Drawing.Color.Red

    Public Property Color() As System.Drawing.Color
        Get
            Return _color
        End Get
        Set(ByVal Value As System.Drawing.Color)
            _color = Value
            ' Storing the field and then calling the overridable ShowColor means a derived
            ' dialog's redraw also runs on every assignment.
            ShowColor()
        End Set
    End Property

    Public Property FillAndOutline() As XYGraphLib.FILL_OUTLINE_OPTIONS
        Get
            ' If neither of these two buttons is checked, the getter falls through and reports
            ' FILL_AND_OUTLINE.
            If rbFillOnly.Checked Then
                Return XYGraphLib.FILL_OUTLINE_OPTIONS.FILL_ONLY
            ElseIf rbOutlineOnly.Checked Then
                Return XYGraphLib.FILL_OUTLINE_OPTIONS.OUTLINE_ONLY
            End If
            Return XYGraphLib.FILL_OUTLINE_OPTIONS.FILL_AND_OUTLINE
        End Get
        Set(ByVal Value As XYGraphLib.FILL_OUTLINE_OPTIONS)
            Select Case Value
                Case XYGraphLib.FILL_OUTLINE_OPTIONS.FILL_ONLY
                    rbFillOnly.Checked = True
                Case XYGraphLib.FILL_OUTLINE_OPTIONS.OUTLINE_ONLY
                    rbOutlineOnly.Checked = True
                ' Any value other than the two named options selects fill and outline, matching
                ' the getter's fallback.
                Case Else
                    rbFillAndOutline.Checked = True
            End Select
        End Set
    End Property

    ''' <summary>
    ''' Shows the current colour. The marker dialogs also redraw their shapes in it.
    ''' </summary>
    Protected Overridable Sub ShowColor()
        pnlColor.BackColor = _color
    End Sub

    Private Sub btnColor_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnColor.Click
        ' The picker opens on the current colour, and a cancel leaves the colour unchanged.
        ColorDialog1.Color = _color
        If ColorDialog1.ShowDialog(Me) = DialogResult.OK Then
            ' This assigns through the property rather than the field, so ShowColor runs.
            Me.Color = ColorDialog1.Color
        End If
    End Sub

    Private Sub OK_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OK_Button.Click
        Me.DialogResult = DialogResult.OK
        Me.Close()
    End Sub

    Private Sub Cancel_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Cancel_Button.Click
        Me.DialogResult = DialogResult.Cancel
        Me.Close()
    End Sub

    Private Sub dlgColorFillOutline_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        PopulateIcon(Me)
        ' This shows the default red even when a caller never set Color before the dialog opened.
        ShowColor()
    End Sub

End Class
