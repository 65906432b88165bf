' Stand-in for the third-party DevComponents DotNetBar library (not available): a splitter that shows
' and hides the control beside it. Only the members the programs use.
Namespace DotNetBar

    ''' <summary>
    ''' A Splitter whose click (when Expandable) toggles Expanded, which shows or hides
    ''' ExpandableControl. Click handlers run before the toggle. Dragging resizes as a Splitter does.
    ''' Each colour is taken from its SchemePart twin when that names a part; the Hot ones while the
    ''' mouse is over the splitter.
    ''' </summary>
    Public Class ExpandableSplitter
        Inherits Splitter

        Private _expanded As Boolean = True
        Private _hot, _dragged As Boolean
        Private _downAt As Point

        ''' <summary>Kept only; the control shows or hides at once.</summary>
        Public Property AnimationTime As Integer
        Public Property Expandable As Boolean = True
        Public Property ExpandableControl As Control
        ''' <summary>Kept only.</summary>
        Public Property Style As eSplitterStyle

        Public Property BackColorSchemePart As eColorSchemePart
        Public Property BackColor2 As Color
        Public Property BackColor2SchemePart As eColorSchemePart
        Public Property ExpandFillColor As Color = SystemColors.ControlDark
        Public Property ExpandFillColorSchemePart As eColorSchemePart
        Public Property ExpandLineColor As Color = SystemColors.ControlText
        Public Property ExpandLineColorSchemePart As eColorSchemePart
        Public Property GripDarkColor As Color = SystemColors.ControlDark
        Public Property GripDarkColorSchemePart As eColorSchemePart
        Public Property GripLightColor As Color = SystemColors.ControlLightLight
        Public Property GripLightColorSchemePart As eColorSchemePart
        Public Property HotBackColor As Color
        Public Property HotBackColorSchemePart As eColorSchemePart
        Public Property HotBackColor2 As Color
        Public Property HotBackColor2SchemePart As eColorSchemePart
        Public Property HotExpandFillColor As Color = SystemColors.ControlDark
        Public Property HotExpandFillColorSchemePart As eColorSchemePart
        Public Property HotExpandLineColor As Color = SystemColors.ControlText
        Public Property HotExpandLineColorSchemePart As eColorSchemePart
        Public Property HotGripDarkColor As Color = SystemColors.ControlDark
        Public Property HotGripDarkColorSchemePart As eColorSchemePart
        Public Property HotGripLightColor As Color = SystemColors.ControlLightLight
        Public Property HotGripLightColorSchemePart As eColorSchemePart

        Public Property Expanded As Boolean
            Get
                Return _expanded
            End Get
            Set(value As Boolean)
                _expanded = value
                If ExpandableControl IsNot Nothing Then ExpandableControl.Visible = value
                Invalidate()
            End Set
        End Property

        Public Sub New()
            SetStyle(ControlStyles.UserPaint Or ControlStyles.ResizeRedraw Or ControlStyles.OptimizedDoubleBuffer, True)
        End Sub

        Protected Overrides Sub OnMouseDown(e As MouseEventArgs)
            _downAt = e.Location
            _dragged = False
            If _expanded Then MyBase.OnMouseDown(e) ' nothing to resize while the control is hidden
        End Sub

        Protected Overrides Sub OnMouseMove(e As MouseEventArgs)
            If e.Button = MouseButtons.Left AndAlso Math.Abs(e.X - _downAt.X) + Math.Abs(e.Y - _downAt.Y) > 3 Then _dragged = True
            MyBase.OnMouseMove(e)
        End Sub

        Protected Overrides Sub OnClick(e As EventArgs)
            If _dragged Then Return ' the end of a resize is no click
            MyBase.OnClick(e)
            If Expandable Then Expanded = Not _expanded
        End Sub

        Protected Overrides Sub OnMouseEnter(e As EventArgs)
            _hot = True
            Invalidate()
            MyBase.OnMouseEnter(e)
        End Sub

        Protected Overrides Sub OnMouseLeave(e As EventArgs)
            _hot = False
            Invalidate()
            MyBase.OnMouseLeave(e)
        End Sub

        Protected Overrides Sub OnPaint(e As PaintEventArgs)
            Dim r As Rectangle = ClientRectangle
            If r.Width <= 0 OrElse r.Height <= 0 Then Return
            Dim g As Graphics = e.Graphics
            Dim vertical As Boolean = (Dock = DockStyle.Left OrElse Dock = DockStyle.Right)
            Dim c1 As Color = If(_hot, SchemeColor(HotBackColorSchemePart, HotBackColor), SchemeColor(BackColorSchemePart, BackColor))
            Dim c2 As Color = If(_hot, SchemeColor(HotBackColor2SchemePart, HotBackColor2), SchemeColor(BackColor2SchemePart, BackColor2))
            If c1.IsEmpty Then c1 = BackColor
            Using b As New LinearGradientBrush(r, c1, If(c2.IsEmpty, c1, c2), If(vertical, 0, 90))
                g.FillRectangle(b, r)
            End Using
            Dim mid As New Point(r.Width \ 2, r.Height \ 2)
            Using dark As New SolidBrush(If(_hot, SchemeColor(HotGripDarkColorSchemePart, HotGripDarkColor), SchemeColor(GripDarkColorSchemePart, GripDarkColor))),
                  light As New SolidBrush(If(_hot, SchemeColor(HotGripLightColorSchemePart, HotGripLightColor), SchemeColor(GripLightColorSchemePart, GripLightColor)))
                For i As Integer = -3 To 3
                    Dim p As Point = If(vertical, New Point(mid.X - 1, mid.Y + i * 4), New Point(mid.X + i * 4, mid.Y - 1))
                    g.FillRectangle(light, p.X + 1, p.Y + 1, 2, 2)
                    g.FillRectangle(dark, p.X, p.Y, 2, 2)
                Next
            End Using
            If Not Expandable Then Return
            ' The arrows point away from the control while it is hidden, towards it while it shows.
            Dim angle As Integer = If(Dock = DockStyle.Top, 90, If(Dock = DockStyle.Right, 180, If(Dock = DockStyle.Bottom, 270, 0)))
            If _expanded Then angle += 180
            Dim fill As Color = If(_hot, SchemeColor(HotExpandFillColorSchemePart, HotExpandFillColor), SchemeColor(ExpandFillColorSchemePart, ExpandFillColor))
            Dim line As Color = If(_hot, SchemeColor(HotExpandLineColorSchemePart, HotExpandLineColor), SchemeColor(ExpandLineColorSchemePart, ExpandLineColor))
            For Each d As Integer In {-24, 24}
                DrawArrow(g, If(vertical, New Point(mid.X, mid.Y + d), New Point(mid.X + d, mid.Y)), angle, fill, line)
            Next
        End Sub
    End Class

End Namespace
