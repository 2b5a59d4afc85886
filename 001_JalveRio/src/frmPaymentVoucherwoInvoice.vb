' Creates and edits payment vouchers that have no invoice behind them, where the voucher header
' goes to clsPaymentVoucher and each detail line is a general-ledger entry shown in gcPVDtl. The
' load event picks newPV or openPV from selected_pvuuid, and both fill the two account lookups
' before binding the grid, which layoutGC then formats. Adding, editing or deleting grid rows only
' changes the bound DataTable and the totals from calcPVDtl. Nothing reaches the ledger until save
' or update writes each row with the voucher's id as refuuid and cashbook "PV".
Imports DevExpress.XtraEditors
Imports DevExpress.XtraEditors.Repository
Imports DevExpress.XtraGrid.Views.Base
Imports DevExpress.XtraGrid.Views.Grid
Imports ixlavel
Public Class frmPaymentVoucherwoInvoice
    Dim sub_invoice_cls As New clsInvoice
    ''' <summary>
    ''' An empty value means a new voucher. Being Public, it can be set before the form loads, and
    ''' it decides the load path, the voucher that update rewrites and whether printing is allowed.
    ''' </summary>
    Public selected_pvuuid As String = ""
    Private Sub frmPaymentVoucherwoInvoice_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Me.TopMost = WELSALIXAdmin3x.varTopMost

        If selected_pvuuid = "" Then
            newPV()
        Else
            openPV()
        End If
    End Sub


    ''' <summary>
    ''' Loads an existing voucher: the header fields come from getPV, and the detail grid shows the
    ''' voucher's ledger rows.
    ''' </summary>
    Private Sub openPV()
        Dim pv_cls As New clsPaymentVoucher(WELSALIX3x, db_conn)
        Dim pv As New clsPaymentVoucher.vendorbillvoucher

        pv = pv_cls.getPV(selected_pvuuid)

        txtPayto.Text = pv.description

        ' Both lookups are filled before lePaymentBy is set below, because loadLE assigns the
        ' configured default and the voucher's own account must replace it.
        loadLE()
        loadAccList()


        lePaymentBy.EditValue = pv.glaccuuid

        txtVoucherNo.Text = pv.voucherno
        dtpDate.Value = pv.voucherdate
        txtChequeNo.Text = pv.chequeno
        txtBankCharge.Text = pv.bank_charge
        Dim ds As DataSet
        Dim dt As DataTable
        Dim report_cls As New clsReportDB
        Dim conn_str As String
        ' The filter keeps only this voucher's PV rows that are not BANK journals, have no parent
        ' ledger row and are not marked offline '3'. Single quotes in the id are doubled so it
        ' stays inside the SQL literal.
        conn_str = " where g.refuuid ='" & Replace(pv.voucheruuid, "'", "''") & "' and g.cashbook='PV' AND g.journaltype != 'BANK' and ( g.parent_gluuid IS NULL OR g.parent_gluuid = '' ) and (g.offline is null or g.offline != '3') "
        ds = report_cls.getReportDataSource("General Ledger", conn_str, "", Nothing, "")
        dt = ds.Tables("generalledger")
        ' Clearing DataSource before assigning the new table makes the grid rebind and rebuild its
        ' columns for layoutGC.
        gcPVDtl.DataSource = Nothing
        gcPVDtl.DataSource = dt
        lblNextNo.Visible = False
        layoutGC()


    End Sub

    ''' <summary>
    ''' Prepares a blank voucher: shows the next number only as a hint and binds the grid to an
    ''' empty ledger table so btnInsert has a DataTable to add rows to.
    ''' </summary>
    Private Sub newPV()
        Dim pv_cls As New clsPaymentVoucher(WELSALIX3x, db_conn)
        txtVoucherNo.Text = "<<New>>"
        lblNextNo.Text = "Next No: " & pv_cls.getNewPVNumber(False)

        loadLE()
        loadAccList()

        loadPVEdit("")


    End Sub

    ''' <summary>
    ''' Recalculates totals from the focused grid row; CellValueChanged uses this after each edit.
    ''' </summary>
    Private Sub calcPVDtl()
        Dim dr As DataRow = gvPVDtl.GetDataRow(gvPVDtl.FocusedRowHandle)
        calcPVDtl(dr)
    End Sub

    ''' <summary>
    ''' The row argument only guards against Nothing; the total is always re-summed over every
    ''' visible grid row's "dr" (debit) value. Val turns empty or non-numeric text into 0. For
    ''' example, debits 100 and 25.5 give "125.50" in all three total boxes.
    ''' </summary>
    Private Sub calcPVDtl(ByVal dr As DataRow)
        If dr Is Nothing Then Exit Sub
        Dim total As Double = 0.0

        For a As Integer = 0 To gvPVDtl.RowCount - 1
            Dim drr As DataRow = gvPVDtl.GetDataRow(a)
            total = total + Val(drr("dr").ToString)
        Next

        txttotal.Text = total.ToString("0.00")
        txtInvoiceNett.Text = total.ToString("0.00")
        txtInvoiceNettLocal.Text = txtInvoiceNett.Text


    End Sub

    ''' <summary>
    ''' Adds up the "subtotal" column over all grid rows, skipping row handles that return no
    ''' DataRow; an empty grid gives 0.
    ''' </summary>
    Private Function getGrandTotalBeforeExtraDiscount() As Double
        Dim grandtotal As Double = 0.0
        For a As Integer = 0 To gvPVDtl.RowCount - 1
            Dim drr As DataRow = gvPVDtl.GetDataRow(a)

            If Not drr Is Nothing Then
                grandtotal = grandtotal + Val(drr("subtotal").ToString)
            End If
        Next
        Return grandtotal
    End Function

    ''' <summary>
    ''' Fills the "payment by" lookup with accounts whose acctypeid is '29', shows the GLacc code
    ''' and stores glaccuuid. It preselects the account from the VOU_PAYBY config setting.
    ''' </summary>
    Private Sub loadLE()
        Dim dt As DataTable
        Dim paytoid As String = WELSALIX3x.getConfigPara("VOU_PAYBY")
        Dim report_cls As New clsReportDB


        dt = report_cls.getReportDataSource("Account Code Simple", " where g.acctypeid = '29' ", "", Nothing, "")

        With lePaymentBy
            .Properties.DataSource = Nothing
            .Properties.DataSource = dt
            .Properties.DisplayMember = "GLacc"
            .Properties.ValueMember = "glaccuuid"

            .Properties.PopupFilterMode = DevExpress.XtraEditors.PopupFilterMode.Contains
            .Properties.ImmediatePopup = True
            .Properties.TextEditStyle = DevExpress.XtraEditors.Controls.TextEditStyles.Standard

            .Properties.PopulateViewColumns()
            .Properties.PopupFormSize = New Size(600, 300)
            .Properties.NullText = ""
            ' With AcceptEditorTextAsNewValue, typed text that matches no account is kept as the
            ' EditValue instead of being rejected.
            .Properties.AcceptEditorTextAsNewValue = True

            .EditValue = paytoid
        End With


        GridLookUpEdit1View.RefreshData()

        GridLookUpEdit1View.OptionsView.ShowAutoFilterRow = True
        GridLookUpEdit1View.OptionsView.RowAutoHeight = True
        ' Every popup column starts hidden, so only the code, description and type columns listed
        ' below show, sorted by account code.
        For Each dc As DevExpress.XtraGrid.Columns.GridColumn In GridLookUpEdit1View.Columns

            dc.Visible = False
            Select dc.FieldName
                Case "GLacc"
                    dc.Visible = True
                    dc.SortOrder = DevExpress.Data.ColumnSortOrder.Ascending

                Case "accdesc"
                    dc.Caption = "Desc"
                    dc.Visible = True
                Case "acctypename"
                    dc.Caption = "Type"
                    dc.Visible = True


            End Select
        Next
    End Sub

    ''' <summary>
    ''' Binds the detail grid to the PV ledger rows of the given reference id; unlike openPV, this
    ''' filter does not exclude parent-linked or offline rows.
    ''' </summary>
    Public Sub loadPVEdit(ByVal csuuid As String)
        ' An empty id is replaced with fixed text so the query still runs with a refuuid filter
        ' and still returns the generalledger table, with its columns, to bind.
        If csuuid = "" Then csuuid = "nothing to show"
        Dim ds As DataSet
        Dim dt As DataTable




        Dim report_cls As New clsReportDB

        ds = report_cls.getReportDataSource("General Ledger", " where refuuid = '" & Replace(csuuid, "'", "''") & "' and g.cashbook='PV' AND g.journaltype != 'BANK'", "", Nothing, "")
        dt = ds.Tables("generalledger")


        gcPVDtl.DataSource = dt

        layoutGC()



    End Sub

    ''' <summary>
    ''' Formats the detail grid: every column is hidden first and only the cases below that set
    ''' Visible = True are shown, so new fields from the report query stay hidden unless added here.
    ''' </summary>
    Public Sub layoutGC()
        gcPVDtl.SuspendLayout()
        Dim report_cls As New clsReportDB

        For Each col As DevExpress.XtraGrid.Columns.GridColumn In gvPVDtl.Columns
            col.Visible = False
            Select Case col.FieldName

                Case "GLacc"
                    col.Caption = "Account Code"
                    col.Visible = False
                Case "glaccuuid"
                    col.Caption = "Account Code"
                    col.Visible = True
                    ' The account column gets a dropdown that stores glaccuuid but displays the
                    ' GLacc code, built from the full account list with no type filter.
                    Dim riglu_lookup As New RepositoryItemLookUpEdit

                    Dim dt As DataTable

                    dt = report_cls.getReportDataSource("Account Code Simple", "", "", Nothing, "")
                    With riglu_lookup
                        .DataSource = Nothing
                        .DataSource = dt
                        .DisplayMember = "GLacc"
                        .ValueMember = "glaccuuid"
                        .ForceInitialize()
                        .PopulateColumns()
                        .PopupWidth = 550
                        .NullText = ""
                    End With

                    For Each dc As DevExpress.XtraEditors.Controls.LookUpColumnInfo In riglu_lookup.Columns

                        dc.Visible = False
                        Select Case dc.FieldName
                            Case "GLacc"
                                dc.Visible = True
                                dc.SortOrder = DevExpress.Data.ColumnSortOrder.Ascending

                            Case "accdesc"

                                dc.Visible = True
                        End Select
                    Next
                    ' A new editor is created and assigned on each layoutGC call.
                    col.ColumnEdit = riglu_lookup
                Case "accdesc"
                    col.Caption = "Account Desc"
                    col.Visible = True
                Case "refdate"
                    col.Caption = "Date"
                    col.Visible = True
                Case "refno"
                    col.Caption = "Ref. No"
                    col.Visible = False
                Case "refno2"
                    col.Caption = "Ref. No 2"
                    col.Visible = False
                Case "journaltype"
                    col.Caption = "Type"
                    col.Visible = False
                Case "description"
                    col.Caption = "Description"
                    col.Visible = True
                Case "dr"
                    col.Caption = "Debit"
                    col.Visible = True
                    col.Summary.Clear()
                    ' Shows a footer sum of debits formatted with two decimals, separate from the
                    ' total text boxes filled by calcPVDtl.
                    col.Summary.Add(DevExpress.Data.SummaryItemType.Sum, "dr", "{0:n2}")
                Case "cr"
                    col.Caption = "Credit"
                    col.Visible = False
                Case "balance"
                    col.Caption = "Balance"
                    col.Visible = True

                Case Else

            End Select

        Next
        gcPVDtl.ResumeLayout()
    End Sub

    ''' <summary>
    ''' For account cells, writes the trimmed glaccuuid back into the row so the stored value can
    ''' match the lookup's glaccuuid value member.
    ''' </summary>
    Private Sub gvPVDtl_CustomRowCellEdit(sender As Object, e As CustomRowCellEditEventArgs) Handles gvPVDtl.CustomRowCellEdit

        If e.Column.FieldName <> "glaccuuid" Then Exit Sub
        Dim dr As DataRow = gvPVDtl.GetDataRow(e.RowHandle)
        If dr Is Nothing Then Exit Sub
        Dim accuuid As String = Trim(dr("glaccuuid"))
        e.Column.View.SetRowCellValue(e.RowHandle, e.Column, accuuid)

    End Sub

    ''' <summary>
    ''' Adds a ledger row for the account chosen in leAccCode, with a new gluuid, the voucher date
    ''' and zero amounts. The user then types the debit in the grid.
    ''' </summary>
    Private Sub btnInsert_Click(sender As Object, e As EventArgs) Handles btnInsert.Click
        If leAccCode.EditValue = "" Then Exit Sub

        Dim dt As DataTable
        Dim dr As DataRow
        Dim drv As DataRowView
        ' The grid must already be bound to a DataTable (done by newPV or openPV), because this
        ' cast and NewRow depend on it.
        dt = gcPVDtl.DataSource
        dr = dt.NewRow
        drv = leAccCode.GetSelectedDataRow()
        dr("gluuid") = Guid.NewGuid.ToString
        dr("GLacc") = drv("GLacc").ToString
        dr("glaccuuid") = drv("glaccuuid")
        dr("accdesc") = drv("accdesc")
        dr("refdate") = dtpDate.Value.ToString("yyyy-MM-dd")
        dr("dr") = 0
        dr("cr") = 0
        dr("balance") = 0
        dr("sum_balance") = 0
        dr("statement_date") = ""
        dt.Rows.Add(dr)
        ' Each call re-sums the whole grid, so after the loop the totals equal the sum of all
        ' rows' debits.
        For Each drw As DataRow In dt.Rows
            calcPVDtl(drw)
        Next
    End Sub

    ''' <summary>
    ''' Saves the header as a new voucher, then writes each grid row as a ledger entry linked by the
    ''' id that savePV returns.
    ''' </summary>
    Private Sub BtnSave_Click(sender As Object, e As EventArgs) Handles BtnSave.Click
        Dim pv As New ixlavel.clsPaymentVoucher.vendorbillvoucher

        pv.voucherno = txtVoucherNo.Text
        pv.voucherdate = dtpDate.Value.Date


        pv.chequeno = txtChequeNo.Text
        pv.bank_charge = Val(txtBankCharge.Text)
        pv.glaccuuid = CType(lePaymentBy.EditValue, String)
        ' The stored total is the net amount that calcPVDtl computed from the debit column, read
        ' back from the text box.
        pv.totalamount = Val(txtInvoiceNett.Text)
        pv.companyid = WELSALIX3x.companyid
        pv.insertby = WELSALIX3x.currentAdminID
        ' The same fixed date is written to the delete, update, discount and cheque dates. Only
        ' the creation date is set to the current time.
        Dim dt1 As Date = #1/1/2000 1:00:00 AM#
        pv.datedelete = dt1
        pv.datecreation = Now()
        pv.dateupdate = dt1
        pv.discountdate = dt1
        pv.chequedate = dt1

        pv.description = txtPayto.Text

        Dim pvcls As New ixlavel.clsPaymentVoucher(WELSALIX3x, db_conn)
        Dim pvuuid As String = pvcls.savePV(pv, "PV")

        Dim dt As DataTable = gcPVDtl.DataSource
        Dim gl_cls As New clsAccounting(SettingLoc, WELSALIXAdmin3x.varServerIP, WELSALIXAdmin3x.varServerPort, WELSALIXAdmin3x.varServerUser, WELSALIXAdmin3x.varServerPwd, WELSALIXAdmin3x.varServerDBName)
        Dim gl(dt.Rows.Count - 1) As clsAccounting.generalledger
        For a As Integer = 0 To dt.Rows.Count - 1
            Dim dr As DataRow = dt.Rows(a)
            ' The refuuid and cashbook are set here because gvPVDtl_To_GL leaves them empty;
            ' openPV later finds these rows by refuuid and cashbook 'PV'.
            Dim g As clsAccounting.generalledger = gvPVDtl_To_GL(dr)
            g.refuuid = pvuuid
            g.cashbook = "PV"
            clsAccounting.setGeneralLedger(g)
            gl(a) = g
        Next
        MessageBox.Show("New Payment Voucher saved", "Voucher Saved")

    End Sub


    ''' <summary>
    ''' Copies one grid row into a ledger record with journal type "PV". Val on the text form turns
    ''' null or empty amounts into 0, and the caller must set refuuid and cashbook.
    ''' </summary>
    Private Function gvPVDtl_To_GL(ByVal dr As DataRow) As clsAccounting.generalledger
        Dim g As New clsAccounting.generalledger

        g.gluuid = dr("gluuid")
        g.glaccuuid = dr("glaccuuid")
        g.refdate = dr("refdate")
        g.journaltype = "PV"
        g.description = dr("description").ToString
        g.dr = Val(dr("dr").ToString)
        g.cr = Val(dr("cr").ToString)
        Return g

    End Function

    Private Sub gvPVDtl_CellValueChanged(sender As Object, e As DevExpress.XtraGrid.Views.Base.CellValueChangedEventArgs) Handles gvPVDtl.CellValueChanged
        calcPVDtl()
    End Sub

    ''' <summary>
    ''' Rewrites the voucher: the header keeps its original creation date, read through getPV, and
    ''' gets the current time as update date. The ledger is replaced as a whole, not updated row by
    ''' row.
    ''' </summary>
    Private Sub btnUpdate_Click(sender As Object, e As EventArgs) Handles btnUpdate.Click

        Dim pv As New ixlavel.clsPaymentVoucher.vendorbillvoucher
        Dim pv2 As ixlavel.clsPaymentVoucher.vendorbillvoucher
        Dim pv_cls As New ixlavel.clsPaymentVoucher(WELSALIX3x, db_conn)
        pv.voucheruuid = selected_pvuuid
        pv2 = pv_cls.getPV(selected_pvuuid)

        pv.voucherno = txtVoucherNo.Text
        pv.voucherdate = dtpDate.Value.Date


        pv.chequeno = txtChequeNo.Text
        pv.bank_charge = Val(txtBankCharge.Text)
        pv.glaccuuid = CType(lePaymentBy.EditValue, String)
        pv.totalamount = Val(txtInvoiceNett.Text)
        pv.companyid = WELSALIX3x.companyid
        pv.insertby = WELSALIX3x.currentAdminID
        Dim dt1 As Date = #1/1/2000 1:00:00 AM#
        pv.datedelete = dt1
        pv.datecreation = pv2.datecreation
        pv.dateupdate = Now()
        pv.discountdate = dt1
        pv.chequedate = dt1

        pv.description = txtPayto.Text

        Dim gl_cls As New clsAccounting(SettingLoc, WELSALIXAdmin3x.varServerIP, WELSALIXAdmin3x.varServerPort, WELSALIXAdmin3x.varServerUser, WELSALIXAdmin3x.varServerPwd, WELSALIXAdmin3x.varServerDBName)

        'delete gl
        gl_cls.delGeneralLedger_via_refuuid(selected_pvuuid)
        ' The old ledger rows are deleted by refuuid before this, so the loop below can insert
        ' every remaining grid row again under the id returned here.
        Dim pvuuid As String = pv_cls.updatePV(pv)

        Dim dt As DataTable = gcPVDtl.DataSource

        Dim gl(dt.Rows.Count - 1) As clsAccounting.generalledger
        For a As Integer = 0 To dt.Rows.Count - 1
            Dim dr As DataRow = dt.Rows(a)
            ' Rows removed with deleteLedger stay in the table in the Deleted state. Reading their
            ' fields would throw, and skipping them is what drops them from the rewritten ledger.
            If dr.RowState <> DataRowState.Deleted Then
                Dim g As clsAccounting.generalledger = gvPVDtl_To_GL(dr)
                g.refuuid = pvuuid
                g.cashbook = "PV"
                clsAccounting.setGeneralLedger(g)
                gl(a) = g
            End If

        Next
        MsgBox("Payment Voucher Updated")

    End Sub

    ''' <summary>
    ''' Previews the single-voucher report, filtered to this voucher's id and loaded from the
    ''' xreports folder under SettingLoc; a voucher with no id only gets a message.
    ''' </summary>
    Private Sub PrintPOToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles PrintPOToolStripMenuItem.Click
        If selected_pvuuid <> "" Then
            Dim report_cls As New clsReportDB

            Dim xtr As DevExpress.XtraReports.UI.XtraReport = DevExpress.XtraReports.UI.XtraReport.FromFile(SettingLoc & "xreports\PaymentVoucherWithoutInvioceSingle.repx", True)
            report_cls.setReportDataSource(xtr, " and vbv.voucheruuid = '" & Replace(selected_pvuuid, "'", "''") & "' ", "", Nothing, "")

            Dim prt As DevExpress.XtraReports.UI.ReportPrintTool = New DevExpress.XtraReports.UI.ReportPrintTool(xtr)
            prt.ShowPreview(Me, DevExpress.LookAndFeel.UserLookAndFeel.Default)
        Else
            ixlavel.WelsalixOnline.clsTopMostMessageBox.Show("", "Please save payment voucher.", MessageBoxButtons.OK, MessageBoxIcon.Information)
        End If


    End Sub

    ''' <summary>
    ''' Opens the report designer with the same report file and voucher filter that printing uses.
    ''' </summary>
    Private Sub LayoutSharedToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles LayoutSharedToolStripMenuItem.Click
        If selected_pvuuid <> "" Then
            frmReportDesigner.autoLoadReport = SettingLoc & "xreports\PaymentVoucherWithoutInvioceSingle.repx"
            frmReportDesigner.autoConnDetails = " and vbv.voucheruuid = '" & Replace(selected_pvuuid, "'", "''") & "' "

            frmReportDesigner.Show()
        Else
            ixlavel.WelsalixOnline.clsTopMostMessageBox.Show("", "Please save payment voucher.", MessageBoxButtons.OK, MessageBoxIcon.Information)
        End If

    End Sub


    ''' <summary>
    ''' Fills the account picker used by btnInsert with every account, not only type '29', and shows
    ''' the code, description and type columns.
    ''' </summary>
    Private Sub loadAccList()
        Dim report_cls As New clsReportDB

        Dim dt As DataTable = report_cls.getReportDataSource("Account Code Simple", "", "", Nothing, "")


        With leAccCode
            .Properties.DataSource = Nothing
            .Properties.DataSource = dt
            .Properties.DisplayMember = "GLacc"
            .Properties.ValueMember = "glaccuuid"

            .Properties.PopupFilterMode = DevExpress.XtraEditors.PopupFilterMode.Contains
            .Properties.ImmediatePopup = True
            .Properties.TextEditStyle = DevExpress.XtraEditors.Controls.TextEditStyles.Standard

            .Properties.PopulateViewColumns()
            .Properties.PopupFormSize = New Size(600, 300)
            .Properties.NullText = ""
            .Properties.AcceptEditorTextAsNewValue = True

        End With

        GridView1.RefreshData()

        'run this after refresh data or lookupeditview will override the setting
        GridView1.OptionsView.ShowAutoFilterRow = True
        GridView1.OptionsView.RowAutoHeight = True
        For Each dc As DevExpress.XtraGrid.Columns.GridColumn In GridView1.Columns

            dc.Visible = False
            Select Case dc.FieldName
                Case "GLacc"
                    dc.Visible = True
                    dc.SortOrder = DevExpress.Data.ColumnSortOrder.Ascending

                Case "accdesc"
                    dc.Caption = "Desc"
                    dc.Visible = True
                Case "acctypename"
                    dc.Caption = "Type"
                    dc.Visible = True

            End Select
        Next
    End Sub
    Private Sub btnDelete_Click(sender As Object, e As EventArgs) Handles btnDelete.Click

        deleteLedger()
    End Sub
    ''' <summary>
    ''' Asks for confirmation and then marks the focused grid row deleted. The ledger itself only
    ''' changes when btnUpdate rewrites it.
    ''' </summary>
    Private Sub deleteLedger()
        If gvPVDtl.RowCount > 0 Then
            Dim response As MsgBoxResult
            response = MsgBox("Are you sure you want to delete the ledger?", MsgBoxStyle.YesNo)
            If response = vbYes Then
                Dim dr As DataRow
                dr = gvPVDtl.GetFocusedDataRow
                dr.Delete()

            End If
        End If
    End Sub


End Class
