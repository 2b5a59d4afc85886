Partial Class frmPayment3x
    Inherits System.Windows.Forms.Form

End Class
