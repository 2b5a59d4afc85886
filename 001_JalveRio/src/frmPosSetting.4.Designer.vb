Partial Class frmPosSetting
    Inherits System.Windows.Forms.Form


End Class
