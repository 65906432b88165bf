Partial Class frmSensor
    Inherits System.Windows.Forms.Form

End Class
