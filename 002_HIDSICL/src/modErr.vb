''' <summary>
''' Error codes paired with text; ErrsMsg is indexed by an Errs value, so both lists must keep the
''' same order.
''' </summary>
Module modErr

    Enum Errs
        NO_ERROR
        ERROR_ON_WRITE
        ERROR_ON_READ
        ERROR_READING_MULTIPLE_BUFFERS
    End Enum


    Public ErrsMsg() As String = {"No error",
                                  "Error on writing",
                                  "Erron on reading",
                                  "Erron reading multiple buffers"}
End Module
