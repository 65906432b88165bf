''' <summary>
''' Return record with type, text, binary and status fields; Reset clears only the type and the
''' text.
''' </summary>
Public Structure ReturnStruct

    Dim rtnType As RETURN_TYPES
    Dim rtnData As String
    Dim binaryData() As Byte
    Dim status As Integer

    Public Sub Reset()
        rtnType = RETURN_TYPES.RETURN_RESET
        rtnData = Nothing
    End Sub

End Structure
