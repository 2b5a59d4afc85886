' Records a payment to one vendor and applies it across that vendor's unpaid bills. Load restores
' the saved window size, fills the payment type, payer and GL account pickers, then either loads
' the voucher named by selectedPVuuid or resets to a new one. Leaving the vendor lookup reloads
' the bill grid through loadPVDtl, which refills vendorbillvoucher_detailDT and binds the grid to
' it through Welsalix3xDataSet. Editing the pay column caps each payment at the bill's balance and
' recomputes the unapplied amount. Saving writes the header first, keeps the returned uuid in
' selectedPVuuid, then writes the detail rows; printing and the layout designer need that uuid, so
' a voucher must be saved first.
Imports ixlavel

Public Class frmAccPaymentVoucher
    ''' <summary>
    ''' True only while loadPaymentType binds and presets cboPaymentType.
    ''' </summary>
    Dim loadingPaymentType As Boolean = False
    ''' <summary>
    ''' Empty means a new voucher. Because it is public and Load reads it, a caller can set it
    ''' before showing the form to open an existing voucher. btnSave_Click overwrites it with the
    ''' uuid returned by savePV.
    ''' </summary>
    Public selectedPVuuid As String = ""
    ''' <summary>
    ''' Load replaces this with a table named "vendorbillvoucher_detail", and the grid reads it
    ''' through the dataset under that name.
    ''' </summary>
    Dim vendorbillvoucher_detailDT As New DataTable

    ''' <summary>
    ''' Builds the bill grid for a vendor. New-voucher mode lists the vendor's unpaid bills. Edit
    ''' mode lists this voucher's own bills plus the vendor's other unpaid bills. It then re-lays
    ''' out the columns and preselects rows that this voucher already paid.
    ''' </summary>
    Private Sub loadPVDtl(vendoruuid As String, voucheruuid As String)
        ' Unbinding and clearing the columns lets the grid regenerate them from the new result
        ' set. layoutVoucherDtl then finds them by their SQL alias names.
        gcPVDtl.DataSource = Nothing

        gvPVDtl.Columns.Clear()
        vendorbillvoucher_detailDT.Rows.Clear()

        ' Swapping the entry keeps the dataset's "vendorbillvoucher_detail" table the same object
        ' that Fill populates below, because the grid binds through the dataset by name.
        If Welsalix3xDataSet.Tables.Contains("vendorbillvoucher_detail") Then
            Welsalix3xDataSet.Tables.Remove("vendorbillvoucher_detail")
            Welsalix3xDataSet.Tables.Add(vendorbillvoucher_detailDT)
        End If

        Dim sql As String = ""
        Dim cnt As Integer = 0
        ' This count only runs when a voucher is open. When the vendor lookup calls with an empty
        ' voucheruuid, it counts detail rows whose voucheruuid is empty. Rows with offline '3' are
        ' excluded here and in every query below.
        If Not selectedPVuuid = "" Then
            sql = "select count(voucheruuid) from vendorbillvoucher_detail where voucheruuid=@voucheruuid and (offline is null or offline != '3');"
            Dim cmd = getCmd()
            cmd.Connection.Open()
            cmd.CommandText = sql
            cmd.Parameters.Clear()
            cmd.Parameters.AddWithValue("@voucheruuid", If(voucheruuid, ""))
            cnt = cmd.ExecuteScalar
            cmd.Connection.Close()
        End If

        ' New mode lists the vendor's bills with paidamount below totalamount, with amount 0 and
        ' pay 0.00. For example, a bill with total 500 and paid 200 shows outstandingamount 300.
        If selectedPVuuid = "" Or cnt = 0 Then
            sql = "select '' as no, '' as voucherdtluuid, '' as voucheruuid, vb.billuuid, vb.pino, vb.invoiceno, vb.invoicedate, vb.totalamount, vb.paidamount, 0 as amount, (vb.totalamount - vb.paidamount) as outstandingamount, 0.00 As pay from vendorbill vb where vb.vendoruuid = @vendoruuid and vb.paidamount < vb.totalamount and (vb.offline is null or vb.offline != '3');"
        Else
            ' Edit mode shows paidamount without this voucher's own share, and preloads pay with
            ' the stored amount so it can be re-entered. For example, a bill with total 500 and
            ' paid 450, of which this voucher paid 150, shows paidamount 300, amount 150, pay 150
            ' and outstandingamount 50.
            sql = "select '' as no, coalesce(vbv.voucherdtluuid, '') as voucherdtluuid, vbv.voucheruuid, vb.billuuid, vb.pino, vb.invoiceno, vb.invoicedate, vb.totalamount, (vb.paidamount - COALESCE(vbv.amount, 0)) AS paidamount, coalesce(vbv.amount, 0) as amount, (vb.totalamount - vb.paidamount) as outstandingamount, vbv.amount As pay from vendorbill vb left join vendorbillvoucher_detail vbv on vb.billuuid = vbv.billuuid and (vbv.offline != '3' or vbv.offline is null) where vb.vendoruuid = @vendoruuid and vbv.voucheruuid=@voucheruuid and (vb.offline is null or vb.offline != '3')"
            ' Adds the vendor's other unpaid bills that are not yet in the voucher identified by
            ' @selectedPVuuid, with an empty voucheruuid and pay 0.00, so they can be added to
            ' this payment.
            Dim sql2 As String = "select '' as no, coalesce(vbv.voucherdtluuid, '') as voucherdtluuid, '' as voucheruuid, vb.billuuid, vb.pino, vb.invoiceno, vb.invoicedate, vb.totalamount, vb.paidamount, coalesce(vbv.amount, 0) as amount, (vb.totalamount - vb.paidamount) as outstandingamount, 0.00 As pay from vendorbill vb left join vendorbillvoucher_detail vbv on vb.billuuid = vbv.billuuid and (vbv.offline != '3' or vbv.offline is null) where vb.vendoruuid = @vendoruuid and vb.paidamount < vb.totalamount and (vbv.voucheruuid = @voucheruuid or vbv.voucheruuid is null or vb.paidamount < vb.totalamount) and (NOT vb.billuuid in (select billuuid from vendorbillvoucher_detail where voucheruuid =@selectedPVuuid)) and (vb.offline is null or vb.offline != '3')"

            ' UNION drops rows that come out identical in both parts.
            sql = sql & " UNION " & sql2
        End If

        Dim adp = getAdp(sql)
        ' If(x, "") sends an empty string instead of Nothing for each parameter.
        adp.SelectCommand.Parameters.AddWithValue("@vendoruuid", If(vendoruuid, ""))
        adp.SelectCommand.Parameters.AddWithValue("@voucheruuid", If(voucheruuid, ""))
        adp.SelectCommand.Parameters.AddWithValue("@selectedPVuuid", If(selectedPVuuid, ""))
        adp.Fill(vendorbillvoucher_detailDT)

        gcPVDtl.DataSource = Welsalix3xDataSet.Tables("vendorbillvoucher_detail").DefaultView
        gcPVDtl.RefreshDataSource()

        gvPVDtl.RefreshData()
        gvPVDtl.OptionsView.ShowAutoFilterRow = True

        ' This must follow binding, because layoutVoucherDtl indexes columns that only exist once
        ' the grid has generated them from the data.
        layoutVoucherDtl()

        ' Rows with a stored detail id and a nonzero amount are the ones this voucher already
        ' pays. Each SelectRow raises SelectionChanged, which reruns calculateUnappliedAmount.
        For i As Integer = 0 To gvPVDtl.RowCount - 1
            If gvPVDtl.GetRowCellValue(i, "voucherdtluuid") <> "" And gvPVDtl.GetRowCellValue(i, "amount") <> "0" Then
                gvPVDtl.SelectRow(i)
            End If
        Next

    End Sub

    ''' <summary>
    ''' Lists the active admins of the current company by username, keyed by adminuuid.
    ''' SelectedIndex -1 leaves no one chosen until clear() or Load sets a value.
    ''' </summary>
    Private Sub loadServiceBy()
        'populate service by
        Dim sdt As New DataTable
        Dim sql = "select username, adminuuid from admin where company_id = '" & WELSALIX3x.companyid & "' and (offline <> '3' or offline is null) and active = 'ACTIVE' order by username"
        Dim adp = getAdp(sql)
        adp.Fill(sdt)

        cboPaymentDoneBy.DataSource = sdt
        cboPaymentDoneBy.DisplayMember = "username"
        cboPaymentDoneBy.ValueMember = "adminuuid"
        cboPaymentDoneBy.SelectedIndex = -1
        cboPaymentDoneBy.AutoCompleteSource = AutoCompleteSource.ListItems

    End Sub

    ''' <summary>
    ''' Excludes "Debt Payment". The left join keeps types that have no hide row, or whose hide row
    ''' has offline '3'. The list is sorted by name and preset to
    ''' WELSALIXAdmin3x.varDefaultPaymentType.
    ''' </summary>
    Private Sub loadPaymentType()
        'Load Payment Type
        loadingPaymentType = True
        Dim sdt As New DataTable
        Dim sql = "Select p.payment_type_id, p.payment_type From pos_payment_type p left join pos_payment_type_hide b on b.payment_type_id = p.payment_type_id where p.payment_type <> 'Debt Payment' and (b.offline = '3' or b.offline is null) order by p.payment_type"
        Dim adp = getAdp(sql)
        adp.Fill(sdt)
        cboPaymentType.DataSource = sdt
        cboPaymentType.DisplayMember = "payment_type"
        cboPaymentType.ValueMember = "payment_type_id"
        cboPaymentType.SelectedValue = WELSALIXAdmin3x.varDefaultPaymentType
        cboPaymentType.AutoCompleteSource = AutoCompleteSource.ListItems
        loadingPaymentType = False
    End Sub

    ''' <summary>
    ''' Stores the window state, size and both splitter distances in frm_setting under this form's
    ''' name. It updates the row when one exists and inserts one otherwise, so the table keeps one
    ''' row per form name.
    ''' </summary>
    Private Sub frmAccPaymentVoucher_FormClosing(sender As Object, e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        Dim cmdl = DB.getlzcmd
        cmdl.Connection.Open()
        Dim frm_name As String = "frmAccPaymentVoucher"
        cmdl.CommandText = "Select windows_state from frm_setting where frm_name='" & frm_name & "'"
        Dim dr = cmdl.ExecuteReader
        If dr.Read Then
            Dim state As Integer = dr("windows_state")
            ' The reader has to be closed before the same command and connection can run the
            ' UPDATE, because SqlClient refuses a second command while a reader is open on the
            ' connection.
            dr.Close()
            cmdl.CommandText = "update frm_setting set windows_state='" & Me.WindowState & "',spliter1='" & Me.SplitContainer1.SplitterDistance.ToString & "', spliter2='" & Me.SplitContainer2.SplitterDistance.ToString & "', frm_width='" & Me.Width & "', frm_height ='" & Me.Height & "' where frm_name='" & frm_name & "'"
            cmdl.ExecuteNonQuery()
        Else
            dr.Close()
            cmdl.CommandText = "insert into frm_setting (frm_name, windows_state, frm_width, frm_height, spliter1, spliter2) values ('" & frm_name & "','" & Me.WindowState & "','" & Me.Width & "','" & Me.Height & "','" & Me.SplitContainer1.SplitterDistance.ToString & "','" & Me.SplitContainer2.SplitterDistance.ToString & "')"
            cmdl.ExecuteNonQuery()
        End If
        cmdl.Connection.Close()
    End Sub

    ''' <summary>
    ''' The order of steps matters. Window settings load first, then the pickers, then the detail
    ''' table registration, then the GL lookups. The voucher or a reset comes after that, and the
    ''' vendor lookup is populated last.
    ''' </summary>
    Private Sub frmAccPaymentVoucher_Load(sender As Object, e As System.EventArgs) Handles MyBase.Load
        Me.TopMost = WELSALIXAdmin3x.varTopMost

        Dim cmdl = DB.getlzcmd
        cmdl.Connection.Open()
        Dim frm_name As String = "frmAccPaymentVoucher"
        cmdl.CommandText = "Select windows_state, frm_width, frm_height, spliter1, spliter2 from frm_setting where frm_name='" & frm_name & "'"
        Dim dr As SqlClient.SqlDataReader = cmdl.ExecuteReader
        ' Only the window state, width and height are applied here. When frm_setting has no row
        ' for this form, the designer size stays.
        If dr.Read Then
            Dim state As Integer = dr("windows_state")
            Me.WindowState = state
            Me.Width = dr("frm_width")
            Me.Height = dr("frm_height")
        End If
        dr.Close()
        cmdl.Connection.Close()

        ' clsAcc is used only at the end, to fill leVendorCode.
        Dim clsAcc As New clsAccounting(SettingLoc, WELSALIXAdmin3x.varServerIP, WELSALIXAdmin3x.varServerPort, WELSALIXAdmin3x.varServerUser, WELSALIXAdmin3x.varServerPwd, WELSALIXAdmin3x.varServerDBName)

        loadPaymentType()
        loadServiceBy()

        ' The table is added to the dataset only when no table of that name exists. Otherwise
        ' loadPVDtl or clear() swaps it in later.
        vendorbillvoucher_detailDT = New DataTable("vendorbillvoucher_detail")
        If Not Welsalix3xDataSet.Tables.Contains("vendorbillvoucher_detail") Then
            Welsalix3xDataSet.Tables.Add(vendorbillvoucher_detailDT)
        End If

        Dim rptDB As New clsReportDB
        ' The paying account list is limited to accounts with acctypeid '29'.
        Dim GLdt As DataTable = rptDB.getReportDataSource("Account Code Simple", " where g.acctypeid = '29' ", "", Nothing, "")
        With leAccCode
            .Properties.DataSource = Nothing
            .Properties.DataSource = GLdt
            .Properties.DisplayMember = "GLacc"
            .Properties.ValueMember = "glaccuuid"
            .Properties.PopupFilterMode = DevExpress.XtraEditors.PopupFilterMode.Contains
            .Properties.ImmediatePopup = True
            .Properties.TextEditStyle = DevExpress.XtraEditors.Controls.TextEditStyles.Standard
            .Properties.PopulateViewColumns()
            .Properties.PopupFormSize = New System.Drawing.Size(600, 300)
            .Properties.NullText = ""
            ' With this setting, text typed in the editor that matches no list item is accepted as
            ' the edit value instead of being discarded.
            .Properties.AcceptEditorTextAsNewValue = True
        End With
        ' GridView1 ends up showing only GLacc (sorted ascending), accdesc captioned Desc, and
        ' acctypename captioned Type.
        GridView1.RefreshData()
        GridView1.OptionsView.ShowAutoFilterRow = True
        GridView1.OptionsView.RowAutoHeight = True

        'Hide All Collumn
        For Each col As DevExpress.XtraGrid.Columns.GridColumn In GridView1.Columns
            col.Visible = False
            Select Case col.FieldName
                Case "GLacc"
                    col.Visible = True
                    col.SortOrder = DevExpress.Data.ColumnSortOrder.Ascending
                Case "accdesc"
                    col.Caption = "Desc"
                    col.Visible = True
                Case "acctypename"
                    col.Caption = "Type"
                    col.Visible = True
                Case Else
            End Select
        Next

        ' Unlike leAccCode, the bank charge account list is unfiltered. GridView2 gets the same
        ' three-column layout as GridView1.
        Dim glBankChargedt As DataTable = rptDB.getReportDataSource("Account Code Simple", "", "", Nothing, "")
        With leBankChargeAcc
            .Properties.DataSource = Nothing
            .Properties.DataSource = glBankChargedt
            .Properties.DisplayMember = "GLacc"
            .Properties.ValueMember = "glaccuuid"
            .Properties.PopupFilterMode = DevExpress.XtraEditors.PopupFilterMode.Contains
            .Properties.ImmediatePopup = True
            .Properties.TextEditStyle = DevExpress.XtraEditors.Controls.TextEditStyles.Standard
            .Properties.PopulateViewColumns()
            .Properties.PopupFormSize = New System.Drawing.Size(600, 300)
            .Properties.NullText = ""
            .Properties.AcceptEditorTextAsNewValue = True
        End With

        GridView2.RefreshData()
        GridView2.OptionsView.ShowAutoFilterRow = True
        GridView2.OptionsView.RowAutoHeight = True

        'Hide All Collumn
        For Each col1 As DevExpress.XtraGrid.Columns.GridColumn In GridView2.Columns
            col1.Visible = False
            Select Case col1.FieldName
                Case "GLacc"
                    col1.Visible = True
                    col1.SortOrder = DevExpress.Data.ColumnSortOrder.Ascending
                Case "accdesc"
                    col1.Caption = "Desc"
                    col1.Visible = True
                Case "acctypename"
                    col1.Caption = "Type"
                    col1.Visible = True
            End Select
        Next

        Dim clsVoucher As New clsPaymentVoucher(WELSALIX3x, db_conn)
        ' For an existing voucher, every header control is filled from getPV, and then its bill
        ' rows are loaded. The payer combo is assigned twice, so it ends showing updatebyuuid.
        If selectedPVuuid <> "" Then
            Dim voucher As clsPaymentVoucher.vendorbillvoucher = clsVoucher.getPV(selectedPVuuid)
            Dim clsVendor As New clsVendor(WELSALIX3x, db_conn)
            Dim vrow As clsVendor.vendor
            vrow = clsVendor.getVendor(voucher.vendoruuid)

            txtVoucherNo.Text = voucher.voucherno
            lblNextPossiblePV.Visible = False
            leVendorCode.EditValue = voucher.vendoruuid
            dtpVoucherDate.Value = voucher.voucherdate
            txtDesc.Text = voucher.description
            txtRefNo.Text = voucher.remark

            cboPaymentType.SelectedValue = voucher.payment_type
            cboPaymentType.Text = voucher.paymenttype

            txtTtlPayAmt.Text = voucher.totalamount
            txtUnappliedAmt.Text = voucher.unappliedamount

            leBankChargeAcc.EditValue = voucher.bankcode
            txtChequeNo.Text = voucher.chequeno
            dtpChequeDate.Value = voucher.chequedate

            leAccCode.EditValue = voucher.glaccuuid

            txtBankCharge.Text = voucher.bank_charge

            cboPaymentDoneBy.SelectedValue = voucher.insertbyuuid
            cboPaymentDoneBy.SelectedValue = voucher.updatebyuuid

            ' selectedPVuuid is non-empty here, so loadPVDtl takes the edit-mode query whenever
            ' the voucher has stored detail rows.
            loadPVDtl(voucher.vendoruuid, voucher.voucheruuid)


        Else
            ' With no voucher selected, the form is reset to a new voucher with the next possible
            ' number.
            clear()
        End If

        clsAcc.populateVendor(leVendorCode, "")

    End Sub

    ''' <summary>
    ''' Each column is looked up by its loadPVDtl alias, so a missing alias makes the indexer fail.
    ''' The uuid columns are hidden and also kept out of the column chooser. Visible columns get
    ''' captions, widths and a Contains auto-filter.
    ''' </summary>
    Private Sub layoutVoucherDtl()
        gvPVDtl.Columns("voucheruuid").Caption = "voucheruuid"
        gvPVDtl.Columns("voucheruuid").Visible = False
        gvPVDtl.Columns("voucheruuid").OptionsColumn.ShowInCustomizationForm = False

        gvPVDtl.Columns("no").Caption = "No"
        gvPVDtl.Columns("no").Width = 40
        gvPVDtl.Columns("no").OptionsFilter.AutoFilterCondition = DevExpress.XtraGrid.Columns.AutoFilterCondition.Contains

        gvPVDtl.Columns("voucherdtluuid").Caption = "voucherdtluuid"
        gvPVDtl.Columns("voucherdtluuid").Visible = False
        gvPVDtl.Columns("voucherdtluuid").OptionsColumn.ShowInCustomizationForm = False

        gvPVDtl.Columns("billuuid").Caption = "billuuid"
        gvPVDtl.Columns("billuuid").Visible = False
        gvPVDtl.Columns("billuuid").OptionsColumn.ShowInCustomizationForm = False

        gvPVDtl.Columns("pino").Caption = "Vendor Bill No."
        gvPVDtl.Columns("pino").Width = 80
        gvPVDtl.Columns("pino").OptionsFilter.AutoFilterCondition = DevExpress.XtraGrid.Columns.AutoFilterCondition.Contains

        gvPVDtl.Columns("invoiceno").Caption = "Purc Inv No"
        gvPVDtl.Columns("invoiceno").Width = 80
        gvPVDtl.Columns("invoiceno").OptionsFilter.AutoFilterCondition = DevExpress.XtraGrid.Columns.AutoFilterCondition.Contains

        gvPVDtl.Columns("invoicedate").Caption = "Vendor Bill Date"
        gvPVDtl.Columns("invoicedate").Width = 130
        gvPVDtl.Columns("invoicedate").OptionsFilter.AutoFilterCondition = DevExpress.XtraGrid.Columns.AutoFilterCondition.Contains

        gvPVDtl.Columns("totalamount").Caption = "Total Amount"
        gvPVDtl.Columns("totalamount").Width = 80
        gvPVDtl.Columns("totalamount").OptionsFilter.AutoFilterCondition = DevExpress.XtraGrid.Columns.AutoFilterCondition.Contains

        gvPVDtl.Columns("paidamount").Caption = "Paid Amount"
        gvPVDtl.Columns("paidamount").Width = 80
        gvPVDtl.Columns("paidamount").OptionsFilter.AutoFilterCondition = DevExpress.XtraGrid.Columns.AutoFilterCondition.Contains

        ' Holds this voucher's stored amount for the bill in edit mode, and 0 in new mode.
        gvPVDtl.Columns("amount").Caption = "Last Paid"
        gvPVDtl.Columns("amount").Width = 80
        gvPVDtl.Columns("amount").OptionsFilter.AutoFilterCondition = DevExpress.XtraGrid.Columns.AutoFilterCondition.Contains

        gvPVDtl.Columns("outstandingamount").Caption = "Outstanding Amount"
        gvPVDtl.Columns("outstandingamount").Width = 80
        gvPVDtl.Columns("outstandingamount").OptionsFilter.AutoFilterCondition = DevExpress.XtraGrid.Columns.AutoFilterCondition.Contains


        gvPVDtl.Columns("pay").Caption = "Pay"
        gvPVDtl.Columns("pay").Width = 80
        gvPVDtl.Columns("pay").OptionsFilter.AutoFilterCondition = DevExpress.XtraGrid.Columns.AutoFilterCondition.Contains

    End Sub

    ''' <summary>
    ''' Saving is blocked when the account is expired or no paying account is chosen. Otherwise it
    ''' writes the header, takes its uuid, and then writes the detail rows that belong to it.
    ''' </summary>
    Private Sub btnSave_Click(sender As System.Object, e As System.EventArgs) Handles btnSave.Click
        If expired = True Then
            MessageBox.Show("Your online account may be expired", "Expired", MessageBoxButtons.OK)
            Exit Sub
        ElseIf leAccCode.EditValue.ToString = "" Then
            MessageBox.Show("No account selected.", "Account", MessageBoxButtons.OK)
            Exit Sub
        Else
            Dim clsVoucher As New clsPaymentVoucher(WELSALIX3x, db_conn)
            Dim voucher As clsPaymentVoucher.vendorbillvoucher = New clsPaymentVoucher.vendorbillvoucher
            ' Fills discountdate and datedelete.
            Dim iddate As New DateTime(1900, 1, 1, 0, 0, 0)
            Dim iclsEmployee3x As New clsEmployee3x

            voucher.voucheruuid = selectedPVuuid
            voucher.companyid = WELSALIX3x.companyid
            voucher.vouchertype = ""
            voucher.branchuuid = WELSALIX3x.currentBranchUUID
            voucher.voucherno = txtVoucherNo.Text
            voucher.vendoruuid = leVendorCode.EditValue
            voucher.voucherdate = dtpVoucherDate.Value
            voucher.description = txtDesc.Text
            voucher.remark = txtRefNo.Text
            voucher.paymentperson = iclsEmployee3x.getAdminID(cboPaymentDoneBy.SelectedValue)
            voucher.discountamount = 0
            voucher.discountdate = iddate
            voucher.payment_type = cboPaymentType.SelectedValue
            voucher.paymenttype = cboPaymentType.SelectedText
            ' Val reads only the leading number, so "1,000" becomes 1 and empty text becomes 0.
            voucher.totalamount = Val(txtTtlPayAmt.Text)
            voucher.totalpoints = 0
            voucher.unappliedamount = Val(txtUnappliedAmt.Text)

            voucher.bankcode = leBankChargeAcc.EditValue.ToString
            voucher.chequeno = txtChequeNo.Text
            voucher.chequedate = dtpChequeDate.Value

            ' billdate is passed as text formatted like 2000-01-31 13:05:00.
            voucher.billdate = dtpVoucherDate.Value.ToString("yyyy-MM-dd HH:mm:ss")
            voucher.glaccuuid = leAccCode.EditValue
            voucher.glchargeuuid = leBankChargeAcc.EditValue.ToString
            voucher.bank_charge = Val(txtBankCharge.Text)

            voucher.acknowledged = 1
            voucher.datedelete = iddate
            voucher.datecreation = Now
            voucher.dateupdate = Now
            voucher.insertbyuuid = WELSALIX3x.currentAdminUUID
            voucher.updatebyuuid = WELSALIX3x.currentAdminUUID
            voucher.insertby = WELSALIX3x.currentAdminID
            voucher.updateby = WELSALIX3x.currentAdminID

            ' savePV's result becomes both the voucher's uuid and selectedPVuuid. The detail rows,
            ' later saves, printing and layout all use it.
            voucher.voucheruuid = clsVoucher.savePV(voucher, "")
            selectedPVuuid = voucher.voucheruuid

            Dim i As Integer = gvPVDtl.SelectedRowsCount - 1
            Dim detailList As ArrayList = New ArrayList

            ' Commits any cell still being edited, so its pay value is included.
            gvPVDtl.CloseEditor()

            ' A row is sent when pay is above 0 or it already has a detail id. An existing detail
            ' whose pay was cleared is therefore still sent, with amount 0. Values come from
            ' display text parsed by Val.
            For ctr As Integer = 0 To gvPVDtl.RowCount - 1
                Dim itemtp As Double = Val(gvPVDtl.GetRowCellDisplayText(ctr, "pay").ToString)
                Dim vdtlid As String = gvPVDtl.GetRowCellDisplayText(ctr, "voucherdtluuid").ToString
                If itemtp > 0 Or vdtlid <> "" Then
                    Dim voucher_dtl As clsPaymentVoucher.vendorbillvoucher_detail

                    voucher_dtl.pay = itemtp
                    voucher_dtl.voucherdtluuid = gvPVDtl.GetRowCellDisplayText(ctr, "voucherdtluuid").ToString
                    voucher_dtl.voucheruuid = selectedPVuuid
                    voucher_dtl.billuuid = gvPVDtl.GetRowCellDisplayText(ctr, "billuuid").ToString
                    voucher_dtl.invoiceno = gvPVDtl.GetRowCellDisplayText(ctr, "pino").ToString
                    voucher_dtl.amount = Val(gvPVDtl.GetRowCellDisplayText(ctr, "pay").ToString)
                    voucher_dtl.insertby = WELSALIX3x.currentAdminID
                    voucher_dtl.remark = ""

                    detailList.Add(voucher_dtl)
                End If
            Next

            ' The detail list is saved only after the header, because each entry carries the
            ' header's uuid.
            clsVoucher.savePVDetail(voucher, detailList)

            Dim obj_bookkeeping As BookKeeping = New BookKeeping(db_conn, WELSALIX3x)

            MsgBox("Payment voucher saved")
        End If
    End Sub

    Private Sub btnReset_Click(sender As System.Object, e As System.EventArgs) Handles btnReset.Click
        clear()
    End Sub

    ''' <summary>
    ''' Resets the header controls for a new voucher and shows the next possible number from
    ''' getNewPVNumber(False). It unbinds the grid and puts vendorbillvoucher_detailDT back under
    ''' its dataset name. The table's old rows stay until loadPVDtl clears them.
    ''' </summary>
    Private Sub clear()
        leAccCode.EditValue = ""
        leVendorCode.EditValue = ""
        txtTtlPayAmt.Text = "0"
        txtUnappliedAmt.Text = "0"
        txtDesc.Text = ""
        cboPaymentType.SelectedIndex = -1
        txtChequeNo.Text = ""
        leBankChargeAcc.EditValue = ""
        txtBankCharge.Text = "0"


        txtVoucherNo.Text = "<<New>>"
        lblNextPossiblePV.Visible = True
        Dim clsVoucher As New clsPaymentVoucher(WELSALIX3x, db_conn)
        lblNextPossiblePV.Text = "Next Possible No: " & clsVoucher.getNewPVNumber(False)
        dtpVoucherDate.Value = Date.Now
        txtRefNo.Text = ""
        dtpChequeDate.Value = Date.Now

        cboPaymentDoneBy.SelectedValue = WELSALIX3x.currentAdminUUID


        gcPVDtl.DataSource = Nothing
        gvPVDtl.Columns.Clear()
        If Welsalix3xDataSet.Tables.Contains("vendorbillvoucher_detail") Then
            Welsalix3xDataSet.Tables.Remove("vendorbillvoucher_detail")
            Welsalix3xDataSet.Tables.Add(vendorbillvoucher_detailDT)
        End If
    End Sub

    Private Sub btnUpdate_Click(sender As System.Object, e As System.EventArgs)

    End Sub

    ''' <summary>
    ''' Caps a typed payment at the bill's remaining balance and recomputes outstandingamount. For
    ''' example, with total 500 and paid 200, typing 400 resets pay to 300 and outstanding to 0.
    ''' That reset raises this event again, and 300 passes the check, so it does not repeat. Totals
    ''' come from the focused row, which is the row being edited.
    ''' </summary>
    Private Sub gvPVDtl_CellValueChanged(sender As System.Object, e As DevExpress.XtraGrid.Views.Base.CellValueChangedEventArgs) Handles gvPVDtl.CellValueChanged
        If e.RowHandle < 0 Then Return

        If e.Column.FieldName = "pay" Then
            Dim ttlamt As Double = Val(gvPVDtl.GetRowCellValue(gvPVDtl.FocusedRowHandle, "totalamount"))
            Dim paidamt As Double = Val(gvPVDtl.GetRowCellValue(gvPVDtl.FocusedRowHandle, "paidamount"))
            Dim payamt As Double = Val(e.Value)
            If payamt + paidamt > ttlamt Then
                payamt = ttlamt - paidamt
                gvPVDtl.SetRowCellValue(e.RowHandle, "pay", payamt.ToString)
            End If

            Dim outstandamt As Double = ttlamt - (paidamt + payamt)

            gvPVDtl.SetRowCellValue(e.RowHandle, "outstandingamount", outstandamt.ToString)

            calculateUnappliedAmount()
        End If
    End Sub

    ''' <summary>
    ''' The No column is numbered from the grid position, row handle 0 shows 1, so the numbers
    ''' follow the current sort and filter, not stored data.
    ''' </summary>
    Private Sub gvPVDtl_CustomDrawCell(sender As System.Object, e As DevExpress.XtraGrid.Views.Base.RowCellCustomDrawEventArgs) Handles gvPVDtl.CustomDrawCell
        If e.RowHandle < 0 Then Return
        If e.Column.FieldName = "no" Then
            e.DisplayText = (e.RowHandle + 1).ToString
        End If
    End Sub

    ''' <summary>
    ''' Commits a pending cell edit when the grid loses focus, so values are not left in the editor.
    ''' </summary>
    Private Sub gvPVDtl_LostFocus(sender As Object, e As System.EventArgs) Handles gvPVDtl.LostFocus
        gvPVDtl.CloseEditor()
    End Sub

    ''' <summary>
    ''' Clicking a row selects it, which raises SelectionChanged and recalculates the unapplied
    ''' amount.
    ''' </summary>
    Private Sub gvPVDtl_RowClick(sender As Object, e As DevExpress.XtraGrid.Views.Grid.RowClickEventArgs) Handles gvPVDtl.RowClick
        gvPVDtl.SelectRow(e.RowHandle)
    End Sub

    Private Sub gvPVDtl_SelectionChanged(sender As System.Object, e As DevExpress.Data.SelectionChangedEventArgs) Handles gvPVDtl.SelectionChanged

        calculateUnappliedAmount()
    End Sub

    ''' <summary>
    ''' Unapplied amount is the total payment minus the pay of every row, selected or not. A running
    ''' sum unselects each row at which it exceeds the total. For example, with a total of 1000 and
    ''' pays of 600, 300 and 200, the sums are 600, 900 and 1100. The third row is unselected and
    ''' unapplied becomes -100. With no rows the text box is left unchanged.
    ''' </summary>
    Private Sub calculateUnappliedAmount()
        If gvPVDtl.RowCount > 0 Then
            Dim ttlPayAmt As Double = Val(txtTtlPayAmt.Text)
            Dim vbvAmt As Double = 0
            Dim payAmt As Double = 0

            For i As Integer = 0 To gvPVDtl.RowCount - 1

                vbvAmt = vbvAmt + Val(gvPVDtl.GetDataRow(i)("pay"))
                payAmt = payAmt + Val(gvPVDtl.GetDataRow(i)("pay"))

                If vbvAmt > ttlPayAmt Then
                    gvPVDtl.UnselectRow(i)
                End If
            Next

            Dim unappAmt As Double = ttlPayAmt - payAmt

            txtUnappliedAmt.Text = unappAmt.ToString
        End If
    End Sub

    ''' <summary>
    ''' Any edit of the total payment recomputes the unapplied amount immediately.
    ''' </summary>
    Private Sub txtTtlPayAmt_TextChanged(sender As System.Object, e As System.EventArgs) Handles txtTtlPayAmt.TextChanged
        calculateUnappliedAmount()
    End Sub

    ''' <summary>
    ''' Reloads the bill grid with an empty voucheruuid every time the vendor lookup loses focus,
    ''' even if the vendor is unchanged.
    ''' </summary>
    Private Sub leVendorCode_LostFocus(sender As Object, e As System.EventArgs) Handles leVendorCode.LostFocus
        loadPVDtl(leVendorCode.EditValue, "")
    End Sub

    ''' <summary>
    ''' Loads PaymentVoucherSingle.repx from the xreports folder under SettingLoc, filters it to
    ''' this voucher's uuid, and previews it.
    ''' </summary>
    Private Sub PrintPOToolStripMenuItem_Click(sender As System.Object, e As System.EventArgs) Handles PrintPOToolStripMenuItem.Click
        If Not selectedPVuuid = "" Then
            Dim rptDB As New clsReportDB
            Dim Report As DevExpress.XtraReports.UI.XtraReport = DevExpress.XtraReports.UI.XtraReport.FromFile(SettingLoc & "xreports\PaymentVoucherSingle.repx", True)
            rptDB.setReportDataSource(Report, " and vbv.voucheruuid = '" & selectedPVuuid & "' ", "", Nothing, "")
            Dim printTool As New DevExpress.XtraReports.UI.ReportPrintTool(Report)

            printTool.ShowPreview(Me, DevExpress.LookAndFeel.UserLookAndFeel.Default)
        Else
            WelsalixOnline.clsTopMostMessageBox.Show("", "Please save payment voucher.", MessageBoxButtons.OK, MessageBoxIcon.Information)
        End If
    End Sub

    ''' <summary>
    ''' Opens the report designer on the same report file and filter used for printing, so a layout
    ''' change there affects the printed voucher.
    ''' </summary>
    Private Sub LayoutSharedToolStripMenuItem_Click(sender As System.Object, e As System.EventArgs) Handles LayoutSharedToolStripMenuItem.Click
        If Not selectedPVuuid = "" Then
            frmReportDesigner.autoLoadReport = SettingLoc & "xreports\PaymentVoucherSingle.repx"
            frmReportDesigner.autoConnDetails = " and vbv.voucheruuid = '" & selectedPVuuid & "' "
            frmReportDesigner.Show()
        Else
            WelsalixOnline.clsTopMostMessageBox.Show("", "Please save payment voucher.", MessageBoxButtons.OK, MessageBoxIcon.Information)
        End If
    End Sub

    Private Sub btnInsert_Click(sender As System.Object, e As System.EventArgs)

    End Sub

    Private Sub btnDelete_Click(sender As System.Object, e As System.EventArgs)

    End Sub
End Class
