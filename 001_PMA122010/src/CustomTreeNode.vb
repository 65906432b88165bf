''' <summary>
''' TreeNode that carries three extra public fields, SN, IDX and PATH, for callers to fill. Each
''' constructor passes its arguments to the matching TreeNode constructor.
''' </summary>
Public Class CustomTreeNode
    Inherits TreeNode
    Public SN As String
    Public IDX As Integer
    Public PATH As String
    '
    Sub New()
        MyBase.New()
    End Sub
    Sub New(ByVal s As String)
        MyBase.New(s)
    End Sub
    Sub New(ByVal s As String, ByVal i1 As Integer, ByVal i2 As Integer)
        MyBase.New(s, i1, i2)
    End Sub
    Sub New(ByVal s As String, ByVal i1 As Integer, ByVal i2 As Integer, ByVal tn() As TreeNode)
        MyBase.New(s, i1, i2, tn)
    End Sub
    Sub New(ByVal s As String, ByVal tn() As TreeNode)
        MyBase.New(s, tn)
    End Sub
    '
End Class
