' Handles events on a POS settings form. Buttons open modal sub-dialogs or jump to a page of the
' shared settings window, and the other handlers enable or sync related controls. The charge-type
' and tax-type combos mirror each other only while populatingAdmin is false, so loading stored
' values does not overwrite either one.
Partial Public Class frmPosSetting
    Inherits System.Windows.Forms.Form

    Private Sub btnInvLoc_Click(sender As Object, e As EventArgs) Handles btnInvLoc.Click

        frmPosSettingInventoryLoc.ShowDialog()

    End Sub

    Private Sub chkShowSalesAlert_CheckedChanged(sender As Object, e As EventArgs) Handles chkShowSalesAlert.CheckedChanged

        ' Turning the alert off only disables the threshold box and receipt option; their contents
        ' stay as they are.
        If chkShowSalesAlert.Checked Then
            txtSalesThreshold.Enabled = True
            chkPrintSalesAlertReceipt.Enabled = True
        Else
            txtSalesThreshold.Enabled = False
            chkPrintSalesAlertReceipt.Enabled = False
        End If

    End Sub

    Private Sub txtSalesThreshold_KeyPress(sender As Object, e As KeyPressEventArgs) Handles txtSalesThreshold.KeyPress

        Const numbers As String = "0123456789.,"
        ' Each keystroke is checked on its own, so digits, period, comma and Backspace pass and
        ' any other key is swallowed; the resulting text is never validated.
        If numbers.IndexOf(e.KeyChar) = -1 AndAlso e.KeyChar <> ControlChars.Back Then
            e.Handled = True
        End If

    End Sub

    Private Sub btnOrderStickerConf_Click(sender As Object, e As EventArgs)

        frmOrderStickerConf.ShowDialog()

    End Sub

    Private Sub btnInterface_Click(sender As Object, e As EventArgs) Handles btnInterface.Click

        frmPosSettingInterface.ShowDialog()

    End Sub

    Private Sub cboChargeType_SelectedIndexChanged(sender As Object, e As EventArgs) Handles cboChargeType.SelectedIndexChanged

        If Not populatingAdmin Then

            ' Setting cboTaxType.Text raises its handler, which writes the same text back here, so
            ' the mirroring ends after one round.
            If cboChargeType.Text = "Inclusive Percent" Or cboChargeType.Text = "Percentage" Then
                cboTaxType.Text = cboChargeType.Text
            End If

        End If

    End Sub

    Private Sub cboTaxType_SelectedIndexChanged(sender As Object, e As EventArgs) Handles cboTaxType.SelectedIndexChanged

        If Not populatingAdmin Then

            If cboTaxType.Text = "Inclusive Percent" Or cboTaxType.Text = "Percentage" Then
                cboChargeType.Text = cboTaxType.Text
            End If

        End If

    End Sub

    Private Sub btnPager_Click(sender As Object, e As EventArgs) Handles btnPager.Click

        ' If checkModule returns False for the pager module, the pager dialog is never opened.
        If Not SN3x.checkModule("pager_caller", False) Then
            Exit Sub
        End If

        frmPosSettingPager.ShowDialog()

    End Sub

    Private Sub btnReceiptHeader_Click(sender As Object, e As EventArgs) Handles btnReceiptHeader.Click

        Dim node As DevExpress.XtraTreeList.Nodes.TreeListNode

        ' Just in case it isn't already disposed.
        frmSetting3x.Dispose()

        ' After Dispose, the next use of the default frmSetting3x instance yields a new form, so
        ' Show opens a fresh window. Any exception below is caught and ignored.
        Try
            frmSetting3x.Show()

            ' Now try getting to the correct node.
            node = frmSetting3x.SettingList.FindNodeByFieldValue("Setting", "Setting")

            ' If no node has "Setting" in that field, the window stays open but no page is
            ' selected.
            If node IsNot Nothing Then
                frmSetting3x.SettingList.FocusedNode = node
                frmSetting3x.receipt_setting()
            End If


        Catch ex As Exception
        End Try

    End Sub

    Private Sub btnPrinters_Click(sender As Object, e As EventArgs) Handles btnPrinters.Click

        Dim node As DevExpress.XtraTreeList.Nodes.TreeListNode

        ' Just in case it isn't already disposed.
        frmSetting3x.Dispose()

        Try
            frmSetting3x.Show()

            ' Now try getting to the correct node.
            node = frmSetting3x.SettingList.FindNodeByFieldValue("Setting", "Printers")

            ' Same pattern as the receipt header button, but this one focuses the "Printers" node
            ' and opens the printer page.
            If node IsNot Nothing Then
                frmSetting3x.SettingList.FocusedNode = node
                frmSetting3x.printing_printers()
            End If


        Catch ex As Exception
        End Try

    End Sub

End Class
