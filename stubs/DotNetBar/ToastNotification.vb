' Stand-in for the third-party DevComponents DotNetBar library (not available): a short message shown
' over a control. Only the members the programs use.
Namespace DotNetBar

    ''' <summary>
    ''' Show puts a borderless label with the text on the control's form, over the control at
    ''' DefaultToastPosition, edged in the glow colour, and removes it after DefaultTimeoutInterval ms
    ''' or when it is clicked. The settings are shared by every later toast.
    ''' </summary>
    Public NotInheritable Class ToastNotification

        Public Shared Property DefaultToastPosition As eToastPosition = eToastPosition.MiddleCenter
        Public Shared Property DefaultTimeoutInterval As Integer = 3000
        Public Shared Property DefaultToastGlowColor As eToastGlowColor = eToastGlowColor.Blue
        Public Shared Property ToastBackColor As Color = SystemColors.Info
        Public Shared Property ToastForeColor As Color = SystemColors.InfoText
        ''' <summary>Nothing: the control's font.</summary>
        Public Shared Property ToastFont As Font

        Private Sub New()
        End Sub

        Public Shared Sub Show(parent As Control, message As String)
            Dim host As Control = If(CType(parent.FindForm(), Control), parent)
            Dim glow As Color = If(DefaultToastGlowColor = eToastGlowColor.Red, Color.LightSalmon, Color.LightSkyBlue)
            Dim toast As New Label With {.AutoSize = False, .Text = message, .Padding = New Padding(10),
                .BackColor = ToastBackColor, .ForeColor = ToastForeColor, .Font = If(ToastFont, parent.Font)}
            toast.Size = toast.PreferredSize
            AddHandler toast.Paint, Sub(s, e) ControlPaint.DrawBorder(e.Graphics, toast.ClientRectangle,
                glow, 3, ButtonBorderStyle.Solid, glow, 3, ButtonBorderStyle.Solid,
                glow, 3, ButtonBorderStyle.Solid, glow, 3, ButtonBorderStyle.Solid)
            Dim area As Rectangle = host.RectangleToClient(parent.RectangleToScreen(parent.ClientRectangle))
            Dim x As Integer = If(DefaultToastPosition = eToastPosition.MiddleLeft, area.Left + 10, area.Left + (area.Width - toast.Width) \ 2)
            toast.Location = New Point(x, area.Top + (area.Height - toast.Height) \ 2)
            host.Controls.Add(toast)
            toast.BringToFront()
            Dim timer As New Timer With {.Interval = Math.Max(1, DefaultTimeoutInterval)}
            Dim close As EventHandler = Sub(s, e)
                                            timer.Dispose()
                                            toast.Dispose()
                                        End Sub
            AddHandler timer.Tick, close
            AddHandler toast.Click, close
            timer.Start()
        End Sub
    End Class

End Namespace
