' Records an official receipt, which is a customer payment spread over that customer's unpaid
' invoices. Load fills the lookups and then either prepares a new receipt or loads the one in
' openOruuid through or_cls.openOR and populateOrHeader. Choosing a customer fills the
' unapplied-receipt list and binds the invoice grid gcKOInv, whose columns layoutGC then arranges.
' Edits to the Pay and Check columns go through calcAll, which derives the unapplied amount from
' the total payment. btnSave validates, saves, posts bookkeeping and reloads the saved receipt
' into the same controls.
Imports System.ComponentModel
Imports System.Data.SqlClient
Imports DevExpress.XtraGrid.Columns
Imports DevExpress.XtraGrid.Views.Grid
Imports DevExpress.XtraGrid.Views.Grid.ViewInfo
Imports DevExpress.XtraGrid.Views.Base
Imports DevExpress.XtraEditors

Public Class frmAccOfficialReceipt
    ''' <summary>
    ''' Receipt helper used for OR numbering, opening, saving and the unapplied-receipt lookup.
    ''' </summary>
    Dim or_cls As New clsOfficialReceipt
    ''' <summary>
    ''' Set True while cboPaymentType is being filled in Load.
    ''' </summary>
    Public populatingpaymenttype As Boolean
    ''' <summary>
    ''' While True, cboCurrency_SelectedIndexChanged leaves txtRate alone, so filling the combo does
    ''' not overwrite the rate.
    ''' </summary>
    Public populatingcurrency As Boolean
    ''' <summary>
    ''' Empty means a new receipt. Otherwise it holds the uuid of the receipt on screen, and it
    ''' drives the invoice filter, printing and the header uuid passed to saveOR.
    ''' </summary>
    Public openOruuid As String = ""
    Public selectedOrHeader As officialreceipt
    Public selectedOrDtl() As officialreceiptdetail
    ''' <summary>
    ''' Amount of the loaded receipt already applied (total minus unapplied), or 0 for a new
    ''' receipt.
    ''' </summary>
    Dim lastPaid As Double
    ''' <summary>
    ''' btnSave refuses to save while this list has any entries.
    ''' </summary>
    Private invOverPaidList As New ArrayList
    ''' <summary>
    ''' Counts tmTime ticks until the invoice grid is revealed.
    ''' </summary>
    Dim timer1 As Integer = 0
    Dim customDrawCellLimit As Integer = 0

    ''' <summary>
    ''' Resets every input and the shared customer-search fields when the form closes.
    ''' </summary>
    Private Sub frmAccOfficialReceipt_FormClosed(sender As Object, e As FormClosedEventArgs) Handles Me.FormClosed
        clear()
    End Sub

    Private Sub frmAccOfficialReceipt_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        '# change form's top most setting
        Me.TopMost = WELSALIXAdmin3x.varTopMost
        ' Kept hidden until the second tmTime tick, and gvKOInv_CustomDrawCell skips its work
        ' while the grid is hidden.
        gcKOInv.Visible = False
        Dim cls_data As New clsInvoice()
        cls_data.populateEmployeeToCbo(cboSalesPerson)

        populatingcurrency = True
        cls_data.populateCurrency(cboCurrency)
        populatingcurrency = False

        populatingpaymenttype = True
        pos_cls.populatePaymentType(cboPaymentType)
        populatingpaymenttype = False
        pos_cls.populateCardTypeCbo(cboCardType)
        pos_cls.populateBankCbo(cboBankName)

        ' New receipt. The "on" setting locks the OR number box and "off" unlocks it. Any other
        ' value leaves ReadOnly as designed.
        If openOruuid = "" Then
            If or_cls.getORNo = "on" Then
                txtOrNo.ReadOnly = True
            ElseIf or_cls.getORNo = "off" Then
                txtOrNo.ReadOnly = False
            End If
            txtOrNo.Text = "<<New>>"
            ' Shows the next number as a preview only, because txtOrNo keeps the "<<New>>" marker.
            lblNextPossibleOR.Text = or_cls.getnewORNo(False)
            lblNextPossibleOR.Visible = True
            txtRate.Text = WELSALIX3x.getCurrencyRate(cboCurrency.Text)
            lastPaid = 0
        Else
            lblNextPossibleOR.Visible = False
            ' openOR returns the detail rows, and the header is read back from selectedOrHeader on
            ' the next line.
            selectedOrDtl = or_cls.openOR(openOruuid, selectedOrHeader)
            populateOrHeader(selectedOrHeader)
            ' Example: a receipt total of 500 with 120 unapplied gives lastPaid = 380.
            lastPaid = selectedOrHeader.totalamount - selectedOrHeader.unappliedamount
            or_cls.getUnappliedReceiptAmount(selectedOrHeader.customeruuid, dgwUnappliedReceipt)
            getUnpaidInvoiceList()
        End If

        ' account
        Dim rptdb As New clsReportDB
        ' The account lookup displays GLacc but stores glaccuuid as its EditValue, which btnSave
        ' copies to the header.
        Dim dt As DataTable = rptdb.getReportDataSource("Account Code Simple", "", "", Nothing, "")

        With leAccCode
            .properties.DataSource = Nothing
            .Properties.DataSource = dt
            .Properties.DisplayMember = "GLacc"
            .Properties.ValueMember = "glaccuuid"
            ' Filters rows by substring and opens the popup as the user types.
            ' AcceptEditorTextAsNewValue lets typed text become the EditValue even when it matches
            ' no row.
            .Properties.PopupFilterMode = PopupFilterMode.Contains
            .Properties.ImmediatePopup = True
            .Properties.TextEditStyle = DevExpress.XtraEditors.Controls.TextEditStyles.Standard
            .properties.PopulateViewColumns()
            .Properties.NullText = ""
            .Properties.AcceptEditorTextAsNewValue = DevExpress.Utils.DefaultBoolean.True
        End With

        Me.GridLookUpEdit1View.RefreshData()
        GridLookUpEdit1View.OptionsView.ShowAutoFilterRow = True
        GridLookUpEdit1View.OptionsView.RowAutoHeight = True
        ' Hides every generated column except GLacc (sorted ascending), accdesc, and acctypename,
        ' which is renamed "Type".
        For Each cl As GridColumn In Me.GridLookUpEdit1View.Columns
            cl.Visible = False
            Select Case cl.FieldName
                Case "GLacc"
                    cl.Visible = True
                    cl.SortOrder = DevExpress.Data.ColumnSortOrder.Ascending
                Case "accdesc"
                    cl.Visible = True
                Case "acctypename"
                    cl.Caption = "Type"
                    cl.Visible = True
            End Select
        Next

        ' Starts the tick counter that later reveals gcKOInv.
        tmTime.Start()
    End Sub
    ''' <summary>
    ''' Copies a loaded header into the controls. Setting txtTotalPayAmt.Text raises TextChanged,
    ''' which runs calcAll against whatever rows the grid holds at that moment.
    ''' </summary>
    Private Sub populateOrHeader(ByVal orheader As officialreceipt)
        txtOrNo.Text = orheader.orno
        txtCustomer.Text = orheader.comname
        txtCustomer.Tag = orheader.customeruuid

        ' account
        leAccCode.Tag = orheader.glaccuuid
        ' Built here only to turn the bank-charge ledger uuid into display text further down.
        Dim cls_a As New clsAccounting(SettingLoc, WELSALIXAdmin3x.varServerIP, WELSALIXAdmin3x.varServerPort,
                                 WELSALIXAdmin3x.varServerUser, WELSALIXAdmin3x.varServerPwd, WELSALIXAdmin3x.varServerDBName)
        leAccCode.EditValue = orheader.glaccuuid
        dtpOrdate.Value = orheader.ordate
        cboPaymentType.SelectedValue = orheader.payment_type
        ' Changing the currency text can raise SelectedIndexChanged and load the current rate. The
        ' next line then puts back the rate stored on the receipt, so this order matters.
        cboCurrency.Text = WELSALIX3x.getCurrencyCode(orheader.currencyuuid)
        txtRate.Text = orheader.currency_rate.ToString
        txtTotalPayAmt.Text = orheader.totalamount
        txtUnappliedAmt.Text = orheader.unappliedamount
        txtDesc.Text = orheader.description
        cboSalesPerson.SelectedValue = orheader.adminuuid

        cboCardType.SelectedValue = orheader.card_type
        cboBankName.SelectedValue = orheader.bank_name
        txtBankChrgPerc.Text = If(orheader.bank_charge = 0, 0, orheader.bank_charge)
        txtBankChrgLdg.Tag = orheader.glchargeuuid
        txtBankChrgLdg.Text = cls_a.getGLAccText(orheader.glchargeuuid)

        dtpChequeDate.Value = orheader.chequedate
        txtChequeNo.Text = orheader.chequeno
    End Sub

    ''' <summary>
    ''' Choosing a customer always starts a new receipt. It empties openOruuid and both grids before
    ''' the dialog opens. If the dialog returns no customer, the grids stay empty.
    ''' </summary>
    Private Sub btnSearchCustomer_Click(sender As Object, e As EventArgs) Handles btnSearchCustomer.Click
        openOruuid = ""
        frmSearchCustomer3x.customername = ""
        frmSearchCustomer3x.customeruuid = ""
        dgwUnappliedReceipt.Rows.Clear()
        dgwUnappliedReceipt.Columns.Clear()

        gcKOInv.DataSource = Nothing
        gvKOInv.Columns.Clear()

        frmSearchCustomer3x.ShowDialog()
        txtCustomer.Text = frmSearchCustomer3x.customername
        Dim cuuid As String = frmSearchCustomer3x.customeruuid
        txtCustomer.Tag = cuuid

        If frmSearchCustomer3x.customeruuid <> "" Then
            or_cls.getUnappliedReceiptAmount(cuuid, dgwUnappliedReceipt)
            getUnpaidInvoiceList()
        End If
    End Sub

    ''' <summary>
    ''' Binds the unpaid invoices of the customer in txtCustomer.Tag. Single quotes in the uuids are
    ''' doubled before they go into the filter text.
    ''' </summary>
    Private Sub getUnpaidInvoiceList()
        Dim rptdb As New clsReportDB
        Dim customeruuid As String = txtCustomer.Tag
        Dim xtraFilt As String = ""
        If openOruuid <> "" Then
            ' With a receipt open, the filter also carries the company id and, after a semicolon,
            ' the receipt uuid.
            xtraFilt = " AND cust.customeruuid = '" & Replace(customeruuid, "'", "''") & "' AND a.companyid = " & WELSALIX3x.companyid & "; r.oruuid = '" & Replace(openOruuid, "'", "''") & "' "
        Else
            xtraFilt = " AND cust.customeruuid ='" & Replace(customeruuid, "'", "''") & "' "
        End If

        Dim dt As DataTable = rptdb.getReportDataSource("Unpaid Invoice List", xtraFilt, "", Nothing, "")
        gcKOInv.DataSource = dt
        ' Has to run after binding, because the grid generates its columns from dt.
        layoutGC()
    End Sub

    ''' <summary>
    ''' Check-box handler for the chk column. Checking a row fills pay with the outstanding amount,
    ''' and unchecking sets it to 0.
    ''' </summary>
    Private Sub chkchecked(sender As Object, e As EventArgs)
        Dim dr As DataRow = gvKOInv.GetFocusedDataRow
        Dim idx As Integer = gvKOInv.FocusedRowHandle
        If sender.checked = True Then
            dr("chk") = True
            ' cnamount is subtracted only while paidamount is 0, because the paid column is shown
            ' as "Total Paid + CN". Example: total 1000, paid 0, CN 100 gives 900. Total 1000,
            ' paid 300 gives 700.
            dr("pay") = dr("totalamount") - dr("paidamount") - If(dr("paidamount") = 0, dr("cnamount"), 0)
        Else
            dr("chk") = False
            dr("pay") = 0
        End If
        ' Commits the row edit so calcAll reads the new pay value.
        gvKOInv.UpdateCurrentRow()
        txtpaychanged(sender, e)
    End Sub

    ''' <summary>
    ''' Gives calcAll the event-handler signature that the editors' AddHandler needs.
    ''' </summary>
    Private Sub txtpaychanged(sender As Object, e As EventArgs)
        calcAll()
    End Sub

    ''' <summary>
    ''' Hides every column, then shows a fixed set in a fixed order with sum footers. Only pay and
    ''' chk get editors and handlers, and all other visible columns except balance are read-only.
    ''' </summary>
    Private Sub layoutGC()
        For Each cl As GridColumn In gvKOInv.Columns
            cl.Visible = False
            Select Case cl.FieldName
                Case "invoiceno"
                    cl.Caption = "Invoice No"
                    cl.Visible = True
                    cl.OptionsColumn.ReadOnly = True
                    cl.VisibleIndex = 0
                Case "refdate"
                    cl.Caption = "Date"
                    cl.Visible = True
                    cl.OptionsColumn.ReadOnly = True
                    cl.VisibleIndex = 1
                Case "remark"
                    cl.Caption = "Remark"
                    cl.Visible = True
                    cl.OptionsColumn.ReadOnly = True
                    cl.VisibleIndex = 2
                Case "code"
                    cl.Caption = "Code"
                    cl.Visible = True
                    cl.OptionsColumn.ReadOnly = True
                    cl.VisibleIndex = 3
                Case "totalamount"
                    cl.Caption = "Total"
                    cl.Visible = True
                    cl.Summary.Clear()
                    cl.Summary.Add(DevExpress.Data.SummaryItemType.Sum, "totalamount", "{0:n2}")
                    cl.OptionsColumn.ReadOnly = True
                    cl.VisibleIndex = 4
                Case "cnamount"
                    cl.Caption = "Credit Note"
                    cl.Visible = True
                    cl.Summary.Clear()
                    cl.Summary.Add(DevExpress.Data.SummaryItemType.Sum, "cnamount", "{0:n2}")
                    cl.OptionsColumn.ReadOnly = True
                    cl.VisibleIndex = 5
                Case "paidamount"
                    cl.Caption = "Total Paid + CN"
                    cl.Visible = True
                    cl.Summary.Clear()
                    cl.Summary.Add(DevExpress.Data.SummaryItemType.Sum, "paidamount", "{0:n2}")
                    cl.OptionsColumn.ReadOnly = True
                    cl.VisibleIndex = 6
                Case "paid_this_receipt"
                    cl.Caption = "Paid This OR"
                    cl.Visible = True
                    cl.Summary.Clear()
                    cl.Summary.Add(DevExpress.Data.SummaryItemType.Sum, "paid_this_receipt", "{0:n2}")
                    cl.OptionsColumn.ReadOnly = True
                    cl.VisibleIndex = 7
                Case "pay"
                    cl.Caption = "Pay"
                    cl.Visible = True
                    cl.Summary.Clear()
                    cl.Summary.Add(DevExpress.Data.SummaryItemType.Sum, "pay", "{0:n2}")
                    ' A new repository item is created on each layout, and only that item gets the
                    ' recalculation handler.
                    Dim edit As New DevExpress.XtraEditors.Repository.RepositoryItemTextEdit
                    cl.ColumnEdit = edit

                    ' Buffered firing delays EditValueChanged until typing pauses, so calcAll does
                    ' not run on every keystroke.
                    edit.EditValueChangedFiringMode = DevExpress.XtraEditors.Controls.EditValueChangedFiringMode.Buffered
                    AddHandler edit.EditValueChanged, AddressOf txtpaychanged
                    cl.VisibleIndex = 8
                Case "balance"
                    cl.Caption = "Balance"
                    cl.Visible = True
                    cl.Summary.Clear()
                    cl.Summary.Add(DevExpress.Data.SummaryItemType.Sum, "balance", "{0:n2}")
                    cl.VisibleIndex = 9
                Case "chk"
                    cl.Caption = "Check"
                    cl.Visible = True
                    Dim editc As New DevExpress.XtraEditors.Repository.RepositoryItemCheckEdit
                    editc.CheckStyle = DevExpress.XtraEditors.Controls.CheckStyles.UserDefined
                    cl.ColumnEdit = editc
                    editc.Caption = ""
                    cl.VisibleIndex = 10
                    AddHandler editc.CheckedChanged, AddressOf chkchecked
            End Select
        Next
    End Sub

    ''' <summary>
    ''' Accepts digits, '.' and backspace. Enter moves focus to the payment total, and every other
    ''' key is swallowed.
    ''' </summary>
    Private Sub txtRate_KeyPress(sender As Object, e As System.Windows.Forms.KeyPressEventArgs) Handles txtRate.KeyPress
        ' credit amount
        If (Asc(e.KeyChar) < 48 Or Asc(e.KeyChar) > 57) And (Asc(e.KeyChar) <> 46) And (Asc(e.KeyChar) <> 8) Then
            If Asc(e.KeyChar) = 13 Then
                txtTotalPayAmt.Focus()
            End If
            e.Handled = True
        Else
            e.Handled = False
        End If
    End Sub

    ''' <summary>
    ''' Recomputes the unapplied amount whenever the total gets focus.
    ''' </summary>
    Private Sub txtTotalPayAmt_GotFocus(sender As Object, e As EventArgs) Handles txtTotalPayAmt.GotFocus
        txtTotalPayAmt_TextChanged(sender, e)
    End Sub

    ''' <summary>
    ''' Same key filter as the rate box. Enter moves on to the unapplied amount.
    ''' </summary>
    Private Sub txtTotalPayAmt_KeyPress(sender As Object, e As System.Windows.Forms.KeyPressEventArgs) Handles txtTotalPayAmt.KeyPress
        ' credit amount
        If (Asc(e.KeyChar) < 48 Or Asc(e.KeyChar) > 57) And (Asc(e.KeyChar) <> 46) And (Asc(e.KeyChar) <> 8) Then
            If Asc(e.KeyChar) = 13 Then
                txtUnappliedAmt.Focus()
            End If
            e.Handled = True
        Else
            e.Handled = False
        End If
    End Sub

    ''' <summary>
    ''' Same key filter. Enter moves on to the description.
    ''' </summary>
    Private Sub txtUnappliedAmt_KeyPress(sender As Object, e As System.Windows.Forms.KeyPressEventArgs) Handles txtUnappliedAmt.KeyPress
        ' credit amount
        If (Asc(e.KeyChar) < 48 Or Asc(e.KeyChar) > 57) And (Asc(e.KeyChar) <> 46) And (Asc(e.KeyChar) <> 8) Then
            If Asc(e.KeyChar) = 13 Then
                txtDesc.Focus()
            End If
            e.Handled = True
        Else
            e.Handled = False
        End If
    End Sub

    ''' <summary>
    ''' Reloads the rate for the chosen currency, except while Load is filling the combo.
    ''' </summary>
    Private Sub cboCurrency_SelectedIndexChanged(sender As Object, e As EventArgs) Handles cboCurrency.SelectedIndexChanged
        If populatingcurrency = False Then
            txtRate.Text = WELSALIX3x.getCurrencyRate(cboCurrency.Text)
        End If
    End Sub

    ''' <summary>
    ''' Checks run in order: account not expired, customer chosen, receive account chosen, then a
    ''' recalculation so the unapplied amount reflects the grid before it is tested.
    ''' </summary>
    Private Sub btnSave_Click(sender As Object, e As EventArgs) Handles btnSave.Click
        ' check if allow to makes payment
        If expired = True Then
            Dim msg As New frmTopMsgBox
            msg.showMsg("Your online account may be expired", True, "Ok", True, "", False, "", False, 1300, False, True)
            Exit Sub
        End If
        If txtCustomer.Tag = "" Then
            Dim msg As New frmTopMsgBox
            msg.showMsg("Please select a customer", True, "Ok", True, "", False, "", False, 1300, False, True)
            Exit Sub
        End If
        If leAccCode.EditValue = "" Then
            Dim msg As New frmTopMsgBox
            msg.showMsg("Please select a receive account.", True, "Ok", True, "", False, "", False, 1300, False, True)
            Exit Sub
        End If
        calcAll()

        ' Only a negative unapplied amount (grid payments larger than the total) stops the save
        ' here.
        If WELSALIXAdmin3x.varORAllowOverPayment = False And Val(txtUnappliedAmt.Text) > 0 Then

        ElseIf Val(txtUnappliedAmt.Text) < 0 Then
            Dim msg As New frmTopMsgBox
            msg.showMsg("Incorrect amount.", True, "Ok", True, "", False, "", False, 1300, False, True)
            Exit Sub
        End If

        ' check over paid invoice
        If invOverPaidList.Count > 0 Then
            Dim msg As New frmTopMsgBox
            msg.showMsg("No over paid invoice is allow.", True, "Ok", True, "", False, "", False, 1300, False, True)
            Exit Sub
        End If

        ' The header uuid is empty for a new receipt and holds the loaded receipt's uuid
        ' otherwise.
        Dim h As New officialreceipt
        h.oruuid = openOruuid
        h.orno = txtOrNo.Text
        h.customeruuid = txtCustomer.Tag

        h.glaccuuid = leAccCode.EditValue

        h.ordate = dtpOrdate.Value
        h.payment_type = cboPaymentType.SelectedValue
        Dim currencyuuid As String = WELSALIX3x.getCurrencyUUID(cboCurrency.Text)
        h.currencyuuid = currencyuuid
        h.currency_rate = Val(txtRate.Text)
        h.totalamount = Val(txtTotalPayAmt.Text)
        h.unappliedamount = Val(txtUnappliedAmt.Text)
        h.description = txtDesc.Text
        h.datecreation = Now()
        h.dateupdate = Now()
        ' The sales-person combo holds an admin uuid, and it is converted to an admin id here.
        h.receiveperson = WELSALIX3x.getAdminIDviaUUID(cboSalesPerson.SelectedValue)
        h.bank_name = cboBankName.SelectedValue
        h.card_type = cboCardType.SelectedValue
        h.bank_charge = Val(txtBankChrgPerc.Text)
        h.glchargeuuid = txtBankChrgLdg.Tag
        h.chequedate = dtpChequeDate.Value
        h.chequeno = txtChequeNo.Text

        ' detail
        Dim r_dtl(gvKOInv.RowCount) As officialreceiptdetail
        For i As Integer = 0 To gvKOInv.RowCount - 1
            Dim dr As DataRow = gvKOInv.GetDataRow(i)
            If dr("pay") <> 0 Then
                Dim d As New officialreceiptdetail
                d.amount = Val(dr("pay").ToString)
                d.companyid = WELSALIX3x.companyid
                d.datecreation = Now()
                d.insertby = WELSALIX3x.currentAdminID
                d.insertbyuuid = WELSALIX3x.currentAdminUUID
                d.invoiceno = dr("invoiceno")
                d.invoiceuuid = dr("invoiceuuid")
                d.ordtluuid = dr("ordtluuid").ToString
                d.oruuid = dr("oruuid").ToString
                d.customerglaccuuid = dr("glaccuuid")

                r_dtl(i) = d
            End If
        Next

        ' save
        Dim orid As String = or_cls.saveOR(h, r_dtl)
        h.oruuid = orid

        ' Rebuilds every row for bookkeeping with the amount this receipt holds on the invoice.
        ' Pay 80 stays 80. Pay 0 falls back to paid_this_receipt, for example 200. Pay -50 with
        ' 200 already on the receipt gives 150.
        For i As Integer = 0 To gvKOInv.RowCount - 1
            Dim dr As DataRow = gvKOInv.GetDataRow(i)
            Dim d As New officialreceiptdetail
            Dim pp As Double = Val(dr("pay").ToString)
            If pp = 0 Then
                pp = Val(dr("paid_this_receipt").ToString)
            ElseIf pp < 0 Then
                pp = Val(dr("paid_this_receipt").ToString) + pp
            End If
            d.amount = pp
            d.companyid = WELSALIX3x.companyid
            d.datecreation = Now()
            d.insertby = WELSALIX3x.currentAdminID
            d.insertbyuuid = WELSALIX3x.currentAdminUUID
            d.invoiceno = dr("invoiceno")
            d.invoiceuuid = dr("invoiceuuid")
            d.ordtluuid = dr("ordtluuid").ToString
            d.oruuid = dr("oruuid").ToString
            d.customerglaccuuid = dr("glaccuuid")
            r_dtl(i) = d

        Next

        ' bookkeeping
        Dim bk_or As New BookKeeping(db_conn, WELSALIX3x)
        bk_or.bookKeeping_newOfficialReceipt(h, r_dtl)
        ' From here on, printing and later saves target the saved receipt. The header and the
        ' invoice list are then reloaded from the database.
        openOruuid = orid
        Dim msgg As New frmTopMsgBox
        msgg.showMsg("Official receipt saved", True, "Ok", True, "", False, "", False, 1300, False, True)
        selectedOrHeader = h
        selectedOrDtl = or_cls.openOR(orid, selectedOrHeader)
        populateOrHeader(selectedOrHeader)
        getUnpaidInvoiceList()
    End Sub

    ''' <summary>
    ''' Recomputes the unapplied amount whenever the total changes, including when code sets the
    ''' text.
    ''' </summary>
    Private Sub txtTotalPayAmt_TextChanged(sender As Object, e As EventArgs) Handles txtTotalPayAmt.TextChanged '# this event is auto perform when open by code

        calcAll()
    End Sub

    ''' <summary>
    ''' Unapplied = total payment minus the sum of pay + paid_this_receipt over all rows, and Val
    ''' treats empty cells as 0. Example: total 1000 with rows (300, 0) and (0, 200) gives 500.00.
    ''' With no rows the unapplied amount equals the total.
    ''' </summary>
    Private Sub calcAll()
        Dim paid As Double = 0.0
        For i As Integer = 0 To gvKOInv.RowCount - 1
            Dim dr As DataRow = gvKOInv.GetDataRow(i)
            '# checking only first pay column for now. need to get the column name to add when dynamic
            paid += Val(dr("pay").ToString) + Val(dr("paid_this_receipt").ToString)
        Next
        txtUnappliedAmt.Text = (Val(txtTotalPayAmt.Text) - paid).ToString("0.00")
    End Sub

    ''' <summary>
    ''' Returns the form to a blank new receipt. It also clears the shared search-form fields and
    ''' the grid columns, so the next bind runs layoutGC on fresh columns.
    ''' </summary>
    Private Sub clear()
        txtOrNo.Text = "<<New>>"
        lblNextPossibleOR.Text = or_cls.getnewORNo(False)
        lblNextPossibleOR.Visible = True
        txtCustomer.Text = ""
        txtCustomer.Tag = ""
        dtpOrdate.Value = Date.Now
        cboPaymentType.SelectedIndex = -1
        cboCurrency.Text = ""
        txtRate.Text = ""
        txtTotalPayAmt.Text = ""
        txtUnappliedAmt.Text = ""
        txtDesc.Text = ""
        leAccCode.EditValue = Nothing
        ' Going through a date-only string drops the time part of the current moment.
        dtpChequeDate.Value = (System.DateTime.Now.ToString("dd MMM yyyy"))
        txtChequeNo.Text = ""
        cboBankName.SelectedIndex = -1
        cboCardType.SelectedIndex = -1
        txtBankChrgLdg.Text = ""
        txtBankChrgLdg.Tag = ""
        txtBankChrgPerc.Text = "0"
        openOruuid = ""
        frmSearchCustomer3x.customername = ""
        frmSearchCustomer3x.customeruuid = ""
        dgwUnappliedReceipt.Rows.Clear()
        dgwUnappliedReceipt.Columns.Clear()

        gcKOInv.DataSource = Nothing
        gvKOInv.Columns.Clear()
    End Sub

    Private Sub tsNewOR_Click(sender As Object, e As EventArgs) Handles tsNewOR.Click
        clear()
    End Sub

    Private Sub btnClear_Click(sender As Object, e As EventArgs) Handles btnClear.Click
        clear()
    End Sub

    ''' <summary>
    ''' Opens the unapplied receipt selected in the list. Only the header controls are refreshed
    ''' here, so the invoice grid keeps its current rows.
    ''' </summary>
    Private Sub btnLoad_Click(sender As Object, e As EventArgs) Handles btnLoad.Click
        If dgwUnappliedReceipt.Rows.Count > 0 Then
            openOruuid = dgwUnappliedReceipt("oruuid", dgwUnappliedReceipt.CurrentRow.Index).Value
            selectedOrDtl = or_cls.openOR(openOruuid, selectedOrHeader)
            populateOrHeader(selectedOrHeader)
        End If
    End Sub

    ''' <summary>
    ''' Printing needs a saved receipt. The default layout file under SettingLoc is replaced by
    ''' varORCustomLayout when that is set, and the report is filtered to this receipt's uuid.
    ''' </summary>
    Private Sub tsBtnPrint_Click(sender As Object, e As EventArgs) Handles tsBtnPrint.Click
        If openOruuid = "" Then
            MsgBox("Nothing to print, please save OR first.")
            Exit Sub
        End If
        Dim oruuid As String = openOruuid

        Dim rptdb As New clsReportDB
        Dim reppath = SettingLoc & "xreports\officialReceiptSingle.repx"

        If WELSALIXAdmin3x.varORCustomLayout <> "" Then
            reppath = WELSALIXAdmin3x.varORCustomLayout
        End If

        Dim rpt As DevExpress.XtraReports.UI.XtraReport = DevExpress.XtraReports.UI.XtraReport.FromFile(reppath, True)
        rptdb.setReportDataSource(rpt, " and r.oruuid = '" & Replace(oruuid, "'", "''") & "'", "", Nothing, "")

        Dim ptoolOR As New DevExpress.XtraReports.UI.ReportPrintTool(rpt)
        ptoolOR.ShowPreview(Me, DevExpress.LookAndFeel.UserLookAndFeel.Default)
    End Sub

    Private Sub tsBtnCustomer_Click(sender As Object, e As EventArgs) Handles tsBtnCustomer.Click
        frmContactList.ShowDialog()
    End Sub

    ''' <summary>
    ''' Report settings are blocked the same way saving is when the account is expired.
    ''' </summary>
    Private Sub tsBtnReportSetting_Click(sender As Object, e As EventArgs) Handles tsBtnReportSetting.Click
        If expired = True Then
            MsgBox("Your online account may be expired")
            Exit Sub
        End If
        frmORsetting.ShowDialog()
    End Sub

    Private Sub tsBtnClose_Click(sender As Object, e As EventArgs) Handles tsBtnClose.Click
        Me.Close()
    End Sub

    Private Sub Label16_MouseHover(sender As Object, e As EventArgs) Handles Label16.MouseHover
        ToolTip1.SetToolTip(Label16, "Bank Charge Ledger")
    End Sub

    ''' <summary>
    ''' Returns while SelectedValue is not numeric. Values 3 or 4 enable the bank and card fields
    ''' and disable the cheque fields. Value 2 does the reverse. Any other value disables both
    ''' groups.
    ''' </summary>
    Private Sub cboPaymentType_SelectedValueChanged(sender As Object, e As EventArgs) Handles cboPaymentType.SelectedValueChanged
        If IsNumeric(cboPaymentType.SelectedValue) = False Then
            Return
        End If
        If cboPaymentType.SelectedValue = 3 Or cboPaymentType.SelectedValue = 4 Then
            cboBankName.Enabled = True
            cboCardType.Enabled = True
            txtBankChrgLdg.Enabled = True
            txtBankChrgPerc.Enabled = True
            btnBankChrgLdg.Enabled = True
            txtChequeNo.Enabled = False
            dtpChequeDate.Enabled = False

        ElseIf cboPaymentType.SelectedValue = 2 Then
            cboBankName.Enabled = False
            cboCardType.Enabled = False
            txtBankChrgLdg.Enabled = False
            txtBankChrgPerc.Enabled = False
            btnBankChrgLdg.Enabled = False
            txtChequeNo.Enabled = True
            dtpChequeDate.Enabled = True

        Else
            cboBankName.Enabled = False
            cboCardType.Enabled = False
            txtBankChrgLdg.Enabled = False
            txtBankChrgPerc.Enabled = False
            btnBankChrgLdg.Enabled = False
            txtChequeNo.Enabled = False
            dtpChequeDate.Enabled = False
        End If
    End Sub

    ''' <summary>
    ''' Caps an edited pay at the invoice's outstanding amount, then recalculates and ticks the row.
    ''' </summary>
    Private Sub gvKOInv_CellValueChanged(sender As Object, e As DevExpress.XtraGrid.Views.Base.CellValueChangedEventArgs) Handles gvKOInv.CellValueChanged

        Dim dr As DataRow = gvKOInv.GetDataRow(gvKOInv.FocusedRowHandle)

        If dr Is Nothing Then Return

        If e.Column.FieldName = "pay" Then

            '# checking if pay is more then balance of the invoice, system will automatic convert as balance of invoice
            If Val(dr("totalamount")) > 0 Then
                If Val(dr("pay")) > (Val(dr("totalamount")) - Val(dr("paidamount"))) Then
                    dr("pay") = Val(dr("totalamount")) - Val(dr("paidamount"))
                End If
            Else
                If Val(dr("pay")) > (Val(dr("totalamount")) * -1 - Val(dr("paidamount"))) Then
                    dr("pay") = Val(dr("totalamount")) * -1 - Val(dr("paidamount"))
                End If
            End If
            calcAll()
            dr("chk") = True
        End If
    End Sub
    ''' <summary>
    ''' Balance is computed only for display and never written to the row.
    ''' </summary>
    Private Sub gvKOInv_CustomDrawCell(ByVal sender As Object, ByVal e As DevExpress.XtraGrid.Views.Base.RowCellCustomDrawEventArgs) Handles gvKOInv.CustomDrawCell
        If gcKOInv.Visible = False Then Return
        Dim view As DevExpress.XtraGrid.Views.Grid.GridView = CType(sender, DevExpress.XtraGrid.Views.Grid.GridView)
        If Not e.RowHandle < 0 Then
            Dim dr As DataRow = gvKOInv.GetDataRow(e.RowHandle)
            Select Case e.Column.FieldName
                Case "balance"
                    Dim bal As Double = 0
                    If Val(dr("totalamount")) > 0 Then
                        ' Example: total 1000, paid 0, CN 100, pay 900 gives balance 0. With paid
                        ' 300, CN is ignored, and pay 200 gives 500.
                        bal = Val(dr("totalamount")) - If(Val(dr("paidamount")) = 0, Val(dr("cnamount")), 0) - Val(dr("paidamount") + Val(dr("pay")))
                    Else
                        ' For a non-positive total the same parts are added instead, so total -300
                        ' with pay 300 gives 0.
                        bal = Val(dr("totalamount")) + If(Val(dr("paidamount")) = 0, Val(dr("cnamount")), 0) + Val(dr("paidamount") + Val(dr("pay")))
                    End If

                    ' Val of the rounded text drops trailing zeros, so 12.50 is displayed as 12.5.
                    e.DisplayText = Val(bal.ToString("0.00"))
            End Select
        End If
    End Sub

    ''' <summary>
    ''' Numbers data rows from 1 in the indicator column. Negative handles are left as drawn.
    ''' </summary>
    Private Sub gvKOInv_CustomDrawRowIndicator(ByVal sender As Object, ByVal e As RowIndicatorCustomDrawEventArgs) Handles gvKOInv.CustomDrawRowIndicator
        ' Set the text for a row in the indicator panel.
        If e.RowHandle > -1 Then
            e.Info.DisplayText = (e.RowHandle + 1).ToString()
        End If
    End Sub

    Private Sub gvKOInv_CustomRowCellEdit(ByVal sender As Object, ByVal e As CustomRowCellEditEventArgs) Handles gvKOInv.CustomRowCellEdit

    End Sub

    Private Sub gvKOInv_FocusedRowChanged(sender As Object, e As FocusedRowChangedEventArgs) Handles gvKOInv.FocusedRowChanged

    End Sub

    ''' <summary>
    ''' Recalculates when the grid loses focus, so the last pay edit is counted.
    ''' </summary>
    Private Sub gvKOInv_LostFocus(sender As Object, e As EventArgs) Handles gvKOInv.LostFocus
        txtTotalPayAmt_TextChanged(sender, e)
    End Sub

    Private Sub btnPaymentType_Click(sender As Object, e As EventArgs) Handles btnPaymentType.Click
        frmPayment3x.ShowDialog()
    End Sub

    ''' <summary>
    ''' Fills in the rate if Load left the box empty.
    ''' </summary>
    Private Sub frmAccOfficialReceipt_Shown(sender As Object, e As EventArgs) Handles Me.Shown
        If txtRate.Text = "" Then
            txtRate.Text = WELSALIX3x.getCurrencyRate(cboCurrency.Text)
        End If

    End Sub


    ''' <summary>
    ''' The first tick only increments the counter. The second tick shows the grid, refreshes it,
    ''' resets the counter and stops the timer.
    ''' </summary>
    Private Sub tmTime_Tick(sender As Object, e As EventArgs) Handles tmTime.Tick
        If timer1 = 1 And gcKOInv.Visible = False Then
            gcKOInv.Visible = True
            Me.gvKOInv.RefreshData()
            timer1 = 0
            tmTime.Stop()
        Else
            timer1 = timer1 + 1
        End If
    End Sub

    ''' <summary>
    ''' Clicking a row ticks it without changing its pay value.
    ''' </summary>
    Private Sub gvKOInv_RowClick(sender As Object, e As DevExpress.XtraGrid.Views.Grid.RowClickEventArgs) Handles gvKOInv.RowClick

        Dim dr As DataRow = gvKOInv.GetDataRow(e.RowHandle)
        dr("chk") = True

    End Sub
End Class
