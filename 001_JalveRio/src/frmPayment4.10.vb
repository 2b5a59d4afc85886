' Handles two events of the payment form. The requery button takes the first selected row of the
' ipay88 requery grid, reads its reference number and stored response, and asks ipay88 to requery
' the payment using the amount from that response. A result of "1" passes the tendered amount and
' contact to the POS forms, records a cash operation, stops the query timer and closes this form.
' Any other result shows an error. Focusing a node in the payment-type tree shows that type's
' group.
Imports DevExpress.XtraGrid.Views.Base
Imports DevExpress.XtraGrid.Views.Grid
Imports DevExpress.Utils
Imports DevExpress.XtraEditors.Repository
Imports ixlavel.WelsalixOnline
Imports WebSocketSharp
Imports System.Web
Imports CommonTools

Partial Public Class frmPayment4
    Inherits System.Windows.Forms.Form

    'ipay88
    Private Sub btnIpay88Requery_Click(sender As Object, e As EventArgs) Handles btnIpay88Requery.Click
        ' Stays disabled while the requery runs. Every path, including caught exceptions, reaches
        ' the re-enable at the end.
        btnIpay88Requery.Enabled = False
        If gvIpay88Requery.SelectedRowsCount > 0 Then
            Try
                Dim ipay88 As New ipay88
                Dim iPayResult, response, requeryresult, TransId, ipayAmt As String
                iPayResult = gvIpay88Requery.GetDataRow(gvIpay88Requery.GetSelectedRows()(0))("ipay88_refno")
                response = gvIpay88Requery.GetDataRow(gvIpay88Requery.GetSelectedRows()(0))("ipay88_response")
                TransId = ""
                ' The amount comes from the "a:Amount" element of the saved response, not from the
                ' amount text box.
                ipayAmt = ipay88.xmlread(response, "a:Amount")
                requeryresult = ipay88.requeryPayments(TransId, iPayResult, ipayAmt)
                txtIpay88RefNo.Text = iPayResult
                txtIpay88TransID.Text = TransId
                If requeryresult = "1" Then
                    '--------paystatus success
                    My.Forms.frmPOS4.btnCustomer.Tag = cboIpay88Contacts.SelectedValue
                    ' Val gives 0 for non-numeric text. The next line shows the value with two
                    ' decimals, so 12.5 becomes "12.50".
                    My.Forms.frmPOS4.posReceipt.tendered = Val(txtIpay88Amount.Text)
                    My.Forms.frmTransInfo3x.txtTendered.Text = My.Forms.frmPOS4.posReceipt.tendered.ToString("0.00")
                    My.Forms.frmPOS4.operationreturnS = pos_cls.pos_btnCashClick(My.Forms.frmPOS4.POSds, False, False, False, False, alipayposuuid)
                    My.Forms.frmPOS4.operationType = "Cash"
                    My.Forms.frmPOS4.triggerOtherPaymentTypeTransInfo()
                    tmQueryIpay88.Stop()
                    Me.Close()
                    Exit Try
                Else
                    ' An empty TransId is replaced with a generic message so the error box is
                    ' never blank.
                    If TransId = "" Then
                        TransId = "Fatal Error While Requery Payment"
                    End If
                    clsTopMostMessageBox.Show("", TransId, MessageBoxButtons.OK, MessageBoxIcon.Error)
                End If
            Catch ex As Exception
                clsTopMostMessageBox.Show("", "Fatal Error While Requery Payment", MessageBoxButtons.OK, MessageBoxIcon.Error)
            End Try
        End If
        ' Resets the counter to the full interval after every requery, whether it succeeded or
        ' not.
        alipayQueryCurrent = alipayQueryInterval
        btnIpay88Requery.Enabled = True
    End Sub

    Private Sub treePaymentType_FocusedNodeChanged(sender As Object, e As DevExpress.XtraTreeList.FocusedNodeChangedEventArgs) Handles treePaymentType.FocusedNodeChanged
        Try
            Dim selectedpayType As String
            selectedpayType = e.Node.GetDisplayText("PaymentType")
            ' Empty display text leaves the visible group unchanged.
            If selectedpayType = "" Then Exit Sub
            showGroup(selectedpayType)
        Catch ex As Exception

        End Try

    End Sub

End Class
