' Stand-in for the third-party DevComponents DotNetBar library (not available): a panel painted from
' its Style, the style objects and the colour scheme. Only the members the programs use.
Namespace DotNetBar

    ''' <summary>A colour named by a part of the colour scheme.</summary>
    Public Class StyleColor
        Public Property ColorSchemePart As eColorSchemePart
    End Class

    ''' <summary>How a panel body, a title bar or an editor background is drawn.</summary>
    Public Class PanelStyle
        Public Property Alignment As StringAlignment = StringAlignment.Near
        Public ReadOnly Property BackColor1 As New StyleColor
        Public ReadOnly Property BackColor2 As New StyleColor
        Public ReadOnly Property BorderColor As New StyleColor
        Public ReadOnly Property ForeColor As New StyleColor
        Public Property Border As eBorderType
        Public Property GradientAngle As Integer
        ''' <summary>Kept only.</summary>
        Public Property [Class] As String = ""
        ''' <summary>Kept only; corners are square.</summary>
        Public Property CornerType As eCornerType

        ''' <summary>Fills r with the BackColor1 to BackColor2 gradient, draws the border and the text.</summary>
        Friend Sub Paint(g As Graphics, r As Rectangle, back As Color, text As String, font As Font)
            If r.Width <= 0 OrElse r.Height <= 0 Then Return
            Dim c1 As Color = SchemeColor(BackColor1.ColorSchemePart, back)
            Using b As New LinearGradientBrush(r, c1, SchemeColor(BackColor2.ColorSchemePart, c1), GradientAngle)
                g.FillRectangle(b, r)
            End Using
            If Border = eBorderType.SingleLine Then
                Using p As New Pen(SchemeColor(BorderColor.ColorSchemePart, SystemColors.ControlDark))
                    g.DrawRectangle(p, r.X, r.Y, r.Width - 1, r.Height - 1)
                End Using
            ElseIf Border = eBorderType.RaisedInner Then
                ControlPaint.DrawBorder3D(g, r, Border3DStyle.RaisedInner)
            End If
            If String.IsNullOrEmpty(text) Then Return
            Using sf As New StringFormat With {.Alignment = Alignment, .LineAlignment = StringAlignment.Center,
                                               .HotkeyPrefix = System.Drawing.Text.HotkeyPrefix.Hide},
                  b As New SolidBrush(SchemeColor(ForeColor.ColorSchemePart, SystemColors.ControlText))
                g.DrawString(text, font, b, r, sf)
            End Using
        End Sub
    End Class

    Friend Module Scheme
        ''' <summary>The system colour of a scheme part; any other number gives the explicit colour.</summary>
        Friend Function SchemeColor(part As eColorSchemePart, explicit As Color) As Color
            Select Case part
                Case eColorSchemePart.BarBackground, eColorSchemePart.PanelBackground2 : Return SystemColors.Control
                Case eColorSchemePart.PanelBackground : Return SystemColors.ControlLightLight
                Case eColorSchemePart.BarDockedBorder, eColorSchemePart.PanelBorder : Return SystemColors.ControlDark
                Case eColorSchemePart.ItemPressedBackground : Return SystemColors.GradientActiveCaption
                Case eColorSchemePart.ItemPressedBackground2 : Return SystemColors.ActiveCaption
                Case eColorSchemePart.ItemText, eColorSchemePart.PanelText : Return SystemColors.ControlText
                Case Else : Return explicit
            End Select
        End Function

        ''' <summary>A small filled triangle at c pointing at angle degrees (0 right, 90 down).</summary>
        Friend Sub DrawArrow(g As Graphics, c As Point, angle As Integer, fill As Color, line As Color)
            Dim pts() As PointF = {New PointF(-2, -4), New PointF(-2, 4), New PointF(2, 0)}
            Using m As New Matrix()
                m.Translate(c.X, c.Y)
                m.Rotate(angle)
                m.TransformPoints(pts)
            End Using
            Using b As New SolidBrush(fill), p As New Pen(line)
                g.FillPolygon(b, pts)
                g.DrawPolygon(p, pts)
            End Using
        End Sub
    End Module

    ''' <summary>A panel that paints its body from Style; Text is drawn as Style.Alignment places it.</summary>
    Public Class PanelEx
        Inherits Panel

        Public ReadOnly Property Style As New PanelStyle
        Public Property CanvasColor As Color = SystemColors.Control
        ''' <summary>Kept only.</summary>
        Public Property ColorSchemeStyle As eDotNetBarStyle
        ''' <summary>Fills the panel while it is disabled, unless Empty.</summary>
        Public Property DisabledBackColor As Color

        Public Sub New()
            SetStyle(ControlStyles.ResizeRedraw Or ControlStyles.OptimizedDoubleBuffer Or ControlStyles.AllPaintingInWmPaint, True)
        End Sub

        Protected Overrides Sub OnPaintBackground(e As PaintEventArgs)
            If Not Enabled AndAlso Not DisabledBackColor.IsEmpty Then
                e.Graphics.Clear(DisabledBackColor)
            Else
                Style.Paint(e.Graphics, ClientRectangle, CanvasColor, Text, Font)
            End If
        End Sub

        Protected Overrides Sub OnTextChanged(e As EventArgs)
            MyBase.OnTextChanged(e)
            Invalidate()
        End Sub
    End Class

End Namespace
