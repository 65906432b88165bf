' Contract for consumers that add, remove and list IMeasurementSource objects.
Imports System.Windows.Forms
Imports DG
Public Interface IMeasurementSink
    Sub RemoveSource(ByVal source As IMeasurementSource)
    Sub AddSource(ByVal source As IMeasurementSource)
    Function Sources() As Microsoft.VisualBasic.Collection
End Interface
