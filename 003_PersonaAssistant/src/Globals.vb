Module Globals
    ' Define icon varibales and function for application
    Public APPLICATION_MAIN_ICON As Icon

    Public Sub PopulateIcon(targetForm As Form)
        ' This sub will Obtain and Apply the application icon into the window form.
        GetApplicationIcon()
        ' Every form shares this one Icon instance.
        targetForm.Icon = APPLICATION_MAIN_ICON
    End Sub

    Public Function PopulateAboutPicture() As Icon
        ' This function will Obtain and return the application icon.
        GetApplicationIcon()
        Return APPLICATION_MAIN_ICON
    End Function

    Public Sub GetApplicationIcon()
        ' This sub will set the global variable APPLICATION_MAIN_ICON
        ' to the mainicon.ico file

        If APPLICATION_MAIN_ICON Is Nothing Then
            ' Resolved against the current working directory, not the executable's folder. If
            ' loading throws, the field stays Nothing and the next call retries.
            APPLICATION_MAIN_ICON = New Icon(Environment.CurrentDirectory & "\appParameters\mainicon.ico")
        End If
    End Sub
End Module
