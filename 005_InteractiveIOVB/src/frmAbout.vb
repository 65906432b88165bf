''' <summary>
''' Fills an about dialog with application and driver details. Loading passes the form to
''' PopulateIcon, sets the window title and writes the product name, application version and the two
''' driver fields into the description box. The caller should set DriverDescription and
''' DriverVersion before the form loads, or call SetText after changing them.
''' </summary>
Public NotInheritable Class frmAbout

  Friend DriverDescription As String
  Friend DriverVersion As String

  Private Sub frmAbout_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

    PopulateIcon(Me)

    ' When the assembly title is empty, the assembly name without its extension is used instead.
    Me.Text = String.Format("About {0}", If(My.Application.Info.Title <> "", My.Application.Info.Title, IO.Path.GetFileNameWithoutExtension(My.Application.Info.AssemblyName)))

    ' Set the label of display
    TextBoxDescription.Text = "Application Title: " & My.Application.Info.ProductName & vbCrLf &
                              String.Format("Application Version {0}", My.Application.Info.Version.ToString) & vbCrLf & vbCrLf &
                              "Driver Title: " & DriverDescription & vbCrLf &
                              "Driver Version: " & DriverVersion

  End Sub

  ''' <summary>
  ''' Builds the same text as the load handler, so driver values assigned after loading show only
  ''' once this is called.
  ''' </summary>
  Friend Sub SetText()

    TextBoxDescription.Text = "Application Title: " & My.Application.Info.ProductName & vbCrLf &
                              String.Format("Application Version {0}", My.Application.Info.Version.ToString) & vbCrLf & vbCrLf &
                              "Driver Title: " & DriverDescription & vbCrLf &
                              "Driver Version: " & DriverVersion

  End Sub

  Private Sub OKButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)

    Me.Close()

  End Sub

End Class
