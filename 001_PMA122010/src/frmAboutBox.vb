''' <summary>
''' Shows the program's name, version, company and contact lines from appInfo.json.
''' </summary>
Public Class frmAboutBox

    Private Sub frmAboutBox_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyClass.Load
        PopulateIcon(Me)
        picLogo.Image = My.Resources.abouticon
        With APP_INFO
            Me.Text = "About " & .SoftwareName
            ' Major, minor and patch versions are joined with dots, so 1, 4 and 0 give "version
            ' 1.4.0". Lines are joined with CR-LF, and each empty string leaves a blank line
            ' between groups.
            txtAbout.Text = String.Join(vbCrLf, .SoftwareName & " version " & .MajorVersion & "." & .MinorVersion & "." & .PatchVersion, "",
                                        .AboutInfoText, .AboutInfoText1, "", .CompanyFullNameInfo, .CompanyAddress, "",
                                        "Phone: " & .CompanyContactNumber, "E-mail: " & .CompanyContactEmail, "Web: " & .CompanySupportUrl)
        End With
    End Sub

End Class
