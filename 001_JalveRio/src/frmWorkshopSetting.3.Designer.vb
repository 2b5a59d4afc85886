Partial Class frmWorkshopSetting
    Inherits System.Windows.Forms.Form

End Class
