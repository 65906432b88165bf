''' <summary>
''' Contract for a window that reports typed measurements with two SN strings and an index, and
''' signals disconnection.
''' </summary>
Public Interface IMeasurementWindow
    Event NewData(ByVal source As frmMeasurement, ByVal type As TypesOfMeasurements, ByVal incSN As String, ByVal refSN As String, ByVal value As Double, ByVal measIdx As Long)
    Event Disconnect(ByVal source As frmMeasurement)

    ReadOnly Property Identity() As frmMeasurement
End Interface
