Imports WebSocketSharp

Partial Public Class frmPayment3x

    ''' <summary>
    ''' Sends the payment request to the card terminal once its socket is open: card ("00") or QR
    ''' scan ("01"), the amount in cents and the receipt number.
    ''' </summary>
    Private Sub onOpen(ByVal sender As Object, ByVal e As EventArgs)
        Try
            Dim bean As New RequestBean
            bean.appType = If(optScan.Checked, "01", "00")
            bean.amount = CLng(Math.Round(Val(frmPOS25x.posReceipt.roundUp) * 100))
            bean.orderId = frmPOS25x.posReceipt.receiptno
            ws.Send(JSONOperation.HexStringToBytes(JSONOperation.assemblyData(bean)))
        Catch ex As Exception
            MsgBox(ex.Message)
        End Try
    End Sub

    ''' <summary>Each chunk the terminal sends goes to responseIpay, on the form's own thread.</summary>
    Private Sub onMessage(ByVal sender As Object, ByVal e As MessageEventArgs)
        Dim hexstr As String = BitConverter.ToString(e.RawData).Replace("-", "")
        Me.Invoke(Sub() responseIpay(hexstr))
    End Sub

    Private Sub onError(ByVal sender As Object, ByVal e As WebSocketSharp.ErrorEventArgs)
        Me.Invoke(Sub() WelsalixOnline.clsTopMostMessageBox.Show("", "Payment terminal: " & e.Message, MessageBoxButtons.OK, MessageBoxIcon.Error))
    End Sub

End Class
