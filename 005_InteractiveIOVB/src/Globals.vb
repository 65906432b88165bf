' Lazily loads appParameters\mainicon.ico from the current working directory into one module-wide
' Icon, which forms and the about picture then share instead of reloading the file.
Option Explicit On
Option Strict On


Module Globals

    Public APPLICATION_MAIN_ICON As Icon

    Public Sub PopulateIcon(ByVal targetForm As Form)
        GetApplicationIcon()
        targetForm.Icon = APPLICATION_MAIN_ICON
    End Sub

    Public Function PopulateAboutPicture() As Icon
        GetApplicationIcon()
        PopulateAboutPicture = APPLICATION_MAIN_ICON
    End Function

    Public Sub GetApplicationIcon()
        If APPLICATION_MAIN_ICON Is Nothing Then
            APPLICATION_MAIN_ICON = New Icon(Environment.CurrentDirectory & "\appParameters\mainicon.ico")
        End If
    End Sub

End Module
