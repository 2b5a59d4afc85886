' Shows general ledger entries in a DevExpress grid grouped by account, with a running balance per
' account, and lets the user filter by date range, reference, account and account type, edit debit
' and credit amounts, add rows, and delete entries. Load restores the window size from
' frm_setting, calls layoutGL to fill the grid and build its editors and columns, then fills the
' filter lookups and sets the date pickers to the fiscal year. searchGL rebuilds the grid from the
' filters and seeds each account's running balance with getBalanceForward. The dr_cr_edited flag
' is shared: CellValueChanged sets it, btnUpdate clears it, and FormClosing reads it to decide
' whether to offer a save. Callers set the find_ fields before calling find_now.
Imports DevExpress.XtraGrid.Views.Grid.ViewInfo
Imports DevExpress.XtraGrid.Views.Grid
Imports DevExpress.XtraGrid.Columns
Imports DevExpress.XtraEditors
Imports DevExpress.XtraEditors.Repository
Imports DevExpress.Utils
Imports DevExpress.XtraGrid.Views.Base
Imports DevExpress.XtraGrid
Imports DevExpress.Data


Public Class frmGeneralLedger
    ''' <summary>
    ''' Accounting helper built from the program's server settings; in this form only
    ''' btnDelete_Click uses it.
    ''' </summary>
    Dim acc_cls As New clsAccounting(SettingLoc, WELSALIXAdmin3x.varServerIP, WELSALIXAdmin3x.varServerPort, WELSALIXAdmin3x.varServerUser, WELSALIXAdmin3x.varServerPwd, WELSALIXAdmin3x.varServerDBName)
    ''' <summary>
    ''' Set to True when a Debit or Credit cell changes, and reset after btnUpdate_Click saves, so
    ''' FormClosing knows whether to ask about unsaved changes.
    ''' </summary>
    Private dr_cr_edited As Boolean
    ''' <summary>
    ''' Preset filter values a caller assigns before calling find_now; find_glaccuuid goes to the
    ''' account filter and find_leAcctype to the account type filter.
    ''' </summary>
    Public find_glaccuuid As String
    Public find_refuuid As String
    Public find_leAcctype As String

    Private Sub btnSearch_Click(sender As Object, e As EventArgs) Handles btnSearch.Click
        ' Runs the search with whatever the filter editors currently hold.
        searchGL("")
    End Sub


    ''' <summary>
    ''' Copies the preset account and account type into the filters, then searches; an empty preset
    ''' leaves that editor's current value in place rather than clearing it.
    ''' </summary>
    Sub find_now()
        If find_glaccuuid <> "" Then
            leAcc.EditValue = find_glaccuuid
        End If

        If find_leAcctype <> "" Then
            leAcctype.EditValue = find_leAcctype
        End If

        searchGL("")
    End Sub

    ''' <summary>
    ''' Builds a WHERE fragment from the filter controls, loads the "General Ledger Group" report
    ''' data, and computes a running balance per account that starts from its balance forward. It
    ''' then adds one "Balance Forward" row per account. A new account is detected only when
    ''' glaccuuid differs from the previous row, so rows must arrive with each account's entries
    ''' together; if an account showed up twice, apart, dict_balforward.Add would throw on the
    ''' duplicate key.
    ''' </summary>
    Sub searchGL(refuuid As String)
        'Fill glacc
        Dim query As String = " where  1=1 and (g.offline is null or g.offline != '3') "
        ' Both ends are inclusive whole days: from midnight of the From day to 23:59:59 of the To
        ' day.
        If chkDateSelection.Checked Then
            query += " and (g.refdate >= '" & dtpFrom.Value.ToString("yyyy-MM-dd") & " 00:00:00' and g.refdate <= '" & dtpTo.Value.ToString("yyyy-MM-dd") & " 23:59:59')"
        End If
        ' The two-step check avoids calling ToString on Nothing. Picking the blank row that Load
        ' adds gives DBNull, whose ToString is "", so the reference filter is skipped.
        If leRef.EditValue IsNot Nothing Then
            If leRef.EditValue.ToString <> "" Then
                ' sqlText doubles any single quote, so the value stays inside the quoted literal.
                query &= " and g.refuuid = '" & sqlText(leRef.EditValue.ToString) & "' "
            End If
        End If

        If leAcc.EditValue IsNot Nothing Then
            If leAcc.EditValue.ToString <> "" Then
                query &= " and g.glaccuuid = '" & sqlText(leAcc.EditValue.ToString) & "' "
            End If
        End If

        If leAcctype.EditValue IsNot Nothing Then
            If leAcctype.EditValue.ToString <> "" Then
                query &= " and acctype.acctypeid = '" & sqlText(leAcctype.EditValue.ToString) & "' "
            End If
        End If

        ' Unless Show Zero is ticked, rows whose debit and credit are both zero are hidden.
        If chkShowZero.Checked = False Then
            query &= " and (cr <> 0 or dr <> 0) "
        End If

        ' The default petty cash in and out accounts are excluded from every search; sqlText turns
        ' a Nothing result into "".
        Dim pettyCash As String = pettycash3x_dll.getDefaultPettyCashAccuuid("")
        Dim pettyCashOut As String = pettycash3x_dll.getDefaultPettyCashOutAccuuid("")

        query &= " and g.glaccuuid != '" & sqlText(pettyCash) & "' "
        query &= " and g.glaccuuid != '" & sqlText(pettyCashOut) & "' "

        Dim r As New clsReportDB
        ' getReportDataSource returns an Object here, so it is cast to a DataSet. Its
        ' "generalledger" table must have the sum_balance, balance and statement_date columns
        ' written below.
        Dim rptDs As DataSet = CType(r.getReportDataSource("General Ledger Group", query, "", Nothing, ""), DataSet)

        Dim dt As DataTable = rptDs.Tables("generalledger")

        ' total_amount carries the running balance of the current account, and tmp_grouping holds
        ' the previous row's account so a change of account can be detected.
        Dim total_amount As Double = 0
        Dim tmp_grouping As String = ""

        Dim dict_balforward As New Dictionary(Of String, Double)

        For i As Integer = 0 To dt.Rows.Count - 1
            If tmp_grouping = dt(i).Item("glaccuuid") Then

            Else
                ' First row of a new account: the running total restarts at that account's balance
                ' before dtpFrom. For example, a forward of 100 followed by a row with dr 50, then
                ' a row with cr 30, gives balances of 150 and 120.
                total_amount = getBalanceForward(dt(i).Item("glaccuuid"), dtpFrom.Value)
                ' The forward amount is kept per account so the Balance Forward rows can be added
                ' after the loop.
                dict_balforward.Add(dt(i).Item("glaccuuid"), total_amount)
            End If
            ' Each row's net movement is debit minus credit. The group summary on the Balance
            ' column sums these values.
            Dim sum_balance As Double = CDbl(dt(i).Item("dr") - dt(i).Item("cr"))
            dt(i).Item("sum_balance") = sum_balance

            total_amount += sum_balance

            ' Only the displayed balance is rounded to 7 places; total_amount keeps adding
            ' unrounded values.
            dt(i).Item("balance") = Math.Round(total_amount, 7)

            tmp_grouping = dt(i).Item("glaccuuid")
        Next

        ' Each forward row is inserted at index 0, so these rows end up at the top of the table in
        ' reverse dictionary order. Grouping on glaccuuid places each one under its own account.
        ' Their dr and cr are left empty, so the Debit and Credit sums leave them out, while their
        ' sum_balance makes the group's balance summary equal forward plus movements.
        For Each kvp As KeyValuePair(Of String, Double) In dict_balforward
            Dim balforwarduuid As String = kvp.Key
            Dim balacc As Double = kvp.Value
            Dim dr As DataRow = dt.NewRow
            dr.Item("glaccuuid") = balforwarduuid
            dr.Item("description") = "Balance Forward"
            dr.Item("refdate") = dtpFrom.Value.ToString("yyyy-MM-dd") & " 00:00:00"
            dr.Item("sum_balance") = balacc
            dr.Item("balance") = balacc
            dr.Item("statement_date") = ""
            dt.Rows.InsertAt(dr, 0)
        Next

        ' Clearing the source before assigning the new table makes the grid drop the old binding
        ' and columns before rebinding.
        gcGL.DataSource = Nothing
        gcGL.DataSource = dt
    End Sub

    ''' <summary>
    ''' Escapes text for a single-quoted SQL literal or DataTable filter by doubling each quote, so
    ''' it's becomes it''s; Nothing becomes "".
    ''' </summary>
    Private Shared Function sqlText(value As String) As String
        Return If(value, "").Replace("'", "''")
    End Function

    ''' <summary>
    ''' Returns an account's balance as of fromDate. It adds dr minus cr, plus the stored balance
    ''' column, over entries dated before fromDate, and also over every OPENING entry whatever its
    ''' date, skipping deleted rows. COALESCE gives 0 when nothing matches, so CDbl never sees
    ''' DBNull. Example: an opening balance of 500 plus earlier entries of dr 200 and cr 50 gives
    ''' 650. It opens its own connection, so searchGL runs one query per account.
    ''' </summary>
    Private Function getBalanceForward(glaccuuid As String, fromDate As Date) As Double
        Dim cmd As SqlClient.SqlCommand = getCmd()
        cmd.Connection.Open()
        Dim query As String = "select coalesce(sum(dr), 0) - coalesce(sum(cr), 0) + coalesce(sum(balance), 0) from generalledger g where g.glaccuuid = @glaccuuid and (refdate < @fromDate or journaltype = 'OPENING') and (offline is null or offline != '3');"
        cmd.CommandText = query
        cmd.Parameters.AddWithValue("@glaccuuid", If(glaccuuid, ""))
        cmd.Parameters.AddWithValue("@fromDate", fromDate.ToString("yyyy-MM-dd") & " 00:00:00")
        Dim cashamount As Double = CDbl(cmd.ExecuteScalar())

        cmd.Connection.Close()
        Return cashamount
    End Function

    ''' <summary>
    ''' When the grid has no data yet, loads the entries of the last week using the plain "General
    ''' Ledger" report, with running balances starting at zero per account and no forward rows. On
    ''' every call it then builds the lookup editors, group summaries and column layout. Load later
    ''' sets the pickers to the fiscal year, so the first grid contents follow this week's window,
    ''' not the dates shown.
    ''' </summary>
    Private Sub layoutGL()
        Dim r As New clsReportDB

        If gcGL.DataSource Is Nothing = True Then
            ' These dates are only used in the query when chkDateSelection is checked.
            dtpFrom.Value = Today.AddDays(-7)
            dtpTo.Value = Today.AddDays(1)

            Dim query As String = " where  1=1 and (g.offline is null or g.offline != '3') "
            If chkDateSelection.Checked Then
                query += " and (g.refdate >= '" & dtpFrom.Value.ToString("yyyy-MM-dd") & " 00:00:00' and g.refdate <= '" & dtpTo.Value.ToString("yyyy-MM-dd") & " 23:59:59')"
            End If

            Dim pettyCash As String = pettycash3x_dll.getDefaultPettyCashAccuuid("")
            Dim pettyCashOut As String = pettycash3x_dll.getDefaultPettyCashOutAccuuid("")

            query &= " and g.glaccuuid != '" & sqlText(pettyCash) & "' "
            query &= " and g.glaccuuid != '" & sqlText(pettyCashOut) & "' "


            Dim rptDs As DataSet = CType(r.getReportDataSource("General Ledger", query, "", Nothing, ""), DataSet)
            gcGL.DataSource = rptDs.Tables("generalledger")

            Dim dt As DataTable = rptDs.Tables("generalledger")

            Dim total_amount As Double = 0
            Dim tmp_grouping As String = ""

            For i As Integer = 0 To dt.Rows.Count - 1
                ' The first row (tmp_grouping still "") and rows of the same account keep adding.
                ' A new account restarts at 0, so account A with dr 10 and cr 4 shows 6, and a
                ' following account B with dr 3 shows 3.
                If tmp_grouping = dt(i).Item("glaccuuid") Or tmp_grouping = "" Then

                Else
                    total_amount = 0
                End If

                Dim sum_balance As Double = CDbl(dt(i).Item("dr") - dt(i).Item("cr"))
                dt(i).Item("sum_balance") = sum_balance

                total_amount += sum_balance

                dt(i).Item("balance") = Math.Round(total_amount, 7)

                tmp_grouping = dt(i).Item("glaccuuid")
            Next

            gcGL.DataSource = Nothing
            gcGL.DataSource = dt

        End If

        ' Layout is suspended while the repository items and columns are set up, and resumed at
        ' the end.
        gcGL.SuspendLayout()

        ' Lookup that shows the account type name for the acctypeid column.
        Dim sqlCT As String = "Select acctypeid, acctypename From acctype"
        Dim dtCT As New DataTable
        Dim adpCT As SqlClient.SqlDataAdapter = getAdp(sqlCT)
        adpCT.Fill(dtCT)
        dtCT.TableName = "acctype"
        Dim rpCTLookUpEdit As New DevExpress.XtraEditors.Repository.RepositoryItemLookUpEdit
        rpCTLookUpEdit.DataSource = dtCT
        rpCTLookUpEdit.DisplayMember = "acctypename"
        rpCTLookUpEdit.ValueMember = "acctypeid"
        rpCTLookUpEdit.PopulateColumns()
        rpCTLookUpEdit.NullText = ""
        ' Every popup column is hidden first, then only the name is shown.
        For Each clm As DevExpress.XtraEditors.Controls.LookUpColumnInfo In rpCTLookUpEdit.Columns
            clm.Visible = False
            Select Case clm.FieldName
                Case "acctypename"
                    clm.Visible = True
                    clm.Caption = "Type"
                Case "acctypeid"
                    clm.Visible = False
            End Select
        Next
        rpCTLookUpEdit.PopupWidth = 300

        gcGL.RepositoryItems.Add(rpCTLookUpEdit)

        Dim sqlGL As String = "Select glaccuuid, GLacc, accdesc From glacc"
        Dim dtGL As New DataTable
        Dim AdpGL As SqlClient.SqlDataAdapter = getAdp(sqlGL)
        AdpGL.Fill(dtGL)
        dtGL.TableName = "glacc"

        ' Editor for the account column: it shows the account code but stores glaccuuid. The popup
        ' filters on the start of the typed text and opens immediately. Text typed that matches no
        ' row is accepted as the value.
        Dim rpGLAcc As New RepositoryItemGridLookUpEdit()
        Dim rpView As GridView = New GridView()
        rpGLAcc.View = rpView
        rpGLAcc.DataSource = dtGL
        rpGLAcc.DisplayMember = "GLacc"
        rpGLAcc.ValueMember = "glaccuuid"
        rpGLAcc.PopupFilterMode = DevExpress.XtraEditors.PopupFilterMode.StartsWith
        rpGLAcc.ImmediatePopup = True
        rpGLAcc.TextEditStyle = DevExpress.XtraEditors.Controls.TextEditStyles.Standard
        rpGLAcc.PopulateViewColumns()
        rpGLAcc.NullText = ""
        rpGLAcc.AcceptEditorTextAsNewValue = DevExpress.Utils.DefaultBoolean.True
        For Each clm As DevExpress.XtraGrid.Columns.GridColumn In rpView.Columns
            clm.Visible = False
            Select Case clm.FieldName
                Case "GLacc"
                    clm.Visible = True
                    clm.Width = 150
                    clm.Caption = "Account Code"
                Case "accdesc"
                    clm.Visible = True
                    clm.Caption = "Desc"
            End Select
        Next
        rpView.RefreshData()
        rpView.OptionsView.ShowAutoFilterRow = True
        rpView.OptionsView.RowAutoHeight = True
        gcGL.RepositoryItems.Add(rpGLAcc)

        Dim rpReference As New RepositoryItemLookUpEdit

        ' Lookup that shows the reference number for the stored refuuid.
        Dim dtRef As DataTable = r.getReportDataSource("Reference", "", "", Nothing, "")


        With rpReference
            .DataSource = Nothing
            .DataSource = dtRef
            .DisplayMember = "refno"
            .ValueMember = "refuuid"
            .ForceInitialize()
            .PopulateColumns()
            .PopupWidth = 550
            .NullText = ""
        End With
        For Each clm As DevExpress.XtraEditors.Controls.LookUpColumnInfo In rpReference.Columns
            clm.Visible = False
            Select Case clm.FieldName
                Case "refno"
                    clm.Visible = True
                    clm.Caption = "Ref No"
                Case "refdate"
                    clm.Visible = True
                    clm.Caption = "Ref Date"
            End Select
        Next
        gcGL.RepositoryItems.Add(rpReference)

        ' Per-account group footers: sums of Debit and Credit under their own columns, and the sum
        ' of sum_balance under the Balance column, which is the account's closing balance.
        Dim gsum_dr As New DevExpress.XtraGrid.GridGroupSummaryItem

        gsum_dr.FieldName = "dr"
        gsum_dr.SummaryType = DevExpress.Data.SummaryItemType.Sum
        gsum_dr.ShowInGroupColumnFooter = gvGL.Columns("dr")
        gsum_dr.DisplayFormat = "{0:n2}"
        gvGL.GroupSummary.Add(gsum_dr)

        Dim gsum_cr As New DevExpress.XtraGrid.GridGroupSummaryItem

        gsum_cr.FieldName = "cr"
        gsum_cr.SummaryType = DevExpress.Data.SummaryItemType.Sum
        gsum_cr.ShowInGroupColumnFooter = gvGL.Columns("cr")
        gsum_cr.DisplayFormat = "{0:n2}"
        gvGL.GroupSummary.Add(gsum_cr)

        Dim gsum_balance As New DevExpress.XtraGrid.GridGroupSummaryItem

        gsum_balance.FieldName = "sum_balance"
        gsum_balance.SummaryType = DevExpress.Data.SummaryItemType.Sum
        gsum_balance.ShowInGroupColumnFooter = gvGL.Columns("balance")
        gsum_balance.DisplayFormat = "{0:n2}"
        gvGL.GroupSummary.Add(gsum_balance)

        ' Every column is hidden first, then only the listed ones are shown. Unlisted fields such
        ' as gluuid, refno, reftype and sum_balance stay in the rows for saving, editing and
        ' deleting. GroupIndex 0 on glaccuuid groups the grid by account.
        For Each clm As DevExpress.XtraGrid.Columns.GridColumn In gvGL.Columns
            clm.Visible = False
            Select Case clm.FieldName
                Case "acctypeid"
                    clm.Caption = "Type"
                    clm.Visible = True
                    clm.ColumnEdit = rpCTLookUpEdit
                Case "glaccuuid"
                    clm.Caption = "Account Code"
                    clm.Visible = True
                    clm.ColumnEdit = rpGLAcc
                    clm.GroupIndex = 0
                Case "GLacc"
                    clm.Caption = "Account Code1"
                    clm.Visible = False
                Case "accdesc"
                    clm.Caption = "Account Desc"
                    clm.Visible = True
                    clm.OptionsColumn.ReadOnly = True
                Case "refdate"
                    clm.Caption = "Date"
                    clm.Visible = True
                Case "refuuid"
                    clm.Caption = "Ref. No"
                    clm.Visible = True
                    clm.ColumnEdit = rpReference
                Case "refno2"
                    clm.Caption = "Ref. No 2"
                    clm.Visible = False
                Case "journaltype"
                    clm.Caption = "Type"
                    clm.Visible = False
                Case "description"
                    clm.Caption = "Description"
                    clm.Visible = True
                Case "dr"
                    clm.Caption = "Debit"
                    clm.Visible = True
                    clm.DisplayFormat.FormatType = DevExpress.Utils.FormatType.Numeric
                    clm.DisplayFormat.FormatString = "n2"
                    clm.Summary.Add(DevExpress.Data.SummaryItemType.Sum, "dr", "{0:n2}")
                Case "cr"
                    clm.Caption = "Credit"
                    clm.Visible = True
                    clm.DisplayFormat.FormatType = DevExpress.Utils.FormatType.Numeric
                    clm.DisplayFormat.FormatString = "n2"
                    clm.Summary.Add(DevExpress.Data.SummaryItemType.Sum, "cr", "{0:n2}")
                Case "balance"
                    clm.Caption = "Balance"
                    clm.Visible = True
                    clm.DisplayFormat.FormatType = DevExpress.Utils.FormatType.Numeric
                    clm.DisplayFormat.FormatString = "n2"
            End Select
        Next

        gcGL.ResumeLayout()

        ' The grid stays read-only until chkEdit is ticked.
        gvGL.OptionsBehavior.Editable = False
    End Sub


    ''' <summary>
    ''' Saves the window state, size and splitter position to frm_setting under this form's name,
    ''' updating the row if it exists and inserting it otherwise. If Debit or Credit was edited, it
    ''' then asks to save: Yes runs btnUpdate, Cancel keeps the form open, and No closes without
    ''' saving. The settings are written before the prompt, so they are saved even when the close is
    ''' cancelled.
    ''' </summary>
    Private Sub frmGeneralLedger_FormClosing(sender As Object, e As FormClosingEventArgs) Handles Me.FormClosing
        Dim cmd As SqlClient.SqlCommand = DB.getlzcmd()
        cmd.Connection.Open()
        Dim frm_name As String = "frmGeneralLedger"
        cmd.CommandText = "Select windows_state from frm_setting where frm_name='" & frm_name & "'"
        Dim dr As SqlClient.SqlDataReader = cmd.ExecuteReader
        If dr.Read Then
            Dim old_values As Integer = CInt(dr.Item("windows_state"))
            ' The reader must be closed before the same command and connection run the next
            ' statement.
            dr.Close()
            cmd.CommandText = "update frm_setting set windows_state='" & CInt(Me.WindowState) & "',spliter1='" & Me.SplitContainer1.SplitterDistance.ToString & "', frm_width='" & Me.Width & "', frm_height ='" & Me.Height & "' where frm_name='" & frm_name & "'"
            cmd.ExecuteNonQuery()
        Else
            dr.Close()
            cmd.CommandText = "insert into frm_setting (frm_name, windows_state, frm_width, frm_height, spliter1) values ('" & frm_name & "','" & CInt(Me.WindowState) & "','" & Me.Width & "','" & Me.Height & "','" & Me.SplitContainer1.SplitterDistance.ToString & "')"
            cmd.ExecuteNonQuery()
        End If
        cmd.Connection.Close()

        If dr_cr_edited = True Then
            Dim response As MsgBoxResult = MessageBox.Show("Do you want to save your changes?", "Save changes", MessageBoxButtons.YesNoCancel)
            If response = MsgBoxResult.Yes Then
                btnUpdate.PerformClick()
            ElseIf response = MsgBoxResult.Cancel Then
                e.Cancel = True
            End If
        End If
    End Sub

    ''' <summary>
    ''' The order matters: size is restored first, then layoutGL runs while the grid has no data
    ''' source so it loads its initial rows, then the filter lookups are built, and last the pickers
    ''' are set to the fiscal year.
    ''' </summary>
    Private Sub frmGeneralLedger_Load(sender As Object, e As EventArgs) Handles Me.Load
        Me.TopMost = WELSALIXAdmin3x.varTopMost
        'load setting
        Dim cmd As SqlClient.SqlCommand = DB.getlzcmd()
        cmd.Connection.Open()
        Dim frm_name As String = "frmGeneralLedger"
        cmd.CommandText = "Select windows_state, frm_width, frm_height, spliter1, spliter2 from frm_setting where frm_name='" & frm_name & "'"
        Dim dr As SqlClient.SqlDataReader = cmd.ExecuteReader
        If dr.Read Then
            Dim winState As Integer = CInt(dr.Item("windows_state"))
            ' The window state is stored as the enum's integer value (see FormClosing) and
            ' assigned back directly.
            Me.WindowState = winState
            Me.Width = CInt(dr.Item("frm_width"))
            Me.Height = CInt(dr.Item("frm_height"))
        End If
        dr.Close()
        cmd.Connection.Close()

        layoutGL()

        Dim r As New clsReportDB

        Dim dtRef As DataTable = r.getReportDataSource("Reference", "", "", Nothing, "")
        ' The blank row lets the user pick an empty reference to clear the filter; its value is
        ' DBNull, which searchGL reads as "".
        dtRef.Rows.Add(dtRef.NewRow)
        With leRef
            .Properties.DataSource = Nothing
            .Properties.DataSource = dtRef
            .Properties.DisplayMember = "refno"
            .Properties.ValueMember = "refuuid"
            .Properties.ForceInitialize()
            .Properties.PopulateColumns()
            .Properties.PopupWidth = 550
            .Properties.NullText = ""
        End With
        For Each clm As DevExpress.XtraEditors.Controls.LookUpColumnInfo In leRef.Properties.Columns
            clm.Visible = False
            Select Case clm.FieldName
                Case "refno"
                    clm.Visible = True
                    clm.Caption = "Ref No"
                    clm.SortOrder = DevExpress.Data.ColumnSortOrder.Ascending
                Case "refdate"
                    clm.Visible = True
                    clm.Caption = "Ref Date"
            End Select
        Next


        Dim sqlGL As String = "Select glaccuuid, GLacc, accdesc From glacc"
        Dim dtGL As New DataTable
        Dim AdpGL As SqlClient.SqlDataAdapter = getAdp(sqlGL)
        AdpGL.Fill(dtGL)
        dtGL.TableName = "glacc"
        ' A blank account row is added for the same reason, to clear the account filter.
        dtGL.Rows.Add(dtGL.NewRow)
        With leAcc
            .Properties.DataSource = Nothing
            .Properties.DataSource = dtGL
            .Properties.DisplayMember = "GLacc"
            .Properties.ValueMember = "glaccuuid"
            .Properties.PopupFilterMode = DevExpress.XtraEditors.PopupFilterMode.StartsWith
            .Properties.ImmediatePopup = True
            .Properties.TextEditStyle = DevExpress.XtraEditors.Controls.TextEditStyles.Standard
            ' PopulateViewColumns fills GridLookUpEdit1View, the popup view of leAcc, with the
            ' glacc columns configured below.
            .Properties.PopulateViewColumns()
            .Properties.NullText = ""
            .Properties.AcceptEditorTextAsNewValue = DevExpress.Utils.DefaultBoolean.True
        End With

        GridLookUpEdit1View.RefreshData()
        GridLookUpEdit1View.OptionsView.ShowAutoFilterRow = True
        GridLookUpEdit1View.OptionsView.RowAutoHeight = True
        For Each clm As DevExpress.XtraGrid.Columns.GridColumn In GridLookUpEdit1View.Columns
            clm.Visible = False
            Select Case clm.FieldName
                Case "GLacc"
                    clm.Visible = True
                    clm.Caption = "Account Code"
                Case "accdesc"
                    clm.Visible = True
                    clm.Caption = "Desc"
                Case "acctypeid"
                    clm.Visible = False
            End Select
        Next
        Dim dt As DataTable = r.getReportDataSource("Account Type", "", "", Nothing, "")
        ' A blank row is added here too, so the account type filter can be cleared.
        dt.Rows.Add(dt.NewRow)
        With leAcctype
            .Properties.DataSource = Nothing
            .Properties.DataSource = dt
            .Properties.DisplayMember = "acctypename"
            .Properties.ValueMember = "acctypeid"
            .Properties.ForceInitialize()
            .Properties.PopulateColumns()
            .Properties.PopupWidth = 650
            .Properties.NullText = ""
        End With

        For Each clm As DevExpress.XtraEditors.Controls.LookUpColumnInfo In leAcctype.Properties.Columns
            clm.Visible = False
            Select Case clm.FieldName
                Case "acctypename"
                    clm.Visible = True
                    clm.Caption = "Account Type"
            End Select
        Next

        ' Only the pickers change here; the grid keeps its rows until the next search.
        Dim fisc As New clsFiscal
        dtpFrom.Value = fisc.fiscalStart
        dtpTo.Value = fisc.fiscalEnd

    End Sub

    ''' <summary>
    ''' Opens the detail form for the focused row's account and reference, passing them through its
    ''' public fields before showing it.
    ''' </summary>
    Private Sub btnDtl_Click(sender As Object, e As EventArgs) Handles btnDtl.Click
        Dim f As New frmGLDetail
        Dim glaccuuid As String = ""

        Dim dr As DataRow
        Dim refno As String = ""
        Dim refuuid As String = ""

        dr = gvGL.GetFocusedDataRow
        glaccuuid = dr("glaccuuid")
        refno = dr("refno")
        refuuid = dr("refuuid")
        f.glaccuuid = glaccuuid
        f.refno = refno
        f.refuuid = refuuid

        f.Show()
    End Sub

    Private Sub tsBtnPrint_Click(sender As Object, e As EventArgs) Handles tsBtnPrint.Click
        gvGL.ShowPrintPreview()
    End Sub

    ''' <summary>
    ''' Opens the edit dialog modally for the focused row's gluuid, then searches again so the grid
    ''' shows the saved changes.
    ''' </summary>
    Private Sub editLedger(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Dim dr As DataRow

        Dim f As New frmGeneralLedgerEdit
        dr = gvGL.GetFocusedDataRow
        Dim gluuid As String = dr("gluuid")
        f.loadGLEdit(gluuid)
        f.layoutGC()
        f.ShowDialog()

        searchGL("")
    End Sub

    ''' <summary>
    ''' Turns the chosen preset period name into From and To dates through clsReport.getRange.
    ''' </summary>
    Private Sub cboReportDay_SelectedIndexChanged(sender As Object, e As EventArgs) Handles cboReportDay.SelectedIndexChanged
        Dim r As New clsReport
        Dim d As clsReport.reportDate = r.getRange(cboReportDay.Text)
        'auto fill from/to text
        dtpFrom.Value = d.dtFrom
        dtpTo.Value = d.dtTo
    End Sub

    ''' <summary>
    ''' Debit or Credit edits mark unsaved changes. Picking an account fills in its type and
    ''' description from glacc. Picking a reference copies its date, number and type from the
    ''' reference list into the row, and the number also becomes the description.
    ''' </summary>
    Private Sub gvGL_CellValueChanged(sender As Object, e As CellValueChangedEventArgs) Handles gvGL.CellValueChanged
        If e.Column.FieldName = "dr" Or e.Column.FieldName = "cr" Then
            dr_cr_edited = True
        End If
        If e.Column.FieldName = "glaccuuid" Then
            Dim glaccuuid As String = e.Value
            Dim datareader As SqlClient.SqlDataReader
            Dim cmd As SqlClient.SqlCommand = getCmd()
            Dim query As String = "Select acctypeid, accdesc from glacc where glaccuuid = @glaccuuid"
            cmd.CommandText = query
            cmd.Parameters.AddWithValue("@glaccuuid", If(glaccuuid, ""))
            cmd.Connection.Open()

            datareader = cmd.ExecuteReader
            While datareader.Read
                ' glaccuuid is the lookup key, so normally one row matches; if several did, the
                ' last one's values would remain.
                Dim acctypeid As Integer = datareader("acctypeid")
                Dim accdesc As String = datareader("accdesc")
                gvGL.SetRowCellValue(e.RowHandle, "acctypeid", acctypeid)
                gvGL.SetRowCellValue(e.RowHandle, "accdesc", accdesc)
            End While

            cmd.Connection.Close()
        End If

        If e.Column.FieldName = "refuuid" Then
            Dim r2 As New clsReportDB
            Dim refuuid As String = e.Value
            Dim sRowIndex As String = e.RowHandle
            Dim rpReference = New RepositoryItemLookUpEdit

            Dim dtRef As DataTable = r2.getReportDataSource("Reference", "", "", Nothing, "")

            Dim drArr() As DataRow
            ' sqlText's quote doubling also escapes quotes inside a DataTable.Select filter
            ' string.
            drArr = dtRef.Select("refuuid='" & sqlText(refuuid) & "'")

            If drArr.Count > 0 Then
                Dim newrefdate As Date = drArr(0)("refdate")
                Dim newrefno As String = drArr(0)("refno").ToString
                Dim newreftype As String = drArr(0)("typ").ToString

                gvGL.SetRowCellValue(e.RowHandle, "refdate", newrefdate)
                gvGL.SetRowCellValue(e.RowHandle, "description", newrefno)
                gvGL.SetRowCellValue(e.RowHandle, "reftype", newreftype)
                gvGL.SetRowCellValue(e.RowHandle, "refno", newrefno)
            End If
        End If
    End Sub


    ''' <summary>
    ''' Shows a 1-based row number in the indicator for data rows; group rows have negative handles
    ''' and are left alone.
    ''' </summary>
    Private Sub gvGL_CustomDrawRowIndicator(sender As Object, e As RowIndicatorCustomDrawEventArgs) Handles gvGL.CustomDrawRowIndicator
        If e.RowHandle > -1 Then
            e.Info.DisplayText = (e.RowHandle + 1)
        End If
    End Sub

    ''' <summary>
    ''' Editing can be toggled. The type, description and balance columns stay locked because their
    ''' values are derived. The update and delete buttons follow the checkbox.
    ''' </summary>
    Private Sub chkEdit_CheckedChanged(sender As Object, e As EventArgs) Handles chkEdit.CheckedChanged
        gvGL.OptionsBehavior.Editable = chkEdit.Checked
        gvGL.Columns("acctypeid").OptionsColumn.AllowEdit = False
        gvGL.Columns("balance").OptionsColumn.AllowEdit = False
        gvGL.Columns("accdesc").OptionsColumn.AllowEdit = False
        btnUpdate.Enabled = chkEdit.Checked
        btnDelete.Enabled = chkEdit.Checked
    End Sub

    ''' <summary>
    ''' Deletes the focused entry through acc_cls. A return value of 0 is treated as success, and
    ''' only then is the row removed from the grid's table.
    ''' </summary>
    Private Sub btnDelete_Click(sender As Object, e As EventArgs) Handles btnDelete.Click
        Dim response As MsgBoxResult = MsgBox("Are you sure you want to delete the ledger?", MsgBoxStyle.YesNo)
        If response = MsgBoxResult.Yes Then
            Dim dr As DataRow = gvGL.GetFocusedDataRow
            Dim gluuid As String = dr("gluuid")
            Dim success As Integer = acc_cls.delGeneralLedger(gluuid)
            If success = 0 Then
                dr.Delete()
            End If
        End If
    End Sub

    ''' <summary>
    ''' Saves grid changes over one connection. Modified rows update dr and cr with the user and
    ''' time. Added rows are inserted under a new GUID with offline set to 1. AcceptChanges is
    ''' called before each statement runs, so the row no longer counts as changed even if the
    ''' statement then fails.
    ''' </summary>
    Private Sub btnUpdate_Click(sender As Object, e As EventArgs) Handles btnUpdate.Click
        Dim cmd As SqlClient.SqlCommand = getCmd()
        cmd.Connection.Open()
        ' One timestamp is used for every row saved in this pass.
        Dim updateon As String = Date.Now.ToString("yyyy-M-d H:mm:ss")

        For i As Integer = 0 To gvGL.RowCount - 1
            Dim dr As DataRow = gvGL.GetDataRow(i)
            If dr.RowState = DataRowState.Modified Then
                dr.AcceptChanges()
                Dim gluuid As String = dr("gluuid")
                Dim dr_string As String = dr("dr")
                Dim cr As String = dr("cr")
                Dim sql As String = "Update generalledger set dr=@dr, cr=@cr, updateby=@updateby, updateon=@updateon where gluuid = @gluuid"
                cmd.CommandText = sql
                ' The command is reused for every row, so the previous row's parameters must be
                ' cleared or the names would repeat.
                cmd.Parameters.Clear()
                cmd.Parameters.AddWithValue("@dr", If(dr_string, ""))
                cmd.Parameters.AddWithValue("@cr", If(cr, ""))
                cmd.Parameters.AddWithValue("@updateby", If(WELSALIX3x.currentAdminID, ""))
                cmd.Parameters.AddWithValue("@updateon", updateon)
                cmd.Parameters.AddWithValue("@gluuid", If(gluuid, ""))
                cmd.ExecuteNonQuery()
            ElseIf dr.RowState = DataRowState.Added Then
                dr.AcceptChanges()
                Dim gluuid As String = Guid.NewGuid.ToString
                Dim dr_string As String = dr("dr").ToString
                Dim cr As String = dr("cr").ToString

                Dim refuuid As String = dr("refuuid")
                Dim refno As String = dr("refno")
                Dim reftype As String = dr("reftype")
                Dim refdate As Date
                ' If the date can't be parsed, refdate stays at Date.MinValue and the row is saved
                ' with that date. The format keeps the day and zeroes the time.
                Date.TryParse(dr("refdate"), refdate)
                Dim refdate_string As String
                refdate_string = refdate.ToString("yyyy-MM-dd 00:00:00")
                Dim description As String = dr("description")
                Dim accuuid As String = dr("glaccuuid")

                Dim sql As String = "Insert into generalledger (gluuid, companyid, refuuid, refno, reftype, refdate, dr, cr, description, glaccuuid, inserton, offline) values (@gluuid, @companyid, @refuuid, @refno, @reftype, @refdate, @dr, @cr, @description, @glaccuuid, @inserton, 1)"
                cmd.CommandText = sql
                cmd.Parameters.Clear()
                cmd.Parameters.AddWithValue("@gluuid", gluuid)
                cmd.Parameters.AddWithValue("@companyid", If(WELSALIX3x.companyid, ""))
                cmd.Parameters.AddWithValue("@refuuid", If(refuuid, ""))
                cmd.Parameters.AddWithValue("@refno", If(refno, ""))
                cmd.Parameters.AddWithValue("@reftype", If(reftype, ""))
                cmd.Parameters.AddWithValue("@refdate", refdate_string)
                cmd.Parameters.AddWithValue("@dr", dr_string)
                cmd.Parameters.AddWithValue("@cr", cr)
                cmd.Parameters.AddWithValue("@description", If(description, ""))
                cmd.Parameters.AddWithValue("@glaccuuid", If(accuuid, ""))
                cmd.Parameters.AddWithValue("@inserton", updateon)
                cmd.ExecuteNonQuery()
            End If
        Next
        ' Clearing the flag stops FormClosing from asking to save again.
        dr_cr_edited = False

        cmd.Connection.Close()
        MessageBox.Show("Data updated.")
    End Sub


    Private Sub btnOpenDoc_Click(sender As Object, e As EventArgs) Handles btnOpenDoc.Click
        MsgBox("Open Doc")
    End Sub

    ''' <summary>
    ''' On right-click, a new one-item context menu is built and shown at the mouse position.
    ''' </summary>
    Private Sub gcGL_MouseClick(sender As Object, e As MouseEventArgs) Handles gcGL.MouseClick
        If e.Button = Windows.Forms.MouseButtons.Right Then

            ' Show custom popup menu
            Dim menu As New ContextMenuStrip()

            Dim DeleteItem As ToolStripItem

            DeleteItem = menu.Items.Add("Delete Transaction")
            DeleteItem.Tag = "Delete Transaction"

            AddHandler DeleteItem.Click, AddressOf DeleteItem_Click

            menu.Show(gcGL, e.X, e.Y)

        End If
    End Sub

    ''' <summary>
    ''' Soft-deletes the first selected row by setting offline to '3', which the searches and
    ''' getBalanceForward all filter out, then removes the row from the grid. A row without a
    ''' gluuid, such as a Balance Forward row, reads as "" and nothing is changed.
    ''' </summary>
    Private Sub DeleteItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        If gvGL.SelectedRowsCount > 0 Then
            Dim response As MsgBoxResult = MsgBox("Please confirm if you want to delete the selected transaction.", MsgBoxStyle.YesNo)

            If response = MsgBoxResult.Yes Then
                Dim gluuid As String = gvGL.GetDataRow(gvGL.GetSelectedRows(0))("gluuid").ToString

                If gluuid = "" Then Exit Sub

                Dim query As String
                Dim cmd As SqlClient.SqlCommand = getCmd()
                cmd.Connection.Open()
                query = ""
                query = "update generalledger set offline = '3' where gluuid = @gluuid;"

                cmd.CommandText = query
                cmd.Parameters.AddWithValue("@gluuid", gluuid)
                cmd.ExecuteNonQuery()

                cmd.Connection.Close()

                gvGL.DeleteRow(gvGL.GetSelectedRows(0))

            End If
        End If
    End Sub

End Class
