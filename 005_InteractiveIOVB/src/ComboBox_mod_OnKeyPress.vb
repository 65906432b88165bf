Imports System.Windows.Forms

Public Class ComboBox_mod_OnKeyPress : Inherits ComboBox
  ' summary>
  ' Fired when the use presses up key.
  ' /summary>
  ' remarks>Up key event usually moves cursor up in list, but list needs to be dropped down.</remarks>>
  Public Event SpecialKeyUpEvent(ByVal e As KeyEventArgs)

  Protected Overrides Sub OnKeyDown(ByVal e As KeyEventArgs)
    If e.KeyCode = Keys.Up Then
      If Me.DroppedDown Then
        MyBase.OnKeyDown(e)
      Else
        ' When the list is closed, Up is raised as SpecialKeyUpEvent instead of moving the
        ' selection, and Handled stops the base control from acting on it.
        RaiseEvent SpecialKeyUpEvent(e)
        e.Handled = True
      End If
    Else
      MyBase.OnKeyDown(e)
    End If
  End Sub

End Class
