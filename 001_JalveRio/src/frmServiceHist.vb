' Lists a company's service-history records in a DevExpress grid, filtered by the search panel,
' and launches the dialogs and reports that act on the selected rows. Load fills the combo boxes,
' restores the saved column order and widths, and runs a first search for today's history dates.
' Every search goes through populateGVHistoryTaskList, which builds the SQL, fills the one
' DataTable shared with the global dataset, and then lays out the grid columns. Dialogs that
' change records (new, open, edit, task list, delete) rerun that search with the current panel
' values when they close. Column drags and resizes are saved back through clsListControl, except
' while a search is rebuilding the grid.
Imports DevExpress.Utils
Imports DevExpress.XtraGrid.Views.Grid
Imports JalveRio.clsLoading
Public Class frmServiceHist
    ''' <summary>
    ''' selectedhistoryuuid is set to the histuuid of the first selected row just before the edit
    ''' dialog opens.
    ''' </summary>
    Public selectedhistoryuuid As String = "", selectedCustomeruuid As String = ""
    ''' <summary>
    ''' True only while populateGVHistoryTaskList rebuilds the grid, so that column events raised by
    ''' that rebuild are not saved as user layout changes.
    ''' </summary>
    Private fillingServiceHistory As Boolean = False
    ''' <summary>
    ''' Owns the rows shown in the grid; it is registered in Welsalix3xDataSet as "contacthistory",
    ''' and the grid binds to that dataset table's DefaultView.
    ''' </summary>
    Private serviceHistDT As New DataTable
    Private dic_colSqc As New Dictionary(Of String, Integer)
    Private dic_colWidth As New Dictionary(Of String, Double)
    Private dic_colField As New Dictionary(Of String, String)
    ''' <summary>
    ''' Grid field names in their default order; every name here must match an alias in
    ''' defaultFieldSql, because layoutHistoryTaskGV looks columns up by these names.
    ''' </summary>
    Private defaultfield As String = "no,histuuid,reminder_date,account_no,comname,mobileno,groupname,customeruuid,serviceby,history_date,description,outstanding_amt,regno,update_date"
    ''' <summary>
    ''' SQL select expressions separated by "~~", in the same fourteen-item order as defaultfield;
    ''' "no" is an empty placeholder whose display text comes from CustomDrawCell.
    ''' </summary>
    Private defaultFieldSql As String = "'' as no~~m.histuuid~~m.reminder_date~~m.account_no~~c.comname~~c.office_no as mobileno~~coalesce(cg.groupname, '') as groupname~~c.customeruuid~~admin.usercode as serviceby~~m.history_date~~m.description~~m.outstanding_amt~~coalesce(vehicle.regno, '') as regno~~m.updated_on as update_date"
    ''' <summary>
    ''' Default column sequence, fourteen entries in the same order as defaultfield; the three -1
    ''' entries sit at histuuid, reminder_date and customeruuid.
    ''' </summary>
    Private ColSqc As String = "1,-1,-1,2,3,4,5,-1,6,7,8,9,10,11"
    Private listCtrl_cls As New clsListControl
    Private Sub frmServiceHist_Load(sender As System.Object, e As System.EventArgs) Handles MyBase.Load
        ' Follows the application-wide top-most setting so this form stacks like the other admin
        ' windows.
        Me.TopMost = WELSALIXAdmin3x.varTopMost
        With New clsContactHist
            .populateServiceStatusCbo(cboStatus)
        End With

        With New clsInvoice
            .populateEmployeeToCbo(cboServiceBy)
        End With

        ' Falls back to the built-in sequence only when no sequence has been saved yet.
        If WELSALIXInterface.varServiceHistoryColSqc = "" Then WELSALIXInterface.varServiceHistoryColSqc = ColSqc
        listCtrl_cls.loadFieldPosition(defaultfield, dic_colSqc, dic_colWidth, WELSALIXInterface.varServiceHistoryColSqc)
        listCtrl_cls.loadField(defaultfield, defaultFieldSql, dic_colField)
        serviceHistDT = New DataTable("contacthistory")
        ' The table is registered only when the dataset has no "contacthistory" table yet;
        ' populateGVHistoryTaskList swaps in this form's table on each search.
        If Welsalix3xDataSet.Tables.Contains("contacthistory") = False Then
            Welsalix3xDataSet.Tables.Add(serviceHistDT)
        End If

        chkDateStart.Checked = True
        chkDateEnd.Checked = True

        ' The string is parsed back into the picker, so the history range covers the whole of
        ' today, 00:00:00 to 23:59:59.
        dtpReceiptFrom.Value = Now.ToString("yyyy-MM-dd 00:00:00")
        dtpReceiptTo.Value = Now.ToString("yyyy-MM-dd 23:59:59")
        dtpReminderDateFr.Value = Now.ToString("yyyy-MM-dd 00:00:00")
        dtpReminderDateTo.Value = Now.ToString("yyyy-MM-dd 23:59:59")

        ' Date.MinValue has year 1, which fails the year > 2010 checks, so the first search never
        ' filters on reminder date whatever the reminder checkboxes show.
        populateGVHistoryTaskList(dtpReceiptFrom.Value, dtpReceiptTo.Value, Date.MinValue, Date.MinValue)

    End Sub

    Private Sub btnSearchCustomer_Click(sender As System.Object, e As System.EventArgs) Handles btnSearchCustomer.Click
        frmSearchCustomer3x.ShowDialog()
        txtCustomer.Text = frmSearchCustomer3x.customername
        Dim text As String = frmSearchCustomer3x.customeruuid
        txtCustomer.Tag = text
    End Sub

    ''' <summary>
    ''' Builds the WHERE clause from the panel and the arguments, fills serviceHistDT, and rebinds
    ''' the grid; callers pass the current control values, and each filter below is added only when
    ''' its condition holds.
    ''' </summary>
    Private Sub populateGVHistoryTaskList(Optional ByVal dateFrom As Date = Nothing, Optional ByVal dateTo As Date = Nothing,
                                          Optional reminderDateFr As Date = Nothing, Optional reminderDateTo As Date = Nothing,
                                          Optional ByVal Customer As String = "",
                                          Optional ByVal status As String = "",
                                          Optional ByVal serviceBy As String = "",
                                          Optional ByVal VhcRegNo As String = "",
                                          Optional ByVal VhcModel As String = "",
                                          Optional ByVal VhcColor As String = "")
        fillingServiceHistory = True
        ' Unbinding and clearing the columns first lets the grid create fresh columns from the new
        ' select list, whose order may have changed since the last search.
        gcServiceHistory.DataSource = Nothing
        gvServiceHistory.Columns.Clear()
        ' Replaces whatever table is registered under "contacthistory" with this form's
        ' serviceHistDT, so the DefaultView bound at the end is the table that Fill loads.
        If Welsalix3xDataSet.Tables.Contains("contacthistory") Then
            Welsalix3xDataSet.Tables.Remove("contacthistory")
            Welsalix3xDataSet.Tables.Add(serviceHistDT)
        End If
        Dim sql As String, sqlst As String = ""
        Dim sqlParams As New Dictionary(Of String, Object)
        If Not Customer = "" Then
            ' Callers pass txtCustomer.Text here, so a picked customer is matched both by name
            ' substring and by the uuid filter below.
            sqlst &= " and c.comname like '%' + @customer + '%' "
            sqlParams.Add("@customer", Customer)
        End If
        ' The Tag holds the uuid from the customer search dialog; Reset and Clear set it to "" so
        ' this filter drops out.
        If txtCustomer.Tag IsNot Nothing AndAlso txtCustomer.Tag <> "" Then
            sqlst &= " and c.customeruuid = @customeruuid "
            sqlParams.Add("@customeruuid", txtCustomer.Tag)
        End If
        ' Only one of the three history-date branches can apply: both boxes checked gives a closed
        ' range, only the start gives a lower bound, only the end an upper bound, and neither adds
        ' no date filter. Dates in year 2010 or earlier, such as Date.MinValue, are ignored.
        If chkDateStart.Checked And (chkDateEnd.Checked) _
            AndAlso Not dateFrom.ToString = "" And dateFrom.Year > "2010" _
            And Not dateTo.ToString = "" And dateTo.Year > "2010" Then
            ' For example, a from-date of today at 00:00:00 and a to-date of today at 23:59:59
            ' keep only histories dated today.
            sqlst = sqlst & " and (m.history_date >= '" & dateFrom.ToString("yyyy-MM-dd HH:mm:ss") &
            "' and m.history_date <= '" & dateTo.ToString("yyyy-MM-dd HH:mm:ss") & "') "
        End If

        If chkDateStart.Checked And Not chkDateEnd.Checked _
            AndAlso Not dateFrom.ToString = "" And dateFrom.Year > "2010" Then
            sqlst &= " and m.history_date >= '" & dateFrom.ToString("yyyy-MM-dd HH:mm:ss") & "' "
        End If

        If Not chkDateStart.Checked And chkDateEnd.Checked _
            AndAlso Not dateTo.ToString = "" And dateTo.Year > "2010" Then
            sqlst &= " and m.history_date <= '" & dateTo.ToString("yyyy-MM-dd HH:mm:ss") & "' "
        End If


        ' Reminder dates follow the same three-way rule as history dates, using chkReminderFr and
        ' chkReminderTo.
        If chkReminderFr.Checked And (chkReminderTo.Checked) _
            AndAlso Not reminderDateFr.ToString = "" And reminderDateFr.Year > "2010" _
            And Not reminderDateTo.ToString = "" And reminderDateTo.Year > "2010" Then
            sqlst = sqlst & " and (m.reminder_date >= '" & reminderDateFr.ToString("yyyy-MM-dd HH:mm:ss") &
            "' and m.reminder_date <= '" & reminderDateTo.ToString("yyyy-MM-dd HH:mm:ss") & "') "
        End If


        ' This single-bound branch reads the value straight from the picker; the argument is used
        ' only for the year check.
        If chkReminderFr.Checked And Not chkReminderTo.Checked _
            AndAlso Not reminderDateFr.ToString = "" And reminderDateFr.Year > "2010" Then
            sqlst &= " and (m.reminder_date >= '" & Me.dtpReminderDateFr.Value.ToString("yyyy-MM-dd HH:mm:ss") & "') "
        End If


        If Not chkReminderFr.Checked And chkReminderTo.Checked _
            AndAlso Not reminderDateTo.ToString = "" And reminderDateTo.Year > "2010" Then
            sqlst &= " and (m.reminder_date <= '" & Me.dtpReminderDateTo.Value.ToString("yyyy-MM-dd HH:mm:ss") & "') "
        End If

        ' Requires both visible text and a selected value, so text typed into the combo without
        ' picking an item adds no status filter.
        If Not cboStatus.Text = "" And cboStatus.SelectedValue <> "" Then
            sqlst &= " and m.statusuuid = @statusuuid "
            sqlParams.Add("@statusuuid", cboStatus.SelectedValue)
        End If

        ' The visible combo text decides whether the filter applies, while the value compared is
        ' the serviceBy argument; callers pass that same combo text.
        If Not cboServiceBy.Text = "" Then
            sqlst &= " and admin.usercode = @serviceby "
            sqlParams.Add("@serviceby", serviceBy)
        End If

        ' The vehicle filters are exact matches on the joined vehicle row, so a history with no
        ' linked vehicle drops out once any of them is set.
        If txtVhcRegNo.Text <> "" Then
            sqlst &= " and vehicle.regno = @regno "
            sqlParams.Add("@regno", VhcRegNo)
        End If

        If txtVhcColor.Text <> "" Then
            sqlst &= " and vehicle.color = @color "
            sqlParams.Add("@color", VhcColor)
        End If
        If txtVhcModel.Text <> "" Then
            sqlst &= " and vehicle.model = @model "
            sqlParams.Add("@model", VhcModel)
        End If

        sql = ""
        Dim listStr As String
        ' Reorders the saved sequence before building the select list from the field expressions,
        ' so the grid's columns arrive in the user's order.
        listCtrl_cls.reposition(dic_colSqc)
        listStr = listCtrl_cls.builtSelectStr(dic_colField, dic_colSqc)

        ' Every join is a LEFT JOIN, so histories without a service-by user, vehicle document or
        ' customer group still appear, with blanks for the missing parts. The result has one row
        ' per combination of matching joined rows, sorted newest history first. Rows whose offline
        ' flag is '3' are left out, and a null flag is kept.
        sql = "select " & listStr & " from contacthistory m left join customer c on c.customeruuid = m.customeruuid " _
            & "Left Join contacthistory_serviceby On m.histuuid " & db_collate & " = contacthistory_serviceby.histuuid left Join admin On contacthistory_serviceby.servicebyuuid = admin.adminuuid " & db_collate & " " _
            & "LEFT JOIN contacthistory_doc ON m.histuuid " & db_collate & " = contacthistory_doc.histuuid and contacthistory_doc.type=1 left join customer_group_matrix cgm on cgm.customeruuid = c.customeruuid and (cgm.offline is null or cgm.offline != '3') left join customer_group cg on cg.groupuuid = cgm.groupuuid " _
            & "LEFT JOIN vehicle ON contacthistory_doc.refuuid = vehicle.vhcuuid where m.companyid = @companyid " & sqlst &
            " and (m.offline != '3' or m.offline is null) order by m.history_date desc"
        ' The company filter is always present, so only this company's histories are listed.
        sqlParams.Add("@companyid", WELSALIX3x.companyid)
        Dim invoiAdp As SqlClient.SqlDataAdapter
        invoiAdp = getAdp(sql)
        For Each sqlParam As KeyValuePair(Of String, Object) In sqlParams
            invoiAdp.SelectCommand.Parameters.AddWithValue(sqlParam.Key, sqlParam.Value)
        Next
        ' Fill appends to existing rows, so the table is emptied first to avoid mixing in the
        ' previous search.
        serviceHistDT.Clear()
        invoiAdp.Fill(serviceHistDT)
        gcServiceHistory.DataSource = Welsalix3xDataSet.Tables("contacthistory").DefaultView
        gcServiceHistory.RefreshDataSource()
        gvServiceHistory.RefreshData()
        ' Shows the filter row; layoutHistoryTaskGV sets each visible column to filter by
        ' "contains".
        gvServiceHistory.OptionsView.ShowAutoFilterRow = True

        ' The layout runs after binding because it needs the grid columns that binding creates.
        layoutHistoryTaskGV()
        fillingServiceHistory = False
    End Sub

    ''' <summary>
    ''' Sets caption, width, visibility and filter mode for each bound column by name; the number
    ''' passed to checkWidth is the default width for that column, and visibility comes from the
    ''' saved sequence.
    ''' </summary>
    Private Sub layoutHistoryTaskGV()
        With gvServiceHistory

            ' histuuid and customeruuid are always hidden and kept out of the customization form;
            ' they remain in the rows because open, edit, delete, email, call and print read them.
            .Columns("histuuid").OptionsColumn.ShowInCustomizationForm = False
            .Columns("histuuid").Visible = False

            .Columns("no").Caption = "No."
            .Columns("no").Width = listCtrl_cls.checkWidth(dic_colWidth, "no", 50)
            .Columns("no").Visible = listCtrl_cls.checkShow(dic_colSqc, "no")
            .Columns("no").OptionsFilter.AutoFilterCondition = DevExpress.XtraGrid.Columns.AutoFilterCondition.Contains

            .Columns("reminder_date").Caption = "Reminder Date"
            .Columns("reminder_date").Width = listCtrl_cls.checkWidth(dic_colWidth, "reminder_date", 150)
            .Columns("reminder_date").Visible = listCtrl_cls.checkShow(dic_colSqc, "reminder_date")
            .Columns("reminder_date").OptionsFilter.AutoFilterCondition = DevExpress.XtraGrid.Columns.AutoFilterCondition.Contains

            .Columns("account_no").Caption = "Account No."
            .Columns("account_no").Width = listCtrl_cls.checkWidth(dic_colWidth, "account_no", 100)
            .Columns("account_no").Visible = listCtrl_cls.checkShow(dic_colSqc, "account_no")
            .Columns("account_no").OptionsFilter.AutoFilterCondition = DevExpress.XtraGrid.Columns.AutoFilterCondition.Contains

            .Columns("comname").Caption = "Customer"
            .Columns("comname").Width = listCtrl_cls.checkWidth(dic_colWidth, "comname", 100)
            .Columns("comname").Visible = listCtrl_cls.checkShow(dic_colSqc, "comname")
            .Columns("comname").OptionsFilter.AutoFilterCondition = DevExpress.XtraGrid.Columns.AutoFilterCondition.Contains

            .Columns("mobileno").Caption = "Mobile"
            .Columns("mobileno").Width = listCtrl_cls.checkWidth(dic_colWidth, "mobileno", 100)
            .Columns("mobileno").Visible = listCtrl_cls.checkShow(dic_colSqc, "mobileno")
            .Columns("mobileno").OptionsFilter.AutoFilterCondition = DevExpress.XtraGrid.Columns.AutoFilterCondition.Contains

            .Columns("groupname").Caption = "Contact Group"
            .Columns("groupname").Width = listCtrl_cls.checkWidth(dic_colWidth, "groupname", 130)
            .Columns("groupname").Visible = listCtrl_cls.checkShow(dic_colSqc, "groupname")
            .Columns("groupname").OptionsFilter.AutoFilterCondition = DevExpress.XtraGrid.Columns.AutoFilterCondition.Contains

            .Columns("customeruuid").OptionsColumn.ShowInCustomizationForm = False
            .Columns("customeruuid").Visible = False


            .Columns("serviceby").Caption = "Service By"
            .Columns("serviceby").Width = listCtrl_cls.checkWidth(dic_colWidth, "serviceby", 100)
            .Columns("serviceby").Visible = listCtrl_cls.checkShow(dic_colSqc, "serviceby")
            .Columns("serviceby").OptionsFilter.AutoFilterCondition = DevExpress.XtraGrid.Columns.AutoFilterCondition.Contains

            .Columns("history_date").Caption = "History date"
            .Columns("history_date").Width = listCtrl_cls.checkWidth(dic_colWidth, "history_date", 120)
            ' Shows the full date and time rather than the grid's default date format.
            .Columns("history_date").DisplayFormat.FormatType = FormatType.DateTime
            .Columns("history_date").DisplayFormat.FormatString = "yyyy-MM-dd HH:mm:ss"
            .Columns("history_date").Visible = listCtrl_cls.checkShow(dic_colSqc, "history_date")
            .Columns("history_date").OptionsFilter.AutoFilterCondition = DevExpress.XtraGrid.Columns.AutoFilterCondition.Contains

            .Columns("description").Caption = "Description"
            .Columns("description").Width = listCtrl_cls.checkWidth(dic_colWidth, "description", 200)
            .Columns("description").Visible = listCtrl_cls.checkShow(dic_colSqc, "description")
            .Columns("description").OptionsFilter.AutoFilterCondition = DevExpress.XtraGrid.Columns.AutoFilterCondition.Contains

            .Columns("regno").Caption = "Vehicle"
            .Columns("regno").Width = listCtrl_cls.checkWidth(dic_colWidth, "regno", 80)
            .Columns("regno").Visible = listCtrl_cls.checkShow(dic_colSqc, "regno")
            .Columns("regno").OptionsFilter.AutoFilterCondition = DevExpress.XtraGrid.Columns.AutoFilterCondition.Contains

            .Columns("outstanding_amt").Caption = "Outstanding"
            .Columns("outstanding_amt").Width = listCtrl_cls.checkWidth(dic_colWidth, "outstanding_amt", 80)
            .Columns("outstanding_amt").Visible = listCtrl_cls.checkShow(dic_colSqc, "outstanding_amt")
            .Columns("outstanding_amt").OptionsFilter.AutoFilterCondition = DevExpress.XtraGrid.Columns.AutoFilterCondition.Contains

            .Columns("update_date").Caption = "Update date"
            .Columns("update_date").Width = listCtrl_cls.checkWidth(dic_colWidth, "update_date", 120)
            .Columns("update_date").Visible = listCtrl_cls.checkShow(dic_colSqc, "update_date")
            .Columns("update_date").DisplayFormat.FormatType = FormatType.DateTime
            .Columns("update_date").DisplayFormat.FormatString = "yyyy-MM-dd HH:mm:ss"
            .Columns("update_date").OptionsFilter.AutoFilterCondition = DevExpress.XtraGrid.Columns.AutoFilterCondition.Contains
        End With
    End Sub

    ''' <summary>
    ''' Copies the chosen customer's name and uuid into the task-list dialog, then refreshes with
    ''' the current filters after it closes.
    ''' </summary>
    Private Sub tsTaskList_Click(sender As System.Object, e As System.EventArgs) Handles tsTaskList.Click
        frmServiceHistTask.txtCustomer.Text = txtCustomer.Text
        frmServiceHistTask.txtCustomer.Tag = txtCustomer.Tag
        frmServiceHistTask.ShowDialog()
        populateGVHistoryTaskList(dtpReceiptFrom.Value, dtpReceiptTo.Value, dtpReminderDateFr.Value, dtpReminderDateTo.Value, txtCustomer.Text, cboStatus.Text,
                                  cboServiceBy.Text, txtVhcRegNo.Text, txtVhcModel.Text, txtVhcColor.Text)
    End Sub

    Private Sub tsBtnNewServiceRecord_Click(sender As System.Object, e As System.EventArgs) Handles tsBtnNewServiceRecord.Click
        ' expired is checked before any dialog that creates or sends anything; only a message is
        ' shown.
        If expired Then
            MsgBox("Your online account may be expired")
            Return
        End If

        ' An empty history uuid makes the shared edit form start a new record, preset to the
        ' customer picked in the panel.
        frmServiceHistNew.selectedCustomeruuid = txtCustomer.Tag
        frmServiceHistNew.selectedContactHistoryuuid = ""

        frmServiceHistNew.ShowDialog()
        populateGVHistoryTaskList(dtpReceiptFrom.Value, dtpReceiptTo.Value, dtpReminderDateFr.Value, dtpReminderDateTo.Value, txtCustomer.Text, cboStatus.Text, cboServiceBy.Text, txtVhcRegNo.Text, txtVhcModel.Text, txtVhcColor.Text)

    End Sub

    Private Sub tsBtnServiceStatus_Click(sender As System.Object, e As System.EventArgs) Handles tsBtnServiceStatus.Click
        frmServiceStatus.ShowDialog()
    End Sub

    Private Sub btnSearch_Click(sender As System.Object, e As System.EventArgs) Handles btnSearch.Click
        populateGVHistoryTaskList(dtpReceiptFrom.Value, dtpReceiptTo.Value, dtpReminderDateFr.Value, dtpReminderDateTo.Value, txtCustomer.Text, cboStatus.Text,
                                  cboServiceBy.Text, txtVhcRegNo.Text, txtVhcModel.Text, txtVhcColor.Text)
    End Sub


    Private Sub btnOpen_Click(sender As System.Object, e As System.EventArgs) Handles btnOpen.Click
        ' Only the first selected row is opened, even when several are selected.
        If gvServiceHistory.SelectedRowsCount > 0 Then
            frmServiceHistNew.selectedContactHistoryuuid = gvServiceHistory.GetDataRow(gvServiceHistory.GetSelectedRows()(0))("histuuid").ToString
            selectedhistoryuuid = gvServiceHistory.GetDataRow(gvServiceHistory.GetSelectedRows()(0))("histuuid").ToString
            frmServiceHistNew.ShowDialog()
            populateGVHistoryTaskList(dtpReceiptFrom.Value, dtpReceiptTo.Value, dtpReminderDateFr.Value, dtpReminderDateTo.Value, txtCustomer.Text, cboStatus.Text, cboServiceBy.Text, txtVhcRegNo.Text, txtVhcModel.Text, txtVhcColor.Text)
        End If
    End Sub

    Private Sub btnReset_Click(sender As System.Object, e As System.EventArgs) Handles btnReset.Click
        clearAll()
    End Sub

    ''' <summary>
    ''' Restores the default search: any customer, status, user or vehicle; history dates limited to
    ''' today; no reminder filter. It then runs the search.
    ''' </summary>
    Private Sub clearAll()
        txtCustomer.Text = ""
        txtCustomer.Tag = ""
        cboStatus.Text = ""
        cboServiceBy.Text = ""

        txtVhcColor.Text = ""
        txtVhcModel.Text = ""
        txtVhcRegNo.Text = ""

        chkDateStart.Checked = True
        chkDateEnd.Checked = True
        chkReminderFr.Checked = False
        chkReminderTo.Checked = False

        dtpReceiptFrom.Value = Date.Now.ToString("yyyy-MM-dd 00:00:00")
        dtpReceiptTo.Value = Date.Now.ToString("yyyy-MM-dd 23:59:59")
        ' Reminder pickers get the current time rather than a day boundary; with their checkboxes
        ' cleared they do not affect the search.
        dtpReminderDateFr.Value = Date.Now
        dtpReminderDateTo.Value = Date.Now
        populateGVHistoryTaskList(dtpReceiptFrom.Value, dtpReceiptTo.Value, dtpReminderDateFr.Value, dtpReminderDateTo.Value, txtCustomer.Text, cboStatus.Text,
                                  cboServiceBy.Text, txtVhcRegNo.Text, txtVhcModel.Text, txtVhcColor.Text)
    End Sub

    Private Sub tsBtnEditTask_Click(sender As System.Object, e As System.EventArgs) Handles tsBtnEditTask.Click
        editTask()
    End Sub

    ''' <summary>
    ''' Clears only the customer pick and does not rerun the search.
    ''' </summary>
    Private Sub btnClear_Click(sender As System.Object, e As System.EventArgs) Handles btnClear.Click
        txtCustomer.Text = ""
        txtCustomer.Tag = ""
    End Sub

    ''' <summary>
    ''' Builds one HTML email body with a line per selected history and opens the email widget with
    ''' it; nothing is sent from here.
    ''' </summary>
    Private Sub tsBtnEmail_Click(sender As System.Object, e As System.EventArgs) Handles tsBtnEmail.Click
        If expired Then
            MsgBox("Your online account may be expired")
            Return
        End If

        Dim strReminderEmail As String, htmlReminderEmail As String = ""
        With New clsContactHist
            For i As Integer = 0 To gvServiceHistory.SelectedRowsCount - 1
                Dim histuuid As String = gvServiceHistory.GetDataRow(gvServiceHistory.GetSelectedRows()(i))("histuuid").ToString
                Dim oRow As New clsContactHist.contacthistory
                ' Each row is reloaded by histuuid, so the description and date come from the
                ' record as stored rather than from the grid cells.
                oRow = .getContactHistory(histuuid)
                Dim customeruuid As String = oRow.customeruuid
                ' The contact is looked up by the history's customer uuid; str_dll.concat then
                ' adds the labelled address, email, phone and company parts to the line.
                Dim contactinfo As ixlavel.Contacts.struct_contact = contact_dll.selectContact(customeruuid, True)
                Dim strcontactinfo As String

                strcontactinfo = "Name: " & contactinfo.name
                str_dll.concat(strcontactinfo, ", Addr: ", contactinfo.address, True)
                str_dll.concat(strcontactinfo, ", Email: ", contactinfo.email, True)
                str_dll.concat(strcontactinfo, ", ph: ", contactinfo.phone1, True)
                str_dll.concat(strcontactinfo, ", ", contactinfo.phone2, True)
                str_dll.concat(strcontactinfo, ", ", contactinfo.phone3, True)
                str_dll.concat(strcontactinfo, ", ", contactinfo.jobCompany, True)
                Dim reminderDescription As String = oRow.description & ", Date : " & oRow.history_date.ToString("yyyy-MM-dd")
                ' The first entry has no prefix and each later one is preceded by <br/>, so the
                ' lines render as separate rows with no leading break.
                If htmlReminderEmail = "" Then
                    htmlReminderEmail = strcontactinfo & ", Service description : " & reminderDescription
                Else
                    htmlReminderEmail &= "<br/>" & strcontactinfo & ", Service description : " & reminderDescription
                End If
            Next
        End With

        ' The body is marked contentEditable so the text can be edited in the widget's HTML editor
        ' before sending.
        strReminderEmail = "<HTML><BODY contentEditable='true'>" & htmlReminderEmail & "</BODY></HTML>"

        ' reset_text is held False only while this dialog is open and set back to True afterwards.
        frmiSMSEmail_widget.reset_text = False
        frmiSMSEmail_widget.HtmlEditor1.HTMLText = strReminderEmail
        frmiSMSEmail_widget.txtSubject.Text = "Service History"
        frmiSMSEmail_widget.ShowDialog()
        frmiSMSEmail_widget.reset_text = True
    End Sub

    Private Sub ServiceTasksToolStripMenuItem_Click(sender As System.Object, e As System.EventArgs) Handles ServiceTasksToolStripMenuItem.Click
        ' The range runs from the first of this month to the first of next month; taking both year
        ' and month from Now.AddMonths(1) makes a December run end on 1 January of the next year.
        frmReportOption.loadReport(frmReportOption.reportName.serviceTaskList, True,
                                 New Date(Now.Year, Now.Month, 1),
                                 New Date(Now.AddMonths(1).Year, Now.AddMonths(1).Month, 1), "")
        frmReportOption.ShowDialog()
    End Sub

    Private Sub DailySummaryByStatusToolStripMenuItem_Click(sender As System.Object, e As System.EventArgs) Handles DailySummaryByStatusToolStripMenuItem.Click
        frmReportOption.loadReport(frmReportOption.reportName.dailyServiceTaskListByStatus, True,
                                 New Date(Now.Year, Now.Month, 1),
                                 New Date(Now.AddMonths(1).Year, Now.AddMonths(1).Month, 1), "")
        frmReportOption.ShowDialog()
    End Sub

    Private Sub MonthlySummaryByStatusToolStripMenuItem_Click(sender As System.Object, e As System.EventArgs) Handles MonthlySummaryByStatusToolStripMenuItem.Click
        frmReportOption.loadReport(frmReportOption.reportName.monthlyServiceTaskListByStatus, True,
                                  New Date(Now.Year, Now.Month, 1),
                                  New Date(Now.AddMonths(1).Year, Now.AddMonths(1).Month, 1), "")
        frmReportOption.ShowDialog()
    End Sub

    ''' <summary>
    ''' A user column drag saves positions and widths under the "service history" key; drags caused
    ''' by a rebuild are skipped through fillingServiceHistory.
    ''' </summary>
    Private Sub gvServiceHistory_ColumnPositionChanged(sender As Object, e As System.EventArgs) Handles gvServiceHistory.ColumnPositionChanged
        If fillingServiceHistory Then Return
        listCtrl_cls.savePosition("service history", defaultfield, dic_colSqc, dic_colWidth, dic_colField, gvServiceHistory)
    End Sub

    ''' <summary>
    ''' Opens a non-modal contact editor for the first selected row's customer.
    ''' </summary>
    Private Sub gvServiceHistory_DoubleClick(sender As System.Object, e As System.EventArgs) Handles gvServiceHistory.DoubleClick
        With New frmContactEdit
            Dim customeruuid As String = gvServiceHistory.GetDataRow(gvServiceHistory.GetSelectedRows()(0))("customeruuid").ToString
            .customeruuid = customeruuid
            .clearTextBox()
            .Show()
        End With
    End Sub
    ''' <summary>
    ''' Same flow as the Open button, plus the expiry check; any exception from the dialog or the
    ''' refresh is caught, so the grid may stay as it was.
    ''' </summary>
    Private Sub editTask()
        If gvServiceHistory.SelectedRowsCount > 0 Then
            If expired Then
                MsgBox("Your online account may be expired")
                Return
            End If
            Try
                frmServiceHistNew.selectedContactHistoryuuid = gvServiceHistory.GetDataRow(gvServiceHistory.GetSelectedRows()(0))("histuuid").ToString
                selectedhistoryuuid = gvServiceHistory.GetDataRow(gvServiceHistory.GetSelectedRows()(0))("histuuid").ToString
                frmServiceHistNew.ShowDialog()
                populateGVHistoryTaskList(dtpReceiptFrom.Value, dtpReceiptTo.Value, dtpReminderDateFr.Value, dtpReminderDateTo.Value, txtCustomer.Text, cboStatus.Text,
                                          cboServiceBy.Text, txtVhcRegNo.Text, txtVhcModel.Text, txtVhcColor.Text)
            Catch ex As Exception

            End Try
        End If

    End Sub

    Private Sub tsClient_Click(sender As System.Object, e As System.EventArgs) Handles tsClient.Click
        frmServiceHistClient.ShowDialog()
    End Sub

    Private Sub tsCollector_Click(sender As System.Object, e As System.EventArgs) Handles tsCollector.Click
        frmServiceHistCollector.ShowDialog()
    End Sub

    Private Sub ExportTaskListToolStripMenuItem_Click(sender As System.Object, e As System.EventArgs) Handles ExportTaskListToolStripMenuItem.Click
        Dim cls As New clsReportPrinter3x(WELSALIXAdmin3x.varReportPrinterSetting)
        Dim reportbodydata As String = reportprinter_dll.prepareServiceTask(chkDateStart.Checked, dtpReceiptFrom.Value, chkDateEnd.Checked, dtpReceiptTo.Value, chkReminderFr.Checked, dtpReminderDateFr.Value, chkReminderTo.Checked, dtpReminderDateTo.Value, txtCustomer.Text, cboStatus.Text, cboServiceBy.Text, txtVhcRegNo.Text, txtVhcModel.Text, txtVhcColor.Text)
        cls.g_dataToPrint = reportbodydata

        frmReportPreview.printerSetting = WELSALIXAdmin3x.varReceiptPrinterSetting
        frmReportPreview.g_dataToPrint = cls.g_dataToPrint
        frmReportPreview.prtPreview.Document = cls.printDoc
        cls.print_preview()
        frmReportPreview.ShowDialog()
    End Sub

    ''' <summary>
    ''' Builds a dial list of the distinct customers behind the selected rows and hands it to
    ''' PhoneForm.
    ''' </summary>
    Private Sub btnAvoipCall_Click(sender As System.Object, e As System.EventArgs) Handles btnAvoipCall.Click
        If expired Then
            MsgBox("Your online account may be expired")
            Return
        End If

        ' The notice is shown until the user ticks the box; that choice is saved to the admin
        ' settings at once.
        If WELSALIXAdmin3x.varNeverShowMsgSymbolsAndSpacesRemove = False Then
            Dim tmb As New frmTopMsgBox
            tmb.Label1.Text = "Any symbols and spaces in mobile numbers will be removed."
            tmb.Label1.Visible = True
            tmb.Timer_autooff.Interval = 1500
            tmb.Timer_autooff.Enabled = False
            tmb.Button1.Visible = True
            tmb.Button1.Text = "Ok"
            tmb.chkBox1.Visible = True
            tmb.chkBox1.Text = "Do not show this message again"
            tmb.ShowDialog()
            If tmb.chkBox1.Checked = True Then
                WELSALIXAdmin3x.varNeverShowMsgSymbolsAndSpacesRemove = True
                WELSALIXAdmin3x.saveSetting_Adhoc(sqlServerloc, sqlceloc, WELSALIX3x.currentAdminUUID, False)
            End If
        End If
        ' One connection is opened for the whole routine and reused for the delete and for every
        ' customer lookup.
        Dim cmd As SqlClient.SqlCommand = getCmd()
        cmd.Connection.Open()
        Dim sql As String = ""
        ' This terminal's rows in crm_call_temp2 are deleted first, even when no grid row is
        ' selected.
        sql = "delete from crm_call_temp2 where terminal = @terminal;"
        cmd.CommandText = sql
        cmd.Parameters.Clear()
        cmd.Parameters.AddWithValue("@terminal", WELSALIXAdmin3x.varTerminalName)
        cmd.ExecuteNonQuery()
        Dim strphones As String = ""
        Dim dictCustomer As New Dictionary(Of String, String)
        If gvServiceHistory.SelectedRowsCount > 0 Then
            For i As Integer = 0 To gvServiceHistory.SelectedRowsCount - 1
                Dim customeruuid As String = gvServiceHistory.GetDataRow(gvServiceHistory.GetSelectedRows()(i))("customeruuid")
                ' Several histories can share a customer; the dictionary makes each customer
                ' appear in the dial list only once.
                If dictCustomer.ContainsKey(customeruuid) = False Then
                    dictCustomer.Add(customeruuid, "1")
                    sql = "Select COALESCE(comname, '') as comname, COALESCE(office_no,'') as mobile_no, COALESCE(sex, '') as gender From customer where companyid=@companyid and customeruuid=@customeruuid"
                    cmd.CommandText = sql
                    cmd.Parameters.Clear()
                    cmd.Parameters.AddWithValue("@companyid", WELSALIX3x.companyid)
                    cmd.Parameters.AddWithValue("@customeruuid", customeruuid)
                    Dim sdr As SqlClient.SqlDataReader
                    sdr = cmd.ExecuteReader
                    sdr.Read()
                    ' Length is tested before stripping, so separators count toward the
                    ' 9-character minimum; for example "012-345 678" passes with 11 characters and
                    ' is dialled as "012345678".
                    If sdr("mobile_no").ToString.Length >= 9 Then
                        Dim mobile_no As String
                        mobile_no = System.Text.RegularExpressions.Regex.Replace(sdr("mobile_no").ToString, "[^0-9]", "")
                        ' Each entry is uuid~~name~~digits~~gender~~, and entries are joined with
                        ' ";;", with no separator before the first.
                        If strphones = "" Then
                            strphones = customeruuid & "~~" & sdr("comname").ToString & "~~" & mobile_no & "~~" & sdr("gender").ToString & "~~"
                        Else
                            strphones = strphones & ";;" & customeruuid & "~~" & sdr("comname").ToString & "~~" & mobile_no & "~~" & sdr("gender").ToString & "~~"
                        End If
                    End If
                    ' The reader must be closed before the command runs its next query on the same
                    ' connection.
                    sdr.Close()
                End If

            Next
        End If
        cmd.Connection.Close()

        PhoneForm.Show()
        PhoneForm.Activate()
        PhoneForm.populateDialList(strphones)
    End Sub

    ''' <summary>
    ''' Fills the empty "no" column with a 1-based position: row handle 0 shows 1 and handle 4 shows
    ''' 5. Negative handles, such as the auto-filter row, are left alone.
    ''' </summary>
    Private Sub gvServiceHistory_CustomDrawCell(sender As Object, e As DevExpress.XtraGrid.Views.Base.RowCellCustomDrawEventArgs) Handles gvServiceHistory.CustomDrawCell
        If (e.RowHandle >= 0) AndAlso (e.Column.FieldName = "no") Then
            e.DisplayText = (e.RowHandle + 1).ToString
        End If
    End Sub

    ''' <summary>
    ''' Deletes the selected histories one by one after confirmation, counts successes and failures,
    ''' and then reruns the search.
    ''' </summary>
    Private Sub tsBtnDelete_Click(sender As Object, e As EventArgs) Handles tsBtnDelete.Click
        If gvServiceHistory.SelectedRowsCount > 0 Then
            Dim tmb As New frmTopMsgBox
            tmb.Label1.Text = "Confirm delete selected task(s)?"
            tmb.Label1.Visible = True
            tmb.Button1.Visible = True
            tmb.Button1.Text = "No"
            tmb.Button2.Visible = True
            tmb.Button2.Text = "Yes"
            tmb.Button2.Select()
            tmb.ShowDialog()

            ' clicked = 2 means Button2, the "Yes" button, which is preselected so Enter confirms.
            If tmb.clicked = 2 Then
                Dim objLoading As New clsLoading
                objLoading.Showloading()
                Dim total As Integer = gvServiceHistory.SelectedRowsCount
                Dim successNo As Integer = 0
                Dim failNo As Integer = 0
                For i As Integer = 0 To gvServiceHistory.SelectedRowsCount - 1
                    objLoading.display = "Deleting task " & i + 1 & " of " & total
                    ' Progress is the share of rows handled, cut to a whole number: with 3 rows it
                    ' reads 33, 66, then 100.
                    objLoading.ValueProgBetween1to100 = Int(((i + 1) * 100) / total)
                    Dim cls As New clsContactHist
                    ' A non-zero result from delete_contacthistory counts as deleted and zero as
                    ' failed; failures do not stop the loop.
                    If Not cls.delete_contacthistory(gvServiceHistory.GetDataRow(gvServiceHistory.GetSelectedRows()(i))("histuuid").ToString) = 0 Then
                        successNo = successNo + 1
                    Else
                        failNo = failNo + 1
                    End If
                Next
                objLoading.running = False
                ixlavel.WelsalixOnline.clsTopMostMessageBox.Show("", successNo.ToString & " task(s) deleted successfully. " & failNo & " failed.", MessageBoxButtons.OK, MessageBoxIcon.Information)
                ' Reruns the search with the current panel values so deleted rows disappear.
                btnSearch.PerformClick()
            End If


        End If
    End Sub

    ''' <summary>
    ''' Width changes are saved the same way as column drags and are skipped during a rebuild.
    ''' </summary>
    Private Sub gvServiceHistory_ColumnWidthChanged(sender As Object, e As DevExpress.XtraGrid.Views.Base.ColumnEventArgs) Handles gvServiceHistory.ColumnWidthChanged
        If fillingServiceHistory Then Return
        listCtrl_cls.savePosition("service history", defaultfield, dic_colSqc, dic_colWidth, dic_colField, gvServiceHistory)
    End Sub

    ''' <summary>
    ''' Prints an A4 service record for the first selected row only.
    ''' </summary>
    Private Sub tsBtnPrintServiceRecord_Click(sender As Object, e As EventArgs) Handles tsBtnPrintServiceRecord.Click
        If gvServiceHistory.SelectedRowsCount > 0 Then
            Dim cls As New clsReportPrinter3x(WELSALIXAdmin3x.varReceiptPrinterA4Setting)
            Dim reportbodydata As String = ""
            reportbodydata = reportprinter_dll.prepareServiceRecordA4layout1(ixlavel.clsReportPrinter.rptType_selection.serviceRecord, gvServiceHistory.GetDataRow(gvServiceHistory.GetSelectedRows()(0))("histuuid").ToString)
            cls.g_dataToPrint = reportbodydata

            frmReportPreview.g_dataToPrint = cls.g_dataToPrint
            frmReportPreview.prtPreview.Document = cls.printDoc
            cls.print_preview()
            frmReportPreview.ShowDialog()
        End If
    End Sub
End Class
