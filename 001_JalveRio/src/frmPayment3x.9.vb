' Event handlers that finish or retry a payment on this form and hand the result back to the POS
' form. Completed payments go through the same steps: set POS state, run a cash or order operation
' through pos_cls, set operationType, call triggerOtherPaymentTypeTransInfo, then close this form.
' iPay88 outcomes are read from the XML response stored with each grid row.
Imports ixlavel.WelsalixOnline
Imports WelsalixPayment

Partial Public Class frmPayment3x
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Runs only for data rows (row handles of 0 or more) in the error column. It shows the ErrDesc
    ''' element parsed from that row's stored response. If parsing throws, it shows a fixed message
    ''' instead.
    ''' </summary>
    Private Sub gvIpay88Requery_CustomDrawCell(sender As Object, e As DevExpress.XtraGrid.Views.Base.RowCellCustomDrawEventArgs) Handles gvIpay88Requery.CustomDrawCell

        Dim view As DevExpress.XtraGrid.Views.Grid.GridView
        view = sender

        If e.RowHandle >= 0 Then
            Dim fieldName As String = e.Column.Name
            If fieldName = "colipay88_error" Then

                Dim O_ipay88 As New ipay88

                Dim sResponse = view.GetRowCellDisplayText(e.RowHandle, view.Columns("ipay88_response"))
                Try
                    e.DisplayText = O_ipay88.xmlread(sResponse, "a:ErrDesc")
                Catch ex As Exception
                    e.DisplayText = "Fatal Error While Posting Payment"
                End Try

            End If
        End If

    End Sub

    Private Sub btnIpay88Requery_Click(sender As System.Object, e As System.EventArgs) Handles btnIpay88Requery.Click
        ' The button stays disabled while the requery runs and is re-enabled at the end whatever
        ' the outcome. This stops a second click during the call.
        btnIpay88Requery.Enabled = False
        If gvIpay88Requery.SelectedRowsCount > 0 Then
            Try
                Dim O_ipay88 As New ipay88

                ' Only the first selected row is used, even when several are selected.
                Dim ref As String = gvIpay88Requery.GetDataRow(gvIpay88Requery.GetSelectedRows(0))("ipay88_refno")
                Dim resp As String = gvIpay88Requery.GetDataRow(gvIpay88Requery.GetSelectedRows(0))("ipay88_response")
                ' transID starts empty. If it is still empty when the requery fails, a fixed
                ' message is shown in its place.
                Dim transID As String = ""
                Dim Amt As String = O_ipay88.xmlread(resp, "a:Amount")


                Dim requeryCode As String = O_ipay88.requeryPayments(transID, ref, Amt)
                txtIpay88RefNo.Text = ref
                txtIpay88TransID.Text = transID

                ' Only the code "1" counts as success. Any other code shows a message box and
                ' keeps the form open.
                If requeryCode = "1" Then

                    getPOSfrm.leContacts.EditValue = cboIpay88Contacts.SelectedValue

                    'pay the rest of the balance with cash
                    frmPOS25x.posReceipt.tendered = Val(txtIpay88Amount.Text)
                    ' The tendered amount comes from the amount textbox. It is mirrored into the
                    ' transaction-info form with two decimals.
                    frmTransInfo3x.txtTendered.Text = frmPOS25x.posReceipt.tendered.ToString("0.00")
                    frmPOS25x.operationReturnS = pos_cls.pos_btnCashClick(frmPOS25x.POSds, False, False, False, False, alipayposuuid)
                    frmPOS25x.operationType = "Cash"
                    frmPOS25x.triggerOtherPaymentTypeTransInfo()

                    tmQueryIpay88.Stop()
                    Me.Close()
                Else
                    If transID = "" Then
                        transID = "Fatal Error While Requery Payment"
                    End If
                    clsTopMostMessageBox.Show("", transID, MessageBoxButtons.OK, MessageBoxIcon.Hand)
                End If
            Catch ex As Exception
                clsTopMostMessageBox.Show("", "Fatal Error While Requery Payment", MessageBoxButtons.OK, MessageBoxIcon.Hand)
            End Try
        End If

        ' The countdown is reset after every click, whether the requery succeeded or not.
        alipayQueryCurrent = alipayQueryInterval
        btnIpay88Requery.Enabled = True

    End Sub

    Private Sub treePaymentType_FocusedNodeChanged(sender As Object, e As DevExpress.XtraTreeList.FocusedNodeChangedEventArgs) Handles treePaymentType.FocusedNodeChanged
        Try
            Dim groupname As String = e.Node.GetDisplayText("PaymentType")
            ' An empty group name leaves the current group shown. Any exception here is swallowed.
            If groupname = "" Then Exit Sub

            showGroup(groupname)
        Catch ex As Exception

        End Try

    End Sub

    Private Sub tmQueryIpay88Terminal_Tick(sender As System.Object, e As System.EventArgs) Handles tmQueryIpay88Terminal.Tick
        ' Does nothing until ipay88TerminalSuccess is set. The timer is stopped first so the
        ' completion runs once.
        If ipay88TerminalSuccess Then
            tmQueryIpay88Terminal.Stop()

            ' Both sides are rounded to two decimals before comparing. For example, 5.00 tendered
            ' plus 5.00 paid against a 10.00 round-up runs Cash. With 4.00 tendered it runs Order
            ' for the partial payment.
            If Val((frmPOS25x.posReceipt.tendered + frmPOS25x.posReceipt.paidHist).ToString("0.00")) >= Val(frmPOS25x.posReceipt.roundUp.ToString("0.00")) Then
                frmPOS25x.operationReturnS = pos_cls.pos_btnCashClick(frmPOS25x.POSds, False, False, False, False, "")
                frmPOS25x.operationType = "Cash"
            Else
                frmPOS25x.operationReturnB = pos_cls.pos_btnOrderClick(frmPOS25x.POSds, False, False, False, 0.0)
                frmPOS25x.operationType = "Order"
            End If

            frmPOS25x.triggerOtherPaymentTypeTransInfo()

            Me.Close()

        End If
    End Sub

    Private Sub btnQRPayment_Click(sender As System.Object, e As System.EventArgs) Handles btnQRPayment.Click
        getPOSfrm.frmPaymentSelectedPaymentType = "47"
        ' The QR reference number travels as extra info. The receipt number is copied before the
        ' exact-amount click.
        getPOSfrm.frmPaymentSelectedExtraInfo = txtQRPaymentRefNo.Text
        frmPOS25x.posReceipt.receiptno = frmPOS25x.txtReceiptNo.Text
        pos_cls.pos_btnExactClick(False, False)
        frmTransInfo3x.dontClear = False
        frmTransInfo3x.pReceipt = frmPOS25x.posReceipt
        ' ShowDialog blocks, so this form closes only after the transaction-info dialog returns.
        frmTransInfo3x.ShowDialog()
        Me.Close()
    End Sub

    Private Sub btnReloadQR_Click(sender As Object, e As EventArgs) Handles btnReloadQR.Click
        ' Reloads the QR image from the location held in the button's Tag.
        PictureBox2.ImageLocation = btnReloadQR.Tag
    End Sub

End Class
