''' <summary>
''' Empty class with no members or behaviour.
''' </summary>
Public Class CVersionCheck

End Class
