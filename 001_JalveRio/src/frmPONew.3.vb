' Runs the purchase-order form: a line editor filled from the vendor's item list or from a clicked
' detail row, a details grid totalled by reNumber, and save, reset and print actions. Edits to
' quantity, price or tax all go through calcLine to show the line's tax. Saving reads the header
' controls and the gvPODtl grid into po and a podtl array and passes them to po_cls.savePO. It
' then clears the form with reset(False) and reloads it through populatePO using the returned
' uuid. Loading a saved order fills the header through populatePOToTextbox and dgwPOdetails
' through populatePODtlToDgw, which also sums the received quantity of each line.
Imports DevExpress.XtraEditors
Imports DevExpress.XtraGrid.Views.Grid
Imports ixlavel.WelsalixOnline

Partial Public Class frmPONew
    Inherits Form

    Private Sub btnDelete_Click(sender As System.Object, e As System.EventArgs)
        ' Nothing changes unless the user confirms with OK; Cancel leaves the grid and editor as
        ' they are.
        Dim result3 As MsgBoxResult = MsgBox("Delete the Row?", MsgBoxStyle.OkCancel)
        If result3 = MsgBoxResult.Ok Then
            Try
                If dgwPOdetails.CurrentRow.Index >= 0 Then
                    ' Removing a line disables the receive group, because receiving needs the
                    ' order to be saved and reopened from the PO list first.
                    gbReceiveItem.Enabled = False
                    gbReceiveItem.Text = "Receive Information (Please Save and PO click receive from PO list)"
                    MsgBox("Row is removed successfully")
                    dgwPOdetails.Rows.RemoveAt(dgwPOdetails.CurrentRow.Index)
                End If
            Catch ex As Exception

            End Try
            ' Runs even when the removal throws, so row numbers and the status-bar total always
            ' match the rows that remain.
            reNumber()
            ' Clears the line editor and returns the buttons to Insert mode with Delete disabled.
            btnClear.PerformClick()
        End If
    End Sub

    Private Sub btnClear_Click(sender As System.Object, e As System.EventArgs)
        clearDtl()
    End Sub

    ''' <summary>
    ''' Numbers the rows from 1 and recomputes the order total shown in the status bar. Tax is added
    ''' only when the row's value type does not contain "incl". Example: subtotal 100 with tax_value
    ''' 6 adds 106 when excl, but only 100 when incl, because the tax is already inside the
    ''' subtotal.
    ''' </summary>
    Private Sub reNumber()
        Dim ttl As Double = 0
        For i As Integer = 0 To dgwPOdetails.Rows.Count - 1
            dgwPOdetails.Item("No", i).Value = i + 1
            ' A row with empty cells makes ToString or Val throw; the catch skips that row's
            ' amount, but the row keeps the number assigned just above.
            Try
                Dim tax_value As Double = 0
                If Not dgwPOdetails.Item("taxValueType", i).Value.ToString.Contains("incl") Then
                    tax_value = Val(dgwPOdetails.Item("tax_value", i).Value)
                End If
                ttl = ttl + Val(dgwPOdetails.Item("subtotal", i).Value) + tax_value
            Catch ex As Exception

            End Try

        Next
        ' Formats to two decimals, so 106 shows as "106.00".
        tsslTotalAmt.Text = ttl.ToString("0.00")
    End Sub

    Private Sub btnItemCode_Click(sender As System.Object, e As System.EventArgs)
        ' An item cannot be chosen before a vendor, because the item list is filtered by that
        ' vendor.
        If leVendorCode.EditValue = "" Then
            clsTopMostMessageBox.Show("", "Please select a vendor", MessageBoxButtons.OK, MessageBoxIcon.Hand)
            Exit Sub
        End If
        If txtItemCode.Text = "" Then
            ' Unless the admin setting turns filtering off, the shared item-list form gets an
            ' extra join and where clause limiting it to the vendor's items. This path also
            ' excludes vendor_item rows whose offline flag is 3. The vendor uuid is escaped with
            ' sqlLiteral before it is concatenated.
            If Not WELSALIXAdmin3x.varDontFilterItemByVendor Then
                frmItemList3x.search_additionalJoin = " left join vendor_item vi on vi.itemuuid = i.itemuuid "
                frmItemList3x.search_additionalWhere = " and vi.vendoruuid = '" & sqlLiteral(leVendorCode.EditValue) & "' and (vi.offline is null or vi.offline <> 3) "
            End If
            frmItemList3x.ShowDialog()
            ' The filters are cleared right after the dialog closes, so other callers of the same
            ' list form do not inherit this vendor restriction.
            frmItemList3x.search_additionalJoin = ""
            frmItemList3x.search_additionalWhere = ""
            Dim itemuuid As String = frmItemList3x.selectedItemuuid
            Dim itemcode As String = frmItemList3x.selectedItemcode
            Dim itemPriceuuid As String = frmItemList3x.selectedItemPriceuuid
            ' An empty uuid means the dialog was closed without a choice, and the editor is left
            ' unchanged.
            If itemuuid <> "" Then
                Dim ii As clsInventory3x.item = inventory3x_cls.getItemViaUUID(itemuuid, itemPriceuuid, True)
                txtItemCode.Text = ii.name
                txtItemCode.Tag = ii.itemuuid
                txtDesc.Text = ii.desc
                ' The purchase cost is used as the default unit price, and its change triggers
                ' calcLine through txtUPrice_TextChanged.
                txtUPrice.Text = ii.cost
                txtinvglacct.Text = ii.purchasegl
                txtUnit.Tag = ii.unituuid
                txtUnit.Text = ii.unitName
                txtTaxableAmount.Tag = ii.tax_gluuid
                txtSerialCtrl.Text = ii.serialctrl
            End If
        Else
            ' When a code has been typed, the list opens pre-searched with that code. This branch
            ' fills only code, description, price, uuid and serial control, and leaves unit, GL
            ' and tax-GL fields as they were.
            Dim count As Integer = inventory3x_cls.getItemCount(txtItemCode.Text)
            If count >= 1 Then
                If Not WELSALIXAdmin3x.varDontFilterItemByVendor Then
                    frmItemList3x.search_additionalJoin = " left join vendor_item vi on vi.itemuuid = i.itemuuid "
                    frmItemList3x.search_additionalWhere = " and vi.vendoruuid = '" & sqlLiteral(leVendorCode.EditValue) & "' "
                End If
                frmItemList3x.search_itemcode = txtItemCode.Text
                frmItemList3x.ShowDialog()
                frmItemList3x.search_additionalJoin = ""
                frmItemList3x.search_additionalWhere = ""
                Dim itemuuid As String = frmItemList3x.selectedItemuuid
                Dim itemcode As String = frmItemList3x.selectedItemcode
                Dim itemPriceuuid As String = frmItemList3x.selectedItemPriceuuid
                If itemuuid <> "" Then
                    Dim ii As clsInventory3x.item = inventory3x_cls.getItemViaUUID(itemuuid, itemPriceuuid, True)
                    txtItemCode.Text = ii.name
                    txtDesc.Text = ii.desc
                    txtUPrice.Text = ii.cost

                    txtItemCode.Tag = ii.itemuuid
                    txtSerialCtrl.Text = ii.serialctrl
                End If
            ElseIf count = 1 Then
                Dim itemuuid As String = inventory3x_cls.getItemUUIDviaItemCode(txtItemCode.Text)
                Dim itemPriceuuid As String = inventory3x_cls.getSelllingPriceUUID(itemuuid)
                Dim ii As clsInventory3x.item = inventory3x_cls.getItemViaUUID(itemuuid, itemPriceuuid, True)
                txtItemCode.Text = ii.name
                txtDesc.Text = ii.desc
                txtUPrice.Text = ii.cost

                txtItemCode.Tag = ii.itemuuid
                txtSerialCtrl.Text = ii.serialctrl
            End If
        End If
    End Sub

    ''' <summary>
    ''' Loads the clicked detail row into the line editor and the receive panel, and switches the
    ''' Insert button to Update. Header clicks (row index -1) are ignored.
    ''' </summary>
    Private Sub dgwPOdetails_CellClick(sender As Object, e As System.Windows.Forms.DataGridViewCellEventArgs)
        If e.RowIndex < 0 Then Exit Sub
        btnClear.PerformClick()
        ' The selected detail uuid changes only for rows that already have one, so a row not yet
        ' saved keeps the earlier selection.
        If dgwPOdetails.Item("podtluuid", e.RowIndex).Value <> "" Then selectedPOdetailuuid = dgwPOdetails.Item("podtluuid", e.RowIndex).Value
        txtItemCode.Tag = dgwPOdetails.Item("itemuuid", e.RowIndex).Value
        txtItemCode.Text = dgwPOdetails.Item("itemcode", e.RowIndex).Value
        txtQty.Text = dgwPOdetails.Item("qty", dgwPOdetails.CurrentRow.Index).Value
        txtUnit.Tag = dgwPOdetails.Item("unituuid", dgwPOdetails.CurrentRow.Index).Value
        txtUnit.Text = dgwPOdetails.Item("unitname", dgwPOdetails.CurrentRow.Index).Value
        txtDesc.Text = dgwPOdetails.Item("itemdesc", e.RowIndex).Value
        txtReceived.Text = dgwPOdetails.Item("received", e.RowIndex).Value
        txtUPrice.Text = dgwPOdetails.Item("unitprice", e.RowIndex).Value
        cboTaxCode.SelectedValue = dgwPOdetails.Item("taxcodeuuid", e.RowIndex).Value
        txtItemDtlTax.Text = dgwPOdetails.Item("tax_amount", e.RowIndex).Value
        cboTaxType.Text = dgwPOdetails.Item("taxType", e.RowIndex).Value
        cboTaxValueType.Text = dgwPOdetails.Item("taxValueType", e.RowIndex).Value
        txtinvglacct.Text = dgwPOdetails.Item("invglacct", e.RowIndex).Value
        txtTaxableAmount.Tag = dgwPOdetails.Item("tax_gluuid", e.RowIndex).Value
        txtSerialCtrl.Text = dgwPOdetails.Item("serialctrl", e.RowIndex).Value

        txtItemCodeReceive.Text = dgwPOdetails.Item("itemcode", e.RowIndex).Value
        ' Serial-controlled items take their receive count from imported serials, so manual entry
        ' is locked at 0 and serial import is enabled.
        If txtSerialCtrl.Text = "1" Then
            txtQtyReceive.ReadOnly = True
            btnImportSerial.Enabled = True
            txtQtyReceive.Text = "0"
        Else
            txtQtyReceive.ReadOnly = False
            btnImportSerial.Enabled = False
            ' With no receive quantity stored on the row, the default is the quantity still
            ' outstanding: ordered 10, received 4 gives 6.
            If Val(dgwPOdetails.Item("receive", e.RowIndex).Value.ToString) <= 0 Then
                txtQtyReceive.Text = (Val(txtQty.Text) - Val(txtReceived.Text)).ToString
            Else
                txtQtyReceive.Text = dgwPOdetails.Item("receive", e.RowIndex).Value.ToString
            End If

        End If
        btnImportSerial.Tag = dgwPOdetails.Item("serial", e.RowIndex).Value
        ' An empty or non-date cell makes the assignment throw; the catch keeps whatever date the
        ' picker already had, which clearDtl set to now.
        Try
            dtpSerialMfgExpiry.Value = dgwPOdetails.Item("mfgExpiry", e.RowIndex).Value
        Catch ex As Exception

        End Try
        Try
            dtpSerialCustomExpiry.Value = dgwPOdetails.Item("customExpiry", e.RowIndex).Value
        Catch ex As Exception

        End Try
        btnInsert.Text = "Update"
        btnDelete.Enabled = True
    End Sub

    Private Sub btnSave_Click(sender As System.Object, e As System.EventArgs) Handles btnSave.Click
        savePO(False)
    End Sub

    ''' <summary>
    ''' Validates, saves and reloads the order, and returns False only when compulsory fields are
    ''' missing. supressMsgBox is True when printing, so the only dialog shown then is the
    ''' validation error.
    ''' </summary>
    Private Function savePO(supressMsgBox As Boolean) As Boolean
        Dim msg As String = saveCompulsoryFieldCheck()
        If msg <> "" Then
            msg = "The following error(s) were detected: " + vbNewLine + msg
            clsTopMostMessageBox.Show("", msg, MessageBoxButtons.OK, MessageBoxIcon.Hand)
            Return False
        End If

        po.pouuid = selectedPOuuid
        po.vendoruuid = leVendorCode.EditValue
        po.pono = txtPONo.Text
        po.podate = dtpPODate.Value
        po.duedate = dtpDeliveryDate.Value
        po.insertby = CInt(WELSALIX3x.currentAdminID)
        po.contact = txtAttn.Text
        ' Line breaks in the rich-text fields are stored as a single line feed.
        po.note = rcNote.Text.Replace(vbNewLine, Chr(10))
        po.hidden_remark = rcHiddenNote.Text.Replace(vbNewLine, Chr(10))
        po.statusuuid = cboStatus.SelectedValue
        po.status = cboStatus.Text

        po.locuuid = cboShipTo.SelectedValue
        po.shippingmethoduuid = cboShippingMethod.SelectedValue
        po.vendortermsuuid = cboTerm.SelectedValue

        Dim tempEmp As New clsEmployee3x
        ' The people combos hold admin uuids, but the order stores admin IDs; populatePOToTextbox
        ' converts them back with getAdminUUID.
        po.prepared_by = tempEmp.getAdminID(cboPreparedBy.SelectedValue)
        po.approved_by = tempEmp.getAdminID(cboApprovedBy.SelectedValue)
        po.termcon = rcTnC.Text.Replace(vbNewLine, Chr(10))
        po.totalamount = calcuTtl()
        po.trackingno = nuTrackingNo.Value
        po.requestbyuuid = cboRequestedBy.SelectedValue
        po.currency_uuid = cboCurrency.SelectedValue

        ' The array holds RowCount - 1 entries, so the final grid row is not copied: a grid
        ' reporting 4 rows gives len 3, indices 0 to 2.
        Dim len As Integer = gvPODtl.RowCount - 1
        Dim PODTLar(len - 1) As podtl
        For i As Integer = 0 To len - 1
            PODTLar(i).podtluuid = gvPODtl.GetRowCellDisplayText(i, "podtluuid")
            PODTLar(i).itemuuid = gvPODtl.GetRowCellDisplayText(i, "itemuuid")
            PODTLar(i).itemqty = Val(gvPODtl.GetRowCellDisplayText(i, "itemqty"))
            PODTLar(i).itemprice = Val(gvPODtl.GetRowCellDisplayText(i, "itemprice"))
            PODTLar(i).itemdesc = gvPODtl.GetRowCellDisplayText(i, "itemdesc")
            PODTLar(i).invglacct = gvPODtl.GetRowCellDisplayText(i, "invglacct")
            PODTLar(i).remark = ""
            PODTLar(i).vendoruuid = po.vendoruuid
            PODTLar(i).insertby = CInt(WELSALIX3x.currentAdminID)

            PODTLar(i).unituuid = gvPODtl.GetRowCellDisplayText(i, "unituuid")
            ' tax_code is taken as the cell value, while every other field is read as display text
            ' and numbers are parsed with Val.
            PODTLar(i).tax_code = gvPODtl.GetRowCellValue(i, "tax_code")
            PODTLar(i).tax_amount = Val(gvPODtl.GetRowCellDisplayText(i, "tax_amount"))
            PODTLar(i).tax_value = Val(gvPODtl.GetRowCellDisplayText(i, "tax_value"))
            PODTLar(i).tax_type = gvPODtl.GetRowCellDisplayText(i, "tax_type")
            PODTLar(i).tax_gluuid = gvPODtl.GetRowCellDisplayText(i, "tax_gluuid")
            PODTLar(i).unituuid = gvPODtl.GetRowCellDisplayText(i, "unituuid")


        Next
        ' The returned uuid replaces the selection, so a new order is reloaded and later saves go
        ' to the same record.
        selectedPOuuid = po_cls.savePO(po, PODTLar)

        ' The form is cleared before reloading, so the grids hold no leftover lines from before
        ' the save.
        reset(False)

        If Not supressMsgBox Then
            Dim newForm As New frmTopMsgBox
            newForm.Label1.Visible = True
            ' The confirmation closes itself after 3000 ms if the user does not press Ok.
            newForm.Timer_autooff.Interval = 3000
            newForm.Timer_autooff.Enabled = True
            newForm.Button1.Text = "Ok"
            newForm.Button1.Visible = True
            newForm.Label1.Text = "PO saved"

            newForm.ShowDialog()
            If newForm.clicked = 1 Then
                newForm.Close()
            End If

        End If

        populatePO(selectedPOuuid)
        Return True
    End Function

    Private Sub StatusSettingToolStripMenuItem_Click(sender As System.Object, e As System.EventArgs) Handles StatusSettingToolStripMenuItem.Click

    End Sub

    Private Sub VendorTermsToolStripMenuItem_Click(sender As System.Object, e As System.EventArgs) Handles VendorTermsToolStripMenuItem.Click
        frmVendorTerms.ShowDialog()
    End Sub

    Private Sub ShippingMethodsToolStripMenuItem_Click(sender As System.Object, e As System.EventArgs) Handles ShippingMethodsToolStripMenuItem.Click
        Dim frm As New frmGeneralTable(frmGeneralTable.table_available.Shipping_method)
        frm.ShowDialog()
    End Sub

    Private Sub btnReset_Click(sender As System.Object, e As System.EventArgs) Handles btnReset.Click
        ' Starts a blank order: clears the selection and receive mode, shows the next possible PO
        ' number and empties the detail table.
        selectedPOuuid = ""
        receive = False
        reset(True)
        PODtlDT.Clear()
        SplitContainer2.Panel1Collapsed = True
    End Sub

    Private Sub btnDeletePO_Click(sender As System.Object, e As System.EventArgs) Handles btnDeletePO.Click

    End Sub

    Private Sub txtTrackingNo_KeyPress(sender As Object, e As System.Windows.Forms.KeyPressEventArgs)
        ' Only key codes 48 to 57, the digits 0 to 9, are accepted; every other key, including
        ' control keys, is swallowed.
        If Asc(e.KeyChar) < 48 Or Asc(e.KeyChar) > 57 Then
            e.Handled = True
        End If
    End Sub

    ''' <summary>
    ''' Computes the line's taxable amount (qty × unit price) and its tax. Example: 2 × 50 = 100
    ''' with 6 %: excl gives 6.00, incl gives 100 - 100/1.06 = 5.66. With "Amt" the tax field is
    ''' used as is, and any other type leaves the tax at 0.
    ''' </summary>
    Private Sub calcLine()
        Dim amt As Double = Val(txtQty.Text) * Val(txtUPrice.Text)
        txtTaxableAmount.Text = amt.ToString
        Dim taxAmt As Double = 0
        If cboTaxType.Text = "%" Then

            If cboTaxValueType.Text = "incl" Then
                taxAmt = amt - (amt / (1 + (Val(txtItemDtlTax.Text) / 100)))
            Else
                taxAmt = amt * Val(txtItemDtlTax.Text) / 100
            End If
        ElseIf cboTaxType.Text = "Amt" Then
            taxAmt = Val(txtItemDtlTax.Text)
        End If
        txtTaxedAmt.Text = taxAmt.ToString("0.00")
        If cboTaxValueType.Text = "incl" Then
        End If
    End Sub

    ''' <summary>
    ''' These five handlers recompute the line whenever an input to calcLine changes.
    ''' </summary>
    Private Sub cboTaxType_SelectedIndexChanged(sender As System.Object, e As System.EventArgs)
        calcLine()
    End Sub

    Private Sub txtItemDtlTax_TextChanged(sender As System.Object, e As System.EventArgs)
        calcLine()
    End Sub

    Private Sub cboTaxValueType_SelectedIndexChanged(sender As System.Object, e As System.EventArgs)
        calcLine()
    End Sub

    Private Sub txtQty_TextChanged(sender As System.Object, e As System.EventArgs)
        calcLine()
    End Sub

    Private Sub txtUPrice_TextChanged(sender As System.Object, e As System.EventArgs)
        calcLine()
    End Sub

    ''' <summary>
    ''' Clears the header, receive and line fields and empties the details grid. isNew True previews
    ''' the next PO number from po_cls.getNewPONumber and shows "&lt;&lt;New&gt;&gt;". False leaves
    ''' the number blank for populatePO to fill.
    ''' </summary>
    Private Sub reset(isNew As Boolean)
        If isNew Then
            lblNextPossiblePO.Visible = True
            lblNextPossiblePO.Text = po_cls.getNewPONumber(False)
            txtPONo.Text = "<<New>>"
        Else
            lblNextPossiblePO.Visible = False
            lblNextPossiblePO.Text = ""
            txtPONo.Text = ""
        End If

        dtpPODate.Value = DateTime.Now
        dtpDeliveryDate.Value = DateTime.Now
        txtAttn.Text = ""
        rcNote.Text = ""
        rcHiddenNote.Text = ""
        cboStatus.Text = "Pending"

        cboShipTo.SelectedIndex = -1
        cboShippingMethod.SelectedIndex = -1
        cboTerm.SelectedIndex = -1

        ' The prepared, approved and requested by fields default to the current admin.
        cboPreparedBy.SelectedValue = WELSALIX3x.currentAdminUUID
        cboApprovedBy.SelectedValue = WELSALIX3x.currentAdminUUID
        cboRequestedBy.SelectedValue = WELSALIX3x.currentAdminUUID
        nuTrackingNo.Value = 0
        rcTnC.Text = ""
        tsslTotalAmt.Text = "0.00"
        gbReceiveItem.Enabled = False

        txtDONo.Text = ""
        dtpDODate.Value = DateTime.Now
        txtInvNo.Text = ""
        txtDOTerm.Text = ""
        dtpInvDate.Value = DateTime.Now

        ' Runs before the grid is cleared and again resets the buttons to Insert mode.
        clearDtl()
        dgwPOdetails.Rows.Clear()
        btnInsert.Text = "Insert"
        btnDelete.Enabled = False
    End Sub
    ''' <summary>
    ''' Returns the line editor and receive fields to defaults: numbers "0", texts and tags empty,
    ''' dates now. Delete is disabled until a row is clicked again.
    ''' </summary>
    Private Sub clearDtl()
        txtItemCode.Text = ""
        txtItemCode.Tag = ""
        txtDesc.Text = ""
        txtUPrice.Text = "0"
        txtQty.Text = "0"
        txtReceived.Text = "0"
        txtTaxableAmount.Text = "0"
        cboTaxCode.Text = ""
        cboTaxType.Text = ""
        txtItemDtlTax.Text = "0"
        cboTaxValueType.Text = ""
        txtTaxedAmt.Text = "0"
        txtinvglacct.Text = ""
        txtUnit.Tag = ""
        txtUnit.Text = ""

        txtTaxableAmount.Tag = ""
        txtSerialCtrl.Text = "0"

        txtItemCodeReceive.Text = ""
        txtQtyReceive.Text = "0"
        btnImportSerial.Tag = ""
        dtpSerialMfgExpiry.Value = DateTime.Now
        dtpSerialCustomExpiry.Value = DateTime.Now

        btnInsert.Text = "Insert"
        btnDelete.Enabled = False
    End Sub

    Private Sub tsBtnPrint_Click(sender As System.Object, e As System.EventArgs) Handles tsBtnPrint.Click
        ' Saves silently first so the report reflects what is on screen; if validation fails,
        ' nothing prints.
        If Not savePO(True) Then Exit Sub

        printing = True
        If selectedPOuuid <> "" Then
            Dim po_rpt As New clsReportDB

            ' The report layout is loaded from the xreports folder under SettingLoc. The data
            ' source is limited to this order by a clause holding the escaped uuid.
            Dim report As DevExpress.XtraReports.UI.XtraReport = DevExpress.XtraReports.UI.XtraReport.FromFile(SettingLoc & "xreports\PurchaseOrderSingle.repx", True)
            po_rpt.setReportDataSource(report, " and po.pouuid = '" & sqlLiteral(selectedPOuuid) & "' ", "", Nothing, "")

            Dim printtool As New DevExpress.XtraReports.UI.ReportPrintTool(report)
            printtool.ShowPreview(Me, DevExpress.LookAndFeel.UserLookAndFeel.Default)

            ' After the preview is shown, the detail grid is hidden and tmTime is started.
            gcPODtl.Visible = False
            tmTime.Start()
        End If
        printing = False

    End Sub


    Private Sub SettingsToolStripMenuItem_Click(sender As System.Object, e As System.EventArgs)
        frmPurchaseOrderSetting.ShowDialog()
    End Sub

    ''' <summary>
    ''' Doubles each single quote so a value can sit inside a quoted SQL literal: a'b becomes a''b.
    ''' Nothing returns Convert.ToString's result for Nothing.
    ''' </summary>
    Private Shared Function sqlLiteral(value As Object) As String
        Return Convert.ToString(value).Replace("'", "''")
    End Function

    ''' <summary>
    ''' Copies a loaded order into the header controls; combos are set by their selected value, so
    ''' ids that are not in a list leave that combo without a match.
    ''' </summary>
    Private Sub populatePOToTextbox(po As po)
        Dim tempEmp As New clsEmployee3x

        leVendorCode.EditValue = po.vendoruuid
        txtAttn.Text = po.contact
        txtPONo.Text = po.pono
        dtpPODate.Value = po.podate
        dtpDeliveryDate.Value = po.duedate

        cboTerm.SelectedValue = po.vendortermsuuid
        cboShipTo.SelectedValue = po.locuuid
        cboShippingMethod.SelectedValue = po.shippingmethoduuid

        cboPreparedBy.SelectedValue = tempEmp.getAdminUUID(po.prepared_by)
        cboApprovedBy.SelectedValue = tempEmp.getAdminUUID(po.approved_by)

        cboRequestedBy.SelectedValue = po.requestbyuuid
        nuTrackingNo.Value = po.trackingno
        rcNote.Text = po.note
        rcHiddenNote.Text = po.hidden_remark
        cboStatus.SelectedValue = po.statusuuid
        cboCurrency.SelectedValue = po.currency_uuid
        rcTnC.Text = po.termcon

    End Sub

    ''' <summary>
    ''' Loads an order's detail lines into dgwPOdetails and then renumbers and totals them. Lines
    ''' whose offline flag is '3' are excluded. Each line's stored tax_type text is split into the
    ''' grid's symbol and value type, for example "Inclusive Percentage" becomes "%" and "incl".
    ''' </summary>
    Private Sub populatePODtlToDgw(pouuid As String)
        Dim str As String
        Dim cmd As New SqlClient.SqlCommand
        cmd = getCmd()
        cmd.Connection.Open()
        ' A second command is opened so the received-quantity query can run for each row while the
        ' reader is still reading on the first.
        Dim cmd2 As New SqlClient.SqlCommand
        cmd2 = getCmd()
        cmd2.Connection.Open()
        str = ""
        str = "select podtl.pouuid, podtl.itemuuid, podtl.itemqty, podtl.itemprice, podtl.invglacct, podtl.remark, podtl.vendoruuid, podtl.insertby, podtl.itemdesc, podtl.companyid, podtl.podtluuid, podtl.unituuid, podtl.tax_code, podtl.tax_amount, podtl.tax_value, podtl.tax_adjust, podtl.tax_type, podtl.tax_gluuid, coalesce(itemcode, '') as itemcode, coalesce(unitname, '') as unitname, i.serial_ctrl from invpodetail podtl left join inventoryitem i on i.itemuuid = podtl.itemuuid left join unit u on u.unituuid = podtl.unituuid where podtl.pouuid = @pouuid and (podtl.offline != '3' or podtl.offline is null);"
        cmd.CommandText = str
        cmd.Parameters.AddWithValue("@pouuid", pouuid)
        Dim reader As SqlClient.SqlDataReader = cmd.ExecuteReader
        While reader.Read
            Dim dtlArray(22) As String
            Dim tax_type As String = ""
            Dim taxValueType As String = ""
            If reader.Item("tax_type").ToString = "Percentage" Then
                tax_type = "%"
                taxValueType = "excl"
            ElseIf reader.Item("tax_type").ToString = "Inclusive Percentage" Then
                tax_type = "%"
                taxValueType = "incl"
            ElseIf reader.Item("tax_type").ToString = "Amount" Then
                tax_type = "Amt"
                taxValueType = "excl"
            ElseIf reader.Item("tax_type").ToString = "Inclusive Amount" Then
                tax_type = "Amt"
                taxValueType = "incl"
            End If
            ' Sums quantities already received against this detail line; coalesce returns 0 when
            ' none have been received.
            str = "select coalesce(sum(itemqty), 0) from invreceive2 where invpodetailuuid = @podtluuid;"
            cmd2.CommandText = str
            cmd2.Parameters.Clear()
            cmd2.Parameters.AddWithValue("@podtluuid", reader.Item("podtluuid").ToString)
            Dim result As Double = 0
            ' A failing lookup leaves the received quantity at 0 instead of stopping the load.
            Try
                result = cmd2.ExecuteScalar
            Catch ex As Exception
            End Try

            ' The values follow the grid's column order. The first "0" is the row number, replaced
            ' later by reNumber. The subtotal is price × quantity, so 3 × 2.5 becomes "7.5".
            dtlArray = {"0", reader.Item("podtluuid").ToString, reader.Item("invglacct").ToString, reader.Item("itemuuid").ToString, reader.Item("itemcode").ToString, reader.Item("itemdesc").ToString, reader.Item("itemqty").ToString, reader.Item("unituuid").ToString, reader.Item("unitname").ToString, result.ToString, reader.Item("itemprice").ToString, (Val(reader.Item("itemprice").ToString) * Val(reader.Item("itemqty").ToString)).ToString, reader.Item("tax_code").ToString,
                        pos_cls.getTaxCodeByTaxCodeuuid(reader.Item("tax_code").ToString), Val(reader.Item("tax_amount").ToString), Val(reader.Item("tax_value").ToString), reader.Item("tax_type").ToString, tax_type, taxValueType, reader.Item("tax_gluuid").ToString, reader.Item("serial_ctrl").ToString, "0", ""}
            dgwPOdetails.Rows.Add(dtlArray)
        End While
        reader.Close()
        cmd.Connection.Close()
        cmd2.Connection.Close()
        ' Numbering and the status-bar total run once, after every row has been added.
        reNumber()
    End Sub
End Class
