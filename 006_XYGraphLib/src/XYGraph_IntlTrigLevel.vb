Option Strict On
Option Explicit On

Imports System.Windows.Forms

Partial Public Class XYGraph_IntlTrigLevel
    Inherits UserControl

    'There could be more than one trigger level, 
    'however I don't see it happening and presently only one is implemented
    '--------------------------------------------------------------------
    Friend WithEvents ParentXYGraph As XYGraph

    'This is the only event I like to pass beyond the graph
    '--------------------------------------------------------------------
    Friend Event ThumbChanged(ByVal sender As Object, ByVal value As Single)

End Class
