' Builds or edits an invoice. On load it either fetches an existing invoice or starts a blank one.
' It then fills the item price lookup, the option and serial tables, and the currency and location
' lists, and can seed detail rows from a quotation or a member consignment. Each detail row goes
' through calcInvDtl, which checks stock, applies the discount and tax, and then refreshes the
' grand total, rounding, net and local-currency net boxes. Quotation lines are read from the
' database and matched to the price lookup by priceuuid. Each one is turned into an item and an
' invoice detail row, then recalculated.
Imports DevExpress.Utils
Imports DevExpress.Utils.Menu
Imports DevExpress.XtraGrid.Menu
Imports DevExpress.XtraGrid
Imports DevExpress.XtraGrid.Views.Base
Imports DevExpress.XtraGrid.Columns
Imports DevExpress.XtraPrinting
Imports DevExpress.XtraGrid.Views.Grid
Imports System.Drawing.Printing
Imports System.Drawing.Drawing2D


Partial Public Class frmAccNewInvoice
    Inherits System.Windows.Forms.Form

#Region "button"
    ''' <summary>
    ''' Opens the search dialog modally and copies its customername and customeruuid into
    ''' txtCustomer's Text and Tag. Both dialog fields are then reset to empty, so this selection is
    ''' not read back by a later search.
    ''' </summary>
    Private Sub btnSearchCustomer_Click(sender As Object, e As EventArgs) Handles btnSearchCustomer.Click
        frmSearchCustomer3x.ShowDialog()
        txtCustomer.Text = frmSearchCustomer3x.customername
        txtCustomer.Tag = frmSearchCustomer3x.customeruuid

        frmSearchCustomer3x.customername = ""
        frmSearchCustomer3x.customeruuid = ""
    End Sub

#End Region
#Region "Change"
    ''' <summary>
    ''' Fills the customer from the row picked in a grid lookup. This only happens when that row's
    ''' comname is not DBNull; otherwise txtCustomer is left as it was.
    ''' </summary>
    Private Sub selectcontact_via_vehicle(sender As Object, e As EventArgs)
        Dim glue As DevExpress.XtraEditors.GridLookUpEdit = sender
        Dim dr As DataRowView = glue.GetSelectedDataRow
        If Not IsDBNull(dr.Item("comname")) Then
            Dim comname As Object
            Dim customeruuid As Object

            comname = dr.Item("comname")
            customeruuid = dr.Item("customeruuid")

            txtCustomer.Text = comname
            txtCustomer.Tag = customeruuid

        End If
    End Sub
    ''' <summary>
    ''' Sets the due date of the invoice shown in pgInvoice to the invoice date plus the selected
    ''' row's netdueday. For example, netdueday 30 gives a due date 30 days after the invoice date.
    ''' </summary>
    Private Sub changeduedate(sender As Object, e As EventArgs)
        Dim glue As DevExpress.XtraEditors.LookUpEdit = sender
        Dim row As System.Data.DataRowView = glue.GetSelectedDataRow()
        Dim netdue As Object = row.Item("netdueday")
        Dim p As clsInvoice.invoice = pgInvoice.SelectedObject
        Dim invdate As Date
        invdate = Now
        ' Date.MinValue means the invoice date is still unset, so today's date is the base
        ' instead.
        If p.invoicedate <> Date.MinValue Then
            invdate = p.invoicedate
        End If
        p.duedate = invdate.AddDays(netdue)

    End Sub

#End Region

#Region "function"
    Private Sub frmAccNewInvoice_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Me.TopMost = WELSALIXAdmin3x.varTopMost
        DevExpress.XtraEditors.Popup.SimplePopupBaseForm.ForceRemotingCompatibilityMode = True
        ' A non-empty selectedInvoiceuuid means an existing invoice is being edited. Only Save is
        ' enabled and the Create DO option is hidden. A new invoice gets the opposite: cleared
        ' fields, newInvoice defaults, and only Save as New enabled.
        If selectedInvoiceuuid <> "" Then
            selected_invoice = invoice_cls.getInvoice(selectedInvoiceuuid)
            tsBtnSave.Enabled = True
            tsSaveasNewInvoice.Enabled = False
            chkCreateDO.Checked = False
            chkCreateDO.Visible = False


        Else
            selected_invoice = New clsInvoice.invoice
            clearInv()
            newInvoice()
            tsBtnSave.Enabled = False
            tsSaveasNewInvoice.Enabled = True

        End If

        Dim report_cls As New clsReportDB()

        Dim sql As String

        Dim genDS As genDS

        ' The price list must be loaded before any quotation seeding below.
        ' populateQuotationDtltoInvDtl finds price rows through this lookup's priceuuid key.
        sql = report_cls.getDataTableSQL("Item Price List", "", "")
        genDS = New genDS(DB)
        genDS.loadTableSQL(sysDS, genDS.databaseType.bmo, sql, "Item Price List", True)

        sysDS.Tables("Item Price List").DefaultView.Sort = "itemcode ASC"

        With glueItemName_suggest
            ' Setting DataSource to Nothing before reassigning it makes the lookup rebind, even
            ' when the same table is assigned again.
            .Properties.DataSource = Nothing
            .Properties.DataSource = sysDS.Tables("Item Price List")
            .Properties.DisplayMember = "itemcode"
            .Properties.ValueMember = "priceuuid"

            ' Contains filtering, an immediate popup, standard text editing and
            ' AcceptEditorTextAsNewValue let the user type part of an item code and pick from the
            ' matches. PopulateViewColumns creates a column for every field so the loop below can
            ' choose which ones to show.
            CType(.Properties, DevExpress.XtraEditors.Repository.RepositoryItemGridLookUpEditBase).PopupFilterMode = DevExpress.XtraEditors.PopupFilterMode.Contains
            CType(.Properties, DevExpress.XtraEditors.Repository.RepositoryItemPopupBaseAutoSearchEdit).ImmediatePopup = True
            CType(.Properties, DevExpress.XtraEditors.Repository.RepositoryItemLookUpEditBase).TextEditStyle = DevExpress.XtraEditors.Controls.TextEditStyles.Standard
            CType(.Properties, DevExpress.XtraEditors.Repository.RepositoryItemGridLookUpEditBase).PopulateViewColumns()

            CType(.Properties, DevExpress.XtraEditors.Repository.RepositoryItem).NullText = ""

            .Properties.AcceptEditorTextAsNewValue = True
        End With

        gvItemName_suggest.RefreshData()
        gvItemName_suggest.OptionsView.ShowAutoFilterRow = True
        gvItemName_suggest.OptionsView.RowAutoHeight = True

        ' Every column is first hidden and removed from the customization form. Only the listed
        ' fields are shown again; itemcode is widened to 300 and category_desc is recaptioned.
        For Each gc As GridColumn In gvItemName_suggest.Columns
            gc.Visible = False
            gc.OptionsColumn.ShowInCustomizationForm = False
            Select Case gc.FieldName
                Case "itemcode"
                    gc.Width = 300
                    gc.Visible = True
                Case "price"
                    gc.Visible = True
                Case "GLacc"
                    gc.Visible = True
                Case "category_desc"
                    gc.Visible = True
                    gc.Caption = "Mem. Category"
                Case "qty"
                    gc.Visible = True
                Case "qtyto"
                    gc.Visible = True
                Case "effective_fr"
                    gc.Visible = True
                Case "effective_to"
                    gc.Visible = True

            End Select
        Next

        ' Option and serial lists go into sysDS as ItemOptionList and ItemSerialList, reusing the
        ' genDS created for the price list.
        sql = report_cls.getDataTableSQL("Item Option List", "", "")
        genDS.loadTableSQL(sysDS, genDS.databaseType.bmo, sql, "ItemOptionList", False)

        sql = report_cls.getDataTableSQL("Item Serial List", "", "")
        genDS.loadTableSQL(sysDS, genDS.databaseType.bmo, sql, "ItemSerialList", False)

        ' The currency list is filled only for a new invoice. The location always defaults to the
        ' current branch.
        If selectedInvoiceuuid = "" Then
            invoice_cls.populateCurrency(cboCurrency)
        End If

        invoice_cls.populateLoc(cboLocation)
        cboLocation.SelectedValue = WELSALIX3x.currentBranchUUID


        ' A quotation takes priority over a member consignment. populatingQuotationItem stays True
        ' while rows are seeded from either source. For a quotation, detail rows are added first,
        ' and populateQuotationToTextBox then replaces selected_invoice with a fresh invoice.
        If selectedQuoteuuid <> "" Then
            populatingQuotationItem = True
            populateQuotationDtltoInvDtl(selectedQuoteuuid)
            Dim q As New ixlavel.clsQuotation(WELSALIX3x, db_conn)
            selected_quote = q.getQuotation(selectedQuoteuuid)
            populateQuotationToTextBox(selected_quote)
            populatingQuotationItem = False

        ElseIf selectedMemberConsignmentuuid <> "" Then
            populatingQuotationItem = True
            populateMemberConsignmentDtltoInvDtl(selectedMemberConsignmentuuid)

            Dim q As New clsMemberConsignment
            Dim mc As clsMemberConsignment.memberConsignment = q.getMemberConsignment(selectedMemberConsignmentuuid)
            txtCustomer.Tag = mc.customeruuid
            txtCustomer.Text = contact_dll.getComName(mc.customeruuid)
            populatingQuotationItem = False

        End If

    End Sub


    ''' <summary>
    ''' Recalculates one detail row in place and then the form totals. It returns silently when the
    ''' row is Nothing or has no itemuuid.
    ''' </summary>
    Private Sub calcInvDtl(ByVal dr As DataRow)
        If dr Is Nothing Then Exit Sub
        If dr.Item("itemuuid") Is Nothing Or dr.Item("itemuuid").ToString = "" Then Exit Sub
        Dim unitnet As Double
        Dim item As ixlavel.item_tag = invItem_dll.getItemTag(dr.Item("itemuuid"), False, "", False, "")

        ' For items with physicalcheck 1, a quantity above on-hand stock is reverted to
        ' oldQuantity. A message and a beep follow, and the method exits before any totals are
        ' recalculated.
        If item.physicalcheck = 1 Then
            Dim qty As Double = inventory3x_cls.getOnHand(item.itemuuid)
            If qty < dr.Item("quantity") Then
                dr.Item("quantity") = oldQuantity
                Dim ff As New frmTopMsgBox
                Dim icode As String = inventory3x_cls.getItemCode(item.itemuuid)
                ff.Label1.Text = icode & " Out of stock. On Hand: " & qty
                ff.Label1.Visible = True
                'timer
                ff.Timer_autooff.Interval = 1500

                ' With auto-close off, the message waits for OK and offers a checkbox. With it on,
                ' only the 1500 ms timer is enabled, so the message closes by itself.
                If Not WELSALIXAdmin3x.varAutoCloseMsgBoxOutOfStock Then
                    ff.Button1.Text = "Ok"
                    ff.Button1.Visible = True
                    ff.chkBox1.Text = "Auto Close Out Of Stock Message"
                    ff.chkBox1.Visible = True
                Else
                    ff.Timer_autooff.Enabled = True
                End If
                ff.Show()
                My.Computer.Audio.PlaySystemSound(Media.SystemSounds.Beep)

                Exit Sub
            End If

        End If
        ' Worked example: price 10 and quantity 3 give 30. A Percentage discount of 10 gives
        ' subtotal 27 and up_net 9. Any other discounttype subtracts the discount once from the
        ' line, so discount 10 gives 20.
        unitnet = dr.Item("price") * dr.Item("quantity")
        ''apply discount
        Dim value As Double
        Dim rounding As Double
        Dim subtotal As Double
        Dim total As Double
        subtotal = 0
        rounding = 0
        Dim discount As Double
        discount = dr("discount")
        If dr.Item("discounttype").ToString = "Percentage" Then
            subtotal = unitnet * (1 - discount / 100)
        Else
            subtotal = unitnet - discount
        End If

        dr.Item("up_net") = subtotal / dr.Item("quantity")
        dr.Item("subtotal") = subtotal
        total = subtotal
        value = 0
        Dim tax_amount As Double
        tax_amount = Val(dr.Item("tax_amount").ToString)
        'apply tax
        If dr.Item("tax_type").ToString = "Percentage" Then ''Percentage
            dr.Item("tax_value") = Decimal.Round(total * tax_amount / 100, 2, MidpointRounding.AwayFromZero)
            value = total + dr.Item("tax_value")

            dr.Item("total") = value
        ElseIf dr.Item("tax_type").ToString = "Inclusive Percentage" Then
            dr.Item("tax_value") = Decimal.Round(total - (total / (1 + (tax_amount / 100))), 2, MidpointRounding.AwayFromZero)
            value = total

            dr.Item("total") = value
        ElseIf dr.Item("tax_type").ToString = "Amount" Then ''Amount
            dr.Item("tax_value") = tax_amount
            value = total + tax_amount

            dr.Item("total") = value
        End If
        ' The grand total is the sum of every grid row's total. Rounding is the difference between
        ' roundup of that total at 0.05 and the total itself. Net is total plus rounding, and the
        ' local net is net times txtRate.
        txttotal.Text = getGrandTotalBeforeExtraDiscount.ToString("0.00")

        If chkRoundingEnabled.Checked Then
            txtRounding.Text = (roundup(Val(txttotal.Text), 0.05) - Val(txttotal.Text)).ToString("0.00")
        Else
            txtRounding.Text = "0.00"
        End If

        txtInvoiceNett.Text = (CDbl(Val(txttotal.Text)) + CDbl(Val(txtRounding.Text))).ToString("0.00")
        txtInvoiceNettLocal.Text = (CDbl(Val(txtInvoiceNett.Text)) * CDbl(Val(txtRate.Text))).ToString("0.00")
    End Sub

    Private Function getGrandTotalBeforeExtraDiscount() As Double
        ' Walks row handles 0 to RowCount - 1 and skips handles that yield no DataRow. Val turns
        ' an empty or DBNull total into 0, so such rows add nothing.
        getGrandTotalBeforeExtraDiscount = 0
        Dim value As Double = 0

        For i As Integer = 0 To (gvinvDtl.RowCount - 1)
            Dim drs As DataRow = gvinvDtl.GetDataRow(i)

            If drs Is Nothing Then

            Else
                value += Val(drs.Item("total").ToString)
            End If

        Next i

        Return value
    End Function
    ''' <summary>
    ''' Convenience overload that recalculates the focused grid row.
    ''' </summary>
    Private Sub calcInvDtl()
        Dim dr As DataRow = gvinvDtl.GetDataRow(gvinvDtl.FocusedRowHandle)

        calcInvDtl(dr)

    End Sub
    ''' <summary>
    ''' Uses qtyprice and treats an Amount discount as per unit, unlike calcInvDtl. For example,
    ''' qtyprice 10, quantity 3 and Amount discount 2 give 30 - 6 = 24, while Percentage 10 gives
    ''' 27. A discount of zero or less, or another discounttype, leaves 30.
    ''' </summary>
    Private Function calcUnitNet(ByVal _invdtl As clsInvoice.invDtl) As Double
        Dim unitnet As Double


        unitnet = _invdtl.qtyprice * _invdtl.quantity

        If _invdtl.discount > 0 Then
            If _invdtl.discounttype = "Amount" Then
                unitnet = unitnet - (_invdtl.discount * _invdtl.quantity)
            ElseIf _invdtl.discounttype = "Percentage" Then
                unitnet = unitnet - (unitnet * (_invdtl.discount / 100))
            End If
        End If

        Return unitnet
    End Function

    ''' <summary>
    ''' Drops the selected detail and item and empties the option, serial and invoice tables.
    ''' gcinvDtl.DataSource must be a DataSet holding all three tables.
    ''' </summary>
    Private Sub btnClear_Click(sender As Object, e As EventArgs) Handles btnClear.Click
        selected_invdtl = Nothing
        selected_item = Nothing
        txtMfgCode.Text = ""
        txtTaxAdjust.Text = ""
        Dim ds As DataSet = gcinvDtl.DataSource
        ds.Tables("option").Clear()
        ds.Tables("serial").Clear()
        ds.Tables("invoice").Clear()
    End Sub

    Private Sub btnUp_Click(sender As Object, e As EventArgs) Handles btnUp.Click


    End Sub


    Private Sub btnDown_Click(sender As Object, e As EventArgs) Handles btnDown.Click


    End Sub
#End Region

    ''' <summary>
    ''' Closes the form on a tick only after closeForm is set. The flag is cleared and the timer
    ''' stopped first, so the close runs once.
    ''' </summary>
    Private Sub closeFormTimer_tick(sender As Object, e As EventArgs)
        If closeForm Then
            closeForm = False
            closeFormTimer.Stop()
            Me.Close()
        End If
    End Sub

#Region "Populating quotation "

    ''' <summary>
    ''' Copies the quotation's customer, amount, currency and address into the header. When the
    ''' quotation has no custaddruuid, the contact's own address is used instead.
    ''' </summary>
    Private Sub populateQuotationToTextBox(ByVal q As ixlavel.quotation)
        txtCustomer.Tag = q.customeruuid
        Dim c As ixlavel.Contacts.struct_contact = contact_dll.selectContact(q.customeruuid, False)
        txtCustomer.Text = c.name
        txtInvoiceNett.Text = q.totalamount
        cboCurrency.SelectedValue = q.currenciesuuid
        btnCustAddress.Tag = q.custaddruuid
        txtAddLine1.Text = q.address1
        txtAddLine2.Text = q.address2
        txtAddLine3.Text = q.address3
        If q.custaddruuid = "" Then
            txtAddLine1.Text = c.add1
            txtAddLine2.Text = c.add2
            Dim addr As String = c.add3
            If c.add4 <> "" Then
                If addr <> "" Then addr &= ", "
                addr &= c.add4
            End If
            If c.postcode <> "" Then
                If addr <> "" Then addr &= ", "
                addr &= c.postcode
            End If
            If c.city <> "" Then
                If addr <> "" Then addr &= ", "
                addr &= c.city
            End If
            If c.state <> "" Then
                If addr <> "" Then addr &= ", "
                addr &= c.state
            End If
            txtAddLine3.Text = addr
        End If
        ' A new invoice object is created rather than the loaded one reused. It carries default
        ' terms, the quote link, today's due date, ISSUED status and the quotation's vehicle and
        ' service details, and is shown in pgInvoice.
        selected_invoice = New clsInvoice.invoice
        selected_invoice.termcon = invoice_cls.getTermsConds()
        If selectedQuoteuuid <> "" Then
            selected_invoice.quoteuuid = selectedQuoteuuid
        End If
        selected_invoice.duedate = Date.Now
        selected_invoice.status = "ISSUED"
        selected_invoice.vhcuuid = q.vhcuuid
        selected_invoice.mileage = q.mileage
        selected_invoice.next_serv_mileage = q.next_serv_mileage
        selected_invoice.next_serv_date = q.next_serv_date
        selected_invoice.next_serv_remark = q.next_serv_remark
        pgInvoice.SelectedObject = selected_invoice
        selected_invoice.layout(pgInvoice)


    End Sub
    ''' <summary>
    ''' Reads the quotation's detail lines in orderno order, skipping rows whose offline value is
    ''' '3'. Each line becomes an invoice detail row.
    ''' </summary>
    Private Sub populateQuotationDtltoInvDtl(ByVal quoteuuid As String)

        Dim sql As String
        Dim cmd As SqlClient.SqlCommand = getCmd()
        Dim dr As SqlClient.SqlDataReader

        cmd.Connection.Open()

        sql = ""
        sql = "select  '' as del , qd.quotedetailuuid, qd.itemuuid, " _
                & "coalesce(i.itemcode, '') as itemcode, " _
                & "qd.itemdesc, qd.remark, qd.itemqty, qd.unituuid, " _
                & "coalesce(u.unitname, '') as unitname, qd.itemprice, " _
                & "qd.discount, qd.discounttype, qd.up_net, " _
                & "qd.priceuuid, qd.tax_amount, qd.tax_type, qd.tax_value, " _
                & "qd.tax_code " _
                & "from quotationdetail qd " _
                & "left join inventoryitem i on i.itemuuid = qd.itemuuid " _
                & "left join unit u on u.unituuid = qd.unituuid " _
                & "where qd.quoteuuid = @quoteuuid and " _
                & "(qd.offline != '3' or qd.offline is null) " _
                & "order by orderno asc;"
        cmd.CommandText = sql
        cmd.Parameters.AddWithValue("@quoteuuid", quoteuuid)
        dr = cmd.ExecuteReader

        While dr.Read

            ' Each line is matched to the price lookup by priceuuid. A line whose price row is
            ' missing, or has an empty salesgl, is reported and skipped, and the remaining lines
            ' still load.
            Dim pricerow As DataRowView = glueItemName_suggest.Properties.GetRowByKeyValue(dr.Item("priceuuid").ToString)
            If pricerow Is Nothing Then
                ixlavel.BmoOnline.clsTopMostMessageBox.Show("", "Price for " & dr.Item("itemcode").ToString & " not found or removed.", MessageBoxButtons.OK, MessageBoxIcon.Error)
                Continue While
            End If

            If pricerow.Item("salesgl").ToString = "" Then
                ixlavel.BmoOnline.clsTopMostMessageBox.Show("", "Sales GL not found for item " & pricerow.Item("itemcode") & ", please create GL first, cancelling.", MessageBoxButtons.OK, MessageBoxIcon.Error)
                Continue While
            End If


            Dim itemuuid As String
            ' Quotation values are copied into a quotationValue and combined with the price row in
            ' populateItem. itemToInvoiceDtl adds the detail row and returns its invdtluuid, which
            ' is then used to show the item's options and serials.
            Dim qv As New quotationValue
            itemuuid = pricerow.Item("itemuuid")

            With qv
                .itemcode = dr.Item("itemcode")
                .itemdesc = dr.Item("itemdesc")
                .itemprice = dr.Item("itemprice")
                .itemqty = dr.Item("itemqty")
                .itemuuid = dr.Item("itemuuid")
                .priceuuid = dr.Item("priceuuid")
                .remark = dr.Item("remark")
                .tax_amount = dr.Item("tax_amount")
                .tax_code = dr.Item("tax_code")
                .tax_type = dr.Item("tax_type")
                .tax_value = dr.Item("tax_value")
                .unituuid = dr.Item("unituuid")
                .discount = dr.Item("discount")
                .discounttype = dr.Item("discounttype")
                .up_net = dr.Item("up_net")
            End With


            Dim item As clsInventory3x.item = populateItem(pricerow, qv, Nothing)
            Dim invuuid As String = itemToInvoiceDtl(item)
            showOption(item, invuuid)
            showSerial(item, invuuid)

            ' The new row is found again by invdtluuid and recalculated so the totals include it.
            ' The stock check in calcInvDtl may set its quantity back to oldQuantity.
            Dim ds As DataSet = gcinvDtl.DataSource
            Dim dt As DataTable = ds.Tables("invoice")
            Dim ffr As DataRow()
            ffr = dt.Select("invdtluuid = '" & invuuid & "'")
            For Each row As DataRow In ffr
                calcInvDtl(row)
            Next
        End While
        ' The reader is closed before the connection because both were opened together for this
        ' loop.
        dr.Close()
        cmd.Connection.Close()
    End Sub
#End Region
End Class
