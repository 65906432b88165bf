' ListView whose constructor turns on double buffering to reduce redraw flicker.
Imports System.Windows.Forms

Public Class CListViewDoubleBuffered : Inherits ListView
    Public Sub New()
        DoubleBuffered = True
    End Sub
End Class
