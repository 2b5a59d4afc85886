Imports WebSocketSharp

Partial Public Class frmPayment4

    ''' <summary>
    ''' A payment sent to the card terminal: agn is the payment form, agm the terminal's payment
    ''' mode ("00" card, "01" QR scan). ago sends the request once the terminal's socket is open.
    ''' </summary>
    Friend Class bz
        Public agm As String = "00"
        Public agn As frmPayment4

        Public Sub ago(ByVal sender As Object, ByVal e As EventArgs)
            Try
                Dim bean As New RequestBean
                bean.appType = agm
                bean.amount = CLng(Math.Round(Val(frmPOS4.posReceipt.roundUp) * 100))
                bean.orderId = frmPOS4.posReceipt.receiptno
                Dim frame As String = JSONOperation.assemblyData(bean)
                agn.ws.Send(JSONOperation.HexStringToBytes(frame))
            Catch ex As Exception
                MsgBox(ex.Message)
            End Try
        End Sub
    End Class

End Class
