''' <summary>
''' Contract for a data source identified by tree node, index, SN and path, raising Double readings
''' and offsets with itself as sender.
''' </summary>
Public Interface IMeasurementSource
    ReadOnly Property Identity() As System.Windows.Forms.TreeNode
    ReadOnly Property Idx() As Integer
    ReadOnly Property SN() As String
    ReadOnly Property Path() As String

    Event NewData(ByVal source As IMeasurementSource, ByVal value As Double)
    Event NewOffset(ByVal source As IMeasurementSource, ByVal value As Double)
    Event Disconnect(ByVal identity As System.Windows.Forms.TreeNode)
End Interface
