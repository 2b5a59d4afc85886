' Loads company- and customer-scoped data from SQL Server into DevExpress grids on the contact
' edit form: employees and their assignment, call history, service records with a task lookup, and
' education rows. Assignment works by moving rows between two bound tables: includeAdmin copies
' selected employees into the assigned-to table, excludeAdmin strips assigned admins from the
' employee table, and btnExcludeAdmin_Click reloads one admin and puts it back. The methods share
' selectedCustomeruuid, WELSALIX3x.companyid and form-level tables (cdrDT, servHistDT,
' educationDT), which are cleared and refilled on each load. The task and service-history dialogs
' are shown modally, and the service list is reloaded after each one closes.
Imports System.ComponentModel
Imports ixlavel
Imports DevExpress.Utils

Partial Public Class frmContactEdit4x
    Inherits System.Windows.Forms.Form

#Region "Admin assignment"
    ''' <summary>
    ''' Each selected employee becomes a new assigned-to row carrying only adminuuid and insertby;
    ''' other columns keep their defaults. The rows are only added to the bound table here.
    ''' </summary>
    Private Sub includeAdmin()

        Dim empDT As DataTable = gcEmployee.DataSource
        Dim assignedToDT As DataTable
        Dim empDR As DataRow
        Dim assignedToDR As DataRow
        ' Row handles are read before anything is removed, because excludeAdmin runs only after
        ' the loop, so every handle still points at the row the user selected.
        For Each Row1 As Integer In gvEmployee.GetSelectedRows
            With gvEmployee
                empDR = .GetDataRow(Row1)
                ' gcAssignTo must already be bound to a DataTable, otherwise NewRow fails on a
                ' Nothing reference.
                assignedToDT = gcAssignTo.DataSource
                assignedToDR = assignedToDT.NewRow
                assignedToDR("adminuuid") = empDR("adminuuid")
                assignedToDR("insertby") = WELSALIX3x.currentAdminID
                assignedToDT.Rows.Add(assignedToDR)
            End With
        Next
        ' Removes the just-assigned employees from the employee list so they cannot be picked
        ' twice.
        excludeAdmin()

    End Sub
    ''' <summary>
    ''' For each live assigned row, scans the employee table and removes the first row with the same
    ''' adminuuid. Example: assigned A,B and employees A,B,C leave only C. A duplicate employee row
    ''' gets only one removal per assigned row.
    ''' </summary>
    Private Sub excludeAdmin()
        Dim assignedToDT As DataTable = gcAssignTo.DataSource
        ' Lets populateAdmin call this before any assignment table is bound.
        If assignedToDT Is Nothing Then
            Exit Sub
        End If
        Dim empDT As DataTable
        Dim assigntoDR As DataRow
        Dim r As Integer
        Dim empDR As DataRow
        For Each assigntoDR In assignedToDT.Rows
            ' Reading a field of a Deleted row throws, and rows deleted through
            ' btnExcludeAdmin_Click sit here in that state, so they must be skipped and their
            ' employee stays listed.
            If assigntoDR.RowState <> DataRowState.Deleted Then
                empDT = gcEmployee.DataSource
                For r = 0 To empDT.Rows.Count - 1
                    empDR = empDT.Rows(r)
                    ' The scan for this assigned row stops at the first employee row where either
                    ' adminuuid is DBNull, so later employee rows are not compared.
                    If IsDBNull(assigntoDR("adminuuid")) Or IsDBNull(empDR("adminuuid")) Then
                        Exit For
                    ElseIf assigntoDR("adminuuid") = empDR("adminuuid") Then
                        ' RemoveAt shifts later indexes down, which is harmless only because the
                        ' loop exits immediately afterwards.
                        empDT.Rows.RemoveAt(r)
                        Exit For
                    End If
                Next
            End If
        Next
    End Sub
    ''' <summary>
    ''' Loads every admin of the current company whose offline flag is not 3 (or is null), with
    ''' department and section text from left joins, so admins without either still appear. The grid
    ''' is then made read-only and the already-assigned admins are hidden.
    ''' </summary>
    Private Sub populateAdmin()
        Dim empDT As New DataTable
        Dim sql = "Select a.username, a.admin_id, a.company_id, a.fullname, a.departmentuuid, a.sectionuuid, a.employee_type_uuid, " &
                                   "d.department_desc,s.section_desc, a.adminuuid From admin a " &
                                   "Left Join department d On d.departmentuuid = a.departmentuuid " &
                                   "Left Join section s On s.sectionuuid = a.sectionuuid " &
                                   "where a.company_id=@companyid and (a.offline!=3 or a.offline is null) " &
                                   "order by a.username;"
        Dim adp As SqlClient.SqlDataAdapter = getAdp(sql)
        ' If() replaces a Nothing company id with an empty string, because a Nothing value would
        ' leave the parameter unsupplied and the query would fail.
        adp.SelectCommand.Parameters.AddWithValue("@companyid", If(WELSALIX3x.companyid, ""))

        adp.Fill(empDT)
        empDT.TableName = "admin"
        gcEmployee.DataSource = empDT
        gcEmployee.RefreshDataSource()
        gcEmployee.UseEmbeddedNavigator = False
        gvEmployee.RefreshData()
        With gvEmployee
            .OptionsBehavior.Editable = False
            .OptionsBehavior.AllowAddRows = DefaultBoolean.True
            .OptionsBehavior.AllowDeleteRows = DefaultBoolean.True
            .OptionsView.NewItemRowPosition = DevExpress.XtraGrid.Views.Grid.NewItemRowPosition.Top
            .ViewCaption = "Employees"
            .OptionsView.ShowViewCaption = True
            .OptionsView.ShowGroupPanel = False
        End With
        ' Columns are generated from the DataTable. All of them are hidden and kept out of the
        ' customization form, then a whitelist is shown; adminuuid stays in the data for
        ' excludeAdmin matching.
        For Each gc As DevExpress.XtraGrid.Columns.GridColumn In gvEmployee.Columns
            gc.Visible = False
            gc.OptionsColumn.ShowInCustomizationForm = False
            Select Case gc.FieldName
                Case "username"
                    gc.Visible = True
                    gc.Caption = "Username"
                Case "fullname"
                    gc.Visible = True
                    gc.Caption = "Fullname"
                Case "department_desc"
                    gc.Visible = True
                    gc.Caption = "Department"
                Case "section_desc"
                    gc.Visible = True
                    gc.Caption = "Section"

            End Select
        Next
        ' Runs last, so a freshly loaded list never shows admins already in the assigned-to table.
        excludeAdmin()
    End Sub
    ''' <summary>
    ''' Without a selected customer the call grid keeps its previous contents. The inner join to
    ''' admin drops calls whose adminuuid has no admin row, and the newest call_start comes first.
    ''' </summary>
    Private Sub populateCDR()
        If selectedCustomeruuid = "" Then Exit Sub
        Dim sql As String = "Select c.admin_id, c.adminuuid, a.username, c.avoip_account," +
                                " c.call_date,c.companyid, c.call_uuid, c.customeruuid, c.dest_no," +
                                " c.call_start, c.call_end, c.call_duration, c.call_status," +
                                " c.remark, c.created_on From crm_call_hist c Inner Join admin a On c.adminuuid = a.adminuuid " +
                                "where c.customeruuid = @customeruuid order by c.call_start desc"

        ' Rows and columns are both cleared and the grid unbound, so the adapter rebuilds the
        ' schema from this query and the grid does not react to the reshaping.
        cdrDT.Clear()
        cdrDT.Columns.Clear()
        gcCDR.DataSource = Nothing
        Dim adp As SqlClient.SqlDataAdapter = getAdp(sql)
        adp.SelectCommand.Parameters.AddWithValue("@customeruuid", If(selectedCustomeruuid, ""))
        adp.Fill(cdrDT)
        cdrDT.TableName = "cdr"
        gcCDR.DataSource = cdrDT
        gcCDR.RefreshDataSource()
        gcCDR.UseEmbeddedNavigator = False
        gvCDR.RefreshData()
        With gvCDR
            .OptionsBehavior.AllowAddRows = DefaultBoolean.True
            .OptionsBehavior.AllowDeleteRows = DefaultBoolean.True
            .OptionsView.NewItemRowPosition = DevExpress.XtraGrid.Views.Grid.NewItemRowPosition.Top
            .ViewCaption = "Call Detail Records"
            .OptionsView.ShowViewCaption = True
            .OptionsView.ShowGroupPanel = False
        End With
        For Each gc As DevExpress.XtraGrid.Columns.GridColumn In gvCDR.Columns
            gc.Visible = False
            gc.OptionsColumn.ShowInCustomizationForm = False
            ' Only the whitelisted fields are visible; ids such as call_uuid and customeruuid stay
            ' hidden.
            Select Case gc.FieldName
                Case "username"
                    gc.Visible = True
                    gc.Caption = "Username"
                Case "avoip_account"
                    gc.Visible = True
                    gc.Caption = "Avoip"
                Case "call_date"
                    gc.Visible = True
                    gc.Caption = "call_date"
                    gc.DisplayFormat.FormatString = "yyyy-MM-dd"
                Case "dest_no"
                    gc.Visible = True
                    gc.Caption = "Dest No"
                Case "call_start"
                    gc.Visible = True
                    gc.Caption = "call_start"
                Case "call_end"
                    gc.Visible = True
                    gc.Caption = "call_end"
                Case "call_duration"
                    gc.Visible = True
                    gc.Caption = "call_duration"
                Case "remark"
                    gc.Visible = True
                    gc.Caption = "remark"
            End Select
        Next
    End Sub

    ''' <summary>
    ''' Takes the focused assigned row, re-reads that admin with the same filters as populateAdmin,
    ''' appends it to the employee table and then deletes the assigned row. If the admin is now
    ''' offline 3, nothing is appended but the assignment is still deleted.
    ''' </summary>
    Private Sub btnExcludeAdmin_Click(sender As Object, e As EventArgs) Handles btnExcludeAdmin.Click

        Dim dr As DataRow = gvAssignTo.GetFocusedDataRow
        If dr Is Nothing Then Exit Sub
        ' Assigning DBNull to a String throws, so the focused row must have a non-null adminuuid.
        Dim uuid As String = dr("adminuuid")
        Dim sql As String = "Select a.username, a.admin_id, a.company_id, a.fullname, a.departmentuuid, a.sectionuuid, a.employee_type_uuid, " &
                                   "d.department_desc,s.section_desc, a.adminuuid From admin a " &
                                   "Left Join department d On d.departmentuuid = a.departmentuuid " &
                                   "Left Join section s On s.sectionuuid = a.sectionuuid " &
                                   "where a.company_id=@companyid and a.adminuuid=@adminuuid and (a.offline!=3 or a.offline is null) " &
                                   "order by a.username;"
        Dim cmd As SqlClient.SqlCommand = getCmd()
        cmd.CommandText = sql
        cmd.Parameters.AddWithValue("@companyid", If(WELSALIX3x.companyid, ""))
        cmd.Parameters.AddWithValue("@adminuuid", If(uuid, ""))
        ' The command's connection is opened here and closed after the reader, because
        ' ExecuteReader needs an open connection.
        cmd.Connection.Open()
        Dim dtr As SqlClient.SqlDataReader = cmd.ExecuteReader
        While dtr.Read
            ' The copied columns match populateAdmin's select list, so the new row fits the
            ' employee table's schema.
            Dim employeeDT As DataTable = gcEmployee.DataSource
            Dim employeeDR As DataRow = employeeDT.NewRow
            employeeDR("username") = dtr("username")
            employeeDR("admin_id") = dtr("admin_id")
            employeeDR("company_id") = dtr("company_id")
            employeeDR("fullname") = dtr("fullname")
            employeeDR("departmentuuid") = dtr("departmentuuid")
            employeeDR("sectionuuid") = dtr("sectionuuid")
            employeeDR("employee_type_uuid") = dtr("employee_type_uuid")
            employeeDR("department_desc") = dtr("department_desc")
            employeeDR("section_desc") = dtr("section_desc")
            employeeDR("adminuuid") = dtr("adminuuid")
            employeeDT.Rows.Add(employeeDR)
        End While
        dtr.Close()
        cmd.Connection.Close()
        ' On a row added in this session, DeleteRow removes it outright. On a loaded row it only
        ' marks the row Deleted, which excludeAdmin then skips.
        gvAssignTo.DeleteRow(gvAssignTo.FocusedRowHandle)
    End Sub


#End Region

#Region "Service Records"


    Private Sub btnNewHist_Click(sender As Object, e As EventArgs) Handles btnNewHist.Click
        Dim dateNow As String = ""
        If selectedCustomeruuid = "" Then
            Dim msgboxresult As MsgBoxResult = MsgBox("Do you want to save this contact to create new service record?", _
            MsgBoxStyle.OkCancel, Nothing)

            If msgboxresult = MsgBoxResult.Ok Then
                If selectedCustomeruuid <> "" Then
                    ' An empty history uuid is passed, and the list is reloaded unfiltered once
                    ' the modal dialog closes.
                    frmServiceHistNew.selectedCustomeruuid = selectedCustomeruuid
                    frmServiceHistNew.selectedContactHistoryuuid = ""
                    frmServiceHistNew.ShowDialog()
                    populateSrvcHist("")
                Else
                    MsgBox("Save failed")
                End If
            End If
        End If

    End Sub
    ''' <summary>
    ''' Reloads contact history for the current company and customer, optionally limited to one
    ''' task, newest first. Task ids in the grid are then shown as subjects through a lookup editor,
    ''' dates through a masked editor and descriptions through a memo editor.
    ''' </summary>
    Private Sub populateSrvcHist(ByVal taskuuid As String)

        gcServHist.DataSource = Nothing

        Dim otherSubjectlue As DevExpress.XtraEditors.Repository.RepositoryItemLookUpEdit
        Dim dateEdit As DevExpress.XtraEditors.Repository.RepositoryItemDateEdit
        Dim taskDT As DataTable
        Dim memoEdit As DevExpress.XtraEditors.Repository.RepositoryItemMemoEdit

        Dim txtTaskFilter As String = ""
        ' The filter text and the @taskuuid parameter are added under the same condition, so the
        ' SQL and its parameters stay in step; an empty taskuuid returns all of the customer's
        ' records.
        If taskuuid <> "" Then txtTaskFilter = " and m.taskuuid=@taskuuid "
        Dim sql As String = "select m.histuuid, m.taskuuid, m.history_date, m.customeruuid, m.description, m.outstanding_amt, m.reminder_date from contacthistory m where m.companyid = @companyid " &
            txtTaskFilter &
            "and m.customeruuid =@customeruuid and (m.offline != '3' or m.offline is null) order by m.history_date desc"
        servHistDT.Clear()
        servHistDT.Columns.Clear()
        Dim adp_servhist As SqlClient.SqlDataAdapter = getAdp(sql)
        adp_servhist.SelectCommand.Parameters.AddWithValue("@companyid", If(WELSALIX3x.companyid, ""))
        If taskuuid <> "" Then adp_servhist.SelectCommand.Parameters.AddWithValue("@taskuuid", taskuuid)
        adp_servhist.SelectCommand.Parameters.AddWithValue("@customeruuid", If(selectedCustomeruuid, ""))
        adp_servhist.Fill(servHistDT)
        servHistDT.TableName = "contacthistory"
        gcServHist.UseEmbeddedNavigator = True
        gcServHist.DataSource = Nothing
        gcServHist.DataSource = servHistDT

        gcServHist.RefreshDataSource()
        gvServHist.RefreshData()
        With gvServHist
            .OptionsBehavior.AllowAddRows = DefaultBoolean.True
            .OptionsBehavior.AllowDeleteRows = DefaultBoolean.False
            .OptionsView.NewItemRowPosition = DevExpress.XtraGrid.Views.Grid.NewItemRowPosition.Top
            .ViewCaption = "Service Records"
            .OptionsView.ShowViewCaption = True
            .OptionsView.ShowGroupPanel = False
            ' Removing before adding keeps exactly one subscription across repeated reloads, so a
            ' single grid deletion never runs the delete SQL twice.
            RemoveHandler .RowDeleting, AddressOf RowDeletingServiceHist
            AddHandler .RowDeleting, AddressOf RowDeletingServiceHist
        End With


        dateEdit = New DevExpress.XtraEditors.Repository.RepositoryItemDateEdit
        dateEdit.Mask.MaskType = DevExpress.XtraEditors.Mask.MaskType.DateTime
        taskDT = New DataTable
        ' Rows whose offline is NULL fail offline!=3 in SQL, so such tasks are left out of the
        ' lookup.
        sql = "Select task_uuid, subject, customeruuid From contacthistory_task " &
                                "where companyid=@companyid and customeruuid = @customeruuid" &
                                " and offline!=3 order by subject"
        Dim adp As SqlClient.SqlDataAdapter = getAdp(sql)
        adp.SelectCommand.Parameters.AddWithValue("@companyid", If(WELSALIX3x.companyid, ""))
        adp.SelectCommand.Parameters.AddWithValue("@customeruuid", If(selectedCustomeruuid, ""))

        adp.Fill(taskDT)
        otherSubjectlue = New DevExpress.XtraEditors.Repository.RepositoryItemLookUpEdit
        otherSubjectlue.DataSource = taskDT
        otherSubjectlue.DisplayMember = "subject"
        otherSubjectlue.ValueMember = "task_uuid"
        otherSubjectlue.NullText = ""
        ' Builds the drop-down's columns from taskDT; a taskuuid with no matching task displays as
        ' the empty NullText.
        otherSubjectlue.PopulateColumns()
        memoEdit = New DevExpress.XtraEditors.Repository.RepositoryItemMemoEdit
        memoEdit.AutoHeight = True
        For Each gc As DevExpress.XtraGrid.Columns.GridColumn In gvServHist.Columns
            gc.Visible = False
            gc.OptionsColumn.ShowInCustomizationForm = False
            Select Case gc.FieldName
                Case "taskuuid"
                    gc.Visible = True
                    gc.Caption = "Task"
                    gcServHist.RepositoryItems.Add(otherSubjectlue)
                    gc.ColumnEdit = otherSubjectlue
                Case "history_date"
                    gc.Visible = True
                    gc.Caption = "Date"
                    ' hh is a 12-hour clock and tt adds the AM/PM marker.
                    gc.DisplayFormat.FormatString = "yyyy-MM-dd hh:mm tt"
                    ' The "g" mask takes the culture's short date plus short time, and
                    ' UseMaskAsDisplayFormat shows the cell in that same pattern.
                    dateEdit.Mask.EditMask = "g"
                    dateEdit.Mask.UseMaskAsDisplayFormat = True
                    gcServHist.RepositoryItems.Add(dateEdit)
                    gc.ColumnEdit = dateEdit
                Case "description"
                    gc.Visible = True
                    gc.Caption = "Description"
                    gcServHist.RepositoryItems.Add(memoEdit)
                    gc.ColumnEdit = memoEdit
                    gc.Width = 200
                Case "outstanding_amt"
                    gc.Visible = True
                    gc.Caption = "Outstanding Amt"
            End Select
        Next
    End Sub
    Private Sub btnNewSrvcGroup_Click(sender As Object, e As EventArgs) Handles btnNewSrvcGroup.Click
        newtask()
    End Sub
    Private Sub btnEditServiceRecordGroup_Click(sender As Object, e As EventArgs) Handles btnEditServiceRecordGroup.Click
        editCase()

    End Sub
    ''' <summary>
    ''' Needs a selection and a focused data row; a negative handle means the new-item row or a
    ''' group row, so nothing opens. Expired accounts are stopped before the dialog.
    ''' </summary>
    Private Sub editCase()
        If gvServHist.SelectedRowsCount > 0 And gvServHist.FocusedRowHandle >= 0 Then
            If expired Then
                MsgBox("Your online account may be expired")
                Exit Sub
            End If
            ' The first selected row is used, which can differ from the focused row when several
            ' are selected; ToString turns a DBNull task id into an empty string.
            Dim taskuuid As String = gvServHist.GetDataRow(gvServHist.GetSelectedRows(0))("taskuuid").ToString
            frmServiceHistTaskNew.selectedContactHistoryTaskuuid = taskuuid
            frmServiceHistTaskNew.ShowDialog()
            populateSrvcHist("")
        End If
    End Sub

    Private Sub newtask()

        If expired Then
            MsgBox("Your online account may be expired")
            Exit Sub
        End If
        ' Clears the task dialog before filling it, so values from an earlier use do not carry
        ' over into the new task.
        frmServiceHistTaskNew.clear()
        ' The customer name is read from a newly created contact_info instance, not from this
        ' form's fields.
        Dim conv As New contact_info
        frmServiceHistTaskNew.txtCustomer.Text = conv.name
        frmServiceHistTaskNew.txtCustomer.Tag = selectedCustomeruuid
        frmServiceHistTaskNew.selectedcustomeruuid = selectedCustomeruuid

        frmServiceHistTaskNew.selectedcomname = conv.name

        ' An empty task uuid tells the dialog to create a task rather than edit one.
        frmServiceHistTaskNew.selectedContactHistoryTaskuuid = ""

        frmServiceHistTaskNew.ShowDialog()
        populateSrvcHist("")

    End Sub

    ''' <summary>
    ''' Runs on the grid's RowDeleting event, before the row leaves the grid. It builds a delete
    ''' statement for the row keyed on histuuid and sends it to the database only when the builder
    ''' returns non-empty SQL.
    ''' </summary>
    Public Sub RowDeletingServiceHist(ByVal sender As Object, ByVal e As DevExpress.Data.RowDeletedEventArgs)
        Dim drv As DataRowView = e.Row
        Dim sql As String = GenerateSQL.BuildDeleteSQL(drv.Row, "histuuid", -1)
        Dim cmd As SqlClient.SqlCommand = getCmd()
        If sql <> "" Then
            cmd.CommandText = sql
            cmd.Connection.Open()
            cmd.ExecuteNonQuery()
            cmd.Connection.Close()
        End If

    End Sub

#End Region

    ''' <summary>
    ''' Refills educationDT for the current company and customer, skipping offline 3 rows, and binds
    ''' it to the education grid with readable captions.
    ''' </summary>
    Private Sub populateEducationDgw()

        Dim sql As String = "select education_uuid, institute_name, year_start, year_end, grade, certification from customer_education where companyid = @companyid and customeruuid = @customeruuid and (offline != '3' or offline is null);"
        educationDT.Clear()
        educationDT.TableName = "customer_education"
        ' Columns are cleared along with rows so the adapter rebuilds the schema from this select.
        educationDT.Columns.Clear()
        gcEducation.DataSource = Nothing
        Dim adp As SqlClient.SqlDataAdapter = getAdp(sql)
        adp.SelectCommand.Parameters.AddWithValue("@companyid", If(WELSALIX3x.companyid, ""))
        adp.SelectCommand.Parameters.AddWithValue("@customeruuid", If(selectedCustomeruuid, ""))
        adp.Fill(educationDT)
        gcEducation.DataSource = educationDT
        gcEducation.RefreshDataSource()
        gvEducation.RefreshData()
        gcEducation.UseEmbeddedNavigator = True
        gvEducation.RefreshData()
        With gvEducation
            .OptionsBehavior.AllowAddRows = DefaultBoolean.True
            .OptionsBehavior.AllowDeleteRows = DefaultBoolean.True
            .OptionsView.NewItemRowPosition = DevExpress.XtraGrid.Views.Grid.NewItemRowPosition.Top
            .ViewCaption = "Education"
            .OptionsView.ShowViewCaption = True
            .OptionsView.ShowGroupPanel = False
            ' Deleting a row in this grid runs RowDeletingAltAddr; the Remove/Add pair keeps
            ' exactly one subscription across reloads.
            RemoveHandler .RowDeleting, AddressOf RowDeletingAltAddr
            AddHandler .RowDeleting, AddressOf RowDeletingAltAddr
        End With
        For Each gc As DevExpress.XtraGrid.Columns.GridColumn In gvEducation.Columns
            gc.Visible = False
            gc.OptionsColumn.ShowInCustomizationForm = False
            Select Case gc.FieldName
                ' education_uuid stays hidden, but it remains in the row for the delete handler.
                Case "education_uuid"
                    gc.Visible = False
                    gc.Caption = "education_uuid"
                Case "institute_name"
                    gc.Visible = True
                    gc.Caption = "Institute"
                Case "year_start"
                    gc.Visible = True
                    gc.Caption = "Year Start"
                    ' year_start and year_end are shown as year-month-day.
                    gc.DisplayFormat.FormatString = "yyyy-MM-dd"
                Case "year_end"
                    gc.Visible = True
                    gc.Caption = "Year End"
                    gc.DisplayFormat.FormatString = "yyyy-MM-dd"
                Case "grade"
                    gc.Visible = True
                    gc.Caption = "Grade"
                Case "certification"
                    gc.Visible = True
                    gc.Caption = "Certification"
            End Select
        Next
    End Sub


End Class
