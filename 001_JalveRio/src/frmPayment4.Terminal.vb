Imports WebSocketSharp

Partial Public Class frmPayment4

    ''' <summary>Each chunk the card terminal sends goes to responseIpay, on the form's own thread.</summary>
    Private Sub ms(ByVal sender As Object, ByVal e As MessageEventArgs)
        Dim hexstr As String = BitConverter.ToString(e.RawData).Replace("-", "")
        Me.Invoke(Sub() responseIpay(hexstr))
    End Sub

    Private Sub mt(ByVal sender As Object, ByVal e As WebSocketSharp.ErrorEventArgs)
        Me.Invoke(Sub() WelsalixOnline.clsTopMostMessageBox.Show("", "Payment terminal: " & e.Message, MessageBoxButtons.OK, MessageBoxIcon.Error))
    End Sub

End Class
