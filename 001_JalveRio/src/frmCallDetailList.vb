' Lists the current company's call detail records, filtered by customer, date range, status,
' admin, destination number and the contact groups selected in a side grid. Load fills the admin
' combo and the group grid, and it sets the default From date. Each search goes through
' populateCDR, which builds extra WHERE clauses and runs one grouped query into the shared cdrDT
' table registered as "CDR" in Welsalix3xDataSet. It then fills in group names, counts custom
' remarks into a second grid, binds both grids and calls layoutCDR. Grid event handlers rewrite
' contact-group filters into substring matches, number the rows, show a selected-of-total footer
' and filter by the remarks picked in the side grid. The last SQL text is kept in query so that
' export can rebuild the same result set as a report.
Imports System.Data
Imports System.Data.SqlClient
Imports DevExpress.XtraGrid
Imports DevExpress.XtraGrid.Views
Imports DevExpress.XtraGrid.Views.Base
Imports DevExpress.XtraGrid.Views.Grid
Imports DevExpress.XtraGrid.Views.BandedGrid
Imports DevExpress.XtraGrid.Columns
Imports DevExpress.Data
Imports DevExpress.XtraEditors.Repository
Imports DevExpress.XtraSplashScreen

Public Class frmCallDetailList
    ''' <summary>
    ''' Set by the caller before the form is shown. Load copies it into txtCustomer.Tag, and the tag
    ''' is what searches pass as the customer filter, so this value only matters up to Load.
    ''' </summary>
    Public selectedCustomeruuid As String = ""
    Public selectedComname As String = ""
    ''' <summary>
    ''' SQL of the most recent populateCDR run, after it has passed through t_my_select. export
    ''' hands this text to the report printer, so it must stay in step with what the grid shows.
    ''' </summary>
    Dim query As String = ""
    ''' <summary>
    ''' The single table instance that every search fills in place. The grid binds to the dataset's
    ''' "CDR" table, so this object and that entry have to be the same table.
    ''' </summary>
    Dim cdrDT As New DataTable

    ''' <summary>
    ''' Prepares the form before any search runs. No records are loaded here; the grid stays empty
    ''' until Search or Reset calls populateCDR.
    ''' </summary>
    Private Sub frmCallDetailList_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Me.TopMost = WELSALIXAdmin3x.varTopMost

        Dim invForm1 As New clsInvForm
        invForm1.populateAdminCBO(cboAdmin)
        txtCustomer.Tag = selectedCustomeruuid
        txtCustomer.Text = selectedComname

        'clear data and create new datatable 
        cdrDT = New DataTable("CDR")
        ' The table is added only when the dataset has none named CDR, because DataSet.Tables.Add
        ' throws on a duplicate table name.
        If Welsalix3xDataSet.Tables.Contains("CDR") = False Then
            Welsalix3xDataSet.Tables.Add(cdrDT)
        End If

        ' Loads the contact group grid now, because populateCDR reads its selected rows for the
        ' group filter.
        populateContactGroup()

        ' The From date defaults to one hour before now. populateCDR keeps only the date part, so
        ' at 10:30 the search starts at midnight today, while at 00:20 it becomes 23:20 on the
        ' previous day and the search starts a day earlier.
        Dim dtToday As DateTime = Date.Now
        Dim dtSpan As New TimeSpan(1, 0, 0)
        Dim dateFrom As DateTime = dtToday.Subtract(dtSpan)
        dtpReceiptFrom.Value = dateFrom
    End Sub
    ''' <summary>
    ''' Sets widths, captions, auto-filter modes and summaries on the freshly generated columns. It
    ''' must run after gcCDR is rebound, because populateCDR clears all columns and the grid
    ''' recreates them from the query's aliases. Every field name used here has to match an alias in
    ''' that select.
    ''' </summary>
    Private Sub layoutCDR()
        'grid layout
        gvCDR.Columns("no").Width = 35
        gvCDR.Columns("no").Caption = "No."
        gvCDR.Columns("no").OptionsFilter.AutoFilterCondition = AutoFilterCondition.Contains

        gvCDR.Columns("admin_id").Visible = False
        gvCDR.Columns("admin_id").OptionsColumn.ShowInCustomizationForm = False

        gvCDR.Columns("adminuuid").Visible = False
        gvCDR.Columns("adminuuid").OptionsColumn.ShowInCustomizationForm = False

        gvCDR.Columns("username").Width = 100
        gvCDR.Columns("username").Caption = "Username"
        gvCDR.Columns("username").OptionsFilter.AutoFilterCondition = AutoFilterCondition.Contains
        gvCDR.Columns("username").Summary.Clear()
        ' This count summary gives the username footer cell. gvCDR_CustomDrawFooterCell replaces
        ' its text with a selected-of-total figure.
        gvCDR.Columns("username").Summary.Add(SummaryItemType.Count, "no", "{0:n}")

        gvCDR.Columns("avoip_account").Width = 100
        gvCDR.Columns("avoip_account").Caption = "Avoip Account"
        gvCDR.Columns("avoip_account").OptionsFilter.AutoFilterCondition = AutoFilterCondition.Contains

        gvCDR.Columns("src_no").Width = 100
        gvCDR.Columns("src_no").Caption = "Source No."
        gvCDR.Columns("src_no").OptionsFilter.AutoFilterCondition = AutoFilterCondition.Contains

        gvCDR.Columns("call_type").Width = 100
        gvCDR.Columns("call_type").Caption = "Call Type"
        gvCDR.Columns("call_type").OptionsFilter.AutoFilterCondition = AutoFilterCondition.Contains

        ' call_date and the other id and audit fields are fetched but hidden and kept out of the
        ' customization form, so users cannot bring them back.
        gvCDR.Columns("call_date").Visible = False
        gvCDR.Columns("call_date").OptionsColumn.ShowInCustomizationForm = False

        gvCDR.Columns("companyid").Visible = False
        gvCDR.Columns("companyid").OptionsColumn.ShowInCustomizationForm = False

        gvCDR.Columns("call_uuid").Visible = False
        gvCDR.Columns("call_uuid").OptionsColumn.ShowInCustomizationForm = False

        gvCDR.Columns("customeruuid").Visible = False
        gvCDR.Columns("customeruuid").OptionsColumn.ShowInCustomizationForm = False

        gvCDR.Columns("dest_no").Width = 120
        gvCDR.Columns("dest_no").Caption = "Dest No."
        gvCDR.Columns("dest_no").OptionsFilter.AutoFilterCondition = AutoFilterCondition.Contains

        gvCDR.Columns("call_start").Width = 170
        gvCDR.Columns("call_start").Caption = "Call Start"
        gvCDR.Columns("call_start").OptionsFilter.AutoFilterCondition = AutoFilterCondition.Contains

        gvCDR.Columns("call_end").Width = 170
        gvCDR.Columns("call_end").Caption = "Call End"
        gvCDR.Columns("call_end").OptionsFilter.AutoFilterCondition = AutoFilterCondition.Contains

        gvCDR.Columns("call_duration").Width = 80
        gvCDR.Columns("call_duration").Caption = "Duration"
        gvCDR.Columns("call_duration").OptionsFilter.AutoFilterCondition = AutoFilterCondition.Contains

        gvCDR.Columns("call_status").Width = 80
        gvCDR.Columns("call_status").Caption = "Status"
        gvCDR.Columns("call_status").OptionsFilter.AutoFilterCondition = AutoFilterCondition.Contains

        gvCDR.Columns("remark").Width = 200
        gvCDR.Columns("remark").Caption = "Call Remark"
        gvCDR.Columns("remark").OptionsFilter.AutoFilterCondition = AutoFilterCondition.Contains

        gvCDR.Columns("custom_remark").Width = 200
        gvCDR.Columns("custom_remark").Caption = "Custom Remark"
        gvCDR.Columns("custom_remark").OptionsFilter.AutoFilterCondition = AutoFilterCondition.Contains

        gvCDR.Columns("description").Width = 200
        gvCDR.Columns("description").Caption = "Remark"
        gvCDR.Columns("description").OptionsFilter.AutoFilterCondition = AutoFilterCondition.Contains

        gvCDR.Columns("created_on").Visible = False
        gvCDR.Columns("created_on").OptionsColumn.ShowInCustomizationForm = False

        gvCDR.Columns("status").Visible = False
        gvCDR.Columns("status").OptionsColumn.ShowInCustomizationForm = False

        gvCDR.Columns("updated_on").Visible = False
        gvCDR.Columns("updated_on").OptionsColumn.ShowInCustomizationForm = False

        gvCDR.Columns("debtor_name").Width = 100
        gvCDR.Columns("debtor_name").Caption = "Debtor Name"
        gvCDR.Columns("debtor_name").OptionsFilter.AutoFilterCondition = AutoFilterCondition.Contains

        gvCDR.Columns("account_no").Width = 100
        gvCDR.Columns("account_no").Caption = "Account No."
        gvCDR.Columns("account_no").OptionsFilter.AutoFilterCondition = AutoFilterCondition.Contains

        gvCDR.Columns("ic").Width = 100
        gvCDR.Columns("ic").Caption = "IC"
        gvCDR.Columns("ic").OptionsFilter.AutoFilterCondition = AutoFilterCondition.Contains

        gvCDR.Columns("contact_group").Width = 100
        gvCDR.Columns("contact_group").Caption = "Contact Group"
        gvCDR.Columns("contact_group").OptionsFilter.AutoFilterCondition = AutoFilterCondition.Contains
        ' The checked-list popup is rebuilt per group name by gvCDR_ShowFilterPopupCheckedListBox,
        ' and its result is rewritten by gvCDR_ColumnFilterChanged.
        gvCDR.Columns("contact_group").OptionsFilter.FilterPopupMode = DevExpress.XtraGrid.Columns.FilterPopupMode.CheckedList

        gvCDR.Columns("service_no").Width = 120
        gvCDR.Columns("service_no").Caption = "Service No"
        gvCDR.Columns("service_no").OptionsFilter.AutoFilterCondition = AutoFilterCondition.Contains

        gvCDR.Columns("contacthistory_collector_name").Width = 100
        gvCDR.Columns("contacthistory_collector_name").Caption = "Collector"
        gvCDR.Columns("contacthistory_collector_name").OptionsFilter.AutoFilterCondition = AutoFilterCondition.Contains

        gvCDR.Columns("aging").Width = 80
        gvCDR.Columns("aging").Caption = "Aging"
        gvCDR.Columns("aging").OptionsFilter.AutoFilterCondition = AutoFilterCondition.Contains

        gvCDR.Columns("balance").Width = 80
        gvCDR.Columns("balance").Caption = "Balance"
        gvCDR.Columns("balance").OptionsFilter.AutoFilterCondition = AutoFilterCondition.Contains

        gvCDR.Columns("ptp_date").Width = 100
        gvCDR.Columns("ptp_date").Caption = "PTP Date"
        gvCDR.Columns("ptp_date").OptionsFilter.AutoFilterCondition = AutoFilterCondition.Contains

        gvCDR.Columns("ptp_amt").Width = 80
        gvCDR.Columns("ptp_amt").Caption = "PTP Amt"
        gvCDR.Columns("ptp_amt").OptionsFilter.AutoFilterCondition = AutoFilterCondition.Contains
        gvCDR.Columns("ptp_amt").Summary.Clear()
        ' ptp_amt and cp_amt are summed in the footer over the rows the view currently shows. The
        ' query coalesces nulls to 0, so the sums are not cut short by empty values.
        gvCDR.Columns("ptp_amt").Summary.Add(SummaryItemType.Sum, "ptp_amt", "{0:n}")

        gvCDR.Columns("cp_date").Width = 100
        gvCDR.Columns("cp_date").Caption = "CP Date"
        gvCDR.Columns("cp_date").OptionsFilter.AutoFilterCondition = AutoFilterCondition.Contains

        gvCDR.Columns("cp_amt").Width = 80
        gvCDR.Columns("cp_amt").Caption = "CP Amt"
        gvCDR.Columns("cp_amt").OptionsFilter.AutoFilterCondition = AutoFilterCondition.Contains
        gvCDR.Columns("cp_amt").Summary.Clear()
        gvCDR.Columns("cp_amt").Summary.Add(SummaryItemType.Sum, "cp_amt", "{0:n}")

        ' The remark-count grid is laid out here as well, because populateCDR binds it in the same
        ' pass just before this method runs.
        gvCustomRemark.Columns("custom_remark").Width = 120
        gvCustomRemark.Columns("custom_remark").Caption = "Custom Remark"
        gvCustomRemark.Columns("custom_remark").OptionsFilter.AutoFilterCondition = AutoFilterCondition.Contains

        gvCustomRemark.Columns("count").Width = 60
        gvCustomRemark.Columns("count").Caption = "Count"
        gvCustomRemark.Columns("count").OptionsFilter.AutoFilterCondition = AutoFilterCondition.Contains

        gvCDR.Columns("next_call_date").Width = 100
        gvCDR.Columns("next_call_date").Caption = "Next Call Date"
        gvCDR.Columns("next_call_date").OptionsFilter.AutoFilterCondition = AutoFilterCondition.Contains
    End Sub
    ''' <summary>
    ''' Runs a search and rebinds both grids. The date parameters default to Nothing, which is year
    ''' 1, so the year checks below drop any date clause that gets no real date. The date checkboxes
    ''' are read straight from the form rather than passed in.
    ''' </summary>
    Private Sub populateCDR(Optional ByVal customeruuid As String = "", Optional ByVal destno As String = "", Optional ByVal dateFrom As DateTime = Nothing, Optional ByVal dateTo As DateTime = Nothing, Optional ByVal status As String = "", Optional ByVal admin As String = "")
        ' A wait form covers the query. It is closed at the end of this method, after layoutCDR.
        SplashScreenManager.ShowForm(Me, GetType(WaitForm), True, True, False)
        SplashScreenManager.Default.SetWaitFormDescription("Loading call detail records...")

        ' Group names are keyed by customeruuid, and remark counts are keyed by remark text. The
        ' counts are raised in place in the row loop below, so they build on whatever values the
        ' cache returns.
        Dim customer_group_dictionary As Dictionary(Of String, String) = contact_dll.cacheCustomerGroup()
        Dim custom_remark_dictionary As Dictionary(Of String, Integer) = contact_dll.cacheCustomRemarks()

        ' The grid is unbound and its columns are dropped first, so that the rebind regenerates
        ' columns from the new schema.
        gcCDR.DataSource = Nothing
        gvCDR.Columns.Clear()
        ' Takes out whatever table is registered as "CDR" and registers cdrDT in its place, so the
        ' later bind to Tables("CDR") reaches the table being filled.
        If Welsalix3xDataSet.Tables.Contains("CDR") Then
            Welsalix3xDataSet.Tables.Remove("CDR")
            Welsalix3xDataSet.Tables.Add(cdrDT)
        End If

        ' Collects extra conditions, each starting with " and ". They are appended after the fixed
        ' company and offline conditions in the WHERE clause.
        Dim wStr As String = ""

        ' Embedded single quotes are doubled, so a value such as O'Neil stays inside its SQL
        ' string literal.
        If customeruuid <> "" Then
            wStr = wStr & " and c.customeruuid = '" & customeruuid.Replace("'", "''") & "' "
        End If

        ' With both boxes ticked, call_start must fall on or after the From day at 00:00:00, and
        ' call_end on or before the To day at 23:59:59. The literal "2010" is converted to a
        ' number, so the clause is skipped for years up to 2010, which includes the Nothing
        ' default.
        If chkDateStart.Checked = True And chkDateEnd.Checked = True Then
            If (dateFrom.ToString <> "") And (dateFrom.Year > "2010") And (dateTo.ToString <> "") And (dateTo.Year > "2010") Then
                wStr = wStr & " and (c.call_start >= '" & dateFrom.ToString("yyyy-MM-dd 00:00:00") & "' and c.call_end <= '" & dateTo.ToString("yyyy-MM-dd 23:59:59") & "')"
            End If
        ElseIf chkDateStart.Checked = True And chkDateEnd.Checked = False Then
            If (dateFrom.ToString <> "") And (dateFrom.Year > "2010") Then
                wStr = wStr & " and c.call_start >= '" & dateFrom.ToString("yyyy-MM-dd 00:00:00") & "' and m.createdate >= '" & dateFrom.ToString("yyyy-MM-dd 00:00:00") & "' "
            End If
        ElseIf chkDateStart.Checked = False And chkDateEnd.Checked = True Then
            If (dateTo.ToString <> "") And (dateTo.Year > "2010") Then
                wStr = wStr & " and c.call_end <= '" & dateTo.ToString("yyyy-MM-dd 23:59:59") & "' and m.createdate <= '" & dateTo.ToString("yyyy-MM-dd 23:59:59") & "' "
            End If
        End If

        If status <> "" Then
            wStr = wStr & " and c.call_status = '" & status.Replace("'", "''") & "' "
        End If

        If admin <> "" Then
            wStr = wStr & " and c.adminuuid = '" & admin.Replace("'", "''") & "' "
        End If

        If destno <> "" Then
            wStr = wStr & " and c.dest_no = '" & destno.Replace("'", "''") & "' "
        End If

        ' Builds an IN list from the groupuuid of every selected group row, so selected ids A and
        ' B give " and cgm.groupuuid in ('A','B') ". With no group selected, no group clause is
        ' added.
        If gvContactGroup.SelectedRowsCount > 0 Then
            Dim contactGroupStr As String = ""
            For i As Integer = 0 To gvContactGroup.SelectedRowsCount - 1
                If contactGroupStr = "" Then
                    contactGroupStr = "'" + gvContactGroup.GetDataRow(gvContactGroup.GetSelectedRows(i))("groupuuid") & "'"
                Else
                    contactGroupStr = contactGroupStr + ",'" + gvContactGroup.GetDataRow(gvContactGroup.GetSelectedRows(i))("groupuuid") & "'"
                End If
            Next
            wStr = wStr + " and cgm.groupuuid in (" + contactGroupStr + ") "
        End If

        ' Grouping on call_uuid and call_start yields one row per call, even when the LEFT JOINs
        ' to contacthistory or customer_group_matrix match several rows. Every other column is
        ' reduced with max to collapse those duplicates. "no" and "contact_group" come back empty:
        ' contact_group is filled in the loop below, and "no" is drawn by gvCDR_CustomDrawCell.
        ' Results are ordered newest call first.
        query = "Select '' as no, max(c.admin_id) as admin_id, max(c.adminuuid) as adminuuid, coalesce(max(a.username), '') as username, max(c.avoip_account) as avoip_account, max(c.call_date) as call_date, max(c.companyid) as companyid, c.call_uuid, max(c.customeruuid) as customeruuid, max(c.call_type) as call_type, max(c.src_no) as src_no, max(c.dest_no) as dest_no, convert(nvarchar(50), c.call_start, 20) as call_start, convert(nvarchar(50), max(c.call_end), 20) as call_end, max(c.call_duration) as call_duration, max(c.call_status) as call_status, max(convert(nvarchar(3000), c.remark)) AS remark, coalesce(max(c.custom_remark), '') AS custom_remark, max(convert(nvarchar(3000), m.description)) AS description, max(c.status) as status, max(c.created_on) as created_on, max(c.updated_on) as updated_on, coalesce(max(cu.comname), '') AS debtor_name, max(m.account_no) as account_no, max(cu.ic) as ic, '' as contact_group, max(m.service_no) as service_no, coalesce(max(co.contacthistory_collector_name), '') AS contacthistory_collector_name, max(m.aging) as aging, max(m.outstanding_amt - m.cheque_amount) AS balance, max(m.promise_pay_date) AS ptp_date, max(coalesce(m.ptp_amt, 0)) as ptp_amt, max(m.cp_date) as cp_date, max(coalesce(m.cp_amt, 0)) as cp_amt, max(m.next_call_date) as next_call_date From crm_call_hist c INNER JOIN admin a On c.adminuuid = a.adminuuid LEFT JOIN contacthistory m on m.customeruuid = c.customeruuid and (m.histuuid = c.histuuid or c.histuuid is null or c.histuuid = '') LEFT JOIN contacthistory_client cc ON cc.contacthistory_clientuuid = m.clientuuid LEFT JOIN contacthistory_collector co ON co.contacthistory_collectoruuid = m.collectoruuid LEFT JOIN customer cu ON cu.customeruuid = m.customeruuid left join customer_group_matrix cgm on cgm.customeruuid = cu.customeruuid and (cgm.offline != '3' or cgm.offline is null) where c.companyid ='" & WELSALIX3x.companyid & "' and (m.offline != '3'OR m.offline IS NULL) " & wStr & " group by c.call_uuid, c.call_start order by c.call_start desc"
        ' The text returned here is both what gets executed and what export later reuses.
        query = ixlavel.tsql_mysql.t_my_select(query)

        Dim adp As SqlDataAdapter
        adp = getAdp(query)

        ' Both rows and columns are cleared, so Fill rebuilds the schema from this query. The
        ' timeout is raised to 600 seconds for wide date ranges.
        cdrDT.Clear()
        cdrDT.Columns.Clear()
        adp.SelectCommand.CommandTimeout = 600
        adp.Fill(cdrDT)

        'update contact group
        Dim row As DataRow
        ' Fills contact_group from the cached group names and counts each row's custom remark. A
        ' remark that is not already a key in the cache is not counted and does not appear in the
        ' side grid.
        For Each row In cdrDT.Rows
            If row("customeruuid") <> "" And customer_group_dictionary.ContainsKey(row("customeruuid")) Then
                Dim groupname = customer_group_dictionary.Item(row("customeruuid"))
                row("contact_group") = groupname
            End If
            ' count custom remark
            If row("custom_remark") <> "" And custom_remark_dictionary.ContainsKey(row("custom_remark")) Then
                custom_remark_dictionary.Item(row("custom_remark")) += 1
            End If
        Next

        'add custom remark into datatable
        Dim customRemarkDT As New DataTable
        customRemarkDT.Columns.Add("custom_remark")
        customRemarkDT.Columns.Add("count")
        For Each customRemark As KeyValuePair(Of String, Int32) In custom_remark_dictionary
            ' Each cache entry becomes one row, so remarks with no matching calls still appear,
            ' with whatever count the cache started with.
            Dim customRemarkRow() As String = {customRemark.Key, customRemark.Value}

            customRemarkDT.Rows.Add(customRemarkRow)
        Next

        ' Binds through the dataset's "CDR" entry, which the swap at the top of this method set to
        ' cdrDT.
        gcCDR.DataSource = Welsalix3xDataSet.Tables("CDR").DefaultView
        gcCDR.RefreshDataSource()
        gvCDR.RefreshData()
        gvCDR.OptionsView.ShowAutoFilterRow = True

        gcCustomRemark.DataSource = customRemarkDT
        gcCustomRemark.RefreshDataSource()
        gvCustomRemark.RefreshData()
        gvCustomRemark.OptionsView.ShowAutoFilterRow = True

        ' Layout runs last, because the columns it styles exist only after this binding.
        layoutCDR()

        SplashScreenManager.CloseForm(False)
    End Sub

    Private Sub btnReset_Click(sender As Object, e As EventArgs) Handles btnReset.Click
        clear()
    End Sub

    ''' <summary>
    ''' Sends the selected calls' customers to the phone form as a dial list. First it deletes this
    ''' terminal's rows from crm_call_temp2, and the Dictionary makes sure each customer is looked
    ''' up only once however many of their calls are selected.
    ''' </summary>
    Private Sub tsCall_Click(sender As Object, e As EventArgs) Handles tsCall.Click
        If expired = True Then
            MsgBox("Your online account may be expired")
            Exit Sub
        End If

        Dim cmd As SqlCommand
        cmd = getCmd()
        cmd.Connection.Open()

        Dim query As String = ""
        query = "delete from crm_call_temp2 where terminal = @terminal;"
        cmd.CommandText = query
        cmd.Parameters.AddWithValue("@terminal", WELSALIXAdmin3x.varTerminalName)
        cmd.ExecuteNonQuery()

        Dim str As String
        str = ""
        ' With no rows selected, str stays empty and the phone form is still shown with an empty
        ' list.
        If gvCDR.SelectedRowsCount > 0 Then
            Dim contactDictionary As New Dictionary(Of String, String)

            For i As Integer = 0 To gvCDR.SelectedRowsCount - 1
                Dim customeruuid As String = gvCDR.GetDataRow(gvCDR.GetSelectedRows(i))("customeruuid")
                If contactDictionary.ContainsKey(customeruuid) = False Then
                    contactDictionary.Add(customeruuid, "1")
                    ' office_no is read as the dial number, under the alias mobile_no.
                    query = "Select COALESCE(comname, '') as comname, COALESCE(office_no,'') as mobile_no, COALESCE(sex, '') as gender From customer where companyid=@companyid and customeruuid=@customeruuid"
                    cmd.CommandText = query
                    cmd.Parameters.Clear()
                    cmd.Parameters.AddWithValue("@companyid", WELSALIX3x.companyid)
                    cmd.Parameters.AddWithValue("@customeruuid", customeruuid)
                    Dim adp As SqlDataReader
                    adp = cmd.ExecuteReader
                    adp.Read()
                    ' The 9-character minimum is checked on the raw text, before non-digits are
                    ' removed, so spaces and dashes count toward it. Customers that fail the check
                    ' are left out of the list.
                    If adp("mobile_no").ToString.Length >= 9 Then
                        Dim mobile As String
                        mobile = System.Text.RegularExpressions.Regex.Replace(adp("mobile_no").ToString, "[^0-9]", "")
                        If str = "" Then
                            ' Each entry is "uuid~~name~~digits~~gender~~", and entries are joined
                            ' with ";;". For two customers the result reads "u1~~…~~;;u2~~…~~".
                            str = customeruuid & "~~" & adp("comname").ToString & "~~" & mobile & "~~" & adp("gender").ToString & "~~"
                        Else
                            str = str & ";;" & customeruuid & "~~" & adp("comname").ToString & "~~" & mobile & "~~" & adp("gender").ToString & "~~"
                        End If
                    End If

                    adp.Close()
                End If
            Next
        End If

        ' The one command and connection serve the delete and every per-customer lookup, so the
        ' connection stays open until here.
        cmd.Connection.Close()

        ' populate the phone calling list
        PhoneForm.Show()
        PhoneForm.Activate()
        PhoneForm.populateDialList(str)
    End Sub

    ''' <summary>
    ''' Only the first selected row is opened, even when several are selected.
    ''' </summary>
    Private Sub btnOpenContact_Click(sender As Object, e As EventArgs) Handles btnOpenContact.Click
        If gvCDR.SelectedRowsCount > 0 Then
            frmContactEdit.customeruuid = gvCDR.GetDataRow(gvCDR.GetSelectedRows(0))("customeruuid")
            frmContactEdit.clearTextBox()
            frmContactEdit.ShowDialog()
        End If
    End Sub

    ''' <summary>
    ''' Resets every filter and reruns the search, which lists today's calls from 00:00:00 to
    ''' 23:59:59. After SelectedIndex = -1, SelectedValue is Nothing. VB treats a Nothing string as
    ''' equal to "", so no admin clause is added.
    ''' </summary>
    Private Sub clear()
        txtCustomer.Text = ""
        txtCustomer.Tag = ""
        chkDateStart.Checked = True
        chkDateEnd.Checked = True
        dtpReceiptFrom.Value = Date.Now
        dtpReceiptTo.Value = Date.Now
        cboStatus.SelectedIndex = -1
        cboAdmin.SelectedIndex = -1
        txtDestNo.Text = ""
        populateCDR(txtCustomer.Tag, txtDestNo.Text, dtpReceiptFrom.Value, dtpReceiptTo.Value, cboStatus.Text, cboAdmin.SelectedValue)
    End Sub

    ''' <summary>
    ''' The status filter uses the combo's display text, and the admin filter uses its
    ''' SelectedValue.
    ''' </summary>
    Private Sub btnSearch_Click(sender As Object, e As EventArgs) Handles btnSearch.Click
        populateCDR(txtCustomer.Tag, txtDestNo.Text, dtpReceiptFrom.Value, dtpReceiptTo.Value, cboStatus.Text, cboAdmin.SelectedValue)
    End Sub

    ''' <summary>
    ''' The customer filter applies only at the next search. Clicking Search sends the Tag (uuid),
    ''' not the shown name.
    ''' </summary>
    Private Sub btnSearchCustomer_Click(sender As Object, e As EventArgs) Handles btnSearchCustomer.Click
        frmSearchCustomer3x.ShowDialog()
        txtCustomer.Text = frmSearchCustomer3x.customername
        Dim customeruuid = frmSearchCustomer3x.customeruuid
        txtCustomer.Tag = customeruuid
    End Sub

    Private Sub btnExport_Click(sender As Object, e As EventArgs) Handles btnExport.Click
        export()
    End Sub

    ''' <summary>
    ''' Prints the grid view as it stands, so the auto-filter row, group and remark filters, and
    ''' sorting all apply.
    ''' </summary>
    Private Sub FilteredCDRToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles FilteredCDRToolStripMenuItem.Click
        gvCDR.ShowPrintPreview()
    End Sub

    ''' <summary>
    ''' Builds the report from the saved SQL, not from the grid, so filters applied only inside the
    ''' grid are not in this output. The RowCount check means a search has already run and query is
    ''' set.
    ''' </summary>
    Private Sub export()
        If gvCDR.RowCount > 0 Then
            Dim printObj3x As New clsReportPrinter3x(WELSALIXAdmin3x.varReceiptPrinterA4Setting)
            Dim str As String = ""

            str = printObj3x.prepareCDRSearch(clsReportPrinter3x.rptType_selection.case_list, query)
            printObj3x.g_dataToPrint = str

            ' if not preview then comment out all below
            frmReportPreview.printerSetting = WELSALIXAdmin3x.varReceiptPrinterSetting
            frmReportPreview.g_dataToPrint = printObj3x.g_dataToPrint
            frmReportPreview.prtPreview.Document = printObj3x.printDoc
            printObj3x.print_preview()
            frmReportPreview.ShowDialog()
        End If
    End Sub

    Private Sub FullCDRToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles FullCDRToolStripMenuItem.Click
        ' Opens the report options preset to the current month, from the first of this month to
        ' the first of next month.
        frmReportOption.loadReport(frmReportOption.reportName.call_detail_record, True, New DateTime(Now.Year, Now.Month, 1), New DateTime(Now.Year, Now.Month, 1).AddMonths(1), "")
        frmReportOption.ShowDialog()
    End Sub

    ''' <summary>
    ''' contact_group cells can hold several comma-separated group names, so an exact = or In filter
    ''' would miss rows with more than one group. This turns the chosen names into substring LIKE
    ''' matches. The rewritten filter does not contain " = " or " In ", so this condition stops it
    ''' from being rewritten again.
    ''' </summary>
    Private Sub gvCDR_ColumnFilterChanged(sender As Object, e As EventArgs) Handles gvCDR.ColumnFilterChanged
        If gvCDR.Columns("contact_group").FilterInfo.FilterString.Contains(" = ") Or gvCDR.Columns("contact_group").FilterInfo.FilterString.Contains(" In ") Then
            Dim filterStr As String = gvCDR.Columns("contact_group").FilterInfo.FilterString
            Dim filterVarArr() As String
            Dim filterVarStr As String = ""

            If gvCDR.Columns("contact_group").FilterInfo.FilterString.Contains(" In ") Then
                ' For the In form, "[contact_group] In ('A', 'B')" is reduced to "A, B".
                filterVarStr = gvCDR.Columns("contact_group").FilterInfo.FilterString.Replace("[contact_group] In (", "").Replace(")", "").Replace("'", "")
            ElseIf gvCDR.Columns("contact_group").FilterInfo.FilterString.Contains(" = ") Then
                ' For the = form, "[contact_group] = 'A' Or [contact_group] = 'B'" becomes "'A' Or
                ' 'B'", then "'A','B'", then "A,B". Replace acts on every occurrence.
                filterVarStr = gvCDR.Columns("contact_group").FilterInfo.FilterString.Replace("[contact_group] = ", "").Replace(" Or ", ",").Replace("'", "")
            End If
            ' Split leaves leading spaces, such as " B", which the Trim in the loop removes.
            filterVarArr = filterVarStr.Split(",")

            'get the custom grid's gridview
            Dim filterView As GridView = gvCDR

            'clear the current column filter , prevent conflict
            gvCDR.Columns("contact_group").ClearFilter()

            'add active filter for custom grid column, remember '' quote type is single and "" is double quote
            Dim gstr As String = ""
            ' The result for A and B is "[contact_group] like '%A%' or [contact_group] like
            ' '%B%'", so a row tagged "A,C" matches on A.
            For i As Integer = 0 To filterVarArr.Count - 1

                If gstr = "" Then
                    gstr = "[contact_group] like '%" + filterVarArr(i).Trim + "%'"
                Else
                    gstr = gstr + " or [contact_group] like '%" + filterVarArr(i).Trim + "%'"
                End If

            Next

            ' The combined condition is applied as this column's filter, in place of the one
            ' cleared above.
            filterView.ActiveFilter.Add(gvCDR.Columns("contact_group"), New Columns.ColumnFilterInfo(gstr))
        End If
    End Sub

    ''' <summary>
    ''' Row numbers are drawn from the row handle, so they follow the current sort and filter order
    ''' and are never stored. Group rows have negative handles and are skipped.
    ''' </summary>
    Private Sub gvCDR_CustomDrawCell(sender As Object, e As RowCellCustomDrawEventArgs) Handles gvCDR.CustomDrawCell
        If e.RowHandle >= 0 Then

            If e.Column.FieldName = "no" Then
                e.DisplayText = (e.RowHandle + 1).ToString()
            End If
        End If
    End Sub

    ''' <summary>
    ''' Shows the selected rows against the visible rows in the username footer, for example "3 of
    ''' 120". SelectionChanged calls UpdateSummary so that this text redraws.
    ''' </summary>
    Private Sub gvCDR_CustomDrawFooterCell(sender As Object, e As FooterCellCustomDrawEventArgs) Handles gvCDR.CustomDrawFooterCell
        If e.Column.FieldName = "username" Then
            Dim selectedRowCount = gvCDR.SelectedRowsCount
            e.Info.DisplayText = selectedRowCount.ToString + " of " & gvCDR.RowCount
        End If
    End Sub

    Private Sub gvCDR_SelectionChanged(sender As Object, e As DevExpress.Data.SelectionChangedEventArgs) Handles gvCDR.SelectionChanged
        gvCDR.UpdateSummary()
    End Sub

    ''' <summary>
    ''' The popup lists raw cell values, some of them comma-joined. This splits every item, keeps
    ''' each non-empty name once, and relists them as single entries. For example, items "A,B" and
    ''' "B,C" become A, B and C. Checking those names produces the = or In filter that
    ''' gvCDR_ColumnFilterChanged then rewrites.
    ''' </summary>
    Private Sub gvCDR_ShowFilterPopupCheckedListBox(sender As Object, e As FilterPopupCheckedListBoxEventArgs) Handles gvCDR.ShowFilterPopupCheckedListBox
        If DirectCast(e, FilterPopupEventArgs).Column.FieldName = "contact_group" Then
            Dim allFilterList As New List(Of String)

            For i As Integer = 0 To e.CheckedComboBox.Items.Count - 1
                Dim item As DevExpress.XtraEditors.Controls.CheckedListBoxItem = e.CheckedComboBox.Items(i)
                Dim filterItemValue As String = CType(TryCast(item.Value, FilterItem).Value, String)
                Dim filterItemValueArr() As String = Split(filterItemValue, ",")

                For Each filterItemVar As String In filterItemValueArr
                    If filterItemVar <> "" AndAlso allFilterList.Contains(filterItemVar) = False Then
                        allFilterList.Add(filterItemVar)
                    End If
                Next
            Next

            e.CheckedComboBox.Items.Clear()
            For Each filterItemVar As String In allFilterList
                Dim singleFilterItem As FilterItem = New FilterItem(filterItemVar, filterItemVar)
                e.CheckedComboBox.Items.Add(singleFilterItem)
            Next
        End If
    End Sub
    ''' <summary>
    ''' The custom_remark filter always follows the current selection in the side grid. It is
    ''' cleared first, and then one equality term is ORed in for each selected remark. Deselecting
    ''' everything leaves the column unfiltered.
    ''' </summary>
    Private Sub gvCustomRemark_SelectionChanged(sender As Object, e As DevExpress.Data.SelectionChangedEventArgs) Handles gvCustomRemark.SelectionChanged
        Dim filterView As GridView = gvCDR
        gvCDR.Columns("custom_remark").ClearFilter()

        If gvCustomRemark.SelectedRowsCount > 0 Then
            Dim filterExpression As String = ""
            For i As Integer = 0 To gvCustomRemark.SelectedRowsCount - 1
                If filterExpression = "" Then
                    filterExpression = "[custom_remark] = '" + gvCustomRemark.GetDataRow(gvCustomRemark.GetSelectedRows(i))("custom_remark") + "'"
                Else
                    filterExpression = filterExpression + " or [custom_remark] = '" + gvCustomRemark.GetDataRow(gvCustomRemark.GetSelectedRows(i))("custom_remark") + "'"
                End If
            Next
            filterView.ActiveFilter.Add(gvCDR.Columns("custom_remark"), New Columns.ColumnFilterInfo(filterExpression))
        End If
    End Sub
    ''' <summary>
    ''' Fills the group picker with every customer_group row whose offline value is not '3' or is
    ''' null. groupuuid is hidden but kept in the table, because populateCDR reads it from the
    ''' selected rows.
    ''' </summary>
    Private Sub populateContactGroup()
        Dim dt As New DataTable
        dt.Columns.Add("groupuuid")
        dt.Columns.Add("groupname")

        Dim query As String
        Dim cmd As SqlCommand
        cmd = getCmd()
        cmd.Connection.Open()

        query = ""
        query = "select groupuuid, groupname from customer_group where (offline != '3' or offline is null);"
        cmd.CommandText = query
        Dim adp As SqlDataReader
        adp = cmd.ExecuteReader

        While adp.Read()
            ' Both values are stored as strings, because the table's columns are untyped.
            Dim row() As String = {adp("groupuuid"), adp("groupname")}
            dt.Rows.Add(row)
        End While

        adp.Close()
        cmd.Connection.Close()

        gcContactGroup.DataSource = dt
        gcContactGroup.RefreshDataSource()
        gvContactGroup.RefreshData()
        gvContactGroup.OptionsView.ShowAutoFilterRow = True

        gvContactGroup.Columns("groupuuid").Visible = False
        gvContactGroup.Columns("groupuuid").OptionsColumn.ShowInCustomizationForm = False

        gvContactGroup.Columns("groupname").Width = 180
        gvContactGroup.Columns("groupname").Caption = "Group Name"
        gvContactGroup.Columns("groupname").OptionsFilter.AutoFilterCondition = AutoFilterCondition.Contains
    End Sub

    ''' <summary>
    ''' Pins the top layout row at 210 on every resize. Any exception is ignored, for example if the
    ''' row styles are not yet available.
    ''' </summary>
    Private Sub frmCallDetailList_Resize(sender As Object, e As EventArgs) Handles MyBase.Resize
        Try
            Me.TableLayoutPanel1.RowStyles.Item(0).Height = 210.0F
        Catch ex As Exception

        End Try
    End Sub
End Class
