' Draws a filled red ellipse on a panel whose background is never painted, so only the ellipse
' covers what lies beneath it.
Imports System.Windows.Forms
Imports System.ComponentModel


Public Class CMagicCircle
    Inherits Panel

    Protected Overrides ReadOnly Property CreateParams() As CreateParams
        Get
            Dim cp As CreateParams = MyBase.CreateParams
            ' Adds the Win32 WS_EX_TRANSPARENT extended style (&H20) to the window's creation
            ' parameters.
            cp.ExStyle = cp.ExStyle Or &H20
            Return cp
        End Get
    End Property

    Protected Overrides Sub OnPaintBackground(pevent As PaintEventArgs)
    End Sub

    Private Sub CMagicCircle_Paint(sender As Object, e As PaintEventArgs) Handles Me.Paint
        Dim myBrush As New SolidBrush(Color.Red)
        Dim myPen As New Pen(Brushes.Red)
        ' Width and height shrink by one so the outline's right and bottom edges stay inside the
        ' client area.
        e.Graphics.DrawEllipse(myPen, New Rectangle(0, 0, Me.Width - 1, Me.Height - 1))
        e.Graphics.FillEllipse(myBrush, New Rectangle(0, 0, Me.Width - 1, Me.Height - 1))
        myBrush.Dispose()
        myPen.Dispose()
    End Sub

End Class
