' Lets the user create or reopen a customer voucher (a debtorbillvoucher header with
' debtorbillvoucher_detail lines) that returns amounts against that customer's cash sales and
' official receipts. On load the form fills its lookups, then either starts a new voucher or opens
' the one named by openOruuid through clsARReturn.openARR. getUnpaidInvoiceList loads the
' candidate documents into gvKOInv. Ticking a row or typing in its Pay column sets return_amount,
' and calcAll recomputes the unapplied amount. Saving builds the header and detail lines, calls
' saveARR and then BookKeeping, and reloads the saved voucher. openOruuid is shared by load,
' query, save and clear, and it decides between new and edit mode.
Imports DevExpress.XtraGrid.Columns
Imports DevExpress.XtraGrid.Views.Base
Imports DevExpress.XtraEditors
Imports DevExpress.XtraEditors.Repository
Imports System.Data.SqlClient
Imports System.Math

Public Class frmARReturnNew
    ''' <summary>
    ''' Opens an existing voucher (openARR) and saves the header with its detail lines (saveARR).
    ''' </summary>
    Dim arreturn_cls As New clsARReturn
    ''' <summary>
    ''' Each flag is raised only while its combo is being filled in Load.
    ''' cboCurrency_SelectedIndexChanged tests the currency flag so that filling the list does not
    ''' overwrite txtRate.
    ''' </summary>
    Public populatingpaymenttype As Boolean
    Public populatingcurrency As Boolean
    ''' <summary>
    ''' An empty value means a new voucher. Otherwise it holds the uuid of the voucher being edited.
    ''' It selects which query getUnpaidInvoiceList runs, is sent as voucheruuid on save, is
    ''' replaced by the saved uuid afterwards, and is cleared by clear and by a customer search.
    ''' </summary>
    Public openOruuid As String = ""
    ''' <summary>
    ''' Passed into openARR to be filled, then shown by populateOrHeader. After a save it is
    ''' replaced by the header that was just built.
    ''' </summary>
    Public selectedARRHeader As debtorbillvoucher
    Public selectedARRDtl() As debtorbillvoucher_detail
    ''' <summary>
    ''' btnSave_Click refuses to save while this list holds any entry.
    ''' </summary>
    Private invOverPaidList As New ArrayList
    ''' <summary>
    ''' Counts tmTime ticks, so the grid is revealed on the second tick.
    ''' </summary>
    Private timer1 As Integer = 0

    ''' <summary>
    ''' Resets the fields, openOruuid and the search form's shared customer values when the form
    ''' closes.
    ''' </summary>
    Private Sub frmAccOfficialReceipt_FormClosed(sender As Object, e As FormClosedEventArgs) Handles Me.FormClosed
        clear()
    End Sub

    Private Sub frmAccOfficialReceipt_Load(sender As Object, e As EventArgs) Handles Me.Load
        TopMost = WELSALIXAdmin3x.varTopMost

        ' The grid stays hidden during load and is shown later by tmTime_Tick.
        gcKOInv.Visible = False
        Dim invcls As New clsInvoice

        invcls.populateEmployeeToCbo(cboSalesPerson)

        'populate currency
        populatingcurrency = True
        invcls.populateCurrency(cboCurrency)
        populatingcurrency = False

        'populate payment type
        populatingpaymenttype = True
        pos_cls.populatePaymentType(cboPaymentType)
        populatingpaymenttype = False

        ' For a new voucher, the rate is taken from whatever currency the combo holds. For an
        ' existing one, openARR fills selectedARRHeader and returns its detail lines, and the grid
        ' is then loaded in edit mode.
        If openOruuid = "" Then
            txtOrNo.Text = "<<New>>"
            txtRate.Text = WELSALIX3x.getCurrencyRate(cboCurrency.Text)
        Else
            selectedARRDtl = arreturn_cls.openARR(openOruuid, selectedARRHeader)

            populateOrHeader(selectedARRHeader)

            getUnpaidInvoiceList()

        End If

        'populate account
        Dim cls_rptdb As New clsReportDB
        ' The account list binds with GLacc as the display text and glaccuuid as the value, so
        ' EditValue holds the uuid that btnSave_Click checks and stores.
        Dim dt As DataTable = cls_rptdb.getReportDataSource("Account Code", "", "", Nothing, "")

        With leAccCode
            .Properties.DataSource = Nothing
            .Properties.DataSource = dt
            .Properties.DisplayMember = "GLacc"
            .Properties.ValueMember = "glaccuuid"
            .Properties.PopupFilterMode = PopupFilterMode.StartsWith
            .Properties.ImmediatePopup = True
            .Properties.TextEditStyle = DevExpress.XtraEditors.Controls.TextEditStyles.Standard
            .Properties.PopulateViewColumns()
            .Properties.NullText = ""
            ' Typed text is accepted as the EditValue even when it matches no list row.
            .Properties.AcceptEditorTextAsNewValue = DevExpress.Utils.DefaultBoolean.True
        End With
        GridLookUpEdit1View.RefreshData()

        'gridlookupedit
        GridLookUpEdit1View.OptionsView.ShowAutoFilterRow = True
        GridLookUpEdit1View.OptionsView.RowAutoHeight = True

        Dim col As GridColumn
        ' Hides every column of the lookup popup, then shows only the account code (sorted), its
        ' description and its type.
        For Each col In GridLookUpEdit1View.Columns
            col.Visible = False
            Select Case col.FieldName
                Case "GLacc"
                    col.Visible = True
                    col.SortOrder = DevExpress.Data.ColumnSortOrder.Ascending
                Case "accdesc"
                    col.Visible = True
                Case "acctypename"
                    col.Caption = "Type"
                    col.Visible = True
            End Select
        Next

        ' Starts the timer that reveals gcKOInv after load.
        tmTime.Start()
    End Sub

    ''' <summary>
    ''' Copies a saved header into the controls. Uuids are kept in Tag or EditValue, and readable
    ''' text is looked up through the helper calls. The bank charge ledger keeps its uuid in Tag for
    ''' saving and shows text from clsAccounting.getGLAccText.
    ''' </summary>
    Private Sub populateOrHeader(ByVal orheader As debtorbillvoucher)
        txtOrNo.Text = orheader.voucherno
        txtCustomer.Text = orheader.comname
        txtCustomer.Tag = orheader.customeruuid
        leAccCode.Tag = orheader.glaccuuid
        Dim accCode As New clsAccounting(SettingLoc, WELSALIXAdmin3x.varServerIP, WELSALIXAdmin3x.varServerPort, WELSALIXAdmin3x.varServerUser, WELSALIXAdmin3x.varServerPwd, WELSALIXAdmin3x.varServerDBName)
        leAccCode.EditValue = orheader.glaccuuid
        dtpOrdate.Value = orheader.voucherdate
        cboPaymentType.SelectedValue = orheader.payment_type
        cboCurrency.Text = WELSALIX3x.getCurrencyCode(orheader.currencyuuid)
        txtRate.Text = orheader.currency_rate.ToString
        txtTotalPayAmt.Text = orheader.totalamount
        txtUnappliedAmt.Text = orheader.unappliedamount
        txtDesc.Text = orheader.description
        ' The sales person is mapped only when paymentperson is a positive number. For example,
        ' "12" is looked up through getAdminUUID, while "" or "0" leaves the combo unchanged.
        If Not orheader.paymentperson = "" And Val(orheader.paymentperson) > 0 Then
            cboSalesPerson.SelectedValue = WELSALIX3x.getAdminUUID(orheader.paymentperson)
        End If
        ' Both branches yield the stored bank_charge value.
        txtBankChrgPerc.Text = If(orheader.bank_charge = 0, 0, orheader.bank_charge)
        txtBankChrgLdg.Tag = orheader.glchargeuuid
        txtBankChrgLdg.Text = accCode.getGLAccText(orheader.glchargeuuid)
        dtpChequeDate.Value = orheader.chequedate
        txtChequeNo.Text = orheader.chequeno
        txtRefNo.Text = orheader.remark
        txtAttn.Text = orheader.attn
    End Sub

    ''' <summary>
    ''' Picking a customer always starts a new voucher. The grid and its columns are cleared so that
    ''' layoutGC rebuilds them after the next fill.
    ''' </summary>
    Private Sub btnSearchCustomer_Click(sender As Object, e As EventArgs) Handles btnSearchCustomer.Click
        openOruuid = ""
        ' The dialog's shared fields are emptied first, so a search that returns nothing leaves
        ' customeruuid empty and no list is loaded.
        frmSearchCustomer3x.customername = ""
        frmSearchCustomer3x.customeruuid = ""

        gcKOInv.DataSource = Nothing
        gvKOInv.Columns.Clear()

        frmSearchCustomer3x.ShowDialog()
        Dim cname As String = frmSearchCustomer3x.customername
        txtCustomer.Text = cname
        Dim cuuid As String = frmSearchCustomer3x.customeruuid
        txtCustomer.Tag = cuuid

        If Not frmSearchCustomer3x.customeruuid = "" Then
            getUnpaidInvoiceList()
        End If
    End Sub

    ''' <summary>
    ''' Loads one row per cash sale and per official receipt of the selected customer, with zero
    ''' placeholders for the editable chk, return_amount and balance columns. For cash sales,
    ''' total_returnedamount sums every detail line linked to that sale.
    ''' </summary>
    Private Sub getUnpaidInvoiceList()
        Dim rptdb As New clsReportDB
        Dim customeruuid As String = txtCustomer.Tag

        Dim dt As New DataTable
        Dim adp As SqlClient.SqlDataAdapter
        Dim str As String = "", strOr As String = ""
        ' In edit mode, receipts are left-joined to detail lines and limited to those not on any
        ' voucher or on this one. return_this_ar carries the amount already returned on this
        ' voucher, and voucherdtluuid keeps the line's uuid so it can be saved again.
        If Not openOruuid = "" Then
            strOr = "SELECT * FROM (" &
                "(SELECT 'CS' AS doctype,max(cs.csdate) AS refdate,max(cs.csno) AS refno,max(cs.csuuid) AS refuuid,max(cs.unappliedamount) as unappliedamount,SUM(coalesce(pvdtl.amount, 0)) AS total_returnedamount,0.00 as return_amount,0.00 as balance,CAST(0 AS BIT) as chk,0.00 as return_this_ar ,coalesce(max(voucherdtluuid), '') as voucherdtluuid FROM cashsales cs LEFT JOIN debtorbillvoucher_detail pvdtl ON pvdtl.refuuid = cs.csuuid WHERE cs.companyid = @companyid AND cs.customeruuid = @customeruuid AND cs.datedelete IS NULL GROUP BY cs.csuuid " &
                ") UNION (SELECT 'OR' AS doctype,O.ordate AS refdate,O.orno AS refno,O.oruuid AS refuuid,coalesce(O.unappliedamount, 0) as unappliedamount,coalesce(refund, 0.00) AS total_returnedamount,0.00 as return_amount,0.00 as balance,CAST(0 AS BIT) as chk,coalesce(amount, 0.00) as return_this_ar ,coalesce(voucherdtluuid, '') as voucherdtluuid FROM officialreceipt O LEFT JOIN debtorbillvoucher_detail pvdtl ON pvdtl.refuuid = O.oruuid WHERE O.companyid = @companyid AND O.customeruuid = @customeruuid AND (O.datedelete IS NULL or datepart(year, O.datedelete) < 2000) and (voucheruuid is null or voucheruuid = @voucheruuid) and (unappliedamount > 0 or amount is not null) ) " &
                ") z where(z.refuuid Is Not NULL) ORDER BY refdate"
            str = strOr
        Else
            ' In new mode, only receipts with unappliedamount above zero are listed, with
            ' return_this_ar at zero and no detail uuid.
            strOr = "SELECT * FROM (" &
                "(SELECT 'CS' AS doctype,max(cs.csdate) AS refdate,max(cs.csno) AS refno,max(cs.csuuid) AS refuuid,max(cs.unappliedamount) as unappliedamount,SUM(coalesce(pvdtl.amount, 0)) AS total_returnedamount,0.00 as return_amount,0.00 as balance,CAST(0 AS BIT) as chk,0.00 as return_this_ar ,coalesce(max(voucherdtluuid), '') as voucherdtluuid FROM cashsales cs LEFT JOIN debtorbillvoucher_detail pvdtl ON pvdtl.refuuid = cs.csuuid WHERE cs.companyid = @companyid AND cs.customeruuid = @customeruuid AND cs.datedelete IS NULL GROUP BY cs.csuuid " &
                ") UNION (SELECT 'OR' AS doctype,O.ordate AS refdate,O.orno AS refno,O.oruuid AS refuuid,coalesce(O.unappliedamount, 0) as unappliedamount,coalesce(refund, 0.00) AS total_returnedamount,0.00 as return_amount,0.00 as balance,CAST(0 AS BIT) as chk,0.00 as return_this_ar ,'' as voucherdtluuid FROM officialreceipt O WHERE O.companyid = @companyid AND O.customeruuid = @customeruuid AND (O.datedelete IS NULL or datepart(year, O.datedelete) < 2000) and (unappliedamount > 0) ) " &
                ") z where(z.refuuid Is Not NULL) ORDER BY refdate"
            str = strOr
        End If

        dt = New DataTable
        adp = getAdp(str)
        ' If(value, "") sends an empty string when the company id or the customer Tag is Nothing.
        adp.SelectCommand.Parameters.AddWithValue("@companyid", If(WELSALIX3x.companyid, ""))
        adp.SelectCommand.Parameters.AddWithValue("@customeruuid", If(customeruuid, ""))
        ' Only the edit-mode query references @voucheruuid.
        If Not openOruuid = "" Then
            adp.SelectCommand.Parameters.AddWithValue("@voucheruuid", openOruuid)
        End If
        adp.Fill(dt)
        gcKOInv.DataSource = dt
        ' The columns exist only after binding, so layoutGC must run after DataSource is set.
        layoutGC()
    End Sub

    ''' <summary>
    ''' Handler for the Check column editor, where sender is the check editor, used late-bound.
    ''' Ticking sets return_amount to unappliedamount minus total_returnedamount: for example, 500 -
    ''' 120 = 380. Unticking sets it back to 0.
    ''' </summary>
    Private Sub chkchecked(sender As Object, e As EventArgs)
        Dim row As DataRow = gvKOInv.GetFocusedDataRow
        Dim rowindex As Integer = gvKOInv.FocusedRowHandle

        If sender.checked = True Then
            row.Item("chk") = True
            row.Item("return_amount") = (row.Item("unappliedamount") - row.Item("total_returnedamount"))
        Else
            row.Item("chk") = False
            row.Item("return_amount") = 0
        End If
        ' Posts the edited row before calcAll reads the grid rows.
        gvKOInv.UpdateCurrentRow()
        txtpaychanged(sender, e)
    End Sub

    Private Sub txtpaychanged(sender As Object, e As EventArgs)
        calcAll()
    End Sub

    ''' <summary>
    ''' Hides every grid column, then shows nine in a fixed order, with the source document fields
    ''' read-only. Pay, Total Returned, Returned This A/R and Balance get sum summaries.
    ''' </summary>
    Private Sub layoutGC()
        Dim col As GridColumn
        Dim rptxt As RepositoryItemTextEdit
        Dim rpChk As RepositoryItemCheckEdit
        For Each col In gvKOInv.Columns
            col.Visible = False
            Select Case col.FieldName
                Case "doctype"
                    col.Caption = "Type"
                    col.Visible = True
                    col.OptionsColumn.ReadOnly = True
                    col.VisibleIndex = 0
                Case "refdate"
                    col.Caption = "Date"
                    col.Visible = True
                    col.OptionsColumn.ReadOnly = True
                    col.VisibleIndex = 1
                Case "refno"
                    col.Caption = "Ref No"
                    col.Visible = True
                    col.OptionsColumn.ReadOnly = True
                    col.VisibleIndex = 2
                Case "unappliedamount"
                    col.Caption = "Unapplied Amount"
                    col.Visible = True
                    col.OptionsColumn.ReadOnly = True
                    col.VisibleIndex = 3
                Case "total_returnedamount"
                    col.Caption = "Total Returned"
                    col.Visible = True
                    col.Summary.Clear()
                    col.Summary.Add(DevExpress.Data.SummaryItemType.Sum, "total_returnedamount", "{0:n2}")
                    col.OptionsColumn.ReadOnly = True
                    col.VisibleIndex = 4
                Case "return_this_ar"
                    col.Caption = "Retured This A/R"
                    col.Visible = True
                    col.Summary.Clear()
                    col.Summary.Add(DevExpress.Data.SummaryItemType.Sum, "return_this_ar", "{0:n2}")
                    col.OptionsColumn.ReadOnly = True
                    col.VisibleIndex = 5
                Case "return_amount"
                    col.Caption = "Pay"
                    col.Visible = True
                    col.Summary.Clear()
                    col.Summary.Add(DevExpress.Data.SummaryItemType.Sum, "return_amount", "{0:n2}")
                    ' Buffered firing raises EditValueChanged after typing pauses, so calcAll does
                    ' not run on every keystroke.
                    rptxt = New RepositoryItemTextEdit
                    col.ColumnEdit = rptxt
                    rptxt.EditValueChangedFiringMode = DevExpress.XtraEditors.Controls.EditValueChangedFiringMode.Buffered
                    AddHandler rptxt.EditValueChanged, AddressOf txtpaychanged
                    col.VisibleIndex = 6
                ' This column's stored value stays 0, and gvKOInv_CustomDrawCell supplies the
                ' displayed figure.
                Case "balance"
                    col.Caption = "Balance"
                    col.Visible = True
                    col.Summary.Clear()
                    col.Summary.Add(DevExpress.Data.SummaryItemType.Sum, "balance", "{0:n2}")
                    col.VisibleIndex = 7
                Case "chk"
                    col.Caption = "Check"
                    col.Visible = True
                    rpChk = New RepositoryItemCheckEdit
                    rpChk.CheckStyle = DevExpress.XtraEditors.Controls.CheckStyles.UserDefined
                    col.ColumnEdit = rpChk
                    rpChk.Caption = ""
                    col.VisibleIndex = 8
                    ' Checkbox changes are routed to chkchecked, which fills or clears
                    ' return_amount.
                    AddHandler rpChk.CheckedChanged, AddressOf chkchecked
            End Select
        Next
    End Sub

    ''' <summary>
    ''' Lets only digits (48-57), '.' (46) and Backspace through. Enter moves focus on to
    ''' txtTotalPayAmt, and all other keys are swallowed.
    ''' </summary>
    Private Sub txtRate_KeyPress(sender As Object, e As KeyPressEventArgs) Handles txtRate.KeyPress
        If Not (Asc(e.KeyChar) >= 48 And Asc(e.KeyChar) <= 57) And
            Not Asc(e.KeyChar) = 46 And
            Not Asc(e.KeyChar) = Keys.Back Then
            If Asc(e.KeyChar) = Keys.Return Then
                txtTotalPayAmt.Focus()
            End If
            e.Handled = True
        Else
            e.Handled = False
        End If
    End Sub

    ''' <summary>
    ''' Recalculates the unapplied amount whenever the total field gains focus.
    ''' </summary>
    Private Sub txtTotalPayAmt_GotFocus(sender As Object, e As EventArgs) Handles txtTotalPayAmt.GotFocus
        txtTotalPayAmt_TextChanged(sender, e)
    End Sub

    ''' <summary>
    ''' Uses the same key filter as txtRate; Enter moves on to txtUnappliedAmt.
    ''' </summary>
    Private Sub txtTotalPayAmt_KeyPress(sender As Object, e As KeyPressEventArgs) Handles txtTotalPayAmt.KeyPress
        If Not (Asc(e.KeyChar) >= 48 And Asc(e.KeyChar) <= 57) And
        Not Asc(e.KeyChar) = 46 And
        Not Asc(e.KeyChar) = Keys.Back Then
            If Asc(e.KeyChar) = Keys.Return Then
                txtUnappliedAmt.Focus()
            End If
            e.Handled = True
        Else
            e.Handled = False
        End If
    End Sub

    ''' <summary>
    ''' Uses the same key filter; Enter moves on to txtDesc.
    ''' </summary>
    Private Sub txtUnappliedAmt_KeyPress(sender As Object, e As KeyPressEventArgs) Handles txtUnappliedAmt.KeyPress
        If Not (Asc(e.KeyChar) >= 48 And Asc(e.KeyChar) <= 57) And
        Not Asc(e.KeyChar) = 46 And
        Not Asc(e.KeyChar) = Keys.Back Then
            If Asc(e.KeyChar) = Keys.Return Then
                txtDesc.Focus()
            End If
            e.Handled = True
        Else
            e.Handled = False
        End If
    End Sub

    Private Sub cboCurrency_SelectedIndexChanged(sender As Object, e As EventArgs) Handles cboCurrency.SelectedIndexChanged
        ' Skips the rate lookup while Load is filling the currency list.
        If populatingcurrency = True Then Exit Sub
        txtRate.Text = WELSALIX3x.getCurrencyRate(cboCurrency.Text)
    End Sub

    ''' <summary>
    ''' Validates, in order: account expiry, customer, credit account, then amounts. It then saves
    ''' the header and detail lines, posts the book-keeping entries, and reloads the saved voucher
    ''' in edit mode.
    ''' </summary>
    Private Sub btnSave_Click(sender As Object, e As EventArgs) Handles btnSave.Click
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
            msg.showMsg("Please select a credit account.", True, "Ok", True, "", False, "", False, 1300, False, True)
            Exit Sub
        End If
        ' Recalculates first so the unapplied check uses the current allocations.
        calcAll()
        If Not WELSALIXAdmin3x.varORAllowOverPayment = True And Val(txtUnappliedAmt.Text) > 0 Then
        ElseIf Val(txtUnappliedAmt.Text) < 0 Then
            Dim msg As New frmTopMsgBox
            msg.showMsg("Incorrect amount.", True, "Ok", True, "", False, "", False, 1300, False, True)
            Exit Sub
        End If

        If invOverPaidList.Count > 0 Then
            Dim msg As New frmTopMsgBox
            msg.showMsg("No over paid invoice is allow.", True, "Ok", True, "", False, "", False, 1300, False, True)
            Exit Sub
        End If

        ' For a new voucher, voucheruuid is empty here and is filled from saveARR's result below.
        Dim ordbView As New debtorbillvoucher  'to be save at debtorbillvoucher table
        ordbView.voucheruuid = openOruuid
        ordbView.voucherno = txtOrNo.Text
        ordbView.customeruuid = txtCustomer.Tag
        ordbView.glaccuuid = leAccCode.EditValue
        ordbView.voucherdate = dtpOrdate.Value
        ordbView.payment_type = cboPaymentType.SelectedValue
        Dim cUUID As String = WELSALIX3x.getCurrencyUUID(cboCurrency.Text)
        ordbView.currencyuuid = cUUID
        ordbView.currency_rate = Val(txtRate.Text)
        ordbView.totalamount = Val(txtTotalPayAmt.Text)
        ordbView.unappliedamount = Val(txtUnappliedAmt.Text)
        ordbView.description = txtDesc.Text
        ordbView.attn = txtAttn.Text
        ordbView.bank_charge = txtBankChrgPerc.Text
        ordbView.glchargeuuid = txtBankChrgLdg.Tag
        ordbView.chequedate = dtpChequeDate.Value
        ordbView.chequeno = txtChequeNo.Text
        ordbView.remark = txtRefNo.Text
        ' The combo holds an admin uuid, which is converted back to the id stored in
        ' paymentperson.
        ordbView.paymentperson = WELSALIX3x.getAdminIDviaUUID(cboSalesPerson.SelectedValue)
        ordbView.bank_charge_tax_amount = "0"
        ordbView.bank_charge_tax_gluuid = ""
        ordbView.bank_charge_tax_value = 0

        ' Slots stay aligned with grid row indexes. Rows that are not included leave their slot as
        ' Nothing.
        Dim ary(gvKOInv.RowCount) As debtorbillvoucher_detail 'to be save at debtorbillvoucher_detail table
        For i As Integer = 0 To gvKOInv.RowCount - 1
            Dim row As DataRow = gvKOInv.GetDataRow(i)
            ' A row is included when it has a new Pay amount, or when it already has a detail line
            ' on this voucher, so existing lines are saved again even with Pay at 0.
            If row.Item("return_amount") > 0 Or Not row.Item("voucherdtluuid") = "" Then
                Dim det As New debtorbillvoucher_detail
                ' The line amount is the new Pay amount plus what this voucher already returned:
                ' for example, 50 + 200 = 250.
                det.amount = Val(row.Item("return_amount").ToString) + Val(row.Item("return_this_ar").ToString)
                det.companyid = WELSALIX3x.companyid
                det.insertby = WELSALIX3x.currentAdminID
                det.reftype = row.Item("doctype")
                det.refuuid = row.Item("refuuid")
                det.voucherdtluuid = row.Item("voucherdtluuid")
                det.voucheruuid = openOruuid
                det.refno = row.Item("refno").ToString
                ary(i) = det
            End If
        Next
        ' saveARR returns the voucher uuid. It is set on the header before book-keeping and copied
        ' to openOruuid, so the form switches to edit mode.
        Dim ProformaInvUUID As String = arreturn_cls.saveARR(ordbView, ary)
        ordbView.voucheruuid = ProformaInvUUID
        'Book Keeping
        Dim bc As BookKeeping = New BookKeeping(db_conn, WELSALIX3x)
        bc.bookKeeping_ARReturn(ordbView, ary)
        openOruuid = ProformaInvUUID
        Dim msg1 As New frmTopMsgBox
        msg1.showMsg("A/R return saved", True, "Ok", True, "", False, "", False, 1300, False, True)

        ' Reloads the stored header and lines and refills the grid with the edit-mode query.
        selectedARRHeader = ordbView
        selectedARRDtl = arreturn_cls.openARR(ProformaInvUUID, selectedARRHeader)
        populateOrHeader(selectedARRHeader)

        getUnpaidInvoiceList()
    End Sub

    Private Sub txtTotalPayAmt_TextChanged(sender As Object, e As EventArgs) Handles txtTotalPayAmt.TextChanged
        calcAll()
    End Sub

    ''' <summary>
    ''' Unapplied amount = total pay minus the sum over all grid rows of return_amount +
    ''' return_this_ar. For example, 1000 - (300 + 0) - (0 + 200) = 500. Val on ToString turns empty
    ''' or DBNull cells into 0.
    ''' </summary>
    Private Sub calcAll()
        Dim totalAllocation As Double = 0
        For i As Integer = 0 To gvKOInv.RowCount - 1
            Dim row As DataRow = gvKOInv.GetDataRow(i)
            totalAllocation = totalAllocation + Val(row.Item("return_amount").ToString) + Val(row.Item("return_this_ar").ToString)
        Next

        txtUnappliedAmt.Text = (Val(txtTotalPayAmt.Text) - totalAllocation).ToString

    End Sub

    ''' <summary>
    ''' Returns the form to a blank new voucher, resetting controls, openOruuid, the search form's
    ''' shared values, and the grid with its columns.
    ''' </summary>
    Private Sub clear()
        txtOrNo.Text = "<<New>>"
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
        dtpChequeDate.Value = Date.Now.ToString("dd MMM yyyy")
        txtChequeNo.Text = ""
        txtBankChrgLdg.Text = ""
        txtBankChrgLdg.Tag = ""
        txtBankChrgPerc.Text = "0"

        openOruuid = ""

        frmSearchCustomer3x.customername = ""
        frmSearchCustomer3x.customeruuid = ""

        gcKOInv.DataSource = Nothing
        ' Columns are removed so layoutGC rebuilds them after the next fill.
        gvKOInv.Columns.Clear()
    End Sub

    Private Sub tsNewOR_Click(sender As Object, e As EventArgs) Handles tsNewOR.Click
        clear()
    End Sub

    Private Sub btnClear_Click(sender As Object, e As EventArgs) Handles btnClear.Click
        clear()
    End Sub

    Private Sub Label16_MouseHover(sender As Object, e As EventArgs) Handles Label16.MouseHover
        ToolTip1.SetToolTip(Label16, "Bank Charge Ledger")
    End Sub

    ''' <summary>
    ''' Payment types 3 and 4 enable the bank charge fields, type 2 enables the cheque fields, and
    ''' any other value disables both.
    ''' </summary>
    Private Sub cboPaymentType_SelectedValueChanged(sender As Object, e As EventArgs) Handles cboPaymentType.SelectedValueChanged
        ' Exits while SelectedValue is not numeric.
        If Not IsNumeric(cboPaymentType.SelectedValue) Then
            Exit Sub
        End If
        If cboPaymentType.SelectedValue = 3 Or cboPaymentType.SelectedValue = 4 Then
            txtBankChrgLdg.Enabled = True
            txtBankChrgPerc.Enabled = True
            btnBankChrgLdg.Enabled = True
            txtChequeNo.Enabled = False
            dtpChequeDate.Enabled = False
        ElseIf cboPaymentType.SelectedValue = 2 Then
            txtBankChrgLdg.Enabled = False
            txtBankChrgPerc.Enabled = False
            btnBankChrgLdg.Enabled = False
            txtChequeNo.Enabled = True
            dtpChequeDate.Enabled = True
        Else
            txtBankChrgLdg.Enabled = False
            txtBankChrgPerc.Enabled = False
            btnBankChrgLdg.Enabled = False
            txtChequeNo.Enabled = False
            dtpChequeDate.Enabled = False
        End If
    End Sub

    ''' <summary>
    ''' After a Pay edit, the amount is capped at the row's unappliedamount (typing 500 against 380
    ''' stores 380). The totals are then recalculated and the row is ticked.
    ''' </summary>
    Private Sub gvKOInv_CellValueChanged(sender As Object, e As CellValueChangedEventArgs) Handles gvKOInv.CellValueChanged
        Dim row As DataRow = gvKOInv.GetDataRow(gvKOInv.FocusedRowHandle)

        If row Is Nothing Then
            Exit Sub
        End If

        If e.Column.FieldName = "return_amount" Then
            If Val(row.Item("return_amount")) > Val(row.Item("unappliedamount")) Then
                row.Item("return_amount") = Val(row.Item("unappliedamount"))
            End If
            calcAll()
            row.Item("chk") = True
        End If
    End Sub

    ''' <summary>
    ''' The Balance cell shows unappliedamount minus return_amount, for example 500 - 380 = 120.
    ''' Only the display text changes, and drawing is skipped while the grid is hidden.
    ''' </summary>
    Private Sub gvKOInv_CustomDrawCell(sender As Object, e As DevExpress.XtraGrid.Views.Base.RowCellCustomDrawEventArgs) Handles gvKOInv.CustomDrawCell
        If gcKOInv.Visible = False Then Exit Sub
        Dim View As DevExpress.XtraGrid.Views.Grid.GridView = sender

        If e.RowHandle >= 0 Then
            Dim dRow As DataRow = gvKOInv.GetDataRow(e.RowHandle)
            Dim diffBalance As Double

            Dim fieldName As String = e.Column.FieldName
            Select Case fieldName
                Case "balance"
                    diffBalance = Val(dRow.Item("unappliedamount")) - Val(dRow.Item("return_amount"))
                    e.DisplayText = diffBalance
            End Select
        End If
    End Sub

    ''' <summary>
    ''' Shows 1-based row numbers in the row indicator.
    ''' </summary>
    Private Sub gvKOInv_CustomDrawRowIndicator(sender As Object, e As DevExpress.XtraGrid.Views.Grid.RowIndicatorCustomDrawEventArgs) Handles gvKOInv.CustomDrawRowIndicator
        If e.RowHandle > -1 Then
            e.Info.DisplayText = (e.RowHandle + 1).ToString
        End If
    End Sub

    ''' <summary>
    ''' Recalculates totals when the grid loses focus, which picks up edits made by leaving the
    ''' grid.
    ''' </summary>
    Private Sub gvKOInv_LostFocus(sender As Object, e As EventArgs) Handles gvKOInv.LostFocus
        txtTotalPayAmt_TextChanged(sender, e)
    End Sub

    ''' <summary>
    ''' Runs after Load, so an opened voucher's stored rate is replaced by the current rate for the
    ''' shown currency.
    ''' </summary>
    Private Sub frmAccOfficialReceipt_Shown(sender As Object, e As EventArgs) Handles Me.Shown
        txtRate.Text = WELSALIX3x.getCurrencyRate(cboCurrency.Text)
    End Sub

    ''' <summary>
    ''' The first tick only increments the counter. The second tick, while the grid is hidden, shows
    ''' and refreshes it and stops the timer.
    ''' </summary>
    Private Sub tmTime_Tick(sender As Object, e As EventArgs) Handles tmTime.Tick
        If timer1 = 1 And gcKOInv.Visible = False Then
            gcKOInv.Visible = True
            gvKOInv.RefreshData()
            timer1 = 0
            tmTime.Stop()
        Else
            timer1 = timer1 + 1
        End If
    End Sub

    ''' <summary>
    ''' Clicking a row only sets chk; unlike chkchecked, return_amount is left unchanged.
    ''' </summary>
    Private Sub gvKOInv_RowClick(sender As Object, e As DevExpress.XtraGrid.Views.Grid.RowClickEventArgs) Handles gvKOInv.RowClick
        Dim row As DataRow = gvKOInv.GetDataRow(e.RowHandle)
        row.Item("chk") = True
    End Sub

End Class
