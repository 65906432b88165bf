''' <summary>
''' Shown by SendCommand after each macro step while Step is checked. OK goes on to the next step;
''' Cancel unchecks Step, so the rest of the macro runs without stopping.
''' </summary>
Public Class frmMacroStepMessageBox

End Class
