Partial Class frmSetting3x
    Inherits System.Windows.Forms.Form

End Class
