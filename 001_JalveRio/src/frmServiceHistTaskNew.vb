' Provides the editor for a single service-history task: it creates, updates, deletes and prints
' the task, and lists the service records linked to it. Callers set the public selected fields
' before showing the form. An empty task uuid opens it in new-task mode, and any other value loads
' that task through clsContactHist. The Service By grid holds assigned staff as hidden uuid and
' display-name pairs, and populateContactHistoryTask joins those uuids into a comma string when
' saving. populating_department_head stops the department-head combo from loading members while
' that combo is being filled.
Imports MySql.Data.MySqlClient
Imports System.Globalization
Imports ixlavel
Imports MultiColumnComboBoxDemo
Imports DevExpress.XtraReports.UI


Public Class frmServiceHistTaskNew
    ''' <summary>
    ''' Set by the caller before the form is shown. An empty string means a new task, and Load
    ''' disables Update and Service History for it.
    ''' </summary>
    Public selectedContactHistoryTaskuuid As String = ""
    Public selectedcustomeruuid As String = ""
    Public selectedcomname As String = ""
    ''' <summary>
    ''' Fills the admin, department-head, department and department-member combos, so the Service By
    ''' grid can add staff one at a time, by department head, or by whole department.
    ''' </summary>
    Dim inv_form_cls As New clsInvForm
    ''' <summary>
    ''' Rebuilds the columns of the service-record grid. The order of the Columns.Add calls must
    ''' match the order of the row array built in populateServiceRec, because rows are added by
    ''' position. The histuuid, customeruuid and regno columns are kept but hidden.
    ''' </summary>
    Private Sub layoutServiceRec()
        dgwServiceRec.Rows.Clear()
        dgwServiceRec.Columns.Clear()
        dgwServiceRec.Columns.Add("histuuid", "histuuid")
        dgwServiceRec.Columns.Add("no", "no")
        dgwServiceRec.Columns.Add("history_date", "service date")
        dgwServiceRec.Columns.Add("comname", "comname")
        dgwServiceRec.Columns.Add("customeruuid", "customeruuid")
        dgwServiceRec.Columns.Add("service_by", "service_by")
        dgwServiceRec.Columns.Add("reminder_date", "reminder_date")
        dgwServiceRec.Columns.Add("desc", "desc")
        dgwServiceRec.Columns.Add("regno", "regno")

        dgwServiceRec.Columns("histuuid").HeaderText = "histuuid"
        dgwServiceRec.Columns("histuuid").ReadOnly = True
        dgwServiceRec.Columns("histuuid").Visible = False
        dgwServiceRec.Columns("no").HeaderText = "No."
        dgwServiceRec.Columns("no").Width = 50
        dgwServiceRec.Columns("no").ReadOnly = True
        dgwServiceRec.Columns("reminder_date").HeaderText = "Reminder Date"
        dgwServiceRec.Columns("reminder_date").Width = 150
        dgwServiceRec.Columns("reminder_date").ReadOnly = True
        dgwServiceRec.Columns("comname").HeaderText = "Customer"
        dgwServiceRec.Columns("comname").Width = 100
        dgwServiceRec.Columns("comname").ReadOnly = True
        dgwServiceRec.Columns("customeruuid").HeaderText = "customeruuid"
        dgwServiceRec.Columns("customeruuid").Width = 100
        dgwServiceRec.Columns("customeruuid").ReadOnly = True
        dgwServiceRec.Columns("customeruuid").Visible = False
        dgwServiceRec.Columns("service_by").HeaderText = "Service By"
        dgwServiceRec.Columns("service_by").Width = 150
        dgwServiceRec.Columns("service_by").ReadOnly = True
        dgwServiceRec.Columns("history_date").HeaderText = "History date"
        dgwServiceRec.Columns("history_date").Width = 150
        dgwServiceRec.Columns("history_date").ReadOnly = True
        dgwServiceRec.Columns("desc").HeaderText = "Description"
        dgwServiceRec.Columns("desc").Width = 200
        dgwServiceRec.Columns("desc").ReadOnly = True
        dgwServiceRec.Columns("regno").HeaderText = "RegNo"
        dgwServiceRec.Columns("regno").Width = 80
        dgwServiceRec.Columns("regno").ReadOnly = True
        dgwServiceRec.Columns("regno").Visible = False
    End Sub
    ''' <summary>
    ''' An empty uuid returns at once, so the grid keeps whatever rows it already had and is not
    ''' cleared.
    ''' </summary>
    Private Sub populateServiceRec(ByVal serviceTaskUUID As String)
        If serviceTaskUUID = "" Then
            Exit Sub
        End If
        Dim Cmd As SqlClient.SqlCommand = getCmd()
        Dim dr As SqlClient.SqlDataReader
        Dim row As String()
        Dim No As Integer
        Cmd.Connection.Open()
        dgwServiceRec.Rows.Clear()
        With Cmd
            ' The left joins to contacthistory_serviceby and contacthistory_doc can return one
            ' history more than once when it has several service-by or document rows. Sorting by
            ' history_date descending gives the newest record No. 1.
            .CommandText = "select m.histuuid, m.reminder_date, c.comname, c.customeruuid, admin.usercode as serviceby,vehicle.regno, m.appointment, m.history_date , m.description from contacthistory m left join customer c on c.customeruuid = m.customeruuid " &
                           "Left Join contacthistory_serviceby On m.histuuid " & db_collate & " = contacthistory_serviceby.histuuid left Join admin On contacthistory_serviceby.servicebyuuid = admin.adminuuid " & db_collate & " " &
                           "LEFT JOIN contacthistory_doc ON m.histuuid " & db_collate & " = contacthistory_doc.histuuid LEFT JOIN vehicle ON contacthistory_doc.refuuid = vehicle.vhcuuid where m.taskuuid=@taskuuid order by m.history_date desc"
            .Parameters.AddWithValue("@taskuuid", serviceTaskUUID)

            dr = .ExecuteReader
            ' No is a display counter, not a database value. It numbers rows 1, 2, 3… in the order
            ' the reader returns them.
            No = 1
            Do While dr.Read
                row = New String() {dr("histuuid").ToString,
                                    No.ToString,
                                    dr("history_date").ToString,
                                    dr("comname").ToString,
                                    dr("customeruuid").ToString,
                                    dr("serviceby").ToString,
                                    dr("reminder_date").ToString,
                                    dr("description").ToString,
                                    dr("regno").ToString}

                dgwServiceRec.Rows.Add(row)
                No += 1
            Loop
            dr.Close()
        End With
        Cmd.Connection.Close()
    End Sub
    Private Sub frmServiceHistTaskNew_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Me.TopMost = WELSALIXAdmin3x.varTopMost
        Dim invcls As New clsInvoice
        inv_form_cls.populateAdminCBO(cboAdmin)
        ' The flag keeps cboDepartmentHead_SelectedIndexChanged from running while the combo is
        ' being bound, so it cannot read a SelectedValue that is not ready yet.
        populating_department_head = True
        inv_form_cls.populateDepartmentHeadCBO(cboDepartmentHead, "")
        populating_department_head = False

        inv_form_cls.populateDepartmentCBO(cboDepartmentWhole, "")

        Dim contact_cls As New clsContactHist
        ' Combos and the Service By grid columns must be set up before a task is loaded.
        ' populateContactHistoryTaskToTextBox sets cboTaskType.SelectedValue, uses cboAdmin to
        ' look up member names, and adds rows to the adminuuid column.
        contact_cls.populateTaskTypeCbo(cboTaskType)
        layoutAssignMember()

        If selectedContactHistoryTaskuuid <> "" Then
            Dim task_rec As New clsContactHist.contacthistory_task
            task_rec = contact_cls.getContactHistoryTask(selectedContactHistoryTaskuuid)
            populateContactHistoryTaskToTextBox(task_rec)
            tsBtnUpdate.Enabled = True
            tsBtnServiceHist.Enabled = True
        Else
            txtCustomer.Text = selectedcomname
            txtCustomer.Tag = selectedcustomeruuid
            ' In new mode the group number is only a preview wrapped in << >>.
            ' populateContactHistoryTask sees those markers and fetches the real number when the
            ' task is saved.
            txtGroupNo.Text = "<<" & serv_hist_dll.getServiceRecGrpNO("") & ">>"
            tsBtnUpdate.Enabled = False
            tsBtnServiceHist.Enabled = False
        End If
        layoutServiceRec()
        ' Runs after layoutServiceRec because it adds rows to the columns that method creates. In
        ' new mode the uuid is empty, so nothing is queried.
        populateServiceRec(selectedContactHistoryTaskuuid)


    End Sub
    Private Sub tsBtnSave_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tsBtnSave.Click
        If expired Then
            MsgBox("Your online account may be expired")
            Exit Sub
        End If
        ' The user confirms first and the subject is checked afterwards, so a blank subject is
        ' reported only after the user has answered Yes.
        Dim opt As MsgBoxResult = MsgBox("Please confirm if you want to save as new record",
                                         MsgBoxStyle.YesNo)
        If opt = MsgBoxResult.No Then
            Exit Sub
        End If

        If txtSubject.Text = "" Then
            MsgBox("Please enter task subject")
            Exit Sub
        End If

        Dim contact_cls As New clsContactHist

        Dim task_rec As New clsContactHist.contacthistory_task
        task_rec = populateContactHistoryTask()

        ' The empty second argument and the returned uuid come from clsContactHist. A non-empty
        ' return means the save worked. That uuid is then given to frmServiceHistTask's default
        ' instance before this form closes.
        task_rec.task_uuid = contact_cls.save_contacthistory_task(task_rec, "")
        If task_rec.task_uuid <> "" Then
            MsgBox("Contact history task saved")
            frmServiceHistTask.selectedContactHistoryTaskuuid = task_rec.task_uuid
            Me.Close()
        Else
            MsgBox("Contact history task save failed")
        End If
    End Sub

    ''' <summary>
    ''' Copies every editor control into a new task record, used by Save, Update and Delete.
    ''' </summary>
    Private Function populateContactHistoryTask() As clsContactHist.contacthistory_task
        Dim contact_task_rec As New clsContactHist.contacthistory_task
        contact_task_rec.task_no = txtGroupNo.Text
        ' A number still wrapped in << >> has not been given yet, so a fresh one is fetched for
        ' the current task type. A number loaded from an existing task has no markers and is kept
        ' as it is.
        If txtGroupNo.Text.Contains("<<") AndAlso txtGroupNo.Text.Contains(">>") Then
            contact_task_rec.task_no = serv_hist_dll.getServiceRecGrpNO(Me.cboTaskType.Text)
        End If

        contact_task_rec.task_uuid = selectedContactHistoryTaskuuid
        contact_task_rec.subject = txtSubject.Text
        contact_task_rec.task_date = dtpTaskDate.Value
        contact_task_rec.start_date = dtpTaskStart.Value
        contact_task_rec.end_date = dtpTaskEnd.Value
        contact_task_rec.calendar = chkCalendarDisplay.Checked
        contact_task_rec.due_date = dtpDueDate.Value
        ' Val reads the leading number and CInt rounds to even. So "12.6" becomes 13, "12.5"
        ' becomes 12, and non-numeric text becomes 0.
        contact_task_rec.mileage = CInt(Val(txtMileage.Text))
        contact_task_rec.task_desc = txtDesc.Text
        contact_task_rec.task_location = txtLocation.Text
        contact_task_rec.customeruuid = CStr(txtCustomer.Tag)
        contact_task_rec.task_transport = txtTransport.Text
        contact_task_rec.status = cboStatus.Text
        contact_task_rec.priority = cboPriority.Text
        contact_task_rec.reminder_date = dtpReminder1.Value
        contact_task_rec.reminder_chk = chkReminder1.Checked
        contact_task_rec.reminder_date2 = dtpReminder2.Value
        contact_task_rec.reminder2_chk = chkReminder2.Checked
        contact_task_rec.reminder_date3 = dtpReminder3.Value
        contact_task_rec.reminder3_chk = chkReminder3.Checked
        contact_task_rec.reminder_email = chkRemindEmail.Checked
        contact_task_rec.reminder_sms = chkRemindSMS.Checked
        contact_task_rec.alert_cust = chkRemindCustomer.Checked
        contact_task_rec.task_type_uuid = CStr(cboTaskType.SelectedValue)


        Dim adminuserStr As String = ""
        ' Joins the hidden uuid of each Service By row with commas, for example "a,b,c". An empty
        ' grid gives an empty string.
        For i = 0 To dgwServiceBy.RowCount - 1
            If adminuserStr = "" Then
                adminuserStr = dgwServiceBy.Item("adminuuid", i).Value.ToString
            Else
                adminuserStr = adminuserStr & "," & dgwServiceBy.Item("adminuuid", i).Value.ToString
            End If
        Next
        contact_task_rec.task_member = adminuserStr
        contact_task_rec.invoiceuuid = CStr(Me.txtInvoice.Tag)
        populateContactHistoryTask = contact_task_rec
    End Function

    Private Sub tsBtnUpdate_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tsBtnUpdate.Click
        If expired Then
            MsgBox("Your online account may be expired")
            Exit Sub
        End If
        Dim contact_cls As New clsContactHist

        Dim task_rec As New clsContactHist.contacthistory_task
        task_rec = populateContactHistoryTask()

        ' Updates the row chosen by selectedContactHistoryTaskuuid. A non-empty returned uuid
        ' means success, and the list form gets it just as it does after Save.
        task_rec.task_uuid = contact_cls.update_contacthistory_task(selectedContactHistoryTaskuuid, task_rec)
        If task_rec.task_uuid <> "" Then
            MsgBox("Contact history task updated")
            frmServiceHistTask.selectedContactHistoryTaskuuid = task_rec.task_uuid
            Me.Close()
        Else
            MsgBox("Contact history task update failed")
        End If
    End Sub

    Private Sub tsBtnDelete_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tsBtnDelete.Click
        If expired Then
            MsgBox("Your online account may be expired")
            Exit Sub
        End If
        Dim contact_cls As New clsContactHist

        Dim task_rec As New clsContactHist.contacthistory_task
        task_rec = populateContactHistoryTask()

        ' Only the task uuid is passed to the delete. Delete runs without a confirmation prompt,
        ' and a return value of 1 counts as success.
        Dim opt As Integer = contact_cls.delete_contacthistory_task(selectedContactHistoryTaskuuid)

        If opt = 1 Then
            MsgBox("Contact history task deleted")
            Me.Close()
        Else
            MsgBox("Contact history task delete failed")
        End If
    End Sub

    Private Sub btnSearchCustomer_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSearchCustomer.Click
        ' Reads the name and uuid from the search form's default instance after its modal dialog
        ' closes. The uuid goes in txtCustomer.Tag, which is where populateContactHistoryTask
        ' reads the customer.
        frmSearchCustomer3x.ShowDialog()
        txtCustomer.Text = frmSearchCustomer3x.customername
        Dim customeruuid As String = frmSearchCustomer3x.customeruuid
        txtCustomer.Tag = customeruuid
    End Sub

    ''' <summary>
    ''' The reverse of populateContactHistoryTask. It puts a loaded task record back into the
    ''' controls and rebuilds the Service By grid.
    ''' </summary>
    Private Sub populateContactHistoryTaskToTextBox(sh As clsContactHist.contacthistory_task)
        Me.txtGroupNo.Text = sh.task_no
        txtSubject.Text = sh.subject
        dtpTaskDate.Value = sh.task_date
        dtpTaskStart.Value = sh.start_date
        dtpTaskEnd.Value = sh.end_date
        chkCalendarDisplay.Checked = sh.calendar
        dtpDueDate.Value = sh.due_date
        txtMileage.Text = CStr(sh.mileage)
        txtDesc.Text = sh.task_desc
        txtLocation.Text = sh.task_location
        txtCustomer.Tag = sh.customeruuid
        txtCustomer.Text = sh.comname
        txtTransport.Text = sh.task_transport
        cboStatus.Text = sh.status
        cboPriority.Text = sh.priority
        dtpReminder1.Value = sh.reminder_date
        chkReminder1.Checked = sh.reminder_chk
        dtpReminder2.Value = sh.reminder_date2
        chkReminder2.Checked = sh.reminder2_chk
        dtpReminder3.Value = sh.reminder_date3
        chkReminder3.Checked = sh.reminder3_chk
        chkRemindEmail.Checked = sh.reminder_email
        chkRemindSMS.Checked = sh.reminder_sms
        chkRemindCustomer.Checked = sh.alert_cust
        cboTaskType.SelectedValue = sh.task_type_uuid
        ' String.Split always returns at least one element, so the Length check always passes. An
        ' empty member string adds one row with an empty uuid.
        Dim admin_array() As String = sh.task_member.Split(","c)
        dgwServiceBy.Rows.Clear()
        If admin_array.Length > 0 Then
            For Each admuuid In admin_array
                ' Each member's display name comes from setting cboAdmin.SelectedValue to the uuid
                ' and then reading cboAdmin.Text. This leaves cboAdmin on the last member.
                Me.cboAdmin.SelectedValue = admuuid
                Dim row = New String() {admuuid, cboAdmin.Text}
                dgwServiceBy.Rows.Add(row)
            Next
        End If
        txtInvoice.Text = sh.invoiceno
        txtInvoice.Tag = sh.invoiceuuid
    End Sub

    ''' <summary>
    ''' Resets the editor fields to new-task defaults. The placeholder "&lt;&lt;new&gt;&gt;" has the
    ''' &lt;&lt; &gt;&gt; markers, so the next save fetches a real group number. The Service By grid
    ''' and task type are left as they are.
    ''' </summary>
    Public Sub clear()
        txtGroupNo.Text = "<<new>>"
        txtSubject.Text = ""
        dtpTaskDate.Value = Date.Now
        dtpTaskStart.Value = Date.Now
        dtpTaskEnd.Value = Date.Now
        chkCalendarDisplay.Checked = False
        dtpDueDate.Value = Date.Now
        txtMileage.Text = ""
        txtDesc.Text = ""
        txtLocation.Text = ""
        txtCustomer.Tag = ""
        txtCustomer.Text = ""
        txtTransport.Text = ""
        cboStatus.Text = ""
        cboPriority.Text = ""
        dtpReminder1.Value = Date.Now
        chkReminder1.Checked = False
        dtpReminder2.Value = Date.Now
        chkReminder2.Checked = False
        dtpReminder3.Value = Date.Now
        chkReminder3.Checked = False
        chkRemindEmail.Checked = False
        chkRemindSMS.Checked = False
        chkRemindCustomer.Checked = False
        txtInvoice.Text = ""
        txtInvoice.Tag = ""
    End Sub


    ''' <summary>
    ''' Creates the two Service By columns. The hidden adminuuid column is looked up by name for
    ''' duplicate checks and for building task_member.
    ''' </summary>
    Private Sub layoutAssignMember()
        dgwServiceBy.Rows.Clear()
        dgwServiceBy.Columns.Clear()
        dgwServiceBy.Columns.Add("adminuuid", "adminuuid")
        dgwServiceBy.Columns("adminuuid").Visible = False
        dgwServiceBy.Columns.Add("usercode", "Service By")
        dgwServiceBy.Columns("usercode").Width = 200
    End Sub

    Private Sub btnDelete_Click(sender As Object, e As EventArgs)
        Try
            ' With no current cell, CurrentCellAddress.Y is -1 and RemoveAt throws. The empty
            ' Catch turns that into doing nothing.
            dgwServiceBy.Rows.RemoveAt(dgwServiceBy.CurrentCellAddress.Y)
        Catch ex As Exception

        End Try
    End Sub

    Private Sub tsBtnPrintParentTask_Click(sender As System.Object, e As System.EventArgs) Handles tsBtnPrintParentTask.Click
        ' A task that has not been saved has no uuid to build a report from.
        If selectedContactHistoryTaskuuid = "" Then
            MsgBox("Nothing to print")
            Exit Sub
        End If
        Dim rptPrinter As New clsReportPrinter3x(WELSALIXAdmin3x.varReceiptPrinterA4Setting)
        Dim inv_layout As String = ""

        ' The layout text built for the saved task is given to both the printer object and the
        ' preview form. The preview control is linked to the printer's document before
        ' print_preview and the modal preview are shown.
        inv_layout = reportprinter_dll.prepareParentTaskA4layout1(clsReportPrinter.rptType_selection.SERVICE_HISTORY_TASK, selectedContactHistoryTaskuuid)
        rptPrinter.g_dataToPrint = inv_layout
        frmReportPreview.g_dataToPrint = rptPrinter.g_dataToPrint
        frmReportPreview.prtPreview.Document = rptPrinter.printDoc
        rptPrinter.print_preview()

        frmReportPreview.ShowDialog()

    End Sub

    Private Sub txtMileage_KeyPress(sender As Object, e As KeyPressEventArgs) Handles txtMileage.KeyPress
        ' Only digits (48–57), the decimal point (46) and backspace (8) get through. Every other
        ' key is marked as handled, so it never reaches the box.
        If (Asc(e.KeyChar) < 48 Or Asc(e.KeyChar) > 57) And Asc(e.KeyChar) <> 46 And Asc(e.KeyChar) <> 8 Then
            e.Handled = True
        Else
            e.Handled = False
        End If
    End Sub

    Private Sub tsBtnSetting_Click(sender As System.Object, e As System.EventArgs) Handles tsBtnSetting.Click
        ' Opens the numbering settings dialog modally.
        frmServiceHistTaskNo.ShowDialog()
    End Sub
    Private Sub cboTaskType_SelectedIndexChanged(sender As Object, e As EventArgs) Handles cboTaskType.SelectedIndexChanged
        ' Only a preview number in << >> is refreshed, because the number prefix depends on the
        ' task type text. An existing task keeps its stored number when the type changes.
        If txtGroupNo.Text.Contains("<<") AndAlso txtGroupNo.Text.Contains(">>") Then
            txtGroupNo.Text = "<<" & serv_hist_dll.getServiceRecGrpNO(Me.cboTaskType.Text) & ">>"
        End If
    End Sub

    Private Sub tsBtnServiceHist_Click(sender As System.Object, e As System.EventArgs) Handles tsBtnServiceHist.Click
        If expired Then
            MsgBox("Your online account may be expired")
            Exit Sub
        End If
        ' Opens the service-history editor for a new record, shown by the empty history uuid,
        ' linked to this task and its customer. The grid is queried again after the modal dialog
        ' closes so it shows what was added.
        frmServiceHistNew.selectedCustomeruuid = CStr(txtCustomer.Tag)
        frmServiceHistNew.selectedContactHistoryuuid = ""
        frmServiceHistNew.selectedHistoryTaskuuid = selectedContactHistoryTaskuuid
        frmServiceHistNew.ShowDialog()

        populateServiceRec(selectedContactHistoryTaskuuid)
    End Sub

    ''' <summary>
    ''' True only while Load fills cboDepartmentHead. It keeps the SelectedIndexChanged handler
    ''' below from running during that time.
    ''' </summary>
    Dim populating_department_head As Boolean
    Private Sub cboDepartmentHead_SelectedIndexChanged(sender As Object, e As EventArgs) Handles cboDepartmentHead.SelectedIndexChanged
        If populating_department_head = False Then
            ' Reloads cboDepartmentMember with the members under the chosen head, for the two
            ' add-member buttons.
            Dim dpt_headuuid As String = cboDepartmentHead.SelectedValue.ToString
            inv_form_cls.populateDepartmentMembers(cboDepartmentMember, dpt_headuuid)
        End If
    End Sub

    Private Sub btnAddAdmin_Click(sender As Object, e As EventArgs) Handles btnAddAdmin.Click
        ' Although the variable is named usercode, it holds the combo's SelectedValue, which is
        ' the admin uuid compared against the hidden column. An empty value adds nothing.
        Dim usercode As String = CStr(cboAdmin.SelectedValue)
        If usercode <> "" Then
            ' Compares trimmed uuids and stops at the first match, so the same staff member is
            ' never listed twice.
            For i = 0 To dgwServiceBy.RowCount - 1
                'Look for uuid
                If Trim(dgwServiceBy.Item("adminuuid", i).Value.ToString) = usercode Then
                    Exit Sub
                End If
            Next
            Dim row = New String() {usercode, cboAdmin.Text}
            dgwServiceBy.Rows.Add(row)
        End If
    End Sub

    Private Sub btnAddDeptHead_Click(sender As Object, e As EventArgs) Handles btnAddDeptHead.Click
        ' Adds the selected department head, using the same trimmed-uuid duplicate check as
        ' btnAddAdmin_Click.
        Dim dpt_head_uuid As String = CStr(cboDepartmentHead.SelectedValue)
        If dpt_head_uuid <> "" Then
            For i = 0 To dgwServiceBy.RowCount - 1
                'Look for uuid
                If Trim(dgwServiceBy.Item("adminuuid", i).Value.ToString) = dpt_head_uuid Then
                    Exit Sub
                End If
            Next
            Dim row = New String() {dpt_head_uuid, cboDepartmentHead.Text}
            dgwServiceBy.Rows.Add(row)
        End If
    End Sub

    Private Sub btnAddDeptMember_Click(sender As Object, e As EventArgs) Handles btnAddDeptMember.Click
        ' Adds one department member, skipping it if the uuid is already in the grid.
        Dim admuuid As String = CStr(cboDepartmentMember.SelectedValue)
        If admuuid <> "" Then
            For i = 0 To dgwServiceBy.RowCount - 1
                'Look for uuid
                If Trim(dgwServiceBy.Item("adminuuid", i).Value.ToString) = admuuid Then
                    Exit Sub
                End If
            Next
            Dim row = New String() {admuuid, cboDepartmentMember.Text}
            dgwServiceBy.Rows.Add(row)
        End If
    End Sub

    Private Sub btnAddDeptAllMem_Click(sender As Object, e As EventArgs) Handles btnAddDeptAllMem.Click
        ' Reads each combo item as a DataRowView, with column 0 as the uuid and column 1 as the
        ' display name. A found flag is used instead of Exit Sub, so one duplicate skips only that
        ' member and the rest are still added.
        For i = 0 To cboDepartmentMember.Items.Count - 1
            Dim drv As DataRowView = CType(cboDepartmentMember.Items(i), DataRowView)
            Dim admuuid As String = CStr(drv(0))
            Dim username As String = CStr(drv(1))

            If admuuid <> "" Then
                Dim found As Boolean = False
                For x = 0 To dgwServiceBy.RowCount - 1
                    'Look for uuid
                    If Trim(dgwServiceBy.Item("adminuuid", x).Value.ToString) = admuuid Then
                        found = True
                        Exit For
                    End If
                Next
                If Not found Then
                    Dim row = New String() {admuuid, username}
                    dgwServiceBy.Rows.Add(row)
                End If
            End If
        Next
    End Sub

    Private Sub btnAddWholeDept_Click(sender As Object, e As EventArgs) Handles btnAddWholeDept.Click
        Dim dpt_uuid As String = CStr(cboDepartmentWhole.SelectedValue)
        ' Returns every admin uuid in the chosen department. Nothing is treated as no members.
        ' Each new uuid gets its display name from a separate lookup.
        Dim adminArr As ArrayList = contact_dll.getAdminUUID_arr(dpt_uuid)

        If adminArr IsNot Nothing Then
            For Each adminuuid As String In adminArr
                If adminuuid <> "" Then
                    Dim found As Boolean = False
                    For x = 0 To dgwServiceBy.RowCount - 1
                        'Look for uuid
                        If Trim(dgwServiceBy.Item("adminuuid", x).Value.ToString) = adminuuid Then
                            found = True
                            Exit For
                        End If
                    Next
                    If Not found Then
                        Dim row = New String() {adminuuid, contact_dll.getAdminUserName(adminuuid)}
                        dgwServiceBy.Rows.Add(row)
                    End If
                End If
            Next
        End If

    End Sub

    Private Sub btnDeleteAdmin_Click(sender As Object, e As EventArgs) Handles btnDeleteAdmin.Click
        Try
            ' Removes the row with the current cell. The exception when no row is current is
            ' swallowed.
            dgwServiceBy.Rows.RemoveAt(dgwServiceBy.CurrentCellAddress.Y)
        Catch ex As Exception

        End Try
    End Sub

    Private Sub btnInvoice_Click(sender As Object, e As EventArgs) Handles btnInvoice.Click
        ' Clears the search form's previous choice before opening it, so its old uuid is not
        ' picked up again. The invoice number and uuid are read back after the dialog closes.
        frmSearchInvoice.selectedinvoiceuuid = ""
        frmSearchInvoice.ShowDialog()
        txtInvoice.Text = frmSearchInvoice.selectedinvoiceNo
        txtInvoice.Tag = frmSearchInvoice.selectedinvoiceuuid
    End Sub
End Class
