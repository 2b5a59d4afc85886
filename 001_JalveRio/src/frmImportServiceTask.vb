' Imports service-task rows from a delimited text file into customer and contact-history records.
' A sample file can be written using the chosen delimiter. Picking a file rebuilds the grid with
' fixed columns and loads each data line into it as a row. Save asks for confirmation, shows a
' backup dialog and a wait form, then starts write_admin on a background thread, which passes each
' grid row to processContact. processContact inserts or updates the customer, links it to a
' contact group and writes a contact-history entry under one task shared by the whole run, and a
' timer closes the wait form once importingTask drops back to False.
Imports Microsoft.VisualBasic.FileIO
Imports System.IO
Public Class frmImportServiceTask

    Public Enum importType
        importServiceTask = 0

    End Enum
    Public im_type As importType = importType.importServiceTask
    Dim contact3x_cls As clsContact3x
    Dim ld As clsLoading = New clsLoading
    ''' <summary>
    ''' Builds a header line plus one example row, then swaps the commas for the delimiter picked by
    ''' the radio buttons. For example, with the pipe option "Account No.,Name" becomes "Account
    ''' No.|Name".
    ''' </summary>
    Private Sub downloadContactList_csv()
        Dim g As String = ""
        ' Kept identical to the column list in btnSelectFile_Click so a downloaded sample lines up
        ' with the grid. processContact reads cells by these same names, so a rename has to be
        ' made in every place that uses them.
        g = "Account No.,Name,Task Status,Collector,NRIC,Outstanding Amount,Last Pay Amount,Last Pay Date," & _
            "Balance,PTP Amount,Promise To Pay Date,CP Amount,CP Date,Client Ref.," & _
            "Aging,Service No.,Description,Card No.,X30 Days,X60 Days,X90 Days," & _
            "Current,Due,Mobile,Phone,Home,Fax,Case,Client,Principle Amount,Contact Group"
        g &= vbCrLf & _
        "1234567890,Name,Pending,New Collector,050801-12-1234,0,0,1/8/2005,0,0,1/8/2005,0,1/8/2005,Client Ref.," & _
        "90,New Service No,Description,987654321,30,60,90,10,180,mobileno,phone,home_no,fax,New Case,New Client,0,Group 1"
        If rdoComma.Checked = True Then
            g = g.Replace(",", ",")
        ElseIf rdoPaip.Checked = True Then
            g = g.Replace(",", "|")
        ElseIf rdoSemiColon.Checked = True Then
            g = g.Replace(",", ";")

        End If


        saveCSV("sample_servicetask.csv", g)
    End Sub
    Private Sub saveCSV(ByVal filename As String, data As String)
        Try
            Dim tw As StreamWriter
            Dim location As String = SettingLoc & filename

            ' Passing False overwrites an existing file of the same name instead of appending.
            ' SettingLoc and filename are joined with no separator added, so SettingLoc must
            ' already end with one for the file to land inside that folder.
            tw = New StreamWriter(location, False)
            tw.WriteLine(data)
            tw.Close()
            ' Opens the written file with the program the system associates with .csv. Any failure
            ' in writing or opening is caught below and discarded, so the user sees no message.
            Process.Start(location)

        Catch ex As Exception

        End Try

    End Sub
    Private Sub btnDownloadCSV_Click(sender As Object, e As EventArgs) Handles btnDownloadCSV.Click
        downloadContactList_csv()
    End Sub

    ''' <summary>
    ''' Loads the chosen file into the grid. The grid is cleared and given fixed columns, then each
    ''' parsed line becomes a row. The columns come from the hard-coded header list, not from the
    ''' file, so file fields are matched to columns by position only.
    ''' </summary>
    Private Sub btnSelectFile_Click(sender As Object, e As EventArgs) Handles btnSelectFile.Click
        Dim csv As String
        Dim fields() As String
        Dim i As Integer
        Dim delim As String

        Dim removequoteschar() As Char

        Dim starti As Integer = 1

        Dim data_array() As Object
        Dim field As String()
        Dim j As Integer

        OpenFileDlg.ShowDialog()

        Try
            ' An empty FileName ends the handler before the grid is touched.
            If OpenFileDlg.FileName <> "" Then
                txtSysFolder.Text = OpenFileDlg.FileName
            Else
                Exit Sub

            End If
            ' Comma stays the delimiter when no radio button is checked.
            delim = ","
            If rdoComma.Checked = True Then
                delim = ","
            ElseIf rdoPaip.Checked = True Then
                delim = "|"
            ElseIf rdoSemiColon.Checked = True Then
                delim = ";"
            Else

            End If
            starti = 1

            csv = "Account No.,Name,Task Status,Collector,NRIC,Outstanding Amount,Last Pay Amount,Last Pay Date," & _
                 "Balance,PTP Amount,Promise To Pay Date,CP Amount,CP Date,Client Ref.," & _
                 "Aging,Service No.,Description,Card No.,X30 Days,X60 Days,X90 Days," & _
                 "Current,Due,Mobile,Phone,Home,Fax,Case,Client,Principle Amount,Contact Group"

            ' This split always uses a comma, whatever delimiter the file uses. Each name serves
            ' as both the column name and the header text, which is how processContact later finds
            ' cells by name.
            fields = csv.Split(New Char() {","c})
            Me.dgwImportContact.Rows.Clear()
            Me.dgwImportContact.Columns.Clear()
            For i = 0 To fields.GetUpperBound(0)
                Me.dgwImportContact.Columns.Add(fields(i), fields(i))
            Next

            removequoteschar = {""""c}

            ' TextFieldParser splits each line on the chosen delimiter. By default it treats
            ' quoted fields as whole values, so a quoted value containing the delimiter stays in
            ' one field.
            Using csvReader As New Microsoft.VisualBasic.FileIO.TextFieldParser(OpenFileDlg.FileName)

                csvReader.TextFieldType = FileIO.FieldType.Delimited
                csvReader.SetDelimiters(delim)

                While csvReader.EndOfData = False
                    ' A line the parser reports as malformed is skipped by the inner catch, and
                    ' reading continues. Any other exception leaves the loop through the outer
                    ' catch, which keeps the rows already added.
                    Try


                        ' ReDim with fields.Count gives an upper bound of 31, so the array holds
                        ' 32 slots for the 31 columns. It is re-created for each line so no value
                        ' from a previous line carries over.
                        ReDim data_array(fields.Count)
                        'Process each field being read.
                        field = csvReader.ReadFields
                        ' A line whose first two fields are the header names is skipped, so files
                        ' with or without a header row both load.
                        If field(0) = "Account No." And field(1) = "Name" Then

                        Else
                            ' Short lines are padded. A line with 5 fields fills slots 0 to 4 and
                            ' sets slots 5 to 31 to an empty string, and any field past slot 31 is
                            ' dropped.
                            For j = 0 To data_array.Count - 1
                                If j <= field.Count - 1 Then
                                    data_array(j) = field(j)

                                Else
                                    data_array(j) = ""
                                End If
                            Next
                            Me.dgwImportContact.Rows.Add(data_array)

                        End If

                    Catch ex As FileIO.MalformedLineException
                    End Try
                End While
            End Using




        Catch ex As Exception

        End Try

    End Sub
    ''' <summary>
    ''' Shared between the UI thread and the import thread. uniqueText holds the match key chosen in
    ''' cboUnique, taskuuid holds the task created for the first imported row and reused for the
    ''' rest, and importingTask tells Timer1 whether the import is still running.
    ''' </summary>
    Dim uniqueText As String = ""
    Dim taskuuid As String = ""
    Dim importingTask As Boolean = False
    Private Sub btnSave_Click(sender As Object, e As EventArgs) Handles btnSave.Click
        If Me.dgwImportContact.RowCount > 0 Then
            Dim mu As MsgBoxResult
            mu = MsgBox("Please confirm if you want to do the data import now, system will backup your data, please restore from backup should any problems occur.", MsgBoxStyle.YesNo)
            If mu = MsgBoxResult.Yes Then
                ' The backup dialog is shown modally, so the import does not start until it
                ' closes.
                Call frmBackingUp.ShowDialog()

                DevExpress.XtraSplashScreen.SplashScreenManager.ShowForm(Me, GetType(WaitForm), True, True)
                ' The flag is set before the timer and the thread start. If it were still False at
                ' the first tick, Timer1_Tick would close the wait form at once.
                importingTask = True
                Timer1.Enabled = True
                Timer1.Start()
                ' The combo text is copied here so the worker reads a plain string instead of the
                ' control. taskuuid is cleared so each run creates its own task.
                uniqueText = cboUnique.Text
                taskuuid = ""
                Dim th As Threading.Thread
                ' The import runs on its own thread, which leaves the UI thread free to tick
                ' Timer1.
                th = New Threading.Thread(AddressOf write_admin)
                th.Start()
            End If

        End If

    End Sub

    ''' <summary>
    ''' Fills cboUnique with the exact strings processContact compares against. With the empty entry
    ''' no match is attempted, and every row inserts a new customer.
    ''' </summary>
    Private Sub frmImportItem_Load(sender As Object, e As EventArgs) Handles Me.Load
        Me.TopMost = WELSALIXAdmin3x.varTopMost
        Me.Text = Me.Text & setVersionName(Me.Text)
        cboUnique.Items.Clear()
        cboUnique.Items.Add("")
        cboUnique.Items.Add("mobile no")
        cboUnique.Items.Add("Name")
        cboUnique.Items.Add("IC")

        btnDownloadCSV.Text = "Download Contact CSV sample"

        chkSkipifExists.Enabled = True
        chkOverwriteifExists.Enabled = True
        chkUpdateFieldsOnly.Enabled = True
        chkAddifNotExists.Enabled = True

        Me.dgwImportContact.Rows.Clear()
        Me.dgwImportContact.Columns.Clear()
    End Sub

    ''' <summary>
    ''' Returns a membership category with the given name and status. All discount and prepaid-limit
    ''' numbers are 0, the text fields are empty, and the per-transaction prepaid limit type is
    ''' "Amount".
    ''' </summary>
    Private Function populateCategoryStruct(ByVal categoryname As String, ByVal status As String) As clsMembership.membership_category
        Dim category_obj As clsMembership.membership_category = New clsMembership.membership_category

        category_obj.category_desc = categoryname
        category_obj.category_details = ""
        category_obj.enable_member_discount = 0
        category_obj.member_discount_amount = 0
        category_obj.member_discount_type = ""
        category_obj.member_minimun_purchase = 0
        category_obj.member_today_sales_sum = 0
        category_obj.member_sales_sum_range = ""
        category_obj.status = status
        category_obj.limit_prepaid_limit_day = 0
        category_obj.limit_prepaid_each_trans = 0
        category_obj.limit_prepaid_each_trans_type = "Amount"

        populateCategoryStruct = category_obj
    End Function

    ''' <summary>
    ''' Imports grid row i in three steps: it finds or creates the customer, attaches it to its
    ''' contact group, then records one contact-history entry under the run's task. Of the three
    ''' flags, only overwriteifexists changes the outcome in this method.
    ''' </summary>
    Private Sub processContact(ByVal i As Integer, ByVal addifnotexists As Boolean, ByVal skipifexist As Boolean, ByVal overwriteifexists As Boolean)
        Dim name As String = ""
        Dim nric As String = ""
        Dim mobileno As String = ""
        Dim phone As String = ""
        Dim home_no As String = ""
        Dim fax As String = ""
        Dim group_name As String = ""
        Dim account_no As String = ""
        Dim custuuid As String = ""
        ' populate the struct for contact
        name = dgwImportContact("Name", i).Value.ToString
        ' Cells are read by column name and row index, so these names must match the headers set
        ' in btnSelectFile_Click. Padding during loading ensures every imported cell holds at
        ' least an empty string.
        nric = dgwImportContact("NRIC", i).Value.ToString
        mobileno = dgwImportContact("Mobile", i).Value.ToString
        phone = dgwImportContact("Phone", i).Value.ToString
        home_no = dgwImportContact("Home", i).Value.ToString
        fax = dgwImportContact("Fax", i).Value.ToString
        group_name = dgwImportContact("Contact Group", i).Value.ToString
        account_no = dgwImportContact("Account No.", i).Value.ToString


        custuuid = ""

        ' The key picked in cboUnique decides which value is matched against existing customers,
        ' and an empty lookup result counts as no match. For example, with "IC" selected and NRIC
        ' 050801-12-1234 found, that customer is updated; with the blank choice custuuid stays
        ' empty and a new customer is inserted.
        If uniqueText = "mobile no" Then
            custuuid = contact_dll.getCustuuid_viaPhone(mobileno)
        ElseIf uniqueText = "IC" Then
            custuuid = contact_dll.getCustuuid_viaNRIC(nric)
        ElseIf uniqueText = "Name" Then
            custuuid = contact_dll.getCustuuid_viaName(name)
        End If

        Dim c1 As ixlavel.Contacts.struct_contact

        c1 = New ixlavel.Contacts.struct_contact
        c1.customeruuid = custuuid
        c1.name = name
        c1.fax = fax
        c1.phone1 = mobileno
        c1.phone2 = phone
        c1.phone3 = home_no
        c1.passport = nric
        c1.custom_member_no = account_no

        Dim ch1 As New clsContactHist.contacthistory
        ' If contact does not exist then save using insertcontact else updatecontact

        Dim sql As String = ""
        Dim grpuuid As String

        ch1 = New clsContactHist.contacthistory

        ' For an existing customer, the name, phone, fax and IC fields are overwritten with the
        ' row's values and offline is set to '2'. A new customer below gets a fresh GUID and
        ' offline '1'.
        If custuuid <> "" Then

            Dim cmd3 As SqlClient.SqlCommand = getCmd()
            cmd3.Connection.Open()
            sql = ""
            sql = "update customer set comname = @comname, fax_no = @fax_no, office_no = @office_no, office_no2 = @office_no2, office_no3 = @office_no3, ic = @ic, offline = '2' where customeruuid = @customeruuid;"
            cmd3.CommandText = sql
            cmd3.Parameters.Clear()
            cmd3.Parameters.AddWithValue("@comname", c1.name)
            cmd3.Parameters.AddWithValue("@fax_no", c1.fax)
            cmd3.Parameters.AddWithValue("@office_no", c1.phone1)
            cmd3.Parameters.AddWithValue("@office_no2", c1.phone2)
            cmd3.Parameters.AddWithValue("@office_no3", c1.phone3)
            cmd3.Parameters.AddWithValue("@ic", c1.passport)
            cmd3.Parameters.AddWithValue("@customeruuid", c1.customeruuid)

            cmd3.ExecuteNonQuery()
            cmd3.Connection.Close()

            ' The group is looked up by name and created only when the lookup returns empty. A
            ' group name that repeats across rows therefore reuses one group, and the insert
            ' branch does the same.
            grpuuid = contact_dll.getContactGroupUUID(group_name)
            If grpuuid = "" Then
                grpuuid = contact_dll.newContactGroup(group_name)

            End If

            contact_dll.insertContactGroupMatrix(grpuuid, c1.customeruuid)
            ch1.customeruuid = c1.customeruuid
        Else

            Dim cmd As SqlClient.SqlCommand = getCmd()
            cmd.Connection.Open()
            Dim cuuid As String = System.Guid.NewGuid.ToString
            sql = ""
            sql = "insert into customer(customeruuid, companyid, comname, fax_no, office_no, office_no2, office_no3, ic, offline) values(@customeruuid, @companyid, @comname, @fax_no, @office_no, @office_no2, @office_no3, @ic, '1');"
            cmd.CommandText = sql
            cmd.Parameters.Clear()
            cmd.Parameters.AddWithValue("@customeruuid", cuuid)
            ' If() substitutes an empty string when companyid is Nothing.
            cmd.Parameters.AddWithValue("@companyid", If(WELSALIX3x.companyid, ""))
            cmd.Parameters.AddWithValue("@comname", c1.name)
            cmd.Parameters.AddWithValue("@fax_no", c1.fax)
            cmd.Parameters.AddWithValue("@office_no", c1.phone1)
            cmd.Parameters.AddWithValue("@office_no2", c1.phone2)
            cmd.Parameters.AddWithValue("@office_no3", c1.phone3)
            cmd.Parameters.AddWithValue("@ic", c1.passport)


            cmd.ExecuteNonQuery()
            cmd.Connection.Close()

            grpuuid = contact_dll.getContactGroupUUID(group_name)
            If grpuuid = "" Then
                grpuuid = contact_dll.newContactGroup(group_name)

            End If

            contact_dll.insertContactGroupMatrix(grpuuid, cuuid)

            ch1.customeruuid = cuuid


        End If

        ' Both branches above set ch1.customeruuid to a non-empty value, so this check passes
        ' whenever either branch completed.
        If ch1.customeruuid <> "" Then
            ' save to contact history  
            Dim ch3 As clsContactHist = New clsContactHist

            ch1.histuuid = ""
            ' Only the first row of a run creates the task, named from that row's Case cell. Later
            ' rows reuse taskuuid even when their Case text differs.
            If taskuuid = "" Then
                taskuuid = ch3.save_contacthistory_task(populateContactHistoryTask(dgwImportContact("Case", i).Value.ToString), "")
            End If
            ch1.taskuuid = taskuuid
            ch1.itemuuid = ""
            ch1.description = dgwImportContact("Description", i).Value.ToString
            ch1.appointment = False
            ch1.transit = False
            ch1.calendar_display = False
            ch1.location = ""
            ch1.history_date = Date.Now()
            ch1.remind_by_email = False
            ch1.remind_by_sms = False
            ch1.remind_admin = False
            ch1.remind_cust = False
            ch1.remind_calendar_display = False
            ch1.reminder_date = Date.Now()
            ch1.cheque_currency_uuid = ""
            ch1.cheque_amount = 0
            ch1.cheque_detail = ""
            ch1.cheque_other = ""

            ch1.servicebyuuid = ""
            ' Status, client and collector follow the same pattern. An empty cell gives an empty
            ' uuid; otherwise the name is looked up and created when not found, so a new name is
            ' added on its first use.
            If dgwImportContact("Task Status", i).Value.ToString <> "" Then
                ch1.statusuuid = ch3.getServiceStatusuuidByName(dgwImportContact("Task Status", i).Value.ToString)
                If ch1.statusuuid = "" Then
                    ch1.statusuuid = ch3.saveServiceStatus(dgwImportContact("Task Status", i).Value.ToString)
                End If
            Else
                ch1.statusuuid = ""
            End If

            ' Each date cell goes through parseDateTime, with a fixed fallback date string passed
            ' as the second argument.
            ch1.promise_pay_date = parseDateTime(dgwImportContact("Promise To Pay Date", i).Value.ToString, "1949-01-01 00:00:01")
            ch1.next_call_date = Date.Now()
            If dgwImportContact("Client", i).Value.ToString <> "" Then
                ch1.clientuuid = ch3.getContactHistoryClientuuidByName(dgwImportContact("Client", i).Value.ToString)
                If ch1.clientuuid = "" Then
                    ch1.clientuuid = ch3.saveContactHistoryClient(dgwImportContact("Client", i).Value.ToString)
                End If
            Else
                ch1.clientuuid = ""
            End If
            If dgwImportContact("Collector", i).Value.ToString <> "" Then
                ch1.collectoruuid = ch3.getContactHistoryCollectoruuidByName(dgwImportContact("Collector", i).Value.ToString)
                If ch1.collectoruuid = "" Then
                    ch1.collectoruuid = ch3.saveContactHistoryCollector(dgwImportContact("Collector", i).Value.ToString)
                End If
            Else
                ch1.collectoruuid = ""
            End If

            ch1.service_no = dgwImportContact("Service No.", i).Value.ToString
            ch1.account_no = dgwImportContact("Account No.", i).Value.ToString
            ' Val reads leading numeric characters and stops at the first one it cannot use. So
            ' "1500.75" gives 1500.75, "1,500" gives 1 and an empty cell gives 0.
            ch1.outstanding_amt = Val(dgwImportContact("Outstanding Amount", i).Value.ToString)
            ch1.principle_amt = Val(dgwImportContact("Principle Amount", i).Value.ToString)
            ch1.ptp_amt = Val(dgwImportContact("PTP Amount", i).Value.ToString)
            ch1.cp_date = parseDateTime(dgwImportContact("CP Date", i).Value.ToString, "1949-01-01 00:00:01")
            ch1.cp_amt = Val(dgwImportContact("CP Amount", i).Value.ToString)
            ch1.last_pay_date = parseDateTime(dgwImportContact("Last Pay Date", i).Value.ToString, "1949-01-01 00:00:01")
            ch1.last_pay_amt = Val(dgwImportContact("Last Pay Amount", i).Value.ToString)
            ch1.client_ref = dgwImportContact("Client Ref.", i).Value.ToString
            ch1.aging = dgwImportContact("Aging", i).Value.ToString

            ch1.card_no = dgwImportContact("Card No.", i).Value.ToString
            ch1.x_30_days = Val(dgwImportContact("X30 Days", i).Value.ToString)
            ch1.x_60_days = Val(dgwImportContact("X60 Days", i).Value.ToString)
            ch1.x_90_days = Val(dgwImportContact("X90 Days", i).Value.ToString)
            ch1.current = Val(dgwImportContact("Current", i).Value.ToString)


            ch1.time_in = Date.Now()
            ch1.time_out = Date.Now()
            ch1.petuuid = ""

            ' With overwrite on, the newest history entry for the same customer and account number
            ' is updated in place. If there is none, or overwrite is off, a new entry is inserted,
            ' so re-importing a file without overwrite adds another entry per row.
            If overwriteifexists = True Then
                Dim c_histuuid As String = ch3.getNewestContactHistoryCustomerAccount(ch1.customeruuid, ch1.account_no)
                If c_histuuid <> "" Then
                    ch1.histuuid = ch3.update_contacthistory(c_histuuid, ch1)
                Else
                    ch1.histuuid = ch3.save_contacthistory(ch1, "")

                End If
            Else
                ch1.histuuid = ch3.save_contacthistory(ch1, "")

            End If

        End If
    End Sub


    ''' <summary>
    ''' Worker body. It reads the checkbox states once, then processes grid rows in order. Before
    ''' each row it updates the wait form text, for example "Importing service task 3 of 10".
    ''' Clearing importingTask at the end lets Timer1_Tick close the wait form.
    ''' </summary>
    Private Sub write_admin()

        Dim skipifexist As Boolean
        Dim overwriteifexist As Boolean

        Dim updateexistingalways As Boolean

        Dim addifnotexists As Boolean

        Dim rowcount As Integer
        skipifexist = chkSkipifExists.Checked
        overwriteifexist = chkOverwriteifExists.Checked
        updateexistingalways = chkUpdateFieldsOnly.Checked
        addifnotexists = chkAddifNotExists.Checked
        rowcount = dgwImportContact.Rows.Count
        For f = 0 To rowcount - 1
            DevExpress.XtraSplashScreen.SplashScreenManager.Default.SetWaitFormDescription("Importing service task " & f + 1 & " of " & rowcount)

            processContact(f, addifnotexists, skipifexist, overwriteifexist)

        Next

        importingTask = False
    End Sub

    ''' <summary>
    ''' Builds the task from the Case text. Path.GetFileName keeps only the part after the last path
    ''' separator, so "New Case" stays as is while "cases\New Case" becomes "New Case". That same
    ''' text fills the task number, subject and description.
    ''' </summary>
    Private Function populateContactHistoryTask(ByVal caseName As String) As clsContactHist.contacthistory_task
        Dim task As New clsContactHist.contacthistory_task

        task = New clsContactHist.contacthistory_task
        task.task_no = Path.GetFileName(caseName)
        task.task_uuid = ""
        task.subject = task.task_no
        task.task_date = Date.Now()
        task.start_date = Date.Now()
        task.end_date = Date.Now()
        task.calendar = False
        task.due_date = Date.Now()
        task.mileage = 0
        task.task_desc = task.task_no
        task.task_location = ""
        task.customeruuid = ""
        task.task_transport = ""
        task.status = ""
        task.priority = "Normal"
        task.reminder_date = Date.Now()
        task.reminder_chk = False
        task.reminder_date2 = Date.Now()
        task.reminder2_chk = False
        task.reminder_date3 = Date.Now()
        task.reminder3_chk = False
        task.reminder_email = False
        task.reminder_sms = False
        task.alert_cust = False
        task.task_type_uuid = ""
        task.task_member = ""

        Return task




    End Function

    ''' <summary>
    ''' Polls the flag set by write_admin. Once it is False, the timer stops and the wait form is
    ''' closed from the UI thread rather than the worker.
    ''' </summary>
    Private Sub Timer1_Tick(sender As Object, e As EventArgs) Handles Timer1.Tick

        If importingTask = False Then
            Timer1.Stop()

            DevExpress.XtraSplashScreen.SplashScreenManager.CloseForm(False)
        End If
    End Sub
End Class
