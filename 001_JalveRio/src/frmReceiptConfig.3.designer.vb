Partial Class frmReceiptConfig
    Inherits System.Windows.Forms.Form

End Class
