Imports System.Windows.Forms
Friend Class FakeIMeasurementSource
    Implements IMeasurementSource

    ''' <summary>
    ''' Defaults to Nothing, so SN returns Nothing until assembly code assigns this field; there is
    ''' no setter.
    ''' </summary>
    Friend _sn As String = Nothing

    Event Disconnect(ByVal identity As System.Windows.Forms.TreeNode) Implements IMeasurementSource.Disconnect

    Public ReadOnly Property Identity() As TreeNode Implements IMeasurementSource.Identity
        Get
            Return Nothing
        End Get
    End Property

    Public ReadOnly Property Idx() As Integer Implements IMeasurementSource.Idx
        Get
            ' Fixed at 0 for every instance, so Idx cannot tell fakes apart.
            Return 0
        End Get
    End Property

    Event NewData(ByVal source As IMeasurementSource, ByVal value As Double) Implements IMeasurementSource.NewData

    Event NewOffset(ByVal source As IMeasurementSource, ByVal value As Double) Implements IMeasurementSource.NewOffset

    Public ReadOnly Property Path() As String Implements IMeasurementSource.Path
        Get
            Return Nothing
        End Get
    End Property

    Public ReadOnly Property SN() As String Implements IMeasurementSource.SN
        Get
            Return _sn
        End Get
    End Property

End Class
