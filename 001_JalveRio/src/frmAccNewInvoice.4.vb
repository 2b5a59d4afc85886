' Manages the invoice form's detail grid and how it is saved. Lines live in the "invoice" table of
' the grid's DataSet, chosen serials in "serial" and extra options in "option"; a serial row links
' to its line through dtluuid = invdtluuid. New items enter through itemToInvoiceDtl, and grid
' edits and serial picking call calcInvDtl again. Saving checks the quantities, the header and the
' serial-controlled lines first. It then maps rows to objects with the gvInvDtl_To_* converters
' and passes them to invoice_cls in the order invoice, serials, options, writing serials and
' options only if the invoice save returned an object.
Imports DevExpress.XtraGrid.Views.Grid.ViewInfo
Imports ixlavel.BmoOnline

Partial Public Class frmAccNewInvoice
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Opens serial selection for the focused line, then recalculates the rows carrying that line's
    ''' invdtluuid so the line reflects the serials just picked.
    ''' </summary>
    Private Sub btnSearchSerial_Click(sender As Object, e As EventArgs) Handles btnSearchSerial.Click
        Dim dr As DataRow = gvinvDtl.GetFocusedDataRow()

        ' With no focused row there is nothing to pick; a notice closes itself on an 800 ms timer
        ' instead.
        If dr Is Nothing Then
            Dim msg As New frmTopMsgBox()
            msg.Timer_autooff.Interval = 800
            msg.Timer_autooff.Enabled = True
            msg.Label1.Text = "No Serial Available"
            msg.Label1.Visible = True
            msg.ShowDialog()
            Exit Sub
        End If

        Dim invdtluuid As String = dr("invdtluuid").ToString
        Dim itemuuid As String = dr("itemuuid").ToString
        Dim priceuuid As String = dr("priceuuid").ToString
        Dim item As clsInventory3x.item = inventory3x_cls.getItemViaUUID(itemuuid, priceuuid, False)
        ' The line's invdtluuid is passed along so the selected serial rows can carry it as their
        ' dtluuid.
        showSerial(item, invdtluuid)

        Dim ds As DataSet = gcinvDtl.DataSource
        Dim dt As DataTable = ds.Tables("invoice")
        ' This normally matches just the focused row, since itemToInvoiceDtl gives every new line
        ' a fresh Guid.
        Dim rows() = dt.Select("invdtluuid = '" & invdtluuid & "'")
        For Each row In rows
            calcInvDtl(row)
        Next

    End Sub

    ''' <summary>
    ''' Empties the selection fields and the invoice fields so the next opening of the form starts
    ''' blank.
    ''' </summary>
    Private Sub frmAccNewInvoice_FormClosing(sender As Object, e As FormClosingEventArgs) Handles Me.FormClosing
        selectedInvoiceuuid = ""
        selectedQuoteuuid = ""
        selectedQuoteno = ""
        selectedMemberConsignmentuuid = ""
        selectedMemberConsignmentno = ""
        selectedContactsuuid.Clear()
        clearInv()
    End Sub


    ''' <summary>
    ''' The number box is editable only while a custom number is chosen, and tsBtnSave copies its
    ''' text into the invoice only in that case.
    ''' </summary>
    Private Sub chkCustomInvNo_CheckedChanged(sender As Object, e As EventArgs) Handles chkCustomInvNo.CheckedChanged
        If chkCustomInvNo.Checked = True Then
            txtInvoiceNo.ReadOnly = False
        Else
            txtInvoiceNo.ReadOnly = True
        End If
    End Sub

    Private Sub btnBulkInvoice_Click(sender As Object, e As EventArgs) Handles btnBulkInvoice.Click
        frmAccInvSelectCust.selectedCustomeruuid_Arr = selectedContactsuuid
        frmAccInvSelectCust.ShowDialog()
    End Sub



    ''' <summary>
    ''' Only updates an invoice that already has an invoiceuuid; one without is refused with a
    ''' prompt to save it as new.
    ''' </summary>
    Private Sub tsBtnSave_Click(sender As Object, e As EventArgs) Handles tsBtnSave.Click
        ' Closing both editors commits pending cell and property edits so the checks below read
        ' the latest values.
        pgInvoice.CloseEditor()
        gvinvDtl.CloseEditor()

        Dim cnt_dtl As Integer = 0
        Dim cnt As Integer = 0
        ' Every data row must have a positive quantity. Val turns blank or non-numeric text into
        ' 0, so a quantity of "" also stops the save. cnt_dtl counts the rows that pass, to catch
        ' an empty invoice.
        For i As Integer = cnt To gvinvDtl.RowCount - 1
            Dim dr As DataRow = gvinvDtl.GetDataRow(i)
            If dr IsNot Nothing Then
                If Val(dr("quantity")) <= 0 Then
                    Dim msg As New frmTopMsgBox()
                    msg.showMsg("Invalid quantity inserted or an item is out of stock.", True, "Ok", True, "", False, "", False, 1300, False, True)
                    Exit Sub
                End If
                cnt_dtl += 1
            End If
        Next

        If cnt_dtl = 0 Then
            Dim msg As New frmTopMsgBox()
            msg.showMsg("Invoice detail is empty.", True, "Ok", True, "", False, "", False, 1300, False, True)
            Exit Sub
        End If


        ' The property grid edits this object directly, so header changes made there are already
        ' on oldinv.
        Dim oldinv As clsInvoice.invoice = pgInvoice.SelectedObject

        If oldinv.invoiceuuid = "" Then
            clsTopMostMessageBox.Show("", "Please save as a new invoice.", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Exit Sub
        End If
        If chkCustomInvNo.Checked = True Then
            oldinv.invoiceno = txtInvoiceNo.Text
        End If
        ' The quote number is read again from the database by quoteuuid instead of being taken
        ' from the form.
        If oldinv.quoteuuid IsNot Nothing AndAlso oldinv.quoteuuid <> "" Then
            Dim qttn_cls As New ixlavel.clsQuotation(WELSALIX3x, db_conn)
            oldinv.quoteno = qttn_cls.getQuotationNo(oldinv.quoteuuid)
        End If
        oldinv.member_consignmentuuid = ""
        oldinv.invoicedate = dtpInvoiceDate.Value
        ' The chosen customer's uuid is kept in the text box Tag; a Tag of Nothing also compares
        ' equal to "" in VB, so both stop the save.
        oldinv.customeruuid = txtCustomer.Tag
        If oldinv.customeruuid = "" Then
            clsTopMostMessageBox.Show("", "Please choose a contact.", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Exit Sub
        End If
        oldinv.shippingmethod = 0
        oldinv.salesperson = employee3x_cls.getAdminID(oldinv.salespersonuuid)
        oldinv.totalamount = Val(txtInvoiceNett.Text)
        ' Val reads "." as the decimal separator whatever the locale and returns 0 for text it
        ' cannot parse.
        Dim rate As Double = Val(txtRate.Text)
        oldinv.totalamount = Val(txtInvoiceNett.Text)
        oldinv.currency_rate = rate
        oldinv.currencyuuid = cboCurrency.SelectedValue
        oldinv.custaddruuid = btnCustAddress.Tag
        oldinv.insertby = WELSALIX3x.currentAdminID
        oldinv.updateby = WELSALIX3x.currentAdminID

        ' The rounding flag is stored as the string "0" or "1", not as a Boolean.
        oldinv.rounding_enable = "0"
        If chkRoundingEnabled.Checked Then
            oldinv.rounding_enable = "1"
        End If
        oldinv.rounding_value = Val(txtRounding.Text)

        Dim ds As DataSet = gcinvDtl.DataSource
        Dim dt As DataTable = ds.Tables("invoice")
        ' The array has one slot per table row, deleted rows included, and orderno takes the row's
        ' table index, so slot and order number both follow row position.
        Dim invdtls(dt.Rows.Count - 1) As clsInvoice.invDtl
        For i As Integer = 0 To dt.Rows.Count - 1
            Dim dr As DataRow = dt.Rows(i)

            If dr.RowState <> DataRowState.Deleted Then
                Dim invdtl As clsInvoice.invDtl = gvInvDtl_To_INVDTL(dr)
                invdtl.orderno = i
                invdtls(i) = invdtl

                ' serialuuid is a comma-joined list or empty, so a length under 20 counts as no
                ' serial chosen for a serial-controlled line.
                If invdtl.serialCtrl = 1 And invdtl.serialuuid.Length < 20 Then
                    clsTopMostMessageBox.Show("", "Please select at least 1 serial for serial controlled item.", MessageBoxButtons.OK, MessageBoxIcon.Error)
                    Exit Sub
                End If
            End If
        Next

        ' Serials and options are saved only when saveInvoice returns an invoice object.
        Dim newinv As clsInvoice.invoice = invoice_cls.saveInvoice(oldinv, invdtls, False)
        If newinv IsNot Nothing Then
            Dim serials As DataTable = ds.Tables("serial")
            ' The whole serial table is converted by index; slots for deleted rows stay Nothing.
            Dim SN(serials.Rows.Count - 1) As clsInventory3x.inventory_barcode
            For i As Integer = 0 To serials.Rows.Count - 1
                Dim dr As DataRow = serials.Rows(i)

                If dr.RowState <> DataRowState.Deleted Then
                    Dim serial As clsInventory3x.inventory_barcode = gvInvDtl_To_serial(dr)
                    SN(i) = serial
                End If
            Next
            invoice_cls.saveSerial(SN)
            Dim options As DataTable = ds.Tables("option")
            ' Options follow the same pattern as serials, one slot per table row.
            Dim OPS(options.Rows.Count - 1) As clsInvoice.doc_option
            For i As Integer = 0 To options.Rows.Count - 1
                Dim dr As DataRow = options.Rows(i)

                If dr.RowState <> DataRowState.Deleted Then
                    Dim option1 As clsInvoice.doc_option = gvInvDtl_To_option(dr)
                    OPS(i) = option1
                End If
            Next

            invoice_cls.saveOption(OPS)
        End If
        Call clsTopMostMessageBox.Show("", "Invoice updated.", MessageBoxButtons.OK, MessageBoxIcon.Information)
 
    End Sub

    ''' <summary>
    ''' selected_invoice is replaced by a blank object with an empty uuid, so the check below passes
    ''' and clearInv runs on every clear.
    ''' </summary>
    Private Sub tsBtnClear_Click(sender As Object, e As EventArgs) Handles tsBtnClear.Click
        selected_invoice = New clsInvoice.invoice
        selected_invoice.invoiceuuid = ""
        selectedInvoiceuuid = ""
        selectedQuoteuuid = ""
        selectedQuoteno = ""
        selectedContactsuuid.Clear()
        If selected_invoice.invoiceuuid = "" Then
            clearInv()
        End If
    End Sub

    ''' <summary>
    ''' Any committed cell edit recalculates through the parameterless calcInvDtl, unlike the
    ''' per-row calls elsewhere in this class.
    ''' </summary>
    Private Sub gvinvDtl_CellValueChanged(sender As Object, e As DevExpress.XtraGrid.Views.Base.CellValueChangedEventArgs) Handles gvinvDtl.CellValueChanged
        calcInvDtl()
    End Sub
    ''' <summary>
    ''' Runs before the edit is committed, so oldQuantity holds the previous quantity when
    ''' CellValueChanged fires.
    ''' </summary>
    Private Sub gvinvDtl_CellValueChanging(sender As Object, e As DevExpress.XtraGrid.Views.Base.CellValueChangedEventArgs) Handles gvinvDtl.CellValueChanging
        Dim dr As DataRow = gvinvDtl.GetDataRow(gvinvDtl.FocusedRowHandle)
        If dr Is Nothing Then Exit Sub

        oldQuantity = Val(dr("quantity").ToString)
    End Sub

    ''' <summary>
    ''' Column moves are saved to the layout store except while filling is set, so layout changes
    ''' made during loading are not stored.
    ''' </summary>
    Private Sub gvinvDtl_ColumnPositionChanged(sender As Object, e As EventArgs) Handles gvinvDtl.ColumnPositionChanged
        If filling Then Exit Sub
        Dim cl As New clsLayoutSetting(SettingLoc)
        cl.saveLayout(gvinvDtl, CStr(7))
    End Sub

    ''' <summary>
    ''' Width changes are saved in the same way and under the same layout key as column moves.
    ''' </summary>
    Private Sub gvinvDtl_ColumnWidthChanged(sender As Object, e As DevExpress.XtraGrid.Views.Base.ColumnEventArgs) Handles gvinvDtl.ColumnWidthChanged
        If filling Then Exit Sub
        Dim cl As New clsLayoutSetting(SettingLoc)
        cl.saveLayout(gvinvDtl, CStr(7))
    End Sub

    ''' <summary>
    ''' Data row handles start at 0 while group and special rows use negative handles, so only data
    ''' rows get a 1-based number, e.g. handle 0 shows 1.
    ''' </summary>
    Private Sub gvinvDtl_CustomDrawRowIndicator(sender As Object, e As DevExpress.XtraGrid.Views.Grid.RowIndicatorCustomDrawEventArgs) Handles gvinvDtl.CustomDrawRowIndicator
        If e.RowHandle > -1 Then
            e.Info.DisplayText = e.RowHandle + 1
        End If
    End Sub
    ''' <summary>
    ''' Maps one serial row; dtluuid is the invdtluuid of the invoice line the serial belongs to.
    ''' </summary>
    Private Function gvInvDtl_To_serial(dr As DataRow) As clsInventory3x.inventory_barcode
        Dim serial As New clsInventory3x.inventory_barcode
        serial.serial = dr("serial").ToString
        serial.serialuuid = dr("serialuuid").ToString
        serial.dtluuid = dr("dtluuid").ToString
        Return serial
    End Function

    ''' <summary>
    ''' Each option row is stamped with the current company id rather than a value from the row.
    ''' </summary>
    Private Function gvInvDtl_To_option(dr As DataRow) As clsInvoice.doc_option
        Dim ops As New clsInvoice.doc_option
        ops.doc_op_uuid = dr("doc_op_uuid")
        ops.companyid = WELSALIX3x.companyid
        ops.docuuid = dr("docuuid")
        ops.itemgroupuuid = dr("itemgroupuuid").ToString
        ops.option_name = dr("option_name").ToString
        ops.option_price = dr("option_price").ToString

        Return ops
    End Function
   
    ''' <summary>
    ''' Builds a line object from an invoice row. Columns read through Val or ToString tolerate
    ''' empty or DBNull values, while those assigned directly need a value of a compatible type.
    ''' insertby comes from the current admin, not from the row.
    ''' </summary>
    Private Function gvInvDtl_To_INVDTL(dr As DataRow) As clsInvoice.invDtl
        Dim invdtl As New clsInvoice.invDtl

        invdtl.invoiceuuid = dr("invoiceuuid")
        invdtl.invoiceno = dr("invoiceno")
        invdtl.orderno = dr("orderno")
        invdtl.itemdesc = dr("itemdesc")
        invdtl.remark = dr("remark")
        invdtl.itemid = Val(dr("itemid").ToString)
        invdtl.itemuuid = dr("itemuuid")
        invdtl.priceuuid = dr("priceuuid")
        invdtl.unituuid = dr("unituuid")
        invdtl.serial_id = dr("serial_id")
        invdtl.locid = Val(dr("locid").ToString)
        invdtl.locuuid = dr("locuuid").ToString
        invdtl.quantity = dr("quantity")
        invdtl.qtyunit = Val(dr("qtyunit").ToString)
        invdtl.price = dr("price")
        invdtl.priceunit = Val(dr("priceunit").ToString)
        invdtl.discount = dr("discount")
        invdtl.discount1 = dr("discount1")
        invdtl.discount2 = dr("discount2")
        invdtl.discounttype = dr("discounttype").ToString
        invdtl.up_net = dr("up_net")
        invdtl.cost = dr("cost")
        invdtl.qtyprice = Val(dr("qtyprice").ToString)
        invdtl.glacc = dr("glacc").ToString
        invdtl.balanceuuid = dr("balanceuuid")

        invdtl.insertby = Val(WELSALIXAdmin3x.getAdminID)
        invdtl.invoice_title = dr("invoice_title").ToString
        invdtl.headerid = Val(dr("headerid").ToString)
        invdtl.refuuid = dr("refuuid")
        invdtl.refid = Val(dr("refid").ToString)
        invdtl.dono = dr("dono").ToString
        invdtl.douuid = dr("douuid").ToString
        invdtl.invoicedetail_parentid = Val(dr("invoicedetail_parentid").ToString)
        invdtl.invdtluuid = dr("invdtluuid").ToString
        invdtl.invoicedetail_parentuuid = dr("invoicedetail_parentuuid").ToString

        invdtl.recurref = dr("recurref").ToString
        invdtl.itemcost = Val(dr("itemcost").ToString)
        invdtl.itemcode = dr("itemcode").ToString
        invdtl.tax_code = dr("tax_code").ToString
        invdtl.tax_amount = dr("tax_amount").ToString
        invdtl.tax_value = dr("tax_value").ToString
        invdtl.tax_adjust = dr("tax_adjust").ToString
        invdtl.tax_type = dr("tax_type").ToString
        invdtl.tax_gluuid = dr("tax_gluuid").ToString
        invdtl.remark = dr("remark").ToString
        invdtl.subtotal = Val(dr("subtotal").ToString)
        invdtl.serialCtrl = dr("serial_ctrl").ToString
        invdtl.serialuuid = ""
        ' For a serial-controlled line, the serial uuids whose dtluuid matches this line are
        ' joined with commas, e.g. serials A and B give "A,B". tsBtnSave checks the length of this
        ' string.
        If invdtl.serialCtrl = 1 Then
            Dim ds As DataSet = gcinvDtl.DataSource
            Dim dt As DataTable = ds.Tables("serial")
            Dim rows() = dt.Select("dtluuid = '" & invdtl.invdtluuid & "'")
            Dim SN(dt.Rows.Count - 1) As clsInventory3x.inventory_barcode
            For Each row In rows
                If row.RowState <> DataRowState.Deleted Then
                    Dim serial As clsInventory3x.inventory_barcode = gvInvDtl_To_serial(row)
                    If invdtl.serialuuid = "" Then
                        invdtl.serialuuid = serial.serialuuid
                    Else
                        invdtl.serialuuid &= "," & serial.serialuuid
                    End If
                End If
            Next

        End If

        Return invdtl
    End Function
    ''' <summary>
    ''' Adds an item as a new invoice row and returns the row's fresh Guid, which later serial rows
    ''' use to refer to the line.
    ''' </summary>
    Private Function itemToInvoiceDtl(i As clsInventory3x.item) As String
        ' Layout is suspended while the row is filled, added and recalculated, then resumed.
        gcinvDtl.SuspendLayout()


        Dim ds As DataSet = gcinvDtl.DataSource
        Dim dt As DataTable = ds.Tables("invoice")
        Dim dr As DataRow = dt.NewRow


        ' A new Guid per line keeps invdtluuid unique in the table, which the serial lookup and
        ' btnSearchSerial_Click rely on.
        Dim invdtluuid As String = System.Guid.NewGuid.ToString
        ' A new line has empty invoice and reference links.
        dr("invoiceuuid") = ""
        dr("invoiceno") = ""
        dr("orderno") = 0
        dr("itemdesc") = i.desc
        dr("remark") = ""
        dr("itemid") = 0
        dr("itemuuid") = i.itemuuid
        dr("priceuuid") = i.priceuuid
        dr("unituuid") = i.unituuid
        dr("serial_id") = 0
        dr("locid") = 0
        dr("locuuid") = i.locuuid
        dr("quantity") = i.qty
        dr("qtyunit") = 1
        dr("price") = i.price
        dr("priceunit") = 0
        dr("discount") = i.discount
        dr("discount1") = i.discount1
        dr("discount2") = i.discount2
        dr("discounttype") = i.discounttype
        dr("up_net") = i.up_net
        dr("cost") = i.cost
        ' qtyprice starts equal to the unit price.
        dr("qtyprice") = i.price
        dr("glaccuuid") = i.salesgl
        dr("GLacc") = i.GLacc
        dr("balanceuuid") = ""

        dr("insertby") = Val(WELSALIXAdmin3x.getAdminID)

        dr("invoice_title") = ""
        dr("headerid") = 0
        dr("refuuid") = ""
        dr("refid") = 0
        dr("dono") = ""
        dr("douuid") = ""
        dr("invoicedetail_parentid") = 0
        dr("invdtluuid") = invdtluuid
        dr("invoicedetail_parentuuid") = ""

        dr("recurref") = ""
        dr("itemcost") = i.cost
        dr("itemcode") = i.name
        dr("tax_code") = i.tax_code
        dr("tax_amount") = i.tax_amount
        dr("tax_value") = 0
        dr("tax_adjust") = 0
        dr("tax_type") = i.tax_type
        dr("tax_gluuid") = i.tax_gluuid
        dr("comname") = ""
        dr("remark") = ""
        dr("hidden_remark") = ""
        dr("totalamount") = 0
        dr("paidamount") = 0
        dr("regno") = ""
        dr("model") = ""
        dr("color") = ""
        dr("quoteno") = ""
        dr("serial_ctrl") = i.serialctrl

        ' The row is added before calcInvDtl, so the calculation works on a row already in the
        ' table.
        dt.Rows.Add(dr)
        calcInvDtl(dr)

        gcinvDtl.ResumeLayout()
        Return invdtluuid
    End Function
End Class
