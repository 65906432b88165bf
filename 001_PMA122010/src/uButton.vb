''' <summary>
''' Draws a clickable rounded-rectangle button whose corner radius, colours, text and text alignment
''' come from public properties. Most setters store the value and invalidate the client area, so the
''' new look appears on the next Paint. Each Paint rebuilds the outline path from RadiusInPixels and
''' fills it with a vertical gradient chosen from the current state: disabled, pressed (mouse
''' captured) or rolled over. It then draws a border whose colour depends on focus, and draws the
''' text at the point TextOrigin computes. The mouse handlers only change Capture and _mouseIsIn and
''' request a repaint, and Paint reads that state back. Pens and brushes are created for each paint
''' and disposed at its end.
''' </summary>
Public Class UButton

    Public Enum RadiusType
        PIXELS
        PERCENT
    End Enum

    ''' <summary>
    ''' Distance in pixels by which Paint shifts the outline right and down to draw the extra border
    ''' of the pressed look.
    ''' </summary>
    Private Const BUTTON_DOWN_OFFSET As Single = 1

    ''' <summary>
    ''' Percent radius is a share of the client height, and 50 caps the corner diameter at the full
    ''' height.
    ''' </summary>
    Private Const MAX_PERCENT_RADIUS As Integer = 50
    Private Const MIN_PERCENT_RADIUS As Integer = 0
    Private Const DEFAULT_PERCENT_RADIUS As Integer = 10

    Private Const MAX_PIXEL_RADIUS As Integer = 1000
    Private Const MIN_PIXEL_RADIUS As Integer = 0
    Private Const DEFAULT_PIXEL_RADIUS As Integer = 10

    ''' <summary>
    ''' Starting value for _textAlignment. It is a plain field, not a constant.
    ''' </summary>
    Private DEFAULT_CONTENT_ALIGNMENT As ContentAlignment = ContentAlignment.MiddleCenter

    ''' <summary>
    ''' Rebuilt from scratch by BuildOutline on every paint, which disposes the previous path first.
    ''' While the button is pressed, Paint also translates this path in place.
    ''' </summary>
    Private _outline As System.Drawing.Drawing2D.GraphicsPath

    Private _buttonActiveBorderColor As Color = Color.FromKnownColor(KnownColor.ActiveBorder)
    Private _buttonInactiveBorderColor As Color = Color.FromKnownColor(KnownColor.ControlDark)
    Private _buttonBackColor As Color = Color.FromKnownColor(KnownColor.ButtonFace)
    Private _buttonDownBackColor As Color = Color.FromKnownColor(KnownColor.ControlLight)
    Private _buttonRollOverBackColor As Color = Color.FromKnownColor(KnownColor.ControlLightLight)
    Private _buttonDisabledBackColor As Color = Color.FromKnownColor(KnownColor.ButtonFace)
    Private _buttonDisabledTextColor As Color = Color.FromKnownColor(KnownColor.ControlDark)
    ''' <summary>
    ''' The rollover colour is used only when this is True and _mouseIsIn is also True.
    ''' </summary>
    Private _buttonRollOverEnabled As Boolean = False
    Private _radiusType As RadiusType = RadiusType.PIXELS
    Private _radiusPixels As Integer = DEFAULT_PIXEL_RADIUS
    ''' <summary>
    ''' Read only when _radiusType is PERCENT. Otherwise _radiusPixels is used.
    ''' </summary>
    Private _radiusPerCent As Integer = DEFAULT_PERCENT_RADIUS
    Private _textAlignment As ContentAlignment = DEFAULT_CONTENT_ALIGNMENT
    Private _buttonText As String
    Private _buttonTextColor As Color = Color.Black
    Private _buttonGradientPerCent As Integer
    ''' <summary>
    ''' Set only by the MouseEnter and MouseLeave handlers, and read when choosing the background.
    ''' </summary>
    Private _mouseIsIn As Boolean = False

    Public Property ButtonActiveBorderColor() As Color
        Get
            Return _buttonActiveBorderColor
        End Get
        Set(ByVal Value As Color)
            _buttonActiveBorderColor = Value
            Invalidate(ClientRectangle)
        End Set
    End Property

    Public Property ButtonInactiveBorderColor() As Color
        Get
            Return _buttonInactiveBorderColor
        End Get
        Set(ByVal Value As Color)
            _buttonInactiveBorderColor = Value
            Invalidate(ClientRectangle)
        End Set
    End Property

    Public Property ButtonBackColor() As Color
        Get
            Return _buttonBackColor
        End Get
        Set(ByVal Value As Color)
            _buttonBackColor = Value
            Invalidate(ClientRectangle)
        End Set
    End Property

    Public Property ButtonDownBackColor() As Color
        Get
            Return _buttonDownBackColor
        End Get
        Set(ByVal Value As Color)
            _buttonDownBackColor = Value
            Invalidate(ClientRectangle)
        End Set
    End Property

    Public Property ButtonRollOverBackColor() As Color
        Get
            Return _buttonRollOverBackColor
        End Get
        Set(ByVal Value As Color)
            _buttonRollOverBackColor = Value
            Invalidate(ClientRectangle)
        End Set
    End Property

    Public Property ButtonDisabledBackColor() As Color
        Get
            Return _buttonDisabledBackColor
        End Get
        Set(ByVal Value As Color)
            _buttonDisabledBackColor = Value
            Invalidate(ClientRectangle)
        End Set
    End Property

    Public Property ButtonDisabledTextColor() As Color
        Get
            Return _buttonDisabledTextColor
        End Get
        Set(ByVal Value As Color)
            _buttonDisabledTextColor = Value
            Invalidate(ClientRectangle)
        End Set
    End Property

    Public Property ButtonRollOverEnabled() As Boolean
        Get
            Return _buttonRollOverEnabled
        End Get
        Set(ByVal Value As Boolean)
            _buttonRollOverEnabled = Value
            Invalidate(ClientRectangle)
        End Set
    End Property

    Public Property CornerRadiusType() As RadiusType
        Get
            Return _radiusType
        End Get
        Set(ByVal Value As RadiusType)
            _radiusType = Value
            Invalidate(ClientRectangle)
        End Set
    End Property

    Public Property CornerRadiusPixels() As Integer
        Get
            Return _radiusPixels
        End Get
        Set(ByVal Value As Integer)
            ' A value outside 0..1000 is silently ignored and the old radius is kept. For example,
            ' setting 1001 changes nothing and triggers no repaint.
            If Value >= MIN_PIXEL_RADIUS And Value <= MAX_PIXEL_RADIUS Then
                _radiusPixels = Value
                Invalidate(ClientRectangle)
            End If
        End Set
    End Property

    Public Property CornerRadiusPerCent() As Integer
        Get
            Return _radiusPerCent
        End Get
        Set(ByVal Value As Integer)
            ' A value outside 0..50 is ignored, so setting 60 leaves the previous percentage in
            ' place.
            If Value >= MIN_PERCENT_RADIUS And Value <= MAX_PERCENT_RADIUS Then
                _radiusPerCent = Value
                Invalidate(ClientRectangle)
            End If
        End Set
    End Property

    Public Property TextAlignment() As ContentAlignment
        Get
            Return _textAlignment
        End Get
        Set(ByVal Value As ContentAlignment)
            _textAlignment = Value
            Invalidate(ClientRectangle)
        End Set
    End Property

    Public Property ButtonText() As String
        Get
            Return _buttonText
        End Get
        Set(ByVal Value As String)
            _buttonText = Value
            Invalidate(ClientRectangle)
        End Set
    End Property

    Public Property ButtonTextColor() As Color
        Get
            Return _buttonTextColor
        End Get
        Set(ByVal Value As Color)
            _buttonTextColor = Value
            Invalidate(ClientRectangle)
        End Set
    End Property

    Public Property ButtonGradientPerCent() As Integer
        Get
            Return _buttonGradientPerCent
        End Get
        Set(ByVal Value As Integer)
            ' A value outside 0..100 is ignored. Unlike the other setters, this one never requests
            ' a repaint.
            If Value >= 0 And Value <= 100 Then
                _buttonGradientPerCent = Value
            End If
        End Set
    End Property

    ''' <summary>
    ''' Overridden so that a font change invalidates the control and the text is measured and placed
    ''' again.
    ''' </summary>
    Public Overrides Property Font() As System.Drawing.Font
        Get
            Return MyBase.Font
        End Get
        Set(ByVal Value As System.Drawing.Font)
            MyBase.Font = Value
            Invalidate(ClientRectangle)
        End Set
    End Property

    ''' <summary>
    ''' Returns the corner radius to draw with: the fixed pixel value, or a percentage of the
    ''' height. Either way it is clamped to half the shorter side, so the arcs on opposite sides
    ''' never overlap. For example, width 30, height 40 and a pixel radius of 20 gives 15.
    ''' </summary>
    Private Function RadiusInPixels() As Integer
        Dim radius As Integer = _radiusPixels

        If _radiusType = RadiusType.PERCENT Then
            ' The product is a Double, and assigning it to an Integer rounds it. For example,
            ' height 40 at 25% gives 10, and height 30 at 25% gives 7.5, which becomes 8.
            radius = ClientRectangle.Height * (_radiusPerCent / 100)
        End If

        If ClientRectangle.Width < ClientRectangle.Height Then
            If radius > ClientRectangle.Width / 2 Then
                radius = ClientRectangle.Width / 2
            End If
        Else
            If radius > ClientRectangle.Height / 2 Then
                radius = ClientRectangle.Height / 2
            End If
        End If

        Return radius
    End Function

    ''' <summary>
    ''' Disposes the old path and traces a new one clockwise. It goes top-left arc, top edge,
    ''' top-right arc, right edge, bottom-right arc, bottom edge, bottom-left arc, left edge, then
    ''' closes the figure. Right and bottom coordinates use -1 so a one-pixel border stays inside
    ''' the client area. Height stands in for Bottom because a client rectangle starts at 0.
    ''' </summary>
    Private Sub BuildOutline()
        If Not IsNothing(_outline) Then
            _outline.Dispose()
        End If

        _outline = New System.Drawing.Drawing2D.GraphicsPath

        Dim rd As Integer = RadiusInPixels()
        Dim rd2 As Integer = 2 * rd

        ' With a zero radius, every arc is skipped and the lines alone form a square-cornered
        ' rectangle. GDI+ angles run clockwise from the positive x-axis, so 180 to 270 degrees is
        ' the top-left quarter.
        If rd2 > 0 Then _outline.AddArc(New Rectangle(ClientRectangle.Left, ClientRectangle.Top, rd2, rd2), 180, 90)
        _outline.AddLine(ClientRectangle.Left + rd, ClientRectangle.Top, ClientRectangle.Right - 1 - rd, ClientRectangle.Top)
        If rd2 > 0 Then _outline.AddArc(New Rectangle(ClientRectangle.Right - rd2 - 1, ClientRectangle.Top, rd2, rd2), 270, 90)
        _outline.AddLine(ClientRectangle.Right - 1, ClientRectangle.Top + rd, ClientRectangle.Right - 1, ClientRectangle.Height - rd - 1)
        If rd2 > 0 Then _outline.AddArc(New Rectangle(ClientRectangle.Right - rd2 - 1, ClientRectangle.Height - rd2 - 1, rd2, rd2), 0, 90)
        _outline.AddLine(ClientRectangle.Left + rd, ClientRectangle.Height - 1, ClientRectangle.Right - rd, ClientRectangle.Height - 1)
        If rd2 > 0 Then _outline.AddArc(New Rectangle(ClientRectangle.Left, ClientRectangle.Height - rd2 - 1, rd2, rd2), 90, 90)
        _outline.AddLine(ClientRectangle.Left, ClientRectangle.Height - rd - 1, ClientRectangle.Left, ClientRectangle.Top + rd)
        _outline.CloseFigure()
    End Sub

    ''' <summary>
    ''' Uses the active border colour while the control has keyboard focus and the inactive colour
    ''' otherwise. The caller must dispose the returned pen.
    ''' </summary>
    Private Function GetPen() As Pen
        Dim pen As Pen
        If Me.Focused Then
            pen = New Pen(_buttonActiveBorderColor, -1)
        Else
            pen = New Pen(_buttonInactiveBorderColor, -1)
        End If
        Return pen
    End Function

    ''' <summary>
    ''' Picks a solid background by state. The down colour wins while the mouse is captured. The
    ''' rollover colour is used only when rollover is enabled and the mouse is inside. Otherwise the
    ''' normal back colour is used.
    ''' </summary>
    Private Function GetBrush() As Brush
        Dim brush As Brush
        If Capture Then
            brush = New SolidBrush(_buttonDownBackColor)
        Else
            If _buttonRollOverEnabled = True Then
                If _mouseIsIn = True Then
                    brush = New SolidBrush(_buttonRollOverBackColor)
                Else
                    brush = New SolidBrush(_buttonBackColor)
                End If
            Else
                brush = New SolidBrush(_buttonBackColor)
            End If

        End If
        Return brush
    End Function

    ''' <summary>
    ''' Builds a top-to-bottom gradient from the state colour down to the same colour darkened to
    ''' 75% per channel. The state is checked in the order disabled, then captured, then rollover,
    ''' then normal. For example, a channel of 200 ends at 150, and 255 ends at 191.25, which rounds
    ''' to 191.
    ''' </summary>
    Private Function GetGradientBrush() As System.Drawing.Drawing2D.LinearGradientBrush
        Dim gradientBrush As System.Drawing.Drawing2D.LinearGradientBrush
        Dim GradientColor As Color
        If Enabled Then
            If Capture Then
                ' Each Byte channel times 0.75 is a Double that is rounded on conversion for
                ' FromArgb. Alpha is forced to 255, so the darker end is always opaque whatever
                ' the source alpha.
                GradientColor = Color.FromArgb(255, _buttonDownBackColor.R * 0.75, _buttonDownBackColor.G * 0.75, _buttonDownBackColor.B * 0.75)
                gradientBrush = _
               New System.Drawing.Drawing2D.LinearGradientBrush(ClientRectangle, _
                          _buttonDownBackColor, GradientColor, System.Drawing.Drawing2D.LinearGradientMode.Vertical)
            Else
                If _buttonRollOverEnabled = True Then
                    If _mouseIsIn = True Then
                        GradientColor = Color.FromArgb(255, _buttonRollOverBackColor.R * 0.75, _buttonRollOverBackColor.G * 0.75, _buttonRollOverBackColor.B * 0.75)
                        gradientBrush = _
                       New System.Drawing.Drawing2D.LinearGradientBrush(ClientRectangle, _
                                  _buttonRollOverBackColor, GradientColor, System.Drawing.Drawing2D.LinearGradientMode.Vertical)
                    Else
                        GradientColor = Color.FromArgb(255, _buttonBackColor.R * 0.75, _buttonBackColor.G * 0.75, _buttonBackColor.B * 0.75)
                        gradientBrush = _
                       New System.Drawing.Drawing2D.LinearGradientBrush(ClientRectangle, _
                                  _buttonBackColor, GradientColor, System.Drawing.Drawing2D.LinearGradientMode.Vertical)

                    End If
                Else
                    GradientColor = Color.FromArgb(255, _buttonBackColor.R * 0.75, _buttonBackColor.G * 0.75, _buttonBackColor.B * 0.75)
                    gradientBrush = _
                   New System.Drawing.Drawing2D.LinearGradientBrush(ClientRectangle, _
                              _buttonBackColor, GradientColor, System.Drawing.Drawing2D.LinearGradientMode.Vertical)
                End If
            End If
        Else
            ' A disabled button gets both gradient stops in the same colour, which amounts to a
            ' flat fill.
            GradientColor = _buttonDisabledBackColor
            gradientBrush = _
            New System.Drawing.Drawing2D.LinearGradientBrush(ClientRectangle, _
                      _buttonDisabledBackColor, _buttonDisabledBackColor, System.Drawing.Drawing2D.LinearGradientMode.Vertical)
        End If

        Return gradientBrush
    End Function

    ''' <summary>
    ''' Computes left, centre and right x positions and top, middle and bottom y positions, then
    ''' picks one of each by _textAlignment and adds one pixel to both. Left alignment starts after
    ''' the corner radius so text clears the curve. For example, width 100 and text width 40 give a
    ''' centre x of 30 + 1 = 31.
    ''' </summary>
    Private Function TextOrigin(ByVal textSize As SizeF) As PointF
        Dim txtOrigin As PointF

        Dim origXLeft As Single = ClientRectangle.Left + RadiusInPixels()
        Dim origXCenter As Single = ((ClientRectangle.Width / 2) - (textSize.Width / 2))
        Dim origXRight As Single = ClientRectangle.Width - textSize.Width

        Dim origYTop As Single = ClientRectangle.Top
        ' Using Height - 1 centres the text on the drawn border rather than the full height. For
        ' example, height 31 and text height 13 give 15 - 6.5 + 1 = 9.5.
        Dim origYCenter As Single = (((ClientRectangle.Height - 1) / 2) - (textSize.Height / 2))
        Dim origYBottom As Single = ClientRectangle.Height - textSize.Height

        ' An alignment value matching no case leaves txtOrigin at its default of (0, 0).
        Select Case (_textAlignment)
            Case ContentAlignment.TopLeft
                txtOrigin = New PointF(origXLeft + 1, origYTop + 1)
            Case ContentAlignment.TopCenter
                txtOrigin = New PointF(origXCenter + 1, origYTop + 1)
            Case ContentAlignment.TopRight
                txtOrigin = New PointF(origXRight + 1, origYTop + 1)
            Case ContentAlignment.MiddleLeft
                txtOrigin = New PointF(origXLeft + 1, origYCenter + 1)
            Case ContentAlignment.MiddleCenter
                txtOrigin = New PointF(origXCenter + 1, origYCenter + 1)
            Case ContentAlignment.MiddleRight
                txtOrigin = New PointF(origXRight + 1, origYCenter + 1)
            Case ContentAlignment.BottomLeft
                txtOrigin = New PointF(origXLeft + 1, origYBottom + 1)
            Case ContentAlignment.BottomCenter
                txtOrigin = New PointF(origXCenter + 1, origYBottom + 1)
            Case ContentAlignment.BottomRight
                txtOrigin = New PointF(origXRight + 1, origYBottom + 1)
        End Select

        Return txtOrigin
    End Function

    ''' <summary>
    ''' The text uses the disabled colour whenever Enabled is False. The caller disposes the brush.
    ''' </summary>
    Private Function GetTextBrush() As Brush
        Dim brush As Brush
        If Enabled Then
            brush = New SolidBrush(_buttonTextColor)
        Else
            brush = New SolidBrush(_buttonDisabledTextColor)
        End If
        Return brush
    End Function

    ''' <summary>
    ''' The outline is rebuilt on every paint, so resizes and radius changes take effect. The clip
    ''' is set to the outline and then reset to the whole client rectangle before anything is drawn,
    ''' so drawing is bounded only by the client area.
    ''' </summary>
    Private Sub UserControl1_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles Me.Paint
        If Not DoubleBuffered Then
            Me.DoubleBuffered = True
        End If
        e.Graphics.PageUnit = GraphicsUnit.Pixel

        BuildOutline()
        e.Graphics.SetClip(_outline)

        Dim pen As Pen = GetPen()
        Dim gradientBrush As System.Drawing.Drawing2D.LinearGradientBrush = GetGradientBrush()

        e.Graphics.SetClip(ClientRectangle)

        e.Graphics.SmoothingMode = System.Drawing.Drawing2D.SmoothingMode.HighQuality

        ' For the pressed look, the button is filled and bordered. The path is then shifted
        ' down-right by BUTTON_DOWN_OFFSET and bordered again. Finally, a fresh outline shifted
        ' up-left is drawn in white, once here and once more by the DrawPath after this block.
        If Capture() Then
            e.Graphics.FillPath(gradientBrush, _outline)
            e.Graphics.DrawPath(pen, _outline)
            Dim m As New System.Drawing.Drawing2D.Matrix
            m.Translate(BUTTON_DOWN_OFFSET, BUTTON_DOWN_OFFSET)
            ' Transform changes the path in place, which is why BuildOutline is called again below
            ' to start from the unshifted shape.
            _outline.Transform(m)
            m.Dispose()
            e.Graphics.SetClip(_outline)
            e.Graphics.DrawPath(pen, _outline)
            e.Graphics.SetClip(ClientRectangle)

            BuildOutline()
            Dim m2 As New System.Drawing.Drawing2D.Matrix
            m2.Translate(-BUTTON_DOWN_OFFSET, -BUTTON_DOWN_OFFSET)
            e.Graphics.SetClip(_outline)
            _outline.Transform(m2)
            m2.Dispose()
            e.Graphics.SetClip(ClientRectangle)

            pen.Dispose()
            ' The border pen is disposed before the variable is reused for white. That white pen
            ' also feeds the DrawPath after the If block and is disposed at the end.
            pen = New Pen(Brushes.White)
            e.Graphics.DrawPath(pen, _outline)

        Else
            ' In the normal state only the fill happens here. The border is drawn by the shared
            ' DrawPath that follows.
            e.Graphics.FillPath(gradientBrush, _outline)
        End If
        e.Graphics.DrawPath(pen, _outline)

        Dim text As Brush = GetTextBrush()
        ' The text is measured with the current Font on every paint, so font or text changes
        ' reposition it automatically.
        Dim origin As PointF = TextOrigin(e.Graphics.MeasureString(_buttonText, Font))
        e.Graphics.DrawString(_buttonText, Font, text, origin)
        text.Dispose()

        gradientBrush.Dispose()
        pen.Dispose()
    End Sub

    ''' <summary>
    ''' Capturing the mouse is what marks the button as pressed, for both GetGradientBrush and
    ''' Paint. This happens for any mouse button.
    ''' </summary>
    Private Sub UserControl1_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Me.MouseDown
        Capture = True
        Invalidate(ClientRectangle)
    End Sub

    ''' <summary>
    ''' Releasing capture returns the drawing to the normal or rollover state on the next paint.
    ''' </summary>
    Private Sub UserControl1_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Me.MouseUp
        Capture = False
        Invalidate(ClientRectangle)
    End Sub

    ''' <summary>
    ''' Repainting after a resize makes Paint rebuild the outline and recompute the radius clamp for
    ''' the new size.
    ''' </summary>
    Private Sub UserControl1_Resize(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Resize
        Invalidate(ClientRectangle)
    End Sub

    ''' <summary>
    ''' Clearing the flag drops the rollover background on the next paint, provided the mouse is not
    ''' captured.
    ''' </summary>
    Private Sub UserControl1_MouseLeave(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.MouseLeave
        _mouseIsIn = False
        Invalidate(ClientRectangle)
    End Sub

    Private Sub UserControl1_MouseEnter(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.MouseEnter
        ' Rollover colouring shows only when ButtonRollOverEnabled is also True.
        _mouseIsIn = True
        Invalidate(ClientRectangle)
    End Sub

End Class
