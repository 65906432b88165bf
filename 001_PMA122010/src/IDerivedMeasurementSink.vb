''' <summary>
''' Contract for holders that add, remove and list IMeasurementWindow sources.
''' </summary>
Public Interface IDerivedMeasurementSink
    Sub RemoveSource(ByVal source As IMeasurementWindow)
    Sub AddSource(ByVal source As IMeasurementWindow)
    Function Sources() As Microsoft.VisualBasic.Collection
End Interface
