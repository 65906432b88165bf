' Loads the application icon once from appParameters\mainicon.ico under the current working
' directory and caches it in a module-wide field. PopulateIcon assigns that icon to a form, and
' PopulateAboutPicture returns it.
Namespace InteractiveIO_CS
Public Module Globals

    Public APPLICATION_MAIN_ICON As Drawing.Icon

#Region "===== Methods ====="

    Public Sub PopulateIcon(ByVal targetForm As Form)

        GetApplicationIcon()
        targetForm.Icon = APPLICATION_MAIN_ICON

    End Sub

    Public Function PopulateAboutPicture(ByVal targetForm As Form) As Icon
        GetApplicationIcon()
        Return APPLICATION_MAIN_ICON
    End Function

    Public Sub GetApplicationIcon()
        If APPLICATION_MAIN_ICON Is Nothing Then
            APPLICATION_MAIN_ICON = New System.Drawing.Icon(Environment.CurrentDirectory & "\appParameters\mainicon.ico")
        End If

    End Sub

#End Region

End Module
End Namespace
