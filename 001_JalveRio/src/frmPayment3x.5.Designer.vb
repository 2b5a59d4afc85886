Partial Class frmPayment3x
    Inherits System.Windows.Forms.Form

    Private WithEvents tmQueryAlipay As System.Windows.Forms.Timer
End Class
