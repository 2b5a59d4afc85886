' Lists service cases from contacthistory_task in the upper grid and shows the service history
' records of the clicked case in the lower grid. populateHistoryTaskList builds a WHERE fragment
' from its arguments and from some form controls, and reads the cases. For each case it asks
' get_contactHistory_task_member for the member usercodes, then rebinds the upper grid. The
' finished SQL is kept in querySearch so the report menu items can reuse the last search. A row
' click stores the case uuid in selectedContactHistoryTaskuuid and calls populateServiceRec, and
' later history edits reuse that uuid. Create and edit dialogs open modally, and a list is
' reloaded after each one closes.
Imports System.Data.SqlClient

Public Class frmServiceHistTask
    ''' <summary>
    ''' Set by a row click, editCase and btnOpen_Click. editServHistory and the with-tasks report
    ''' read it, so it holds the last case clicked or opened, not always the current selection.
    ''' </summary>
    Public selectedContactHistoryTaskuuid As String = ""
    ''' <summary>
    ''' Read only in Load to fill txtCustomer.Tag, so a caller must set it before the form loads if
    ''' the first list should be limited to one customer.
    ''' </summary>
    Public selectedCustomeruuid As String = ""
    Public selectedComname As String = ""
    ''' <summary>
    ''' Full SQL text of the last case search, handed unchanged to the report printer by the two
    ''' report menu items.
    ''' </summary>
    Public querySearch As String = ""
    ''' <summary>
    ''' Replaced by a new table object on every populateHistoryTaskList call, so code must not hold
    ''' on to an older instance.
    ''' </summary>
    Dim serviceHistTaskDT As New DataTable
    ''' <summary>
    ''' Unlike the task table, this object is cleared and refilled in place, so the same instance
    ''' stays registered in Welsalix3xDataSet.
    ''' </summary>
    Dim serviceHistDT As New DataTable

    ''' <summary>
    ''' Stores window state and size so the next Load can restore them.
    ''' </summary>
    Private Sub frmServiceHistTask_FormClosed(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed
        My.Settings.frmServiceHistTask_win_state = Me.WindowState
        My.Settings.frmServiceHistTask_height = Me.Height
        My.Settings.frmServiceHistTask_width = Me.Width

        My.Settings.Save()
    End Sub

    Private Sub frmServiceHist_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Me.TopMost = WELSALIXAdmin3x.varTopMost

        Me.WindowState = My.Settings.frmServiceHistTask_win_state

        ' The stored size is applied only when both values are above zero; otherwise the designer
        ' size is kept.
        If My.Settings.frmServiceHistTask_height > 0 And My.Settings.frmServiceHistTask_width > 0 Then
            Me.Width = My.Settings.frmServiceHistTask_width
            Me.Height = My.Settings.frmServiceHistTask_height
        End If

        ' The Tag carries the customer uuid, which populateHistoryTaskList turns into an exact
        ' customeruuid filter. A caller-supplied customer therefore narrows the first list as
        ' well.
        txtCustomer.Text = selectedComname
        txtCustomer.Tag = selectedCustomeruuid

        Dim clsContactHist As New clsContactHist
        ' The task type combo's SelectedValue is later passed as caseType and compared with
        ' m.task_type_uuid.
        clsContactHist.populateTaskTypeCbo(cboTaskType)

        ' SplitterDistance throws when the value does not fit the container's current size, and
        ' the empty Catch lets loading go on with the designer splitter position.
        Try
            SplitContainer1.SplitterDistance = 165
        Catch ex As Exception
        End Try

        ' Each table is registered in the shared dataset only when no table of that name is there
        ' yet.
        serviceHistTaskDT = New DataTable("contacthistory_task")
        If Not Welsalix3xDataSet.Tables.Contains("contacthistory_task") Then
            Welsalix3xDataSet.Tables.Add(serviceHistTaskDT)
        End If

        serviceHistDT = New DataTable("contacthistory")
        If Not Welsalix3xDataSet.Tables.Contains("contacthistory") Then
            Welsalix3xDataSet.Tables.Add(serviceHistDT)
        End If

        ' Both date bounds start on and cover today: From becomes today 00:00:00 and To today
        ' 23:59:59, so the first list shows only cases dated today.
        chkDateStart.Checked = True
        chkDateEnd.Checked = True
        dtpReceiptFrom.Value = Now.ToString("yyyy-MM-dd 00:00:00")
        dtpReceiptTo.Value = Now.ToString("yyyy-MM-dd 23:59:59")
        populateHistoryTaskList(dtpReceiptFrom.Value, dtpReceiptTo.Value)
    End Sub

    ''' <summary>
    ''' The customer search dialog is modal, so its public fields are read only after it closes.
    ''' </summary>
    Private Sub btnSearchCustomer_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSearchCustomer.Click
        frmSearchCustomer3x.ShowDialog()
        ' Name and uuid are copied whatever the dialog left in them, but the list reloads only
        ' when a uuid came back.
        txtCustomer.Text = frmSearchCustomer3x.customername
        Dim customeruuid As String = frmSearchCustomer3x.customeruuid
        txtCustomer.Tag = customeruuid

        If frmSearchCustomer3x.customeruuid <> "" Then
            ' Only the dates are passed, so the subject, description, priority, type and status
            ' filters are ignored on this reload. Task number, customer Tag and the date
            ' checkboxes still apply because populateHistoryTaskList reads those controls
            ' directly.
            populateHistoryTaskList(dtpReceiptFrom.Value, dtpReceiptTo.Value)
        End If
    End Sub

    Private Sub btnSearch_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSearch.Click
        ' txtCustomer.Text becomes a name LIKE match on top of the exact uuid match from the Tag.
        ' A Nothing SelectedValue compares equal to "" in VB, so it adds no type filter.
        populateHistoryTaskList(dtpReceiptFrom.Value, dtpReceiptTo.Value, txtCustomer.Text, txtSubject.Text, txtDesc.Text, cboPriority.Text, cboTaskType.SelectedValue, cboStatus.Text, cboAdmin.Text)
    End Sub

    ''' <summary>
    ''' Must run after the grid is bound, because populateHistoryTaskList clears the columns and
    ''' binding the new table recreates them.
    ''' </summary>
    Private Sub layoutDgwServHistTask()
        ' These hidden columns carry the keys read by the row click, edit, open-contact and delete
        ' handlers.
        gvServiceHistoryTask.Columns("task_uuid").Visible = False
        gvServiceHistoryTask.Columns("task_uuid").OptionsColumn.ShowInCustomizationForm = False

        ' The numbering shown in this grid comes from the row indicator; the "no" cell text is
        ' filled by gvServiceHistoryTask_CustomDrawCell.
        gvServiceHistoryTask.Columns("no").Visible = False
        gvServiceHistoryTask.Columns("no").OptionsColumn.ShowInCustomizationForm = False

        gvServiceHistoryTask.Columns("task_no").Visible = True
        gvServiceHistoryTask.Columns("task_no").Caption = "Case No."
        gvServiceHistoryTask.Columns("task_no").Width = 60
        gvServiceHistoryTask.Columns("task_no").OptionsFilter.AutoFilterCondition = DevExpress.XtraGrid.Columns.AutoFilterCondition.Contains

        gvServiceHistoryTask.Columns("subject").Caption = "Subject"
        gvServiceHistoryTask.Columns("subject").Width = 150
        gvServiceHistoryTask.Columns("subject").OptionsFilter.AutoFilterCondition = DevExpress.XtraGrid.Columns.AutoFilterCondition.Contains

        gvServiceHistoryTask.Columns("task_desc").Caption = "Description"
        gvServiceHistoryTask.Columns("task_desc").Width = 130
        gvServiceHistoryTask.Columns("task_desc").OptionsFilter.AutoFilterCondition = DevExpress.XtraGrid.Columns.AutoFilterCondition.Contains

        gvServiceHistoryTask.Columns("comname").Caption = "Customer"
        gvServiceHistoryTask.Columns("comname").Width = 100
        gvServiceHistoryTask.Columns("comname").OptionsFilter.AutoFilterCondition = DevExpress.XtraGrid.Columns.AutoFilterCondition.Contains

        gvServiceHistoryTask.Columns("customeruuid").Visible = False
        gvServiceHistoryTask.Columns("customeruuid").OptionsColumn.ShowInCustomizationForm = False

        ' Every column of the bound table is a String column, so the Contains filter on dates
        ' matches the displayed text of the date.
        gvServiceHistoryTask.Columns("task_date").Caption = "Date"
        gvServiceHistoryTask.Columns("task_date").Width = 130
        gvServiceHistoryTask.Columns("task_date").OptionsFilter.AutoFilterCondition = DevExpress.XtraGrid.Columns.AutoFilterCondition.Contains

        gvServiceHistoryTask.Columns("status").Caption = "Status"
        gvServiceHistoryTask.Columns("status").Width = 150
        gvServiceHistoryTask.Columns("status").OptionsFilter.AutoFilterCondition = DevExpress.XtraGrid.Columns.AutoFilterCondition.Contains

        gvServiceHistoryTask.Columns("priority").Caption = "Priority"
        gvServiceHistoryTask.Columns("priority").Width = 100
        gvServiceHistoryTask.Columns("priority").OptionsFilter.AutoFilterCondition = DevExpress.XtraGrid.Columns.AutoFilterCondition.Contains

        gvServiceHistoryTask.Columns("invoiceno").Caption = "Invoice No."
        gvServiceHistoryTask.Columns("invoiceno").Width = 100
        gvServiceHistoryTask.Columns("invoiceno").OptionsFilter.AutoFilterCondition = DevExpress.XtraGrid.Columns.AutoFilterCondition.Contains

        ' Holds the comma-joined member usercodes from get_contactHistory_task_member, for example
        ' "A1,B2" for a case with two members.
        gvServiceHistoryTask.Columns("admin").Caption = "Admin"
        gvServiceHistoryTask.Columns("admin").Width = 150
        gvServiceHistoryTask.Columns("admin").OptionsFilter.AutoFilterCondition = DevExpress.XtraGrid.Columns.AutoFilterCondition.Contains

        gvServiceHistoryTask.Columns("due_date").Caption = "Due Date"
        gvServiceHistoryTask.Columns("due_date").Width = 130
        gvServiceHistoryTask.Columns("due_date").OptionsFilter.AutoFilterCondition = DevExpress.XtraGrid.Columns.AutoFilterCondition.Contains
    End Sub

    ''' <summary>
    ''' Dates, customer name, subject, description, priority, type and status come from the
    ''' arguments. Task number, customer uuid and the date checkboxes are read from the controls, so
    ''' callers that pass only dates still get those three filters.
    ''' </summary>
    Private Sub populateHistoryTaskList(Optional ByVal dateFrom As DateTime = Nothing, Optional ByVal dateTo As DateTime = Nothing, Optional ByVal Customer As String = "", Optional ByVal subject As String = "", Optional ByVal desc As String = "", Optional ByVal priority As String = "", Optional ByVal caseType As String = "", Optional ByVal caseStatus As String = "", Optional ByVal adminAssigned As String = "")
        ' Unbinding and clearing the columns lets binding rebuild them from the new table, after
        ' which layoutDgwServHistTask restyles them.
        gcServiceHistoryTask.DataSource = Nothing
        gvServiceHistoryTask.Columns.Clear()
        ' If the dataset still holds a table under this name, it is swapped for the form's current
        ' serviceHistTaskDT object.
        If (Welsalix3xDataSet.Tables.Contains("contacthistory_task")) Then
            Welsalix3xDataSet.Tables.Remove("contacthistory_task")
            Welsalix3xDataSet.Tables.Add(serviceHistTaskDT)
        End If

        ' The history grid is unbound on every reload and stays empty until a case row is clicked
        ' again.
        gcServiceHistory.DataSource = Nothing
        gvServiceHistory.Columns.Clear()
        ' The dataset's "contacthistory" entry must be the serviceHistDT object itself.
        ' populateServiceRec fills serviceHistDT but binds the grid through
        ' Welsalix3xDataSet.Tables("contacthistory").
        If (Welsalix3xDataSet.Tables.Contains("contacthistory")) Then
            Welsalix3xDataSet.Tables.Remove("contacthistory")
            Welsalix3xDataSet.Tables.Add(serviceHistDT)
        End If

        ' Collects " and ..." conditions that are appended after the company condition in
        ' querySearch.
        Dim query As String = ""

        ' Single quotes are doubled to stay inside the SQL literal, so O'Neil is sent as
        ' 'O''Neil'. The % on both sides makes it a contains match.
        If Customer <> "" Then query = query + " and c.comname like '%" + Customer.Replace("'", "''") + "%' "
        ' An empty Tag, as left by btnClear and clearAll, adds no customer condition.
        If txtCustomer.Tag IsNot Nothing Then
            If txtCustomer.Tag <> "" Then query &= " and c.customeruuid ='" & CStr(txtCustomer.Tag).Replace("'", "''") & "' "
        End If

        ' There are four cases: both boxes checked give a range, one checked gives a single bound,
        ' and none gives no date condition. Times are always forced to 00:00:00 and 23:59:59, so a
        ' picker showing 14:30 still covers the whole day.
        If chkDateStart.Checked And chkDateEnd.Checked Then
            query += " and (m.task_date >= '" + dateFrom.ToString("yyyy-MM-dd 00:00:00") + "' and m.task_date <= '" + dateTo.ToString("yyyy-MM-dd 23:59:59") + "')"
        ElseIf chkDateStart.Checked And Not chkDateEnd.Checked Then
            query += " and m.task_date >= '" + dateFrom.ToString("yyyy-MM-dd 00:00:00") + "' "
        ElseIf Not chkDateStart.Checked And chkDateEnd.Checked Then
            query += " and m.task_date <= '" + dateTo.ToString("yyyy-MM-dd 23:59:59") + "' "
        End If

        ' The task number box gives a contains match.
        If txtTaskNo.Text <> "" Then
            query += " and m.task_no like '%" & txtTaskNo.Text.Replace("'", "''") & "%' "
        End If

        ' Subject needs an exact match, unlike the description's LIKE match, so a partial subject
        ' finds nothing.
        If subject <> "" Then
            query += " and m.subject = '" & subject.Replace("'", "''") & "' "
        End If

        If desc <> "" Then
            query += " and m.task_desc like '%" & desc.Replace("'", "''") & "%' "
        End If

        If priority <> "" Then
            query += " and m.priority = '" & priority.Replace("'", "''") & "' "
        End If

        ' Compared against the type uuid, because the combo's value, not its text, is passed in.
        If caseType <> "" Then
            query += " and m.task_type_uuid = '" & caseType.Replace("'", "''") & "' "
        End If

        If caseStatus <> "" Then
            query += " and m.status = '" & caseStatus.Replace("'", "''") & "' "
        End If

        If cboAdmin.Text <> "" Then
        End If

        ' getCmd supplies the command; its connection is opened here and closed after the reader
        ' finishes.
        Dim cmd As SqlCommand = getCmd()
        cmd.Connection.Open()

        ' The left joins keep cases with no customer or invoice, and coalesce turns their missing
        ' names into "". Rows with offline '3' are excluded, while NULL offline is kept, and the
        ' newest cases come first. The empty "no" column is a placeholder for the drawn row
        ' number.
        querySearch = "select m.task_uuid, '' as no, m.task_no, m.subject, coalesce(c.comname, '') as comname, coalesce(c.customeruuid, '') as customeruuid, m.task_date, m.status, m.priority, m.task_desc, coalesce(i.invoiceno,'') as invoiceno, m.due_date from contacthistory_task m left join customer c on c.customeruuid " + db_collate + " = m.customeruuid left join invoice i on i.invoiceuuid " + db_collate + " = m.invoiceuuid where m.companyid = '" & WELSALIX3x.companyid & "' " & query & " and (m.offline != '3' or m.offline is null) order by m.task_date desc;"
        ' Columns are added without a type, so all are Strings, and their order must match the
        ' positional array built for Rows.Add. "admin" has no SQL column and is filled from the
        ' member lookup.
        Dim serviceHistTask_tmpDT As New DataTable
        serviceHistTask_tmpDT.Columns.Add("task_uuid")
        serviceHistTask_tmpDT.Columns.Add("no")
        serviceHistTask_tmpDT.Columns.Add("task_no")
        serviceHistTask_tmpDT.Columns.Add("subject")
        serviceHistTask_tmpDT.Columns.Add("comname")
        serviceHistTask_tmpDT.Columns.Add("customeruuid")
        serviceHistTask_tmpDT.Columns.Add("task_date")
        serviceHistTask_tmpDT.Columns.Add("status")
        serviceHistTask_tmpDT.Columns.Add("priority")
        serviceHistTask_tmpDT.Columns.Add("task_desc")
        serviceHistTask_tmpDT.Columns.Add("admin")
        serviceHistTask_tmpDT.Columns.Add("invoiceno")
        serviceHistTask_tmpDT.Columns.Add("due_date")

        Try
            cmd.CommandText = querySearch
            Dim dtrTask As SqlDataReader = cmd.ExecuteReader

            While dtrTask.Read
                ' Each case costs one more query, so a list of 200 cases makes 201 database round
                ' trips.
                Dim members As String = get_contactHistory_task_member(dtrTask.Item("task_uuid"))
                ' Only comname, customeruuid and invoiceno are coalesced in the SQL. A DBNull in
                ' another column fails the String conversion, which jumps to the Catch and stops
                ' reading, leaving the rows read so far.
                Dim row() As String = New String() {dtrTask.Item("task_uuid"), dtrTask.Item("no"), dtrTask.Item("task_no"), dtrTask.Item("subject"), dtrTask.Item("comname"), dtrTask.Item("customeruuid"), dtrTask.Item("task_date"), dtrTask.Item("status"), dtrTask.Item("priority"), dtrTask.Item("task_desc"), members, dtrTask.Item("invoiceno"), dtrTask.Item("due_date")}
                serviceHistTask_tmpDT.Rows.Add(row)
            End While
            dtrTask.Close()
            cmd.Connection.Close()
        Catch ex As Exception
            ' After an error the grid is still bound below, to whatever rows were collected,
            ' possibly none.
            MsgBox(ex.Message)
        End Try

        ' The old table is emptied before the variable points at the new one, so the dataset's
        ' entry for the old object is left empty rather than stale.
        serviceHistTaskDT.Clear()
        serviceHistTaskDT = serviceHistTask_tmpDT

        gcServiceHistoryTask.DataSource = serviceHistTaskDT
        gcServiceHistoryTask.RefreshDataSource()
        gvServiceHistoryTask.RefreshData()
        gvServiceHistoryTask.OptionsView.ShowAutoFilterRow = True

        Call layoutDgwServHistTask()
    End Sub

    ''' <summary>
    ''' Data rows have handles of 0 or more, so the auto-filter row with its negative handle is
    ''' skipped. Handle 0 displays as 1.
    ''' </summary>
    Private Sub gvServiceHistoryTask_CustomDrawCell(ByVal sender As Object, ByVal e As DevExpress.XtraGrid.Views.Base.RowCellCustomDrawEventArgs) Handles gvServiceHistoryTask.CustomDrawCell
        If e.RowHandle >= 0 AndAlso e.Column.FieldName = "no" Then
            e.DisplayText = (e.RowHandle + 1).ToString
        End If
    End Sub

    ''' <summary>
    ''' The same 1-based numbering goes into the row indicator; negative handles such as the header
    ''' get none.
    ''' </summary>
    Private Sub gvServiceHistoryTask_CustomDrawRowIndicator(ByVal sender As System.Object, ByVal e As DevExpress.XtraGrid.Views.Grid.RowIndicatorCustomDrawEventArgs) Handles gvServiceHistoryTask.CustomDrawRowIndicator
        If e.RowHandle > -1 Then
            e.Info.DisplayText = CStr(e.RowHandle + 1)
        End If
    End Sub

    Private Sub gvServiceHistoryTask_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles gvServiceHistoryTask.DoubleClick
        editCase()
    End Sub

    ''' <summary>
    ''' With several rows selected, the first entry of the selection is used, which need not be the
    ''' clicked row.
    ''' </summary>
    Private Sub gvServiceHistoryTask_RowCellClick(ByVal sender As System.Object, ByVal e As DevExpress.XtraGrid.Views.Grid.RowCellClickEventArgs) Handles gvServiceHistoryTask.RowCellClick
        If gvServiceHistoryTask.SelectedRowsCount > 0 Then
            tsEditTask.Enabled = True

            selectedContactHistoryTaskuuid = gvServiceHistoryTask.GetDataRow(gvServiceHistoryTask.GetSelectedRows(0))("task_uuid").ToString()

            Call populateServiceRec(selectedContactHistoryTaskuuid)
        End If
    End Sub

    ''' <summary>
    ''' Column names match the aliases of the SELECT in populateServiceRec; this grid shows its "no"
    ''' column, filled by gvServiceHistory_CustomDrawCell.
    ''' </summary>
    Private Sub layoutServiceRec()
        gvServiceHistory.Columns("histuuid").Visible = False
        gvServiceHistory.Columns("histuuid").OptionsColumn.ShowInCustomizationForm = False

        gvServiceHistory.Columns("no").Caption = "No."
        gvServiceHistory.Columns("no").Width = 50
        gvServiceHistory.Columns("no").OptionsFilter.AutoFilterCondition = DevExpress.XtraGrid.Columns.AutoFilterCondition.Contains

        gvServiceHistory.Columns("reminder_date").Caption = "Reminder Date"
        gvServiceHistory.Columns("reminder_date").Width = 150
        gvServiceHistory.Columns("reminder_date").OptionsFilter.AutoFilterCondition = DevExpress.XtraGrid.Columns.AutoFilterCondition.Contains

        gvServiceHistory.Columns("comname").Caption = "Customer"
        gvServiceHistory.Columns("comname").Width = 100
        gvServiceHistory.Columns("comname").OptionsFilter.AutoFilterCondition = DevExpress.XtraGrid.Columns.AutoFilterCondition.Contains

        gvServiceHistory.Columns("customeruuid").Visible = False
        gvServiceHistory.Columns("customeruuid").OptionsColumn.ShowInCustomizationForm = False

        gvServiceHistory.Columns("serviceby").Caption = "Service By"
        gvServiceHistory.Columns("serviceby").Width = 150
        gvServiceHistory.Columns("serviceby").OptionsFilter.AutoFilterCondition = DevExpress.XtraGrid.Columns.AutoFilterCondition.Contains

        gvServiceHistory.Columns("history_date").Caption = "History date"
        gvServiceHistory.Columns("history_date").Width = 150
        gvServiceHistory.Columns("history_date").OptionsFilter.AutoFilterCondition = DevExpress.XtraGrid.Columns.AutoFilterCondition.Contains

        gvServiceHistory.Columns("description").Caption = "Description"
        gvServiceHistory.Columns("description").Width = 200
        gvServiceHistory.Columns("description").OptionsFilter.AutoFilterCondition = DevExpress.XtraGrid.Columns.AutoFilterCondition.Contains

        gvServiceHistory.Columns("regno").Caption = "Vehicle"
        gvServiceHistory.Columns("regno").Width = 80
        gvServiceHistory.Columns("regno").OptionsFilter.AutoFilterCondition = DevExpress.XtraGrid.Columns.AutoFilterCondition.Contains

        gvServiceHistory.Columns("appointment").Visible = False
        gvServiceHistory.Columns("appointment").OptionsColumn.ShowInCustomizationForm = False
    End Sub

    Private Sub populateServiceRec(ByVal serviceTaskUUID As String)
        Dim query As String = ""
        ' Both left joins can repeat one history record, once per matching service-by admin and
        ' document, so 2 admins and 2 documents give 4 rows. Unlike the case query, NULL offline
        ' rows drop out too, since NULL <> 3 is not true in SQL.
        query = "select m.histuuid, '' as no, m.history_date, c.comname, c.customeruuid, admin.usercode as serviceby, m.reminder_date, m.description, vehicle.regno, m.appointment from contacthistory m left join customer c on c.customeruuid = m.customeruuid Left Join contacthistory_serviceby On m.histuuid " + db_collate + " = contacthistory_serviceby.histuuid left Join admin On contacthistory_serviceby.servicebyuuid = admin.adminuuid " + db_collate + " LEFT JOIN contacthistory_doc ON m.histuuid " + db_collate + " = contacthistory_doc.histuuid LEFT JOIN vehicle ON contacthistory_doc.refuuid = vehicle.vhcuuid where m.taskuuid=@taskuuid and m.offline <> 3 order by m.history_date desc"
        Dim adp As SqlDataAdapter = getAdp(query)
        ' A Nothing uuid is sent as an empty string parameter.
        adp.SelectCommand.Parameters.AddWithValue("@taskuuid", If(serviceTaskUUID, ""))
        ' Clear then Fill keeps the same table instance, and the first Fill creates its columns
        ' from the result.
        serviceHistDT.Clear()
        adp.Fill(serviceHistDT)

        gcServiceHistory.DataSource = Welsalix3xDataSet.Tables("contacthistory").DefaultView
        gcServiceHistory.RefreshDataSource()
        gvServiceHistory.RefreshData()
        gvServiceHistory.OptionsView.ShowAutoFilterRow = True

        Call layoutServiceRec()
    End Sub

    ''' <summary>
    ''' The expired flag blocks creating, like the other create and edit paths except btnOpen_Click.
    ''' </summary>
    Private Sub tsNewTask_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tsNewTask.Click
        If expired Then
            MsgBox("Your online account may be expired")
            Exit Sub
        End If
        frmServiceHistTaskNew.clear()
        frmServiceHistTaskNew.txtCustomer.Text = txtCustomer.Text
        frmServiceHistTaskNew.txtCustomer.Tag = txtCustomer.Tag
        ' An empty uuid is passed here after clear(); the edit paths pass the selected task_uuid
        ' and do not call clear().
        frmServiceHistTaskNew.selectedContactHistoryTaskuuid = ""
        frmServiceHistTaskNew.ShowDialog()
        ' The reload passes only dates, so the text and combo filters of the last search are
        ' dropped.
        populateHistoryTaskList(dtpReceiptFrom.Value, dtpReceiptTo.Value)
    End Sub

    Private Sub tsEditTask_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tsEditTask.Click
        Call editCase()
    End Sub

    Private Sub btnReset_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnReset.Click
        clearAll()
    End Sub

    ''' <summary>
    ''' Resets the filter controls and lists today's cases. Type, status and admin combos keep their
    ''' values, but the reload ignores them; they apply again on the next Search.
    ''' </summary>
    Private Sub clearAll()
        txtTaskNo.Text = ""
        txtCustomer.Tag = ""
        txtCustomer.Text = ""
        txtSubject.Text = ""
        txtDesc.Text = ""
        cboPriority.SelectedIndex = -1
        chkDateStart.Checked = True
        chkDateEnd.Checked = True
        dtpReceiptFrom.Value = Date.Now.ToString("yyyy-MM-dd 00:00:00")
        dtpReceiptTo.Value = Date.Now.ToString("yyyy-MM-dd 23:59:59")
        ' Only the dates are passed, matching the other reload paths.
        populateHistoryTaskList(dtpReceiptFrom.Value, dtpReceiptTo.Value)
    End Sub

    Private Sub btnOpenContact_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOpenContact.Click
        If gvServiceHistoryTask.SelectedRowsCount > 0 Then
            ' The value may be "" for a case without a customer, because of the coalesce in
            ' querySearch. This local hides the field of the same name, which stays unchanged.
            Dim selectedCustomeruuid As String = gvServiceHistoryTask.GetDataRow(gvServiceHistoryTask.GetSelectedRows(0))("customeruuid").ToString()
            frmContactEdit.customeruuid = selectedCustomeruuid
            frmContactEdit.clearTextBox()
            frmContactEdit.ShowDialog()
        End If
    End Sub

    ''' <summary>
    ''' Opens the first selected case like editCase, without the expired check.
    ''' </summary>
    Private Sub btnOpen_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOpen.Click
        If gvServiceHistoryTask.SelectedRowsCount > 0 Then
            frmServiceHistTaskNew.selectedContactHistoryTaskuuid = gvServiceHistoryTask.GetDataRow(gvServiceHistoryTask.GetSelectedRows(0))("task_uuid").ToString()
            selectedContactHistoryTaskuuid = gvServiceHistoryTask.GetDataRow(gvServiceHistoryTask.GetSelectedRows(0))("task_uuid").ToString()
            frmServiceHistTaskNew.ShowDialog()
            populateHistoryTaskList(dtpReceiptFrom.Value, dtpReceiptTo.Value)
        End If
    End Sub

    Private Sub tsBtnNewServiceRecord_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tsBtnNewServiceRecord.Click
        If expired Then
            MsgBox("Your online account may be expired")
            Exit Sub
        End If

        ' The Tag may be "" when no customer is chosen. The reload below also empties the history
        ' grid until a case is clicked again.
        frmServiceHistNew.selectedCustomeruuid = txtCustomer.Tag
        frmServiceHistNew.selectedContactHistoryuuid = ""
        frmServiceHistNew.ShowDialog()
        populateHistoryTaskList(dtpReceiptFrom.Value, dtpReceiptTo.Value)
    End Sub

    Private Sub tsBtnEditTask_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tsBtnEditTask.Click
        editServHistory()
    End Sub

    Private Sub editCase()
        If gvServiceHistoryTask.SelectedRowsCount > 0 Then
            If expired Then
                MsgBox("Your online account may be expired")
                Exit Sub
            End If

            selectedContactHistoryTaskuuid = gvServiceHistoryTask.GetDataRow(gvServiceHistoryTask.GetSelectedRows(0))("task_uuid").ToString()
            frmServiceHistTaskNew.selectedContactHistoryTaskuuid = selectedContactHistoryTaskuuid
            frmServiceHistTaskNew.ShowDialog()
            populateHistoryTaskList(dtpReceiptFrom.Value, dtpReceiptTo.Value)
        End If
    End Sub

    ''' <summary>
    ''' Edits the first selected history record and then refreshes only the history grid, for the
    ''' last clicked case. Any exception from the dialog or the refresh is swallowed.
    ''' </summary>
    Private Sub editServHistory()
        If gvServiceHistory.SelectedRowsCount > 0 Then
            If expired Then
                MsgBox("Your online account may be expired")
                Exit Sub
            End If

            Try
                frmServiceHistNew.selectedContactHistoryuuid = gvServiceHistory.GetDataRow(gvServiceHistory.GetSelectedRows(0))("histuuid").ToString()
                frmServiceHistNew.ShowDialog()
                populateServiceRec(selectedContactHistoryTaskuuid)
            Catch ex As Exception
            End Try
        End If
    End Sub

    ''' <summary>
    ''' Returns the case members' usercodes joined by commas without spaces, or "" when there are
    ''' none. A member with no matching admin row gives an empty code, so one known and one
    ''' unmatched member give "A1,". Members with offline '3' are skipped.
    ''' </summary>
    Function get_contactHistory_task_member(ByVal taskuuid As String) As String
        Dim cmd As SqlCommand = getCmd()
        cmd.Connection.Open()
        Dim query As String = ""
        query = "SELECT  a.usercode FROM contacthistory_task_member LEFT JOIN admin a On contacthistory_task_member.adminuuid = a.adminuuid WHERE taskuuid = @taskuuid " & vbTab & "AND (contacthistory_task_member.offline <> '3'OR contacthistory_task_member.offline IS NULL);"
        cmd.CommandText = query
        ' Parameterised, with Nothing sent as "".
        cmd.Parameters.AddWithValue("@taskuuid", If(taskuuid, ""))
        Dim dtrTask1 As SqlDataReader = cmd.ExecuteReader
        Dim admin As String = ""
        While dtrTask1.Read
            If admin = "" Then
                admin = dtrTask1.Item("usercode").ToString
            Else
                admin = admin + "," + dtrTask1.Item("usercode").ToString
            End If
        End While
        dtrTask1.Close()
        cmd.Connection.Close()

        Return admin
    End Function

    ''' <summary>
    ''' Requires a selected row, but the report is built from querySearch, so it covers the whole
    ''' last search, with "" as the third argument.
    ''' </summary>
    Private Sub FilteredCaseListToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles FilteredCaseListToolStripMenuItem.Click
        If gvServiceHistoryTask.SelectedRowsCount > 0 Then
            Dim clsRptPrinter As New clsReportPrinter3x(WELSALIXAdmin3x.varReceiptPrinterA4Setting)
            Dim dataToPrint As String = ""

            dataToPrint = clsRptPrinter.prepareCaseListSearch(clsReportPrinter3x.rptType_selection.case_list, querySearch, "")
            clsRptPrinter.g_dataToPrint = dataToPrint
            frmReportPreview.printerSetting = WELSALIXAdmin3x.varReceiptPrinterSetting
            frmReportPreview.g_dataToPrint = clsRptPrinter.g_dataToPrint
            ' The preview form is given the printer's document before print_preview generates its
            ' pages.
            frmReportPreview.prtPreview.Document = clsRptPrinter.printDoc

            'clear spool and re-gen
            clsRptPrinter.print_preview()

            frmReportPreview.ShowDialog()
        End If
    End Sub

    Private Sub FilteredCaseListWithTasksToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles FilteredCaseListWithTasksToolStripMenuItem.Click
        If gvServiceHistoryTask.SelectedRowsCount > 0 Then
            Dim clsRptPrinter As New clsReportPrinter3x(WELSALIXAdmin3x.varReceiptPrinterA4Setting)

            Dim dataToPrint As String = ""
            ' Passes selectedContactHistoryTaskuuid, the last clicked or opened case, where the
            ' plain list passes "".
            dataToPrint = clsRptPrinter.prepareCaseListSearch(clsReportPrinter3x.rptType_selection.case_list, querySearch, selectedContactHistoryTaskuuid)
            'populate to_print:
            clsRptPrinter.g_dataToPrint = dataToPrint
            frmReportPreview.printerSetting = WELSALIXAdmin3x.varReceiptPrinterSetting
            frmReportPreview.g_dataToPrint = clsRptPrinter.g_dataToPrint
            frmReportPreview.prtPreview.Document = clsRptPrinter.printDoc

            'clear spool and re-gen
            clsRptPrinter.print_preview()

            frmReportPreview.ShowDialog()
        End If
    End Sub

    Private Sub CaseNoToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles CaseNoToolStripMenuItem.Click
        frmServiceHistTaskNo.ShowDialog()
    End Sub

    Private Sub StatusToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles StatusToolStripMenuItem.Click
        frmServiceStatus.ShowDialog()
    End Sub

    ''' <summary>
    ''' Clears only the customer filter; nothing reloads until the next search.
    ''' </summary>
    Private Sub btnClear_Click(sender As Object, e As EventArgs) Handles btnClear.Click
        txtCustomer.Text = ""
        txtCustomer.Tag = ""
    End Sub

    ''' <summary>
    ''' Numbers the history rows 1, 2, 3... in the same way as the case grid.
    ''' </summary>
    Private Sub gvServiceHistory_CustomDrawCell(ByVal sender As Object, ByVal e As DevExpress.XtraGrid.Views.Base.RowCellCustomDrawEventArgs) Handles gvServiceHistory.CustomDrawCell
        If e.RowHandle >= 0 AndAlso e.Column.FieldName = "no" Then
            e.DisplayText = (e.RowHandle + 1).ToString
        End If
    End Sub

    Private Sub tsBtnDelete_Click(sender As Object, e As EventArgs) Handles tsBtnDelete.Click
        If gvServiceHistoryTask.SelectedRowsCount > 0 Then
            Dim msg As New frmTopMsgBox()
            msg.Label1.Text = "Confirm delete selected case(s)?"
            msg.Label1.Visible = True
            msg.Button1.Visible = True
            msg.Button1.Text = "No"
            msg.Button2.Visible = True
            msg.Button2.Text = "Yes"
            ' Button2 means Yes, so it gets the focus and clicked = 2 is the confirming answer.
            msg.Button2.Select()
            msg.ShowDialog()

            If msg.clicked = 2 Then
                Dim loader As clsLoading = New clsLoading
                loader.Showloading()

                ' The grid is not reloaded inside the loop, so the selection and
                ' GetSelectedRows(i) stay stable while deleting.
                Dim countTotal As Integer = gvServiceHistoryTask.SelectedRowsCount
                Dim countSuccess = 0
                Dim countFail = 0
                For i = 0 To gvServiceHistoryTask.SelectedRowsCount - 1
                    loader.display = "Deleting case " + (i + 1).ToString + " of " + countTotal.ToString
                    ' The percentage is floored per row, so for 3 cases the bar shows 33, 66 and
                    ' then 100.
                    loader.ValueProgBetween1to100 = Math.Floor(((i + 1) * 100) / countTotal)

                    Dim oriContactHist As New clsContactHist

                    ' Each delete gets its own clsContactHist, and a False result counts as a
                    ' failure without stopping the loop.
                    If oriContactHist.delete_contacthistory_task(gvServiceHistoryTask.GetDataRow(gvServiceHistoryTask.GetSelectedRows(i))("task_uuid").ToString()) Then
                        countSuccess += 1
                    Else
                        countFail += 1
                    End If
                Next

                loader.running = False

                ixlavel.WelsalixOnline.clsTopMostMessageBox.Show("", countSuccess.ToString + " case(s) deleted successfully. " + countFail.ToString + " failed.", MessageBoxButtons.OK, MessageBoxIcon.Information)
                ' Reloading through btnSearch reapplies every filter field, unlike the date-only
                ' reloads of the other handlers.
                btnSearch.PerformClick()
            End If
        End If
    End Sub

    ''' <summary>
    ''' Double-clicking a history row opens it for editing like tsBtnEditTask.
    ''' </summary>
    Private Sub gvServiceHistory_DoubleClick(sender As System.Object, e As System.EventArgs) Handles gvServiceHistory.DoubleClick
        editServHistory()
    End Sub
End Class
