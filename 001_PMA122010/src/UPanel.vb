' Panel that paints itself double-buffered and redraws fully on resize, to cut flicker.
Imports System.Windows.Forms

Public Class UPanel
    Inherits Panel
    Public Sub New()
        DoubleBuffered = True
        SetStyle(ControlStyles.UserPaint Or ControlStyles.ResizeRedraw _
        Or ControlStyles.AllPaintingInWmPaint Or ControlStyles.DoubleBuffer, _
        True)
        UpdateStyles()
    End Sub
End Class
