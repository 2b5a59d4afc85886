' Runs a bank reconciliation screen. The user picks a ledger account and a bank statement date,
' Apply loads that account's general-ledger rows into the grid, ticking rows adds them to the
' system bank balance, and Save writes the reconciliation header and stamps the grid rows with its
' reconuuid. dtpBankStatement.Tag carries state between Apply and Save: an empty string means no
' reconciliation exists yet for that account and date, otherwise it holds the existing reconuuid.
' The Tags of txtAccountBalance and txtSysBankClosing hold opening balances from the previous
' reconciliation, and calc adds the grid rows on top of them. Save ends by re-running Apply, so
' the grid and the Tag state are reloaded afterwards.
Imports ixlavel
Imports MySql.Data.MySqlClient
Imports System.Data.OleDb
Imports System.Data
Imports System.Data.Sql
Imports System.Data.SqlClient
Imports DevExpress.XtraEditors
Imports DevExpress.XtraGrid.Columns

Public Class frmBankRecon
    ''' <summary>
    ''' True only while openBankRecon fills the controls, so that setting dtpBankStatement does not
    ''' make dtpBankStatement_ValueChanged fire Apply partway through the load.
    ''' </summary>
    Private populatingBankRecon As Boolean = False
    Private Sub frmBankRecon_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Me.TopMost = WELSALIXAdmin3x.varTopMost
        openBankRecon("")
    End Sub

    ''' <summary>
    ''' Loads the account lookup and, when reconuuid is not empty, fills the form from that saved
    ''' reconciliation. The grid gets its unreconciled rows in the saved date range plus the rows
    ''' already stamped with it. Called with "" on load, which only sets up the lookup and the
    ''' default range.
    ''' </summary>
    Sub openBankRecon(reconuuid As String)
        populatingBankRecon = True
        Dim rpt = New clsReport()
        ' Default period is the current month, as computed by clsReport.getRange. A saved
        ' reconciliation overrides it further down.
        Dim drdate = rpt.getRange("This Month")
        dtpFrom.Value = drdate.dtFrom
        dtpTo.Value = drdate.dtTo

        Dim rptdb = New clsReportDB
        Dim dt = rptdb.getReportDataSource("Account Code", "", "", Nothing, "")

        With leAccCode
            .Properties.DataSource = Nothing
            ' Clearing DataSource first forces the lookup to rebind even if the same table object
            ' is assigned again.
            .Properties.DataSource = dt
            .Properties.DisplayMember = "GLacc"
            .Properties.ValueMember = "glaccuuid"
            .Properties.PopupFilterMode = PopupFilterMode.Contains
            .Properties.ImmediatePopup = True
            .Properties.TextEditStyle = DevExpress.XtraEditors.Controls.TextEditStyles.Standard
            .Properties.PopulateViewColumns()
            .Properties.NullText = ""
            .Properties.AcceptEditorTextAsNewValue = DevExpress.Utils.DefaultBoolean.True
        End With

        GridLookUpEdit1View.RefreshData()
        GridLookUpEdit1View.OptionsView.ShowAutoFilterRow = True
        GridLookUpEdit1View.OptionsView.RowAutoHeight = True

        ' Every popup column is hidden first, so only the account code (sorted ascending), its
        ' description and its type stay visible whatever the data source returns.
        For Each column As GridColumn In GridLookUpEdit1View.Columns
            column.Visible = False
            Select Case column.FieldName
                Case ("GLacc")
                    column.Visible = True
                    column.SortOrder = DevExpress.Data.ColumnSortOrder.Ascending
                Case ("accdesc")
                    column.Visible = True
                Case ("acctypename")
                    column.Caption = "Type"
                    column.Visible = True
            End Select
        Next

        ' An empty reconuuid skips all loading, leaving the grid empty until Apply is pressed.
        If reconuuid <> "" Then
            Dim brc = New clsBankRecon
            Dim br = brc.getBankRecon(reconuuid)
            If br IsNot Nothing Then
                dtpBankStatement.Value = br.statement_date
                leAccCode.EditValue = br.glaccuuid
                dtpFrom.Value = br.fromdate
                dtpTo.Value = br.todate
                txtBankStatement.Text = br.actual_amount
                txtSysBankClosing.Text = br.system_amount
            End If

            ' The previous reconciliation's account and system amounts become the opening balances
            ' in the Tags that calc starts from. Without one, the Tags keep their earlier values.
            Dim lastReconuuid = brc.getBankReconLastMonth(br.glaccuuid, br.statement_date)
            If lastReconuuid <> "" Then
                Dim br2 = brc.getBankRecon(lastReconuuid)
                If br2 IsNot Nothing Then
                    txtAccountBalance.Tag = br2.account_amount
                    txtSysBankClosing.Tag = br2.system_amount
                End If

            End If


            ' First set of rows: ledger lines of this account dated inside the saved range,
            ' excluding rows with offline '3', and not yet tied to any reconciliation (reconuuid
            ' blank or null).
            Dim filter = " where g.glaccuuid = '" & br.glaccuuid & "' and (refdate >= '" & br.fromdate.ToString("yyyy-MM-dd 00:00:00") & "' and refdate <='" & br.todate.ToString("yyyy-MM-dd 23:59:59") & "') and (g.offline is null or g.offline != '3') and (rtrim(reconuuid) = '' or reconuuid is null) "
            Dim ds = rptdb.getReportDataSource("General Ledger", filter, "", Nothing, "")
            Dim tbNotReconUuid As DataTable = ds.Tables("generalledger")

            ' Second set of rows: every line already stamped with this reconciliation, whatever
            ' its date.
            filter = " where g.glaccuuid = '" & br.glaccuuid & "' and (g.offline is null or g.offline != '3') and g.reconuuid = '" & br.reconuuid & "' "
            ds = rptdb.getReportDataSource("General Ledger", filter, "", Nothing, "")
            Dim tbReconUuid As DataTable = ds.Tables("generalledger")
            ' Both sets end up in one table, so the grid shows the reconciled lines together with
            ' the still-open ones.
            tbReconUuid.Merge(tbNotReconUuid)

            ' Caches statement dates by reconuuid, so each distinct reconciliation is queried once
            ' no matter how many rows point to it.
            Dim dictStmtDate As New Dictionary(Of String, String)
            For i As Integer = 0 To tbReconUuid.Rows.Count - 1
                If tbReconUuid(i)("reconuuid") <> "" Then
                    Dim stmtDate As String = ""
                    If dictStmtDate.ContainsKey(tbReconUuid(i)("reconuuid")) Then
                        stmtDate = dictStmtDate.Item(tbReconUuid(i)("reconuuid"))
                    Else
                        stmtDate = getBankStatementDateFromreconuuid(tbReconUuid(i)("reconuuid"))
                        dictStmtDate.Add(tbReconUuid(i)("reconuuid"), stmtDate)
                    End If
                    ' Keeps the yyyy-MM-dd part of the returned text. For example "2024-03-31
                    ' 00:00:00" becomes "2024-03-31".
                    tbReconUuid(i)("statement_date") = stmtDate.Substring(0, 10)
                End If

            Next

            gcBankRecon.DataSource = tbReconUuid

            LayoutGC()
        End If

        populatingBankRecon = False
    End Sub

    ''' <summary>
    ''' Replaces the from/to dates with the preset range named by the combo text. Nothing reloads
    ''' until Apply is pressed.
    ''' </summary>
    Private Sub cboReportDay_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cboReportDay.SelectedIndexChanged
        Dim rpt = New clsReport()
        Dim drdate = rpt.getRange(cboReportDay.Text)
        dtpFrom.Value = drdate.dtFrom
        dtpTo.Value = drdate.dtTo
    End Sub

    ''' <summary>
    ''' Rebuilds the grid for the selected account and statement date. It looks for an earlier
    ''' reconciliation to use as opening balances and for one already saved on this exact statement
    ''' date to edit, then loads matching ledger rows and recalculates the totals.
    ''' </summary>
    Private Sub btnApply_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnApply.Click
        ' Save compares Tag with "" as a string, so a Tag that has never been set is turned into
        ' "" here.
        If dtpBankStatement.Tag Is Nothing Then
            dtpBankStatement.Tag = ""
        End If

        Dim filterDate As String = dtpFrom.Value.ToString("yyyy-MM-dd 00:00:00")
        Dim filterDateTo As String = dtpTo.Value.ToString("yyyy-MM-dd 23:59:59")

        Dim drv As DataRowView = leAccCode.GetSelectedDataRow

        If drv Is Nothing Then
            MessageBox.Show("No account selected, please select an account.")
            Exit Sub
        End If

        ' The lookup row may exist with an empty key, which is rejected the same way as having no
        ' row at all.
        Dim glaccuuid As String = drv("glaccuuid")

        If glaccuuid = "" Then
            MessageBox.Show("No account selected, please select an account.")
            Exit Sub
        End If

        Dim reconuuid As String = ""

        ' Resets to the "new reconciliation" state with zero opening balances. The queries below
        ' fill them back in if matching reconciliations exist.
        dtpBankStatement.Tag = ""
        txtBankStatement.Text = "0"
        txtAccountBalance.Tag = "0"
        txtSysBankClosing.Tag = "0"

        Dim brc = New clsBankRecon
        ' When a previous reconciliation exists, its closing amounts become the opening figures,
        ' and the ledger range shrinks to the statement date itself (from and to both set to that
        ' day).
        Dim lastReconuuid = brc.getBankReconLastMonth(glaccuuid, dtpBankStatement.Value)
        If lastReconuuid <> "" Then
            Dim br2 = brc.getBankRecon(lastReconuuid)
            If br2 IsNot Nothing Then
                txtAccountBalance.Text = br2.account_amount.ToString
                txtAccountBalance.Tag = br2.account_amount.ToString
                txtSysBankClosing.Text = br2.system_amount.ToString
                txtSysBankClosing.Tag = br2.system_amount.ToString
                dtpFrom.Value = dtpBankStatement.Value
                dtpTo.Value = dtpBankStatement.Value
                filterDate = dtpFrom.Value.ToString("yyyy-MM-dd 00:00:00")
                filterDateTo = dtpTo.Value.ToString("yyyy-MM-dd 23:59:59")
            End If
        End If

        ' Looks for a reconciliation already saved for this account on this exact statement date.
        ' If one is found, its reconuuid goes into dtpBankStatement.Tag so Save updates it instead
        ' of inserting.
        Dim sqlSrch As String = "select reconuuid, actual_amount, account_amount, system_amount from bank_reconciliation where statement_date = '" & dtpBankStatement.Value.ToString("yyyy-MM-dd") & "' and (offline is null or offline != '3') and glaccuuid = '" & glaccuuid & "';"
        Dim adp = modGlobals.getAdp(sqlSrch)
        Dim tbBr = New DataTable
        adp.Fill(tbBr)

        If tbBr.Rows.Count > 0 Then
            reconuuid = tbBr(0)("reconuuid")
            dtpBankStatement.Tag = reconuuid
            ' Val turns a null or non-numeric amount into 0, so these fields always show a number
            ' with two decimals.
            txtBankStatement.Text = Val(tbBr(0)("actual_amount")).ToString("0.00")
            txtAccountBalance.Text = Val(tbBr(0)("account_amount")).ToString("0.00")
            txtSysBankClosing.Text = Val(tbBr(0)("system_amount")).ToString("0.00")
        End If

        ' With no existing reconciliation, rows reconciled elsewhere inside the range are also
        ' loaded and show their own statement date. With one, only still-unreconciled rows in the
        ' range are taken.
        Dim filter As String = " where g.glaccuuid = '" & glaccuuid & "' and refdate >= '" & filterDate & "' and refdate <='" & filterDateTo & "'  and (g.offline is null or g.offline != '3') " & If(reconuuid <> "", " and (rtrim(reconuuid) = '' or reconuuid is null)", "")

        Dim tick As Boolean = chkShowUntick.Checked
        Dim fillCurrent As Boolean = chkShowCurrentTrans.Checked

        Dim rptdb As New clsReportDB

        ' Rows already stamped with the current reconuuid. Merged below only when that reconuuid
        ' is not empty.
        Dim filter2 As String = " where g.glaccuuid = '" & glaccuuid & "' and (g.offline is null or g.offline != '3') and reconuuid = '" & reconuuid & "' "
        Dim ds As DataSet = rptdb.getReportDataSource("General Ledger", filter2, "", Nothing, "")
        Dim tbReconUuid As DataTable = ds.Tables("generalledger")


        ds = rptdb.getReportDataSource("General Ledger", filter, "", Nothing, "")
        Dim tb As DataTable = ds.Tables("generalledger")

        If reconuuid <> "" Then
            tb.Merge(tbReconUuid)
        End If


        Dim dictStmtDate As New Dictionary(Of String, String)
        ' Same cached statement-date fill as in openBankRecon, applied to the rows Apply loaded.
        For i As Integer = 0 To tb.Rows.Count - 1
            If tb(i)("reconuuid") <> "" Then
                Dim stmtDate As String = ""
                If dictStmtDate.ContainsKey(tb(i)("reconuuid")) Then
                    stmtDate = dictStmtDate.Item(tb(i)("reconuuid"))
                Else
                    stmtDate = getBankStatementDateFromreconuuid(tb(i)("reconuuid"))
                    dictStmtDate.Add(tb(i)("reconuuid"), stmtDate)
                End If
                tb(i)("statement_date") = stmtDate.Substring(0, 10)
            End If

        Next


        gcBankRecon.DataSource = tb

        ' LayoutGC also calls calc at its end, so the totals are computed twice here.
        calc()
        LayoutGC()
    End Sub

    ''' <summary>
    ''' Returns the statement date of a reconciliation as text. Conversion style 20 gives
    ''' "yyyy-mm-dd hh:mi:ss", and the SQL passes through tsql_mysql.t_my_select before it is run.
    ''' </summary>
    Private Function getBankStatementDateFromreconuuid(reconuuid As Object) As String
        Dim sqlSrch As String = "select convert(nvarchar(50), statement_date, 20) as statement_date from bank_reconciliation where reconuuid = '" & reconuuid & "' and (offline is null or offline != '3')"
        sqlSrch = tsql_mysql.t_my_select(sqlSrch)
        Dim tbStmtdate As New DataTable
        Dim adpStmtDate = modGlobals.getAdp(sqlSrch)
        adpStmtDate.Fill(tbStmtdate)
        If tbStmtdate.Rows.Count > 0 Then
            Return tbStmtdate(0)("statement_date")
        End If
        ' Twelve spaces rather than an empty string, so the callers' Substring(0, 10) still
        ' succeeds when no reconciliation is found.
        Return "            "
    End Function

    ''' <summary>
    ''' Sets up the grid columns: a lookup editor shows reference numbers for refuuid, debit and
    ''' credit get sum footers, and only the listed columns are shown in a fixed order. Ends by
    ''' recalculating the totals.
    ''' </summary>
    Private Sub LayoutGC()
        gcBankRecon.SuspendLayout()
        Dim rptdb = New clsReportDB()
        Dim repoInvNo = New DevExpress.XtraEditors.Repository.RepositoryItemLookUpEdit

        Dim dtpmno = rptdb.getReportDataSource("Reference", "", "", Nothing, "")


        With repoInvNo
            .DataSource = Nothing
            .DataSource = dtpmno
            .DisplayMember = "refno"
            .ValueMember = "refuuid"
            .ForceInitialize()
            .PopulateColumns()
            .PopupWidth = 550
            .NullText = ""
        End With

        ' The reference popup shows only the number and date columns, whatever else the
        ' "Reference" source returns.
        For Each column As DevExpress.XtraEditors.Controls.LookUpColumnInfo In repoInvNo.Columns
            column.Visible = False
            Select Case column.FieldName
                Case ("refno")
                    column.Visible = True
                    column.Caption = "Ref No"
                Case ("refdate")
                    column.Visible = True
                    column.Caption = "Ref Date"
            End Select
        Next

        ' A new repository item is created and added on each call, because LayoutGC runs after
        ' every load.
        gcBankRecon.RepositoryItems.Add(repoInvNo)

        ' All grid columns start hidden, so any column not listed below stays out of view.
        For Each column As DevExpress.XtraGrid.Columns.GridColumn In gvBankRecon.Columns
            column.Visible = False
            Select Case column.FieldName
                Case ("refdate")
                    column.Caption = "Date"
                    column.Visible = True
                    column.VisibleIndex = 1
                Case ("description")
                    column.Caption = "Description"
                    column.Visible = True
                    column.VisibleIndex = 2
                Case ("refno")
                    column.Caption = "Ref No"
                    column.Visible = False
                Case ("refuuid")
                    column.Caption = "Ref. No"
                    column.Visible = True
                    column.ColumnEdit = repoInvNo
                    column.VisibleIndex = 3
                Case ("dr")
                    column.Caption = "Debit"
                    ' The Count check stops a second sum footer being added when the layout is
                    ' applied again to the same column.
                    If column.Summary.Count = 0 Then
                        column.Summary.Add(DevExpress.Data.SummaryItemType.Sum, "dr", "{0:n2}")
                    End If
                    column.Visible = True
                    column.VisibleIndex = 4
                Case ("cr")
                    column.Caption = "Credit"
                    If column.Summary.Count = 0 Then
                        column.Summary.Add(DevExpress.Data.SummaryItemType.Sum, "cr", "{0:n2}")
                    End If
                    column.Visible = True
                    column.VisibleIndex = 5
                Case ("reconcileon")
                    column.Caption = "Recon On"
                    column.Visible = False
                    column.OptionsColumn.AllowEdit = False
                Case ("reconcile")
                    column.Caption = "Tick"
                    column.Visible = True
                    column.VisibleIndex = 7
                Case ("statement_date")
                    column.Caption = "Statement Date"
                    column.Visible = True
                    column.VisibleIndex = 8


            End Select

        Next
        gcBankRecon.ResumeLayout()
        calc()
    End Sub

    ''' <summary>
    ''' Inserts a new reconciliation or updates the one in dtpBankStatement.Tag, then writes every
    ''' grid row back to the general ledger carrying that reconuuid. Ticked and unticked rows are
    ''' both written.
    ''' </summary>
    Private Sub btnSave_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSave.Click
        Dim br = New clsBankRecon.bank_reconciliation
        Dim drv As DataRowView = leAccCode.GetSelectedDataRow
        If drv Is Nothing Then
            MessageBox.Show("No account selected, please select an account.")
            Exit Sub
        End If
        Dim glaccuuid As String = drv("glaccuuid")

        Dim reconuuid As String = ""
        ' An empty Tag means Apply found no reconciliation for this account and date, so a fresh
        ' GUID becomes its key.
        If dtpBankStatement.Tag = "" Then
            reconuuid = System.Guid.NewGuid.ToString
        Else
            reconuuid = dtpBankStatement.Tag
        End If
        br.reconuuid = reconuuid

        br.companyid = WELSALIX3x.companyid
        br.statement_date = dtpBankStatement.Value.ToString("yyyy-MM-dd")
        br.fromdate = dtpFrom.Value
        br.todate = dtpTo.Value
        br.glaccuuid = glaccuuid
        ' Val reads the leading number of each text box and gives 0 if the text does not start
        ' with one.
        br.account_amount = Val(txtAccountBalance.Text)
        br.actual_amount = Val(txtBankStatement.Text)
        br.system_amount = Val(txtSysBankClosing.Text)
        br.insertby = WELSALIX3x.currentAdminID
        br.updateby = WELSALIX3x.currentAdminID

        Dim glValue = New clsAccounting.generalledger()

        Dim brc = New clsBankRecon
        If dtpBankStatement.Tag = "" Then
            brc.saveBankRecon(br)
        Else
            brc.updateBankRecon(br)
        End If

        ' The grid's table is the DataTable Apply or openBankRecon bound, so edits such as ticks
        ' are already in its rows.
        Dim tb As DataTable = gcBankRecon.DataSource
        Dim ac = New clsAccounting(SettingLoc, WELSALIXAdmin3x.varServerIP, WELSALIXAdmin3x.varServerPort, WELSALIXAdmin3x.varServerUser, WELSALIXAdmin3x.varServerPwd, WELSALIXAdmin3x.varServerDBName)

        For i As Integer = 0 To tb.Rows.Count - 1
            Dim rw = tb.Rows(i)
            Dim glnew = gvBankReconDtl_to_gl(rw)
            glnew.reconuuid = reconuuid
            clsAccounting.updateGeneralLedger(glnew)
        Next

        ' Tag is still the value from before the save here, because Apply (which resets it) runs
        ' only on the next line.
        If dtpBankStatement.Tag = "" Then
            MessageBox.Show("Bank Recon Inserted")
        Else
            MessageBox.Show("Bank Recon Updated")
        End If
        ' Re-running Apply reloads the grid. Since the reconciliation now exists for this date,
        ' the Tag picks up its reconuuid.
        btnApply.PerformClick()
    End Sub

    ''' <summary>
    ''' Copies one grid row into a ledger record for updateGeneralLedger. The current admin goes
    ''' into updateby and reconcileby.
    ''' </summary>
    Private Function gvBankReconDtl_to_gl(rw As DataRow) As clsAccounting.generalledger
        Dim glValue = New clsAccounting.generalledger()
        glValue.glaccuuid = rw("glaccuuid")
        glValue.refdate = rw("refdate")
        glValue.gluuid = rw("gluuid")
        glValue.refuuid = rw("refuuid")
        glValue.refno = rw("refno")
        glValue.refno2 = rw("refno2")
        glValue.journaltype = rw("journaltype")
        glValue.description = rw("description")
        glValue.dr = rw("dr")
        glValue.cr = rw("cr")
        ' Numeric fields that may be null or blank go through Val, so they become 0 instead of
        ' failing the conversion.
        glValue.balance = Val(rw("balance").ToString)
        glValue.custom_type = rw("custom_type").ToString
        glValue.qty = rw("qty")
        glValue.uprice = rw("uprice")
        ' Only the exact text "NO" counts as unpaid. Anything else, including an empty value, is
        ' stored as paid.
        If rw("ispaid").ToString = "NO" Then
            glValue.ispaid = False
        Else
            glValue.ispaid = True
        End If

        glValue.paidamount = rw("paidamount")
        glValue.customeruuid = rw("customeruuid").ToString
        glValue.vendoruuid = rw("vendoruuid").ToString
        glValue.itemuuid = rw("itemuuid").ToString
        glValue.cashbook = rw("cashbook").ToString

        glValue.close_status = rw("close_status").ToString
        glValue.parent_glid = rw("parent_glid").ToString
        glValue.parent_gluuid = rw("parent_gluuid").ToString
        glValue.insertby = rw("insertby")
        glValue.updateby = WELSALIX3x.currentAdminID
        glValue.specialID = CInt(Val(rw("specialID").ToString))
        If rw("reconcile") = True Then
            glValue.reconcile = 1
        Else
            glValue.reconcile = 0
        End If
        glValue.reconcileby = WELSALIX3x.currentAdminID
        ' reconcileon is copied only when the row has a date, so rows that were never ticked keep
        ' the record's default.
        If Not IsDBNull(rw("reconcileon")) Then
            glValue.reconcileon = rw("reconcileon")
        End If

        Return glValue
    End Function

    Private Sub gvBankRecon_CellValueChanged(ByVal sender As System.Object, ByVal e As DevExpress.XtraGrid.Views.Base.CellValueChangedEventArgs) Handles gvBankRecon.CellValueChanged
        Dim rw = gvBankRecon.GetDataRow(gvBankRecon.FocusedRowHandle)
    End Sub

    ''' <summary>
    ''' Recomputes the three summary figures from the grid table. The account balance adds dr minus
    ''' cr for every row, while the system balance adds only ticked rows. Example: opening Tags of
    ''' 1000, a ticked row with dr 200 and an unticked row with cr 50 give an account balance of
    ''' 1150.00 and a system balance of 1200.00. With a statement amount of 1200, the difference is
    ''' 0.00.
    ''' </summary>
    Private Sub calc()
        Dim tb As DataTable = gcBankRecon.DataSource

        ' Text-change events can fire before any table is bound, so a missing table simply leaves
        ' the figures alone.
        If tb Is Nothing Then
            Exit Sub
        End If

        ' Opening balances come from the Tags, not the text boxes, because the text boxes are
        ' overwritten with running totals below.
        Dim acctBal As Double = Val(txtAccountBalance.Tag)
        Dim sysBal As Double = Val(txtSysBankClosing.Tag)

        For i As Integer = 0 To tb.Rows.Count - 1
            Dim rw = tb.Rows(i)
            If rw("reconcile") = True Then
                sysBal = (sysBal + rw("dr")) - rw("cr")
            End If
            acctBal = (acctBal + rw("dr")) - rw("cr")
        Next
        txtAccountBalance.Text = acctBal.ToString("0.00")
        txtSysBankClosing.Text = sysBal.ToString("0.00")
        txtDifference.Text = (Val(txtBankStatement.Text) - sysBal).ToString("0.00")
    End Sub

    ''' <summary>
    ''' Editing the tick column records the time of the change on the row. This later becomes
    ''' reconcileon in the ledger.
    ''' </summary>
    Private Sub gvBankRecon_CellValueChanging(ByVal sender As System.Object, ByVal e As DevExpress.XtraGrid.Views.Base.CellValueChangedEventArgs) Handles gvBankRecon.CellValueChanging
        If e.Column.Name = "colreconcile" Then

            Dim rw = gvBankRecon.GetDataRow(e.RowHandle)
            rw("reconcileon") = DateTime.Now

        End If
        ' Totals are also recalculated on focus change and on statement text change, so they
        ' follow the ticks as the user moves through the grid.
        calc()

    End Sub

    Private Sub gvBankRecon_FocusedRowChanged(ByVal sender As System.Object, ByVal e As DevExpress.XtraGrid.Views.Base.FocusedRowChangedEventArgs) Handles gvBankRecon.FocusedRowChanged
        calc()
    End Sub

    ''' <summary>
    ''' Keeps the difference current while the statement amount is typed.
    ''' </summary>
    Private Sub txtBankStatement_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtBankStatement.TextChanged
        calc()
    End Sub

    Private Sub tsBtnPrint_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tsBtnPrint.Click
        gvBankRecon.ShowPrintPreview()
    End Sub

    ''' <summary>
    ''' Changing the statement date reloads the grid, except while openBankRecon is filling the
    ''' form.
    ''' </summary>
    Private Sub dtpBankStatement_ValueChanged(sender As Object, e As EventArgs) Handles dtpBankStatement.ValueChanged
        If populatingBankRecon = True Then
            Exit Sub
        End If
        btnApply.PerformClick()
    End Sub
End Class
