' Saves a new invoice from this form's state and handles the buttons, lookup and fields that fill
' the detail grid. The save handler checks the bound detail rows and builds the header from the
' property grid and header controls. It turns each row of the grid DataSet's "invoice", "serial"
' and "option" tables into record arrays and saves them through invoice_cls in that order,
' optionally followed by a delivery order built from the same detail rows. Each charge button and
' the item lookup share one path: pick a price row, build an item, add a detail line with
' itemToInvoiceDtl, attach options and serials, then recalculate that line with calcInvDtl.
Imports ixlavel

Partial Public Class frmAccNewInvoice
    Inherits System.Windows.Forms.Form

    Private Sub tsSaveasNewInvoice_Click(sender As Object, e As EventArgs) Handles tsSaveasNewInvoice.Click
        ' Closing both editors commits any value still being typed into the bound header object
        ' and DataRows, so the checks and copies below read the latest input.
        pgInvoice.CloseEditor()
        gvinvDtl.CloseEditor()
        '-------------------------------------------------------------------------------------------------------
        '* Check for empty detail
        Dim detailCount As Integer = 0
        Dim billcount As Integer = 0

        ' Every non-null row must have a quantity above zero. Val turns empty or non-numeric text
        ' into 0, so a blank quantity also stops the save before anything is written. Rows where
        ' GetDataRow returns Nothing are skipped and not counted.
        For row As Integer = 0 To gvinvDtl.RowCount - 1
            Dim dr As DataRow = gvinvDtl.GetDataRow(row)
            If IsNothing(dr) = False Then
                If Val(dr.Item("quantity")) <= 0 Then
                    Dim frm As New frmTopMsgBox
                    frm.showMsg("Invalid quantity inserted or an item is out of stock.", True, "Ok", True, "", False, "", False, 1300, False, True)
                    Return
                End If
                detailCount += 1
            End If
        Next

        ' Only rows that passed the loop are counted, so a grid whose rows all returned Nothing is
        ' treated as empty.
        If detailCount = 0 Then
            '' no item in detail
            Dim frm As New frmTopMsgBox
            frm.showMsg("Invoice detail is empty.", True, "Ok", True, "", False, "", False, 1300, False, True)
            Return
        End If

        '---------------------------------------------------------------------------------------------------------
        '* Construct Invoice header
        Dim inv As clsInvoice.invoice = pgInvoice.SelectedObject
        ' The header object from the property grid is edited in place, and its invoiceuuid is
        ' blanked so it goes to saveInvoice without the uuid it held before.
        inv.invoiceuuid = ""

        ' When the custom-number box is unchecked, the invoiceno already on the header object is
        ' kept unchanged.
        If chkCustomInvNo.Checked Then
            inv.invoiceno = txtInvoiceNo.Text
        End If

        ' A Nothing quoteuuid and an empty one both skip the lookup. Only a non-empty one
        ' refreshes quoteno from the quotation record.
        If IsNothing(inv.quoteuuid) = False Then
            '' if inv come from quotation
            If inv.quoteuuid <> "" Then
                '' duplicate from quotation
                Dim quot As New clsQuotation(WELSALIX3x, db_conn)
                inv.quoteno = quot.getQuotationNo(inv.quoteuuid)
            End If
        End If

        ' Links the invoice to the consignment chosen on this form. The field is cleared further
        ' down after a successful save, so it does not carry into a later save.
        inv.member_consignmentuuid = selectedMemberConsignmentuuid

        inv.invoicedate = dtpInvoiceDate.Value
        inv.customeruuid = txtCustomer.Tag
        ' In VB, a Nothing string compares equal to "", so an unset Tag also stops here. Nothing
        ' has been saved yet at this point.
        If inv.customeruuid = "" Then
            WelsalixOnline.clsTopMostMessageBox.Show("", "Please choose a contact.", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Return
        End If

        inv.shippingmethod = 0
        ' The numeric salesperson ID is looked up from salespersonuuid, which is already on the
        ' header object.
        inv.salesperson = employee3x_cls.getAdminID(inv.salespersonuuid)
        ' Val reads the numeric prefix of the text. For example, "3.25" gives 3.25, and "" or
        ' "abc" gives 0.
        Dim doRate As Double = Val(txtRate.Text)
        inv.totalamount = Val(txtInvoiceNett.Text)
        inv.currency_rate = doRate
        inv.currencyuuid = cboCurrency.SelectedValue
        inv.custaddruuid = btnCustAddress.Tag
        inv.insertby = WELSALIX3x.currentAdminID
        inv.updateby = WELSALIX3x.currentAdminID
        ' rounding_enable is stored as the string "0" or "1", not as a Boolean.
        inv.rounding_enable = "0"
        If chkRoundingEnabled.Checked = True Then
            inv.rounding_enable = "1"
        End If

        inv.rounding_value = Val(txtRounding.Text)

        '-------------------------------------------------------------------------------------------------------
        '*
        '* Construct Invoice detail & Serial
        '*
        '-------------------------------------------------------------------------------------------------------
        Dim ds As DataSet = gcinvDtl.DataSource

        '* invoice table
        Dim dt As DataTable = ds.Tables("invoice")

        ' The array is sized from the table's row count, so for N rows the indexes 0 to N-1 match
        ' the row positions used in the loop.
        Dim invdtl(dt.Rows.Count - 1) As clsInvoice.invDtl

        For row As Integer = 0 To dt.Rows.Count - 1
            Dim dr As DataRow = dt.Rows(row)
            '* convert to invDtl
            Dim d As clsInvoice.invDtl = gvInvDtl_To_INVDTL(dr)
            ' orderno records the row's position in the table, which keeps the detail lines in
            ' grid order.
            d.orderno = row
            invdtl(row) = d
            ' A serial-controlled line (serialCtrl = 1) needs a serialuuid of at least 20
            ' characters; anything shorter, including "", counts as no serial chosen. This runs
            ' before saveInvoice, so returning here writes nothing.
            If d.serialCtrl = 1 And d.serialuuid.Length < 20 Then
                '' no serial select for serial controlled item
                WelsalixOnline.clsTopMostMessageBox.Show("", "Please select at least 1 serial for serial controlled item.", MessageBoxButtons.OK, MessageBoxIcon.Error)
                Return
            End If
        Next

        ' Header and details are saved together. The returned header gates the serial and option
        ' saves below: if it is Nothing, both are skipped.
        Dim savedinv As clsInvoice.invoice = invoice_cls.saveInvoice(inv, invdtl, False)

        '-------------------------------------------------------------------------------------------------------
        '*
        '* Construct Serial
        '*
        '-------------------------------------------------------------------------------------------------------
        If IsNothing(savedinv) = False Then
            '* serial table
            Dim serialdt As DataTable = ds.Tables("serial")

            ' Serial rows are converted in table order and saved as one array only after the
            ' invoice exists.
            Dim serial(serialdt.Rows.Count - 1) As clsInventory3x.inventory_barcode

            For row As Integer = 0 To serialdt.Rows.Count - 1
                Dim dr As DataRow = serialdt.Rows(row)
                '* convert to inventory_barcode
                Dim d As clsInventory3x.inventory_barcode = gvInvDtl_To_serial(dr)
                serial(row) = d
            Next

            ' The serials are saved before the options, matching the order in which the tables are
            ' read.
            invoice_cls.saveSerial(serial)

            '-------------------------------------------------------------------------------------------------------
            '*
            '* Construct Option
            '*
            '-------------------------------------------------------------------------------------------------------
            '* option table
            Dim optdt As DataTable = ds.Tables("option")

            ' Option rows follow the same pattern: one doc_option per row of the "option" table,
            ' saved as one array.
            Dim opt(optdt.Rows.Count - 1) As clsInvoice.doc_option

            For row As Integer = 0 To optdt.Rows.Count - 1
                Dim dr As DataRow = optdt.Rows(row)
                '* convert to doc_option
                Dim d As clsInvoice.doc_option = gvInvDtl_To_option(dr)
                opt(row) = d
            Next

            invoice_cls.saveOption(opt)

            ' Clearing the consignment after a successful save stops the next invoice from this
            ' form inheriting it.
            If selectedMemberConsignmentuuid <> "" Then
                selectedMemberConsignmentuuid = ""
            End If
        End If

        '-------------------------------------------------------------------------------------------------------
        '*
        '* Create DO n Saved
        '*
        '-------------------------------------------------------------------------------------------------------

        If chkCreateDO.Checked = True Then
            ' The delivery order takes its date, number and uuid from the saved invoice, the
            ' customer from the form, and the address from the three address boxes. dono and the
            ' other text fields are left empty.
            Dim dlivOrdCls As New clsDO
            Dim dono As New clsDO.deliveryorder
            dono.dono = ""
            dono.dodate = savedinv.invoicedate
            dono.customeruuid = txtCustomer.Tag
            dono.invoiceno = savedinv.invoiceno
            dono.invoiceuuid = savedinv.invoiceuuid
            dono.attn = ""
            dono.companyid = WELSALIX3x.companyid
            dono.add1 = txtAddLine1.Text
            dono.add2 = txtAddLine2.Text
            dono.add3 = txtAddLine3.Text
            dono.remark = ""
            dono.deliverby1 = ""
            dono.deliverby2 = ""
            dono.deliverby3 = ""
            dono.deliverdate = savedinv.invoicedate
            dono.comname = txtCustomer.Text
            dono.status = "Active"
            dono.insertby = WELSALIX3x.currentAdminID
            dono.updateby = WELSALIX3x.currentAdminID
            '-------------------------------------------------------------------------------------------------------
            '* invoice table

            Dim dt2(dt.Rows.Count - 1) As clsDO.deliveryorderdetail

            ' One delivery-order detail is built per invoice detail row, in the same order,
            ' through gvInvDtl_To_DODTL.
            For row As Integer = 0 To dt.Rows.Count - 1
                Dim dr As DataRow = dt.Rows(row)
                '* convert to deliveryorderdetail
                Dim dodtl As clsDO.deliveryorderdetail = gvInvDtl_To_DODTL(dr)
                dt2(row) = dodtl
            Next
            Dim savedDO As clsDO.deliveryorder = dlivOrdCls.saveDO(dono, dt2)
        End If
        ' The confirmation and Close run for any path that got past the validation returns above.
        WelsalixOnline.clsTopMostMessageBox.Show("", "New invoice saved.", MessageBoxButtons.OK, MessageBoxIcon.Information)

        Me.Close()

    End Sub

    Private Sub tsSetting_Click(sender As Object, e As EventArgs) Handles tsSetting.Click
        ' Disposing the default instance first means Show opens a new settings form. The node
        ' search then focuses the "Invoice" entry and calls invoice() to show its page. Any
        ' exception is swallowed, so a failure leaves the settings form in whatever state it
        ' reached.
        frmSetting3x.Dispose()
        Try
            frmSetting3x.Show()
            Dim parentNode As DevExpress.XtraTreeList.Nodes.TreeListNode = frmSetting3x.SettingList.FindNodeByFieldValue("Setting", "Invoice")
            If IsNothing(parentNode) = False Then
                frmSetting3x.SettingList.FocusedNode = parentNode
                frmSetting3x.invoice()
            End If

        Catch ex As Exception

        End Try
    End Sub

    Private Sub btnAddServiceCharge_Click(sender As Object, e As EventArgs) Handles btnAddServiceCharge.Click
        ' Clearing selectedItemuuid before the modal dialog means that, if nothing is picked, the
        ' filter below is built from an empty uuid rather than a previous pick. search_itemcode
        ' presets the dialog's search text.
        frmItemList3x.selectedItemuuid = ""
        frmItemList3x.search_itemcode = "Service Charge"
        frmItemList3x.ShowDialog()

        Dim priceuuid As String = frmItemList3x.selectedItemPriceuuid
        Dim itemuuid As String = frmItemList3x.selectedItemuuid
        Dim itemsdt As DataTable = sysDS.Tables("Item Price List")
        ' The filter matches the picked item and price pair, and each matching row becomes one new
        ' detail line.
        Dim rows() As DataRow = itemsdt.Select("itemuuid = '" & itemuuid & "' and priceuuid = '" & priceuuid & "'")

        Dim dr As DataRow

        For Each dr In rows
            Dim item As clsInventory3x.item = populateItem(dr)
            ' itemToInvoiceDtl returns the uuid of the line it added. Options, serials and the
            ' recalculation all use that uuid to target the new line.
            Dim invdtluuid As String = itemToInvoiceDtl(item)
            showOption(item, invdtluuid)

            showSerial(item, invdtluuid)

            Dim ds2 As DataSet = gcinvDtl.DataSource
            Dim dt2 As DataTable = ds2.Tables("invoice")

            ' The new line is looked up again by its invdtluuid so that calcInvDtl recalculates
            ' only that row.
            Dim rows2() As DataRow = dt2.Select("invdtluuid = '" & invdtluuid & "'")

            Dim dr2 As DataRow

            For Each dr2 In rows2
                calcInvDtl(dr2)
            Next
        Next
    End Sub

    Private Sub btnDelete_Click(sender As Object, e As EventArgs) Handles btnDelete.Click
        ' Negative handles belong to non-data rows, such as the auto-filter or new-item row, so
        ' only a real data row is deleted.
        If gvinvDtl.FocusedRowHandle > -1 Then
            Dim dr As DataRow = gvinvDtl.GetFocusedDataRow()
            dr.Delete()
        End If
    End Sub

    Private Sub cboCurrency_SelectedIndexChanged(sender As Object, e As EventArgs) Handles cboCurrency.SelectedIndexChanged
        Try
            ' The rate for the newly chosen currency is written to txtRate, and the local net is
            ' recomputed as net × rate. For example, net 100 at rate 4.2 gives "420.00". Any
            ' exception is ignored, leaving the fields as they were.
            Dim doRate As Double = invoice_cls.getCurrencyRate(cboCurrency.SelectedValue)
            ' Setting txtRate.Text also fires txtRate_TextChanged, which repeats the same
            ' local-total calculation when the rate is above zero.
            txtRate.Text = doRate
            txtInvoiceNettLocal.Text = (Val(txtInvoiceNett.Text) * Val(txtRate.Text)).ToString("0.00")
        Catch ex As Exception
        End Try


    End Sub

    ''' <summary>
    ''' Uses the same pick-and-add path as btnAddServiceCharge_Click, with the item search preset to
    ''' "Delivery Charge".
    ''' </summary>
    Private Sub btnDeliveryCharge_Click(sender As Object, e As EventArgs) Handles btnDeliveryCharge.Click
        frmItemList3x.selectedItemuuid = ""
        frmItemList3x.search_itemcode = "Delivery Charge"
        frmItemList3x.ShowDialog()

        Dim priceuuid As String = frmItemList3x.selectedItemPriceuuid
        Dim itemuuid As String = frmItemList3x.selectedItemuuid
        Dim itemsdt As DataTable = sysDS.Tables("Item Price List")
        Dim rows() As DataRow = itemsdt.Select("itemuuid = '" & itemuuid & "' and priceuuid = '" & priceuuid & "'")

        Dim dr As DataRow

        For Each dr In rows
            Dim item As clsInventory3x.item = populateItem(dr)
            Dim invdtluuid As String = itemToInvoiceDtl(item)
            showOption(item, invdtluuid)

            showSerial(item, invdtluuid)

            Dim ds2 As DataSet = gcinvDtl.DataSource
            Dim dt2 As DataTable = ds2.Tables("invoice")

            Dim rows2() As DataRow = dt2.Select("invdtluuid = '" & invdtluuid & "'")

            Dim dr2 As DataRow

            For Each dr2 In rows2
                calcInvDtl(dr2)
            Next
        Next
    End Sub

    ''' <summary>
    ''' Uses the same pick-and-add path as btnAddServiceCharge_Click, with the item search preset to
    ''' "Discount Allowed".
    ''' </summary>
    Private Sub btnDiscountAllowed_Click(sender As Object, e As EventArgs) Handles btnDiscountAllowed.Click
        frmItemList3x.selectedItemuuid = ""
        frmItemList3x.search_itemcode = "Discount Allowed"
        frmItemList3x.ShowDialog()

        Dim priceuuid As String = frmItemList3x.selectedItemPriceuuid
        Dim itemuuid As String = frmItemList3x.selectedItemuuid
        Dim itemsdt As DataTable = sysDS.Tables("Item Price List")
        Dim rows() As DataRow = itemsdt.Select("itemuuid = '" & itemuuid & "' and priceuuid = '" & priceuuid & "'")

        Dim dr As DataRow

        For Each dr In rows
            Dim item As clsInventory3x.item = populateItem(dr)
            Dim invdtluuid As String = itemToInvoiceDtl(item)
            showOption(item, invdtluuid)

            showSerial(item, invdtluuid)

            Dim ds2 As DataSet = gcinvDtl.DataSource
            Dim dt2 As DataTable = ds2.Tables("invoice")

            Dim rows2() As DataRow = dt2.Select("invdtluuid = '" & invdtluuid & "'")

            Dim dr2 As DataRow

            For Each dr2 In rows2
                calcInvDtl(dr2)
            Next
        Next
    End Sub

    ''' <summary>
    ''' Uses the same pick-and-add path as btnAddServiceCharge_Click, with the item search preset to
    ''' "Rounding".
    ''' </summary>
    Private Sub btnTaxRounding_Click(sender As Object, e As EventArgs) Handles btnTaxRounding.Click
        frmItemList3x.selectedItemuuid = ""
        frmItemList3x.search_itemcode = "Rounding"
        frmItemList3x.ShowDialog()

        Dim priceuuid As String = frmItemList3x.selectedItemPriceuuid
        Dim itemuuid As String = frmItemList3x.selectedItemuuid
        Dim itemsdt As DataTable = sysDS.Tables("Item Price List")
        Dim rows() As DataRow = itemsdt.Select("itemuuid = '" & itemuuid & "' and priceuuid = '" & priceuuid & "'")

        Dim dr As DataRow

        For Each dr In rows
            Dim item As clsInventory3x.item = populateItem(dr)
            Dim invdtluuid As String = itemToInvoiceDtl(item)
            showOption(item, invdtluuid)

            showSerial(item, invdtluuid)

            Dim ds2 As DataSet = gcinvDtl.DataSource
            Dim dt2 As DataTable = ds2.Tables("invoice")

            Dim rows2() As DataRow = dt2.Select("invdtluuid = '" & invdtluuid & "'")

            Dim dr2 As DataRow

            For Each dr2 In rows2
                calcInvDtl(dr2)
            Next
        Next
    End Sub

    Private Sub glueItemName_suggest_Enter(sender As Object, e As EventArgs) Handles glueItemName_suggest.Enter
        ' BeginInvoke defers ShowPopup until the Enter event has finished, so the popup opens once
        ' focus has settled in the editor.
        BeginInvoke(New MethodInvoker(Sub() CType(sender, DevExpress.XtraEditors.GridLookUpEdit).ShowPopup()))
    End Sub

    Private Sub glueItemName_suggest_Popup(sender As Object, e As EventArgs) Handles glueItemName_suggest.Popup
        Dim glue As DevExpress.XtraEditors.GridLookUpEdit = sender
        Dim view As DevExpress.XtraGrid.Views.Grid.GridView = glue.Properties.View
        ' When the lookup grid has an auto-filter row, focus moves to its itemcode cell with the
        ' editor open, so typing filters by item code at once.
        If view.OptionsView.ShowAutoFilterRow And view.Columns.Count > 0 Then
            view.FocusedRowHandle = DevExpress.XtraGrid.GridControl.AutoFilterRowHandle
            view.FocusedColumn = view.Columns("itemcode")
            view.ShowEditor()
        End If
    End Sub

    Private Sub glueItemName_suggest_EditValueChanged(sender As Object, e As EventArgs) Handles glueItemName_suggest.EditValueChanged
        Dim tmp As DataRowView
        With gvItemName_suggest
            ' Removes the itemcode filter left by the previous search so the next popup starts
            ' with the full list.
            .ActiveFilter.Remove(gvItemName_suggest.Columns("itemcode"))
            Dim seltext As String = glueItemName_suggest.EditValue
            tmp = glueItemName_suggest.GetSelectedDataRow()
            ' A change with no selected row, such as the clearing at the end of this handler, just
            ' returns focus to the grid.
            If IsNothing(tmp) Then
                gcinvDtl.Focus()
                Return
            End If
            If tmp("itemcode").ToString = "" Or tmp("itemuuid").ToString = "" Then
                gcinvDtl.Focus()
                Return
            End If

            ' Items without a sales GL account are rejected. The lookup is cleared so no partial
            ' selection stays in the editor.
            If tmp("salesgl").ToString = "" Then
                glueItemName_suggest.Text = ""
                glueItemName_suggest.EditValue = Nothing
                WelsalixOnline.clsTopMostMessageBox.Show("", "Sales GL not found.", MessageBoxButtons.OK, MessageBoxIcon.Error)
                gcinvDtl.Focus()
                Return
            End If

            Dim itemuuid As String = tmp.Item("itemuuid")

            ' This overload builds the item from the lookup's DataRowView, passing Nothing for its
            ' other two arguments.
            Dim item As clsInventory3x.item = populateItem(tmp, Nothing, Nothing)
            Dim invdtluuid As String = itemToInvoiceDtl(item)
            showOption(item, invdtluuid)

            showSerial(item, invdtluuid)

            Dim ds2 As DataSet = gcinvDtl.DataSource
            Dim dt2 As DataTable = ds2.Tables("invoice")

            Dim rows() As DataRow = dt2.Select("invdtluuid = '" & invdtluuid & "'")

            Dim dr As DataRow

            For Each dr In rows
                calcInvDtl(dr)
            Next

            ' Clearing the lookup readies it for the next item. The EditValue change runs this
            ' handler again, which leaves through the Nothing check above.
            glueItemName_suggest.Text = ""
            glueItemName_suggest.EditValue = Nothing

            gcinvDtl.Focus()
        End With
    End Sub

    ''' <summary>
    ''' Uses the same pick-and-add path as btnAddServiceCharge_Click, with the item search preset to
    ''' "Extra Discount".
    ''' </summary>
    Private Sub btnExtraDiscount_Click(sender As Object, e As EventArgs) Handles btnExtraDiscount.Click
        frmItemList3x.selectedItemuuid = ""
        frmItemList3x.search_itemcode = "Extra Discount"
        frmItemList3x.ShowDialog()

        Dim priceuuid As String = frmItemList3x.selectedItemPriceuuid
        Dim itemuuid As String = frmItemList3x.selectedItemuuid
        Dim itemsdt As DataTable = sysDS.Tables("Item Price List")
        Dim rows() As DataRow = itemsdt.Select("itemuuid = '" & itemuuid & "' and priceuuid = '" & priceuuid & "'")

        Dim dr As DataRow

        For Each dr In rows
            Dim item As clsInventory3x.item = populateItem(dr)
            Dim invdtluuid As String = itemToInvoiceDtl(item)
            showOption(item, invdtluuid)

            showSerial(item, invdtluuid)

            Dim ds2 As DataSet = gcinvDtl.DataSource
            Dim dt2 As DataTable = ds2.Tables("invoice")

            Dim rows2() As DataRow = dt2.Select("invdtluuid = '" & invdtluuid & "'")

            Dim dr2 As DataRow

            For Each dr2 In rows2
                calcInvDtl(dr2)
            Next
        Next
    End Sub

    Private Sub chkRoundingEnabled_CheckedChanged(sender As Object, e As EventArgs) Handles chkRoundingEnabled.CheckedChanged
        ' Calls calcInvDtl with no row, so the rounding change is applied through a calculation
        ' that is not tied to a single line.
        calcInvDtl()
    End Sub

    Private Sub txtRate_TextChanged(sender As Object, e As EventArgs) Handles txtRate.TextChanged
        ' A zero or non-numeric rate leaves the local total unchanged instead of setting it to
        ' 0.00.
        If Val(txtRate.Text) > 0 Then
            txtInvoiceNettLocal.Text = (Val(txtInvoiceNett.Text) * Val(txtRate.Text)).ToString("0.00")
        End If
    End Sub

    ''' <summary>
    ''' Maps one "invoice" grid row to a delivery-order detail. Item, location, quantity, price,
    ''' unit, remark and serial come from the row, and Val turns non-numeric values into 0. The
    ''' detail's own uuid, document links and pono are blank, and the parent ID is 0.
    ''' </summary>
    Private Function gvInvDtl_To_DODTL(dr As DataRow) As clsDO.deliveryorderdetail
        Dim d As New clsDO.deliveryorderdetail
        d.dodtluuid = ""
        d.companyid = WELSALIX3x.companyid
        d.douuid = dr.Item("douuid").ToString
        d.itemid = Val(dr.Item("itemid").ToString)
        d.itemuuid = dr.Item("itemuuid").ToString
        d.locid = Val(dr.Item("locid").ToString)
        d.locuuid = dr.Item("locuuid").ToString
        d.itemqty = Val(dr.Item("quantity").ToString)
        d.itemprice = Val(dr.Item("price").ToString)
        d.priceuuid = dr.Item("priceuuid").ToString
        d.itemdesc = dr.Item("itemdesc").ToString
        d.remark = dr.Item("remark").ToString
        d.serial_id = Val(dr.Item("serial_id").ToString)
        ' insertby comes from WELSALIXAdmin3x.getAdminID(), not from WELSALIX3x.currentAdminID,
        ' which the invoice and delivery-order headers use.
        d.insertby = Val(WELSALIXAdmin3x.getAdminID())
        d.documentno = ""
        d.documentuuid = ""
        d.dodetail_parentid = 0
        d.documenttype = ""
        d.unituuid = dr.Item("unituuid").ToString
        d.pono = ""
        Return d
    End Function

    Private Sub btnNewItem_Click(sender As Object, e As EventArgs) Handles btnNewItem.Click
        ' Resets the shared item form to a blank new-item state and presets its tax fields from
        ' the WELSALIXAdmin3x defaults. The on-hand field is fixed at "0" and read-only, and Save
        ' starts disabled. The form is then shown and loaded with empty keys before tNewItem is
        ' started.
        frmItem4x.clearTextBox()
        frmItem4x.txtItemName.Enabled = True
        frmItem4x.txtItemName.ReadOnly = False
        frmItem4x.cbocosttype.Enabled = True
        frmItem4x.txtcost.Text = ""
        frmItem4x.txtMfgCode.Text = ""
        frmItem4x.txtonHand.Text = "0"
        frmItem4x.cboProp.Enabled = True
        frmItem4x.removeAllProp()
        frmItem4x.tsBtnSave.Enabled = False
        frmItem4x.txtonHand.ReadOnly = True
        frmItem4x.cboTaxType.SelectedValue = WELSALIXAdmin3x.varTaxType
        frmItem4x.txtTaxAmount.Text = WELSALIXAdmin3x.varTaxAmount.ToString
        frmItem4x.chkTaxEnabled.Checked = WELSALIXAdmin3x.varTaxEnabled
        frmItem4x.cboColour.SelectedIndex = -1

        frmItem4x.Show()
        frmItem4x.loaditem("", "", Nothing)

        tNewItem.Enabled = True
        tNewItem.Start()

    End Sub

End Class
