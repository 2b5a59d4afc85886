' Builds, saves, reloads and prints credit notes in a Windows form. The user picks a customer and
' an item; the item lands in the entry text boxes, btnEnter_Click pushes it into dgwCNdtl, and
' reNumber recomputes row numbers, per-row tax and the grand total. tsBtnSave_Click reads the
' header controls and every grid row into creditmemo and creditNoteDtl values and hands them to
' cn_cls.saveCN_old. It then clears the form and reloads the note from storage by the returned
' uuid. Tax travels as text whose suffix (" %", " % incl", " incl") tells reCalc and reNumber how
' to compute it, and isUpdate lets the update button reuse the save path.
Imports ixlavel

Public Class frmCreditNote
    Private customeruuid As String = ""
    Private populatingEmployee As Boolean = False
    ''' <summary>
    ''' Last item loaded by populateItemDetailtextbox; btnEnter_Click takes the item uuid for the
    ''' new line from here.
    ''' </summary>
    Private selected_item As clsInventory3x.item
    Private cn_cls As clsCreditNote = New clsCreditNote
    ''' <summary>
    ''' Header of the note being shown; the save starts from this value, so header fields the save
    ''' does not set keep their loaded values.
    ''' </summary>
    Private selected_cn As creditmemo
    Private selected_cn_cndtl() As creditNoteDtl
    ''' <summary>
    ''' Working detail record that btnEnter_Click fills field by field from the entry controls
    ''' before its values go into the grid.
    ''' </summary>
    Private selected_cndtl As creditNoteDtl
    ''' <summary>
    ''' Set before the form is shown: a non-empty value makes Load open that stored note, an empty
    ''' one starts a new note. After a save it holds the saved note's uuid, which printing uses.
    ''' </summary>
    Public selectedCNuuid As String
    ''' <summary>
    ''' Used only to turn an item's sales GL uuid into the account code and description shown in
    ''' txtAccCode.
    ''' </summary>
    Dim bk As BookKeeping = New BookKeeping(db_conn, WELSALIX3x)
    ''' <summary>
    ''' True only while tsBtnUpdate_Click runs the save, telling it to skip its own password prompt
    ''' and keep the loaded note's uuid and number.
    ''' </summary>
    Private isUpdate As Boolean = False


    ''' <summary>
    ''' Opens the customer search dialog. For a chosen customer it keeps the customer uuid in
    ''' txtCustomerName.Tag, fills the attention box and binds that customer's POS transactions to
    ''' the reference combo.
    ''' </summary>
    Private Sub btnSearchCustomer_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSearchCustomer.Click
        frmSearchCustomer3x.sourceForm = "frmCreditNote"
        frmSearchCustomer3x.customeruuid = ""
        frmSearchCustomer3x.ShowDialog()
        Dim focusRW As DataRowView = frmSearchCustomer3x.focusRW
        If Not focusRW Is Nothing Then
            txtCustomerName.Tag = focusRW.Item("customeruuid")

            txtAttn.Text = focusRW.Item("contact_person")

            Dim dt As New DataTable
            ' Single quotes in the uuid are doubled, as SQL string literals require, and the
            ' transactions come back ordered by number.
            Dim sql As String = "Select p.transno as transno, p.posuuid as posuuid From pos p where customeruuid = '" & Convert.ToString(focusRW.Item("customeruuid")).Replace("'", "''") & "' order by p.transno "
            Dim da As SqlClient.SqlDataAdapter = getAdp(sql)
            da.Fill(dt)
            cboReference.DataSource = dt
            cboReference.DisplayMember = "transno"
            cboReference.ValueMember = "posuuid"
            ' After binding, these three assignments leave no transaction preselected, so the
            ' reference stays empty until the user picks one.
            cboReference.SelectedIndex = -1
            cboReference.AutoCompleteSource = AutoCompleteSource.ListItems
            cboReference.SelectedValue = ""
            cboReference.Text = ""
        End If

        If txtCustomerName.Tag <> "" Then
            'txtCustomerName contains customeruuid stored in frmSearchCustomer

        End If
    End Sub
    Private Sub frmCreditNote_FormClosed(sender As Object, e As FormClosedEventArgs) Handles Me.FormClosed
        Me.Dispose()
    End Sub

    ''' <summary>
    ''' Applies the admin TopMost setting and lays out the grid. It then either loads a stored note
    ''' (header, lines, totals) or shows a proposed new number.
    ''' </summary>
    Private Sub frmCreditNote_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Me.TopMost = WELSALIXAdmin3x.varTopMost

        ' Grid columns must exist before loadCreditNoteDtl adds rows and before reNumber looks
        ' cells up by column name.
        cn_cls.layoutCNDtl(dgwCNdtl)
        If selectedCNuuid <> "" Then
            selected_cn = cn_cls.getCN(selectedCNuuid)
            loadCreditNote()
            selected_cn_cndtl = cn_cls.getCNdtl(selected_cn.cnuuid)
            loadCreditNoteDtl()
            reNumber()
        Else
            If selected_cn Is Nothing Then
                ' This number is only displayed; a new save asks cn_cls for a number again.
                Dim new_cn_no As String = cn_cls.getnewCreditNoteNo(False)
                txtCNno.Text = new_cn_no
            End If

        End If
    End Sub

    ''' <summary>
    ''' Turns each stored detail into a grid row, filled by position in column order. The GL column
    ''' is left empty, No and Debit are "0" until reNumber runs, and Credit is uprice times qty,
    ''' e.g. 3 at 2.50 gives 7.5. Rows are appended to whatever the grid holds; the save path clears
    ''' the grid before calling this.
    ''' </summary>
    Public Sub loadCreditNoteDtl()
        If selectedCNuuid <> "" Then
            selected_cn_cndtl = cn_cls.getCNdtl(selectedCNuuid)
            For Each item As creditNoteDtl In selected_cn_cndtl

                Dim s() As String = {item.cn.creditmemodetailuuid, "", item.cn.refdtluuid, _
                                     item.cn.itemuuid, item.cn.unituuid, _
                                     "0", item.cn.itemcode, item.cn.description, _
                                     item.cn.refno, item.cn.refdtluuid, item.cn.itemqty, item.cn.uprice, "0", item.cn.uprice * item.cn.itemqty, item.cn.tax}

                dgwCNdtl.Rows.Add(s)
            Next
        End If
    End Sub


    ''' <summary>
    ''' Copies the stored header into the controls. The customer name is looked up only when a
    ''' customer uuid exists, refund 1 ticks the box and any other value clears it, and the
    ''' reference is chosen by value among the rows the combo is bound to.
    ''' </summary>
    Public Sub loadCreditNote()
        If selectedCNuuid <> "" Then
            txtCNno.Text = selected_cn.cnno
            txtCustomerName.Tag = selected_cn.customeruuid

            If selected_cn.customeruuid <> "" Then
                txtCustomerName.Text = contact_dll.getComName(selected_cn.customeruuid)
            End If
            txtCNno.Text = selected_cn.cnno

            dtpcndate.Value = selected_cn.cndate
            txtGrandTotal.Text = selected_cn.totalamount.ToString
            txtCNType.Text = selected_cn.cntype
            txtAttn.Text = selected_cn.attn
            txtDescription.Text = selected_cn.note
            If selected_cn.refund = 1 Then
                chkRefund.Checked = True
            Else
                chkRefund.Checked = False
            End If
            cboReference.SelectedValue = selected_cn.refdtluuid
        End If
    End Sub

    ''' <summary>
    ''' With text typed, counts the matching items and, when there is at least one, opens the item
    ''' list filtered by that text. With no text, it opens the full list. An item is loaded only
    ''' when the dialog returns a non-empty uuid.
    ''' </summary>
    Private Sub btnItemCode_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnItemCode.Click
        If txtItemCode.Text <> "" Then
            Dim item_count As Integer = inventory3x_cls.getItemCount(txtItemCode.Text)
            If item_count >= 1 Then
                frmItemList3x.search_itemcode = txtItemCode.Text
                frmItemList3x.ShowDialog()
                Dim selectedItemUUid As String = frmItemList3x.selectedItemuuid
                Dim selectedItemCode As String = frmItemList3x.selectedItemcode
                Dim selectedItemPriceUUid As String = frmItemList3x.selectedItemPriceuuid
                If selectedItemUUid <> "" Then
                    Dim item As clsInventory3x.item = inventory3x_cls.getItemViaUUID(selectedItemUUid, selectedItemPriceUUid, True)
                    populateItemDetailtextbox(item)
                End If
            Else
                If item_count = 1 Then
                    Dim itemUUid As String = inventory3x_cls.getItemUUIDviaItemCode(txtItemCode.Text)
                    Dim priceUUid As String = inventory3x_cls.getSelllingPriceUUID(itemUUid)
                    Dim item As clsInventory3x.item = inventory3x_cls.getItemViaUUID(itemUUid, priceUUid, True)
                    populateItemDetailtextbox(item)
                End If
            End If
        Else
            frmItemList3x.ShowDialog()
            Dim selectedItemUUid As String = frmItemList3x.selectedItemuuid
            Dim selectedItemCode As String = frmItemList3x.selectedItemcode
            Dim selectedItemPriceUUid As String = frmItemList3x.selectedItemPriceuuid

            If selectedItemUUid <> "" Then
                Dim item As clsInventory3x.item = inventory3x_cls.getItemViaUUID(selectedItemUUid, selectedItemPriceUUid, True)
                populateItemDetailtextbox(item)
            End If
        End If
    End Sub

    ''' <summary>
    ''' Fills the entry boxes from an item, defaulting quantity to 1 and showing the sales GL
    ''' account as code-description with its uuid kept in the Tag for btnEnter_Click.
    ''' </summary>
    Public Sub populateItemDetailtextbox(ByVal item As clsInventory3x.item)
        selected_item = item

        If item.salesgl <> "" Then
            Dim glacc As BookKeeping.glacc = bk.getGLAccViaUUID(item.salesgl)
            txtAccCode.Text = glacc.GLacc & "-" & glacc.accdesc
            txtAccCode.Tag = item.salesgl

        End If


        txtItemCode.Text = item.name
        txtMfgCode.Text = item.mfgcode
        ' Setting the quantity fires txtQty_TextChanged, which runs reCalc with the previous tax
        ' text. The reCalc at the end of this method repeats the work with the new tax.
        txtQty.Text = "1"
        txtDesc.Text = item.desc
        txtUnit.Text = item.unitName
        txtUnitPrice.Text = item.price
        Dim nett As Double = Val(txtUnitPrice.Text) * Val(txtQty.Text)
        ' A discount of 10 on a 200 line gives 190 when the type is Amount and 180 when it is
        ' Percentage; other types leave the value unchanged.
        If item.discount > 0 Then
            If item.discounttype = "Amount" Then
                nett = nett - item.discount
            ElseIf item.discounttype = "Percentage" Then
                nett = nett - (nett * item.discount / 100)
            End If
        End If
        Dim strAdditionalInfo As String = ""
        Dim tax As Decimal = 0
        Dim s_tax As String = "0"
        Dim bln_tax As Boolean = False
        ' strAdditionalInfo and bln_tax are read after the call as the tax mode and whether the
        ' item is taxed.
        tax = inventory3x_cls.getItemTax(item.itemuuid, strAdditionalInfo, bln_tax)

        ' The mode is encoded as a suffix on the rate: 6 becomes "6 %", "6 % incl" for either
        ' inclusive-percent spelling, "6 incl" or plain "6". An untaxed item keeps "0".
        If bln_tax Then
            If strAdditionalInfo = "Percentage" Then
                s_tax = tax & " %"
            ElseIf strAdditionalInfo = "Inclusive Percentage" Then
                s_tax = tax & " % incl"
            ElseIf strAdditionalInfo = "Inclusive Percent" Then
                s_tax = tax & " % incl"
            ElseIf strAdditionalInfo = "Inclusive Amount" Then
                s_tax = tax & " incl"
            Else
                s_tax = tax.ToString
            End If

        End If

        txtItemDtlTax.Text = s_tax

        txtItemNett.Text = nett
        reCalc()
    End Sub

    ''' <summary>
    ''' Computes the line's nett as price times quantity and its tax from the tax text. The checks
    ''' run most specific first because " % incl" also contains " incl" and " %". Val reads the
    ''' leading number and stops at the space. Inclusive 6% on 106 gives 106 - 106/1.06 = 6.00;
    ''' exclusive 6% on 100 gives 6.00.
    ''' </summary>
    Public Sub reCalc()
        Dim unit_price As Double = Val(txtUnitPrice.Text)
        Dim nett_price As Double = unit_price * Val(txtQty.Text)
        txtItemNett.Text = nett_price.ToString("0.00")
        Dim tax_value As Double = 0
        If txtItemDtlTax.Text.Contains(" % incl") Then
            Dim rate As Double = Val(txtItemDtlTax.Text.Replace(" % incl", ""))
            tax_value = nett_price - (nett_price / (1 + (rate / 100)))
        ElseIf txtItemDtlTax.Text.Contains(" incl") Then
            tax_value = Val(txtItemDtlTax.Text.Replace(" incl", ""))
        ElseIf txtItemDtlTax.Text.Contains(" %") Then
            Dim rate As Double = Val(txtItemDtlTax.Text.Replace(" %", ""))
            tax_value = nett_price * (rate / 100)
        Else
            tax_value = Val(txtItemDtlTax.Text)
        End If
        txttaxamt.Text = tax_value.ToString("0.00")
    End Sub

    ''' <summary>
    ''' Copies the entry controls into both the credit note detail and the GL entry of
    ''' selected_cndtl. The button caption then decides whether a new row is appended or the current
    ''' row's cells are overwritten.
    ''' </summary>
    Private Sub btnEnter_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnInsert.Click
        If selected_cndtl.cn.cnuuid = Nothing Then
            selected_cndtl.cn.cnuuid = ""
        End If
        selected_cndtl.cn.itemuuid = selected_item.itemuuid
        selected_cndtl.cn.itemqty = Val(txtQty.Text)
        selected_cndtl.cn.tax = txtItemDtlTax.Text
        selected_cndtl.cn.companyid = WELSALIX3x.companyid
        selected_cndtl.cn.datecreation = Now
        selected_cndtl.cn.insertby = WELSALIX3x.currentAdminID
        selected_cndtl.cn.itemcode = txtItemCode.Text
        selected_cndtl.cn.locuuid = WELSALIX3x.locuuid
        selected_cndtl.cn.description = txtDesc.Text
        selected_cndtl.cn.uprice = Val(txtUnitPrice.Text)
        selected_cndtl.cn.refno = cboReference.Text
        ' SelectedValue is Nothing when no reference is picked; ToString then throws and the
        ' reference uuid falls back to "".
        Try
            selected_cndtl.cn.refdtluuid = cboReference.SelectedValue.ToString
        Catch ex As Exception
            selected_cndtl.cn.refdtluuid = ""
        End Try

        ' If the Tag cannot be read, glaccuuid keeps whatever value selected_cndtl already held.
        Try
            selected_cndtl.gled.glaccuuid = txtAccCode.Tag.ToString
        Catch ex As Exception

        End Try

        selected_cndtl.gled.itemuuid = selected_item.itemuuid
        selected_cndtl.gled.description = txtDesc.Text
        selected_cndtl.gled.qty = Val(txtQty.Text)
        selected_cndtl.gled.uprice = Val(txtUnitPrice.Text)
        selected_cndtl.gled.refno = cboReference.Text
        Try
            selected_cndtl.gled.refuuid = cboReference.SelectedValue.ToString
        Catch ex As Exception
            selected_cndtl.gled.refuuid = ""
        End Try
        If btnInsert.Text = "Insert" Then
            selected_cndtl.cn.cnuuid = ""
            Dim s() As String = {selected_cndtl.cn.creditmemodetailuuid, selected_cndtl.gled.glaccuuid, _
                                      selected_cndtl.cn.refdtluuid, _
                                        selected_cndtl.cn.itemuuid, selected_cndtl.cn.unituuid, _
                                        "0", selected_cndtl.cn.itemcode, selected_cndtl.cn.description, _
                                        selected_cndtl.cn.refno, selected_cndtl.cn.refdtluuid, selected_cndtl.cn.itemqty, selected_cndtl.cn.uprice, "0", _
                                         selected_cndtl.cn.uprice * selected_cndtl.cn.itemqty, selected_cndtl.cn.tax}

            dgwCNdtl.Rows.Add(s)
            ' Selects the newly added last row and scrolls it into view.
            Dim row_index As Integer = dgwCNdtl.Rows.Count - 1
            dgwCNdtl.ClearSelection()
            dgwCNdtl.Rows.Item(row_index).Selected = True
            dgwCNdtl.FirstDisplayedScrollingRowIndex = row_index
        ElseIf btnInsert.Text = "Update" Then
            dgwCNdtl("creditmemodetailuuid", dgwCNdtl.CurrentRow.Index).Value = selected_cndtl.cn.creditmemodetailuuid
            dgwCNdtl("glaccuuid", dgwCNdtl.CurrentRow.Index).Value = selected_cndtl.gled.glaccuuid
            dgwCNdtl("refuuuid", dgwCNdtl.CurrentRow.Index).Value = selected_cndtl.gled.refuuid
            dgwCNdtl("itemuuid", dgwCNdtl.CurrentRow.Index).Value = selected_cndtl.gled.itemuuid
            dgwCNdtl("unituuid", dgwCNdtl.CurrentRow.Index).Value = selected_cndtl.cn.unituuid
            dgwCNdtl("No", dgwCNdtl.CurrentRow.Index).Value = "0"
            dgwCNdtl("Item", dgwCNdtl.CurrentRow.Index).Value = selected_cndtl.cn.itemcode
            dgwCNdtl("Desc", dgwCNdtl.CurrentRow.Index).Value = selected_cndtl.gled.description
            dgwCNdtl("Ref", dgwCNdtl.CurrentRow.Index).Value = selected_cndtl.gled.refno
            dgwCNdtl("Refuuid", dgwCNdtl.CurrentRow.Index).Value = selected_cndtl.gled.refuuid
            dgwCNdtl("Qty", dgwCNdtl.CurrentRow.Index).Value = selected_cndtl.cn.itemqty
            dgwCNdtl("Debit", dgwCNdtl.CurrentRow.Index).Value = "0"
            dgwCNdtl("Credit", dgwCNdtl.CurrentRow.Index).Value = "0"
            dgwCNdtl("tax", dgwCNdtl.CurrentRow.Index).Value = selected_cndtl.cn.tax

        End If

        ' The clear empties the entry boxes and txtGrandTotal and resets the caption to Insert.
        ' reNumber must follow to restore the total.
        btnClear.PerformClick()
        reNumber()
    End Sub

    ''' <summary>
    ''' Walks every row, giving rows not marked "-" their 1-based position as their number. It sums
    ''' Credit, computes each row's tax by the same suffix rules as reCalc into the "tax value"
    ''' column, and adds only non-inclusive tax to the total, since inclusive tax already sits in
    ''' Credit. Credit 100 at "6 %" plus 53 at "6 % incl" gives taxes 6.00 and 3.00 and a total of
    ''' 159.00.
    ''' </summary>
    Private Sub reNumber()
        Dim index As Integer = 1
        Dim rowcount As Integer = -1
        Dim gtotal_amt As Double = 0
        For index = 0 To dgwCNdtl.Rows.Count - 1
            If dgwCNdtl("No", index).Value <> "-" Then
                dgwCNdtl("No", index).Value = (index + 1).ToString
                rowcount = rowcount + 1
            End If
            ' A Credit value that cannot be added as a number is left out of the total.
            Try
                gtotal_amt = gtotal_amt + dgwCNdtl("Credit", index).Value
            Catch ex As Exception

            End Try

            Dim nett_amt As Double = Val(dgwCNdtl("Credit", index).Value)
            Dim tax_value As Double = 0
            Dim tax_rate As String = ""
            ' A tax cell with no value leaves the rate as "", which Val reads as 0.
            Try
                tax_rate = dgwCNdtl("tax", index).Value.ToString
            Catch ex As Exception

            End Try

            If tax_rate.Contains(" % incl") Then
                Dim rate As Double = Val(tax_rate.Replace(" % incl", ""))
                tax_value = nett_amt - (nett_amt / (1 + (rate / 100)))
            ElseIf tax_rate.Contains(" incl") Then
                tax_value = Val(tax_rate.Replace(" incl", ""))
            ElseIf tax_rate.Contains(" %") Then
                Dim rate As Double = Val(tax_rate.Replace(" %", ""))
                tax_value = nett_amt * (rate / 100)
            Else
                tax_value = Val(tax_rate)
            End If

            dgwCNdtl("tax value", index).Value = tax_value.ToString("0.00")
            ' "incl" matches both inclusive forms, so only exclusive or plain tax amounts raise
            ' the total.
            If Not tax_rate.Contains("incl") Then
                gtotal_amt = gtotal_amt + tax_value
            End If
        Next
        txtGrandTotal.Text = gtotal_amt.ToString("0.00")

    End Sub

    ''' <summary>
    ''' Keeps the line's nett and tax amounts current as the quantity is typed.
    ''' </summary>
    Private Sub txtQty_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtQty.TextChanged
        reCalc()
    End Sub

    ''' <summary>
    ''' Stops when the online account flag is expired. For a new note it asks for the void-receipt
    ''' permission; the update path has already asked. It then builds the header and one detail per
    ''' grid row, saves them and reloads the result from storage.
    ''' </summary>
    Private Sub tsBtnSave_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tsBtnSave.Click
        If expired Then
            MsgBox("Your online account may be expired")
            Exit Sub
        End If
        If Not isUpdate Then
            frmPassword3x.permission_to_verify = WELSALIX3x.perm_Void_Receipt
            frmPassword3x.ShowDialog()
            If Not frmPassword3x.permission_authenticated Then
                Exit Sub
            End If
        End If

        Dim cn As creditmemo = selected_cn
        ' A new note gets a blank uuid so the save creates a record, and a fresh number is
        ' requested.
        If Not isUpdate Then
            cn.cnuuid = ""
            cn.cnno = cn_cls.getnewCreditNoteNo(False)
        End If

        If chkCustomCNNo.Checked Then
            cn.cnno = txtCNno.Text
        End If
        cn.customeruuid = txtCustomerName.Tag
        cn.companyid = WELSALIX3x.companyid
        cn.branchuuid = WELSALIX3x.currentBranchUUID
        cn.cnno = txtCNno.Text
        cn.cndate = dtpcndate.Value
        cn.totalamount = Val(txtGrandTotal.Text)
        cn.cntype = txtCNType.Text
        cn.attn = txtAttn.Text
        cn.note = txtDescription.Text
        cn.datecreation = Now
        ' Refund is stored as 1 or 0.
        If chkRefund.Checked Then
            cn.refund = 1
        Else
            cn.refund = 0
        End If


        cn.dateupdate = Now
        cn.insertby = WELSALIX3x.currentAdminID
        cn.updateby = WELSALIX3x.currentAdminID

        ' Upper bound is row count minus one, so an empty grid gives an empty array rather than an
        ' error.
        Dim creditMemoDetail((dgwCNdtl.Rows.Count) - 1) As creditNoteDtl
        ' Each row is read back by column name. The GL entry takes its debit and credit straight
        ' from the Debit and Credit cells.
        For i As Integer = 0 To dgwCNdtl.Rows.Count - 1

            creditMemoDetail(i).cn.creditmemodetailuuid = dgwCNdtl("creditmemodetailuuid", i).Value
            creditMemoDetail(i).cn.datecreation = Now

            creditMemoDetail(i).cn.companyid = WELSALIX3x.companyid
            creditMemoDetail(i).cn.cnuuid = cn.cnuuid
            creditMemoDetail(i).cn.itemuuid = dgwCNdtl("Itemuuid", i).Value
            creditMemoDetail(i).cn.itemcode = dgwCNdtl("Item", i).Value
            creditMemoDetail(i).cn.itemqty = dgwCNdtl("Qty", i).Value
            creditMemoDetail(i).cn.unituuid = dgwCNdtl("unituuid", i).Value
            creditMemoDetail(i).cn.insertby = WELSALIX3x.currentAdminID
            creditMemoDetail(i).cn.tax = dgwCNdtl("tax", i).Value
            creditMemoDetail(i).cn.locuuid = WELSALIX3x.locuuid
            creditMemoDetail(i).cn.refdtluuid = dgwCNdtl("Refuuid", i).Value
            creditMemoDetail(i).cn.refno = dgwCNdtl("Ref", i).Value
            creditMemoDetail(i).cn.description = dgwCNdtl("Desc", i).Value
            creditMemoDetail(i).cn.uprice = dgwCNdtl("Unit price", i).Value

            creditMemoDetail(i).gled.companyid = WELSALIX3x.companyid
            creditMemoDetail(i).gled.glaccuuid = dgwCNdtl("glaccuuid", i).Value
            creditMemoDetail(i).gled.refuuid = dgwCNdtl("refuuuid", i).Value
            creditMemoDetail(i).gled.itemuuid = dgwCNdtl("itemuuid", i).Value
            creditMemoDetail(i).gled.refuuid = dgwCNdtl("refuuuid", i).Value
            creditMemoDetail(i).gled.description = dgwCNdtl("Desc", i).Value

            creditMemoDetail(i).gled.dr = dgwCNdtl("Debit", i).Value
            creditMemoDetail(i).gled.cr = dgwCNdtl("Credit", i).Value
        Next

        ' The returned header supplies the uuid used below to reload what was stored.
        cn = cn_cls.saveCN_old(cn, creditMemoDetail)

        dgwCNdtl.Rows.Clear()

        ' Clears the entry and header controls; clearHeader shows a fresh number that
        ' loadCreditNote then replaces with the saved note's number.
        btnClear.PerformClick()
        clearHeader()
        selectedCNuuid = cn.cnuuid
        selected_cn = cn_cls.getCN(selectedCNuuid)
        loadCreditNote()
        selected_cn_cndtl = cn_cls.getCNdtl(selected_cn.cnuuid)
        loadCreditNoteDtl()
        reNumber()

    End Sub

    ''' <summary>
    ''' Resets the header to a blank new note: refund ticked, custom number off, today's date and a
    ''' newly requested number.
    ''' </summary>
    Private Sub clearHeader()
        txtCustomerName.Text = ""
        txtCustomerName.Tag = ""
        txtCNType.Text = ""
        txtCNType.Tag = ""
        txtAttn.Text = ""
        txtAttn.Tag = ""
        cboReference.Tag = ""
        cboReference.SelectedIndex = -1
        txtDescription.Text = ""
        chkRefund.Checked = True
        Dim new_cn_no As String = cn_cls.getnewCreditNoteNo(False)
        txtCNno.Text = new_cn_no
        chkCustomCNNo.Checked = False
        dtpcndate.Value = Now

    End Sub

    ''' <summary>
    ''' Clears only the line-entry controls and the total, leaving the grid untouched, and returns
    ''' the button caption to Insert.
    ''' </summary>
    Private Sub btnClear_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnClear.Click
        txtAccCode.Text = ""
        txtAccCode.Tag = ""
        txtItemCode.Text = ""
        txtItemCode.Tag = ""
        txtMfgCode.Text = ""
        txtDesc.Text = ""
        txtUnit.Text = ""
        txtQty.Text = ""
        txtUnitPrice.Text = ""
        txtGrandTotal.Text = ""
        txttaxamt.Text = ""
        txtGrandTotal.Text = ""
        cboReference.Text = ""
        cboReference.Tag = ""
        txtItemDtlTax.Text = ""
        txtItemNett.Text = ""
        btnInsert.Text = "Insert"
    End Sub

    Private Sub dgwCNdtl_CellContentClick(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles dgwCNdtl.CellContentClick

    End Sub

    ''' <summary>
    ''' Removes the current row, then renumbers and re-totals the remaining rows.
    ''' </summary>
    Private Sub btnDelete_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnDelete.Click
        dgwCNdtl.Rows.Remove(dgwCNdtl.CurrentRow)
        reNumber()
    End Sub

    ''' <summary>
    ''' After the password check, it deletes the stored note and re-saves the grid through
    ''' tsBtnSave_Click. isUpdate is true only for that call, so the save skips its prompt and keeps
    ''' the header's uuid.
    ''' </summary>
    Private Sub tsBtnUpdate_Click(sender As Object, e As EventArgs) Handles tsBtnUpdate.Click
        If expired Then
            MsgBox("Your online account may be expired")
            Exit Sub
        End If

        frmPassword3x.permission_to_verify = WELSALIX3x.perm_Void_Receipt
        frmPassword3x.ShowDialog()
        If Not frmPassword3x.permission_authenticated Then
            Exit Sub
        End If


        Dim oldCNno As String = txtCNno.Text
        cn_cls.deleteCN(selected_cn.cnuuid)
        isUpdate = True
        tsBtnSave.PerformClick()
        isUpdate = False

    End Sub

    ''' <summary>
    ''' Prints only when the grid has rows. The report text is built from the stored note by
    ''' selectedCNuuid, so grid edits that have not been saved do not appear.
    ''' </summary>
    Private Sub tsBtnPrint_Click(sender As Object, e As EventArgs) Handles tsBtnPrint.Click
        If dgwCNdtl.RowCount > 0 Then
            Dim pdoc As New clsReportPrinter3x(WELSALIXAdmin3x.varReceiptPrinterA4Setting)
            Dim data_To_Print As String = ""
            data_To_Print = reportprinter_dll.prepareCreditNoteStringReport(selectedCNuuid, ixlavel.clsReportPrinter.rptType_selection.Credit_note)
            pdoc.g_dataToPrint = data_To_Print


            frmReportPreview.printerSetting = WELSALIXAdmin3x.varReceiptPrinterA4Setting
            frmReportPreview.g_dataToPrint = pdoc.g_dataToPrint
            frmReportPreview.prtPreview.Document = pdoc.printDoc
            pdoc.print_preview()
            frmReportPreview.ShowDialog()
        End If
    End Sub

    ''' <summary>
    ''' Opens the credit and debit note settings dialog modally.
    ''' </summary>
    Private Sub ToolStripButton1_Click(sender As Object, e As EventArgs) Handles ToolStripButton1.Click
        frmCreditDebitNoteSetting.ShowDialog()
    End Sub
End Class
