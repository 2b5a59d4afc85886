Partial Public Class frmPOS25x

    ''' <summary>
    ''' The sales alert after a sale (varShowSalesAlert): the thresholds of today's sales that were
    ''' reached, through clsPOS.alertSales, on the form's own thread.
    ''' </summary>
    Public Sub newNotifyAlert()
        Me.Invoke(Sub() pos_cls.alertSales())
    End Sub

End Class
