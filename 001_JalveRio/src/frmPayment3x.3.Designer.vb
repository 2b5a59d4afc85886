Partial Class frmPayment3x
    Inherits System.Windows.Forms.Form

    Public WithEvents btnSetting As System.Windows.Forms.Button
End Class
