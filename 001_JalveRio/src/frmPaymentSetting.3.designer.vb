Partial Class frmPaymentSetting
    Inherits System.Windows.Forms.Form

End Class
