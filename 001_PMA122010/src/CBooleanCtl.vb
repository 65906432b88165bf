''' <summary>
''' Holds one Boolean under two property names, Checked and Value, which share _val. Either setter
''' raises ValueChanged on every assignment, even when the value is unchanged, while the constructor
''' sets the initial value without raising it.
''' </summary>
Public Class CBooleanCtl

    Public Event ValueChanged(sender As Object, e As EventArgs)

    Private _val As Boolean = False
    Public Property Checked As Boolean
        Get
            Return _val
        End Get
        Set(value As Boolean)
            _val = value
            RaiseEvent ValueChanged(Me, New EventArgs())
        End Set
    End Property

    Public Property Value As Boolean
        Get
            Return _val
        End Get
        Set(value As Boolean)
            Me._val = value
            RaiseEvent ValueChanged(Me, New EventArgs())
        End Set
    End Property

    Public Sub New(newVal As Boolean)
        MyBase.New()
        _val = newVal
    End Sub

End Class
