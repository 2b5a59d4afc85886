' Runs a form that creates, edits, deletes, prints and emails one service/contact history record,
' with up to three photos, three attached documents, a list of assigned staff and the customer's
' call log. The caller sets selectedContactHistoryuuid to edit an existing record, or
' selectedCustomeruuid to start a new one for that customer, before the form loads. Load fills the
' combos and grids, then copies the record into the controls. Save and Update read the controls
' back through populateContactHistory, write the record through sh_cls, and then copy each picked
' file into a folder named after the record's uuid before storing its path.
Imports ixlavel.clsReportPrinter
Imports System.Data.SqlClient

Public Class frmServiceHistNew

    ''' <summary>
    ''' Set by the caller before showing the form. In edit mode, Load overwrites it with the
    ''' record's customer; call history, email and the customer button all read it.
    ''' </summary>
    Public selectedCustomeruuid As String = ""
    ''' <summary>
    ''' Non-empty means edit mode. It is also the key that populateContactHistory, update, delete,
    ''' print and email use, so it stays empty for a new record.
    ''' </summary>
    Public selectedContactHistoryuuid As String = ""
    ''' <summary>
    ''' Optional task uuid chosen in cboTask after the record loads, so it wins over the record's
    ''' own task.
    ''' </summary>
    Public selectedHistoryTaskuuid As String = ""
    ''' <summary>
    ''' Shared helper for every record, document, combo and summary-text call on this form.
    ''' </summary>
    Private sh_cls As New clsContactHist

    Private Sub frmServiceHistNew_FormClosing(sender As Object, e As FormClosingEventArgs) Handles Me.FormClosing

    End Sub

    Private Sub frmServiceHistNew_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        ' Pet controls stay hidden unless the module check returns exactly 1; cboPet is still
        ' filled and read either way.
        Me.TopMost = WELSALIXAdmin3x.varTopMost
        If SN3x.getModule("pet") = 1 Then
            lblPet.Visible = True
            cboPet.Visible = True
        End If

        ' Resets every field before the combos are filled. Without this, a reused form instance
        ' would still show the previous record's values.
        clear()
        Dim inv_cls As New clsInvoice


        inv_cls.populateCurrency(cboCurrency)
        ' The employee combo must be filled before layoutServiceBy and the service-by rows. The
        ' rows take their display text from cboServiceBy.Text after its SelectedValue is set.
        inv_cls.populateEmployeeToCbo(cboServiceBy)
        ' Builds the two grid columns that populateContactHistory and the email handlers index by
        ' name ("adminuuid", "usercode"), so it must run before any row is added.
        layoutServiceBy()
        sh_cls.populateServiceStatusCbo(cboStatus)
        sh_cls.populateServiceTaskCbo(cboTask)
        sh_cls.populateServiceTaskClientCbo(cboClient)
        sh_cls.populateServiceTaskCollectorCbo(cboCollector)

        'Documents 
        PB1.Image = Nothing
        PB1.Tag = ""
        PB2.Image = Nothing
        PB2.Tag = ""
        PB3.Image = Nothing
        PB3.Tag = ""
        txtDoc1.Text = ""
        txtDoc1.Tag = ""
        txtDoc2.Text = ""
        txtDoc2.Tag = ""
        txtDoc3.Text = ""
        txtDoc3.Tag = ""


        ' Edit mode: load the record and its attachments. Otherwise a customer uuid starts a new
        ' record, and with neither the form stays blank.
        If Not selectedContactHistoryuuid = "" Then
            Dim sh As New clsContactHist.contacthistory
            sh = sh_cls.getContactHistory(selectedContactHistoryuuid)
            ' Entries of doc type "2" fill the picture boxes in the order returned. A fourth or
            ' later entry is ignored.
            Dim dsContact_history_doc_images As ArrayList = sh_cls.contacthistory_doc_get(sh.histuuid, "2")
            ' The slot counter advances even when a file no longer exists. For example, if the
            ' second of three stored photos is missing, PB2 stays empty and the third photo still
            ' goes to PB3.
            Dim indx As Integer = 1
            For Each dsContact_history_doc_image As clsContactHist.contacthistory_doc In dsContact_history_doc_images
                If indx = 1 Then
                    If System.IO.File.Exists(dsContact_history_doc_image.filepath) Then
                        ' Image.FromFile loads directly and leaves ImageLocation empty, so Update
                        ' relies on Tag, not ImageLocation, for photos loaded here.
                        PB1.Image = Image.FromFile(dsContact_history_doc_image.filepath)
                        PB1.Tag = dsContact_history_doc_image.filepath
                    End If

                ElseIf indx = 2 Then
                    If System.IO.File.Exists(dsContact_history_doc_image.filepath) Then
                        PB2.Image = Image.FromFile(dsContact_history_doc_image.filepath)
                        PB2.Tag = dsContact_history_doc_image.filepath
                    End If

                ElseIf indx = 3 Then
                    If System.IO.File.Exists(dsContact_history_doc_image.filepath) Then
                        PB3.Image = Image.FromFile(dsContact_history_doc_image.filepath)
                        PB3.Tag = dsContact_history_doc_image.filepath
                    End If

                End If
                indx += 1

            Next
            ' Doc type "3" entries fill the three document text boxes with the same slot-by-order
            ' rule as the photos, showing the full stored path.
            Dim dsContact_history_doc As ArrayList = sh_cls.contacthistory_doc_get(sh.histuuid, "3")
            indx = 1
            For Each dsContact_history_doc1 As clsContactHist.contacthistory_doc In dsContact_history_doc
                If indx = 1 Then
                    If System.IO.File.Exists(dsContact_history_doc1.filepath) Then
                        txtDoc1.Text = dsContact_history_doc1.filepath
                        txtDoc1.Tag = dsContact_history_doc1.filepath
                    End If

                ElseIf indx = 2 Then
                    If System.IO.File.Exists(dsContact_history_doc1.filepath) Then
                        txtDoc2.Text = dsContact_history_doc1.filepath
                        txtDoc2.Tag = dsContact_history_doc1.filepath
                    End If

                ElseIf indx = 3 Then
                    If System.IO.File.Exists(dsContact_history_doc1.filepath) Then
                        txtDoc3.Text = dsContact_history_doc1.filepath
                        txtDoc3.Tag = dsContact_history_doc1.filepath
                    End If

                End If
                indx += 1

            Next
            ' Replaces the caller's value with the record's customer, so call history and email
            ' use the customer the record really belongs to.
            selectedCustomeruuid = sh.customeruuid
            ' The pet list must be filled for this customer before populateContactHistoryToTextBox
            ' sets cboPet.SelectedValue, or the saved pet could not be selected.
            populatePetCbo(sh.customeruuid)
            populateContactHistoryToTextBox(sh)

            'Vehicle
            Dim vhuuid As String = sh_cls.contacthistory_doc_get(sh.histuuid, 1)
            If vhuuid <> "" Then
                txtVehicle.Tag = vhuuid
                Dim vh_cls As New clsVehicle
                Dim vh As clsVehicle.vehicle = vh_cls.getVehicle(vhuuid)
                txtVehicle.Text = vh.regno
            End If

            ' Update is only possible once a stored record is loaded; Save creates a new record
            ' instead.
            tsBtnUpdate.Enabled = True
        ElseIf Not selectedCustomeruuid = "" Then
            txtVehicle.Tag = ""
            txtVehicle.Text = ""
            ' New-record mode: customer name shown, uuid kept in Tag, which Save checks for
            ' emptiness.
            txtCustomer.Text = contact_dll.getComName(selectedCustomeruuid)
            txtCustomer.Tag = selectedCustomeruuid
            populatePetCbo(selectedCustomeruuid)
            ' Pre-selects the logged-in admin so the next line can read their display name from
            ' the combo text, then adds them as the first service-by row.
            cboServiceBy.SelectedValue = WELSALIX3x.currentAdminUUID

            Dim row As String() = New String() {WELSALIX3x.currentAdminUUID, cboServiceBy.Text}
            dgwServiceBy.Rows.Add(row)

            ' There is no stored record yet, so only Save is meaningful.
            tsBtnUpdate.Enabled = False
        Else
            clear()
        End If

        If Not selectedHistoryTaskuuid = "" Then
            cboTask.SelectedValue = selectedHistoryTaskuuid
        End If
        ' Columns must exist before populateCRMCallHist adds rows, because it adds values by
        ' position in this column order.
        layoutCRMCallHist()
        populateCRMCallHist(selectedCustomeruuid)
    End Sub

    Private Sub tsBtnSave_Click(sender As Object, e As EventArgs) Handles tsBtnSave.Click
        ' Blocks the save entirely while the flag is set.
        If expired Then
            MsgBox("Your online account may be expired")
            Exit Sub
        End If
        'Validate Data
        If txtCustomer.Tag = "" Then
            MsgBox("Please select a customer")
            Exit Sub
        End If
        If cboStatus.SelectedIndex = -1 Then
            MsgBox("Please select correct status")
            Exit Sub
        End If
        'save data
        Dim sh As clsContactHist.contacthistory
        sh = New clsContactHist.contacthistory
        ' histuuid comes from selectedContactHistoryuuid, which is empty in new mode;
        ' save_contacthistory's return value replaces it on the next line.
        sh = populateContactHistory()

        ' An empty returned uuid is treated as failure, and no attachments are copied.
        sh.histuuid = sh_cls.save_contacthistory(sh, "")

        If sh.histuuid <> "" Then
            If Not PB1.Image Is Nothing Then
                ' Each shown photo is copied from the file the user picked (ImageLocation) into
                ' generalImgPath\servicetask\<uuid>. The returned name is stored as slot "1", doc
                ' type 2.
                Dim photoname1 As String = inventory3x_cls.copyPhotoToPOS(PB1.ImageLocation, 0, generalImgPath + "\servicetask\" + sh.histuuid)
                PB1.Tag = photoname1
                sh_cls.contacthistory_doc_save(sh.histuuid, "1", PB1.Tag, "", 2)
            End If

            If Not PB2.Image Is Nothing Then
                Dim photoname2 As String = inventory3x_cls.copyPhotoToPOS(PB2.ImageLocation, 0, generalImgPath + "\servicetask\" + sh.histuuid)

                PB2.Tag = photoname2
                sh_cls.contacthistory_doc_save(sh.histuuid, "2", PB2.Tag, "", 2)
            End If

            If Not PB3.Image Is Nothing Then
                Dim photoname3 As String = inventory3x_cls.copyPhotoToPOS(PB3.ImageLocation, 0, generalImgPath + "\servicetask\" + sh.histuuid)

                PB3.Tag = photoname3
                sh_cls.contacthistory_doc_save(sh.histuuid, "3", PB3.Tag, "", 2)
            End If


            ' Documents are copied from the path shown in the text box into the same per-record
            ' folder and stored as doc type 3 in their slot.
            If Not txtDoc1.Text = "" Then
                Dim fpath_name1 As String = inventory3x_cls.copyDocumentToPOS(txtDoc1.Text, generalImgPath + "\servicetask\" + sh.histuuid)

                sh_cls.contacthistory_doc_save(sh.histuuid, "1", fpath_name1, "", 3)

            End If

            If Not txtDoc2.Text = "" Then
                Dim fpath_name2 As String = inventory3x_cls.copyDocumentToPOS(txtDoc2.Text, generalImgPath + "\servicetask\" + sh.histuuid)

                sh_cls.contacthistory_doc_save(sh.histuuid, "2", fpath_name2, "", 3)

            End If

            If Not txtDoc3.Text = "" Then
                Dim fpath_name3 As String = inventory3x_cls.copyDocumentToPOS(txtDoc3.Text, generalImgPath + "\servicetask\" + sh.histuuid)

                sh_cls.contacthistory_doc_save(sh.histuuid, "3", fpath_name3, "", 3)

            End If


            MsgBox("Contact history saved")
            ' Passes the new uuid back to the list form before closing.
            frmServiceHist.selectedhistoryuuid = sh.histuuid
            Me.Close()
        Else
            MsgBox("Contact history save failed")
        End If

    End Sub


    ''' <summary>
    ''' Builds a record from the current control values. Every field comes from a control except
    ''' histuuid, which is empty for a new record.
    ''' </summary>
    Private Function populateContactHistory() As clsContactHist.contacthistory
        Dim sh As New clsContactHist.contacthistory

        sh.histuuid = selectedContactHistoryuuid
        sh.customeruuid = txtCustomer.Tag
        sh.taskuuid = cboTask.SelectedValue
        ' Item uuid from the Tag set by the item search; the visible text is the item name.
        sh.itemuuid = txtItemCode.Tag
        sh.description = txtDesc.Text
        sh.appointment = chkAppointment.Checked
        sh.transit = chkTransit.Checked
        sh.calendar_display = chkCalendarDisplay.Checked
        sh.location = txtLocation.Text
        sh.history_date = dtpDate.Value

        sh.remind_by_email = chkEmail.Checked
        sh.remind_by_sms = chkSMS.Checked
        sh.remind_admin = chkRemindAdmin.Checked
        sh.remind_cust = chkRemindCustomer.Checked
        sh.remind_calendar_display = chkReminderCalendarDisplay.Checked
        sh.reminder_date = dtpReminderDate.Value

        sh.cheque_currency_uuid = cboCurrency.SelectedValue
        ' Val parses leading digits and gives 0 for empty or non-numeric text, e.g. "12.5abc"
        ' gives 12.5 and "" gives 0.
        sh.cheque_amount = Val(txtAmount.Text)
        sh.cheque_detail = txtDetail.Text
        sh.cheque_other = txtRemark.Text

        Dim reminder_string As String = ""
        ' Joins the hidden uuid column of every service-by row with commas, e.g. rows for A and B
        ' give "A,B". No rows gives "".
        For i = 0 To dgwServiceBy.RowCount - 1
            If reminder_string = "" Then
                reminder_string = dgwServiceBy.Item("adminuuid", i).Value.ToString
            Else
                reminder_string += "," + dgwServiceBy.Item("adminuuid", i).Value.ToString
            End If

        Next
        sh.servicebyuuid = reminder_string
        sh.statusuuid = cboStatus.SelectedValue
        sh.promise_pay_date = dtpPromisePay.Value
        sh.next_call_date = dtpNextCall.Value
        sh.clientuuid = cboClient.SelectedValue
        sh.collectoruuid = cboCollector.SelectedValue
        sh.account_no = txtAccNo.Text
        ' These amount fields take the raw text. clear() seeds them with "0" so a fresh form never
        ' passes an empty string.
        sh.outstanding_amt = txtOutstandingAmt.Text
        sh.principle_amt = txtPrincipleAmt.Text
        sh.ptp_amt = txtPTPAmt.Text
        sh.cp_date = dtpCPDate.Value
        sh.cp_amt = txtCPAmt.Text
        sh.last_pay_date = dtpLastPayDate.Value
        sh.last_pay_amt = txtLastPayAmt.Text
        sh.service_no = txtServiceNo.Text
        sh.client_ref = txtClientRef.Text
        sh.aging = txtAging.Text
        sh.card_no = txtCardNo.Text
        ' Aging buckets go through Val, so blank or malformed text becomes 0.
        sh.x_30_days = Val(txt30Days.Text)
        sh.x_60_days = Val(txt60Days.Text)
        sh.x_90_days = Val(txt90Days.Text)
        sh.current = Val(txtCurrent.Text)

        sh.time_in = dtpTimeIn.Value
        sh.time_out = dtpTimeOut.Value
        ' With the blank first row from populatePetCbo selected, this is "".
        sh.petuuid = cboPet.SelectedValue

        Return sh
    End Function

    ''' <summary>
    ''' Saves changes to the loaded record, then re-saves its attachments. The form stays open
    ''' afterwards.
    ''' </summary>
    Private Sub tsBtnUpdate_Click(sender As Object, e As EventArgs) Handles tsBtnUpdate.Click
        If expired Then
            MsgBox("Your online account may be expired")
            Exit Sub
        End If
        'input validate

        If txtCustomer.Tag = "" Then
            MsgBox("Please select a customer")
            Exit Sub
        End If
        If cboStatus.SelectedIndex = -1 Then
            MsgBox("Please select correct status")
            Exit Sub
        End If

        'update
        Dim sh As clsContactHist.contacthistory
        sh = New clsContactHist.contacthistory

        sh = populateContactHistory()

        ' The update call returns the record's uuid, or "" on failure. Attachments are only
        ' rewritten on success.
        sh.histuuid = sh_cls.update_contacthistory(selectedContactHistoryuuid, sh)

        If sh.histuuid <> "" Then
            'Document Images.
            sh_cls.contacthistory_doc_delete_histuuid(sh.histuuid, "2")

            If Not PB1.Image Is Nothing Then
                Dim photoname1 As String = ""
                ' A photo whose Tag already points inside this record's folder was saved before
                ' and is relinked without copying. The value saved is always Tag, because photos
                ' loaded at form load have no ImageLocation.
                If PB1.Tag.ToString.Contains(generalImgPath + "\servicetask\" + sh.histuuid) Then
                    photoname1 = PB1.ImageLocation
                Else
                    ' A newly picked photo is copied into the record's folder, and both
                    ' ImageLocation and Tag switch to the copy so a second Update finds it already
                    ' in place.
                    photoname1 = inventory3x_cls.copyPhotoToPOS(PB1.ImageLocation, 0, generalImgPath + "\servicetask\" + sh.histuuid)
                    PB1.ImageLocation = photoname1
                    PB1.Tag = photoname1
                End If

                sh_cls.contacthistory_doc_save(sh.histuuid, "1", PB1.Tag, "", 2)
            End If

            If Not PB2.Image Is Nothing Then
                Dim photoname2 As String = ""
                If PB2.Tag.ToString.Contains(generalImgPath + "\servicetask\" + sh.histuuid) Then
                    photoname2 = PB2.ImageLocation
                Else


                    photoname2 = inventory3x_cls.copyPhotoToPOS(PB2.ImageLocation, 0, generalImgPath + "\servicetask\" + sh.histuuid)

                    PB2.ImageLocation = photoname2
                    PB2.Tag = photoname2
                End If
                sh_cls.contacthistory_doc_save(sh.histuuid, "2", PB2.Tag, "", 2)
            End If

            If Not PB3.Image Is Nothing Then
                Dim photoname3 As String = ""
                If PB3.Tag.ToString.Contains(generalImgPath + "\servicetask\" + sh.histuuid) Then

                    photoname3 = PB3.ImageLocation
                Else
                    photoname3 = inventory3x_cls.copyPhotoToPOS(PB3.ImageLocation, 0, generalImgPath + "\servicetask\" + sh.histuuid)

                    PB3.ImageLocation = photoname3
                    PB3.Tag = photoname3
                End If
                sh_cls.contacthistory_doc_save(sh.histuuid, "3", PB3.Tag, "", 2)
            End If

            If Not txtDoc1.Text = "" Then
                Dim fpath_name1 As String = ""
                ' Any path already under the servicetask root, for any record, is stored as it is.
                ' Other paths are copied into this record's folder first.
                If txtDoc1.Text.ToString.Contains(generalImgPath + "\servicetask\") Then
                    fpath_name1 = txtDoc1.Text
                Else
                    fpath_name1 = inventory3x_cls.copyDocumentToPOS(txtDoc1.Text, generalImgPath + "\servicetask\" + sh.histuuid)

                End If

                sh_cls.contacthistory_doc_save(sh.histuuid, "1", fpath_name1, "", 3)

            End If

            If Not txtDoc2.Text = "" Then
                Dim fpath_name2 As String = ""
                If txtDoc2.Text.ToString.Contains(generalImgPath + "\servicetask\") Then
                    fpath_name2 = txtDoc2.Text
                Else
                    fpath_name2 = inventory3x_cls.copyDocumentToPOS(txtDoc2.Text, generalImgPath + "\servicetask\" + sh.histuuid)

                End If

                sh_cls.contacthistory_doc_save(sh.histuuid, "2", fpath_name2, "", 3)

            End If

            If Not txtDoc3.Text = "" Then
                Dim fpath_name3 As String = ""
                If txtDoc3.Text.ToString.Contains(generalImgPath + "\servicetask\") Then
                    fpath_name3 = txtDoc3.Text
                Else
                    fpath_name3 = inventory3x_cls.copyDocumentToPOS(txtDoc3.Text, generalImgPath + "\servicetask\" + sh.histuuid)

                End If

                sh_cls.contacthistory_doc_save(sh.histuuid, "3", fpath_name3, "", 3)

            End If

            MsgBox("Contact history updated")
            ' Lets the list form reselect the updated record.
            frmServiceHist.selectedhistoryuuid = sh.histuuid
        Else
            MsgBox("Contact history update failed")
        End If

    End Sub

    Private Sub tsBtnDelete_Click(sender As Object, e As EventArgs) Handles tsBtnDelete.Click
        If expired Then
            MsgBox("Your online account may be expired")
            Exit Sub
        End If
        ' Only a return value of exactly 1 counts as deleted, and only then does the form close.
        Dim retVal As Integer = sh_cls.delete_contacthistory(selectedContactHistoryuuid)

        If retVal = 1 Then
            MsgBox("Contact history deleted")
            Me.Close()
        Else
            MsgBox("Contact history delete failed")
        End If
    End Sub


    ''' <summary>
    ''' Fills the call-log grid with the customer's calls, newest first, joined to the admin table
    ''' for the user name.
    ''' </summary>
    Private Sub populateCRMCallHist(customeruuid As String)
        Dim sqlCmd As SqlCommand = getCmd()
        Dim row_no As Integer

        dgwCallHist.Rows.Clear()
        sqlCmd.Connection.Open()
        sqlCmd.CommandText = "Select c.call_uuid, c.call_start, c.dest_no, c.call_duration, a.username,c.adminuuid, c.remark From crm_call_hist c Inner Join admin a On c.adminuuid = a.adminuuid where c.customeruuid = @customeruuid order by call_start desc"
        ' A Nothing uuid is sent as "" because AddWithValue needs a value.
        sqlCmd.Parameters.AddWithValue("@customeruuid", If(customeruuid, ""))
        Dim dr As SqlDataReader = sqlCmd.ExecuteReader

        ' The first column is a 1-based display counter, not a value from the database.
        row_no = 1
        Do While dr.Read
            ' Values are added by position and must follow the eight-column order built in
            ' layoutCRMCallHist.
            Dim row As Object() = New Object() {row_no, dr("call_uuid"), dr("call_start"), dr("dest_no"), dr("call_duration"), dr("username"), dr("adminuuid"), dr("remark")}
            dgwCallHist.Rows.Add(row)
            row_no = row_no + 1
        Loop


        sqlCmd.Connection.Close()
    End Sub

    ''' <summary>
    ''' Rebuilds the call-log columns from scratch, so calling it twice never duplicates columns.
    ''' The uuid columns stay hidden.
    ''' </summary>
    Private Sub layoutCRMCallHist()
        dgwCallHist.Rows.Clear()
        dgwCallHist.Columns.Clear()

        dgwCallHist.Columns.Add("no", "no")
        dgwCallHist.Columns.Add("call_uuid", "call_uuid")
        dgwCallHist.Columns.Add("call_date", "Date")
        dgwCallHist.Columns.Add("dest_no", "Dest")
        dgwCallHist.Columns.Add("duration", "duration")
        dgwCallHist.Columns.Add("username", "user")
        dgwCallHist.Columns.Add("adminuuid", "adminuuid")
        dgwCallHist.Columns.Add("remark", "remark")

        dgwCallHist.Columns("no").Width = 40
        dgwCallHist.Columns("call_uuid").Visible = False
        dgwCallHist.Columns("call_date").Width = 110
        dgwCallHist.Columns("dest_no").Width = 110
        dgwCallHist.Columns("duration").Width = 60
        dgwCallHist.Columns("username").Width = 80
        dgwCallHist.Columns("adminuuid").Visible = False
        dgwCallHist.Columns("remark").Width = 450

    End Sub

    ''' <summary>
    ''' Clearing rows and columns here discards any service-by rows, so it must run before any row
    ''' is added.
    ''' </summary>
    Private Sub layoutServiceBy()
        dgwServiceBy.Rows.Clear()
        dgwServiceBy.Columns.Clear()

        dgwServiceBy.Columns.Add("adminuuid", "adminuuid")
        dgwServiceBy.Columns("adminuuid").Visible = False
        dgwServiceBy.Columns.Add("usercode", "Service By")
        dgwServiceBy.Columns("usercode").Width = 200

    End Sub

    ''' <summary>
    ''' Adds the selected employee to the service-by grid unless nothing is selected or that uuid is
    ''' already listed.
    ''' </summary>
    Private Sub btnAdd_Click(sender As Object, e As EventArgs) Handles btnAdd.Click
        Dim adminuuid As String = cboServiceBy.SelectedValue
        If Not adminuuid = "" Then
            For i As Integer = 0 To dgwServiceBy.RowCount - 1
                ' Duplicate check compares trimmed uuids. The first match leaves the grid
                ' unchanged.
                If dgwServiceBy.Item("adminuuid", i).Value.ToString.Trim = adminuuid Then
                    Exit Sub
                End If
            Next

            Dim row As String() = New String() {adminuuid, cboServiceBy.Text}
            dgwServiceBy.Rows.Add(row)


        End If
    End Sub

    Private Sub btnDelete_Click(sender As Object, e As EventArgs) Handles btnDelete.Click
        Try
            ' Removes the row holding the current cell. With no current cell the index is -1,
            ' RemoveAt throws, and the catch ignores it, so the click does nothing.
            dgwServiceBy.Rows.RemoveAt(dgwServiceBy.CurrentCellAddress.Y)
        Catch ex As Exception

        End Try
    End Sub

    Private Sub btnSearchCustomer_Click(sender As Object, e As EventArgs) Handles btnSearchCustomer.Click
        ' Runs the customer search modally, then reads the name and uuid it exposes. The pet list
        ' is reloaded for the new customer, which clears any pet selection.
        frmSearchCustomer3x.ShowDialog()

        txtCustomer.Text = frmSearchCustomer3x.customername
        Dim customeruuid As String = frmSearchCustomer3x.customeruuid
        txtCustomer.Tag = customeruuid
        populatePetCbo(customeruuid)
    End Sub

    ''' <summary>
    ''' Copies a loaded record into the controls. It runs after every combo and the pet list are
    ''' filled so that the SelectedValue assignments can match.
    ''' </summary>
    Private Sub populateContactHistoryToTextBox(sh As clsContactHist.contacthistory)
        txtCustomer.Text = sh.comname
        txtCustomer.Tag = sh.customeruuid
        cboTask.SelectedValue = sh.taskuuid
        txtItemCode.Text = sh.itemcode
        txtItemCode.Tag = sh.itemuuid
        txtDesc.Text = sh.description
        chkAppointment.Checked = sh.appointment
        chkTransit.Checked = sh.transit
        chkCalendarDisplay.Checked = sh.calendar_display
        txtLocation.Text = sh.location
        dtpDate.Value = sh.history_date

        chkEmail.Checked = sh.remind_by_email
        chkSMS.Checked = sh.remind_by_sms
        chkRemindAdmin.Checked = sh.remind_admin
        chkRemindCustomer.Checked = sh.remind_cust
        chkReminderCalendarDisplay.Checked = sh.remind_calendar_display
        dtpReminderDate.Value = sh.reminder_date

        cboCurrency.SelectedValue = sh.cheque_currency_uuid
        txtAmount.Text = sh.cheque_amount
        txtDetail.Text = sh.cheque_detail
        txtRemark.Text = sh.cheque_other

        'Service By Grid
        Dim adminuuids() As String
        ' Each comma-separated uuid becomes one grid row. An empty string splits into a single ""
        ' entry, which still adds one row.
        adminuuids = sh.servicebyuuid.Split(",")
        Dim adminuuid As String
        Dim row() As String
        For Each adminuuid In adminuuids
            ' Selecting the uuid in the combo is how its display name is looked up. The combo is
            ' left on the last uuid in the list.
            cboServiceBy.SelectedValue = adminuuid
            row = New String() {adminuuid, cboServiceBy.Text}
            dgwServiceBy.Rows.Add(row)
        Next
        cboStatus.SelectedValue = sh.statusuuid
        dtpPromisePay.Value = sh.promise_pay_date
        dtpNextCall.Value = sh.next_call_date
        cboClient.SelectedValue = sh.clientuuid
        cboCollector.SelectedValue = sh.collectoruuid
        txtAccNo.Text = sh.account_no
        txtOutstandingAmt.Text = sh.outstanding_amt
        txtPrincipleAmt.Text = sh.principle_amt
        txtPTPAmt.Text = sh.ptp_amt
        dtpCPDate.Value = sh.cp_date
        txtCPAmt.Text = sh.cp_amt
        dtpLastPayDate.Value = sh.last_pay_date
        txtLastPayAmt.Text = sh.last_pay_amt
        txtServiceNo.Text = sh.service_no
        txtClientRef.Text = sh.client_ref
        txtAging.Text = sh.aging
        txtCardNo.Text = sh.card_no
        txt30Days.Text = sh.x_30_days.ToString
        txt60Days.Text = sh.x_60_days.ToString
        txt90Days.Text = sh.x_90_days.ToString
        txtCurrent.Text = sh.current.ToString
        dtpTimeIn.Value = sh.time_in
        dtpTimeOut.Value = sh.time_out

        cboPet.SelectedValue = sh.petuuid
    End Sub



    ''' <summary>
    ''' Chooses an item through the item list dialog and stores its name in the text box and its
    ''' uuid in the Tag.
    ''' </summary>
    Private Sub btnSearchItemCode_Click(sender As Object, e As EventArgs) Handles btnSearchItemCode.Click
        Dim itm_cls As clsInventory3x.item

        If Not txtItemCode.Text = "" Then
            'Search
            Dim item_count As Integer = inventory3x_cls.getItemCount(txtItemCode.Text)
            ' More than one match passes the typed code to the list as a filter. Exactly one match
            ' opens the list without it. Zero matches opens nothing and leaves the text and Tag as
            ' they were.
            If item_count > 1 Then
                frmItemList3x.search_itemcode = txtItemCode.Text
                frmItemList3x.ShowDialog()

                Dim itemuuid As String = frmItemList3x.selectedItemuuid
                Dim itemCode As String = frmItemList3x.selectedItemcode
                Dim selectedItemPriceuuid As String = frmItemList3x.selectedItemPriceuuid
                If Not itemuuid = "" Then

                    ' An empty uuid from the dialog means nothing was chosen, and the current
                    ' values are kept.
                    itm_cls = inventory3x_cls.getItemViaUUID(itemuuid, selectedItemPriceuuid, True)
                    txtItemCode.Text = itm_cls.name
                    txtItemCode.Tag = itm_cls.itemuuid
                End If

            ElseIf item_count = 1 Then
                frmItemList3x.ShowDialog()

                Dim itemuuid As String = frmItemList3x.selectedItemuuid
                Dim itemCode As String = frmItemList3x.selectedItemcode
                Dim selectedItemPriceuuid As String = frmItemList3x.selectedItemPriceuuid

                If Not itemuuid = "" Then

                    itm_cls = inventory3x_cls.getItemViaUUID(itemuuid, selectedItemPriceuuid, True)
                    txtItemCode.Text = itm_cls.name
                    txtItemCode.Tag = itm_cls.itemuuid
                End If

            End If

        Else
            'Select
            frmItemList3x.ShowDialog()

            Dim itemuuid As String = frmItemList3x.selectedItemuuid
            Dim itemCode As String = frmItemList3x.selectedItemcode
            Dim selectedItemPriceuuid As String = frmItemList3x.selectedItemPriceuuid

            If Not itemuuid = "" Then

                itm_cls = inventory3x_cls.getItemViaUUID(itemuuid, selectedItemPriceuuid, True)
                txtItemCode.Text = itm_cls.name
                txtItemCode.Tag = itm_cls.itemuuid
            End If

        End If
    End Sub

    ''' <summary>
    ''' Resets the fields to new-record defaults: empty text, unchecked boxes, today's dates, and
    ''' "0" in the amount fields that are read without Val.
    ''' </summary>
    Private Sub clear()
        txtCustomer.Text = ""
        txtCustomer.Tag = ""

        txtItemCode.Text = ""
        txtItemCode.Tag = ""
        txtDesc.Text = ""
        chkAppointment.Checked = False
        chkTransit.Checked = False
        chkCalendarDisplay.Checked = False
        txtLocation.Text = ""
        dtpDate.Value = Date.Now
        chkEmail.Checked = False
        chkSMS.Checked = False
        chkRemindAdmin.Checked = False
        chkRemindCustomer.Checked = False
        chkReminderCalendarDisplay.Checked = False
        dtpReminderDate.Value = Date.Now
        txtAmount.Text = ""
        txtDetail.Text = ""
        txtRemark.Text = ""
        txtVehicle.Text = ""
        txtVehicle.Tag = ""
        ' Sets the currency by display text, not by value, using the default currency text.
        cboCurrency.Text = WELSALIXAdmin3x.varCurrency
        ' Index -1 leaves status unselected, which Save and Update reject.
        cboStatus.SelectedIndex = -1
        dtpPromisePay.Value = Date.Now
        dtpNextCall.Value = Date.Now
        cboClient.SelectedIndex = -1
        cboCollector.SelectedIndex = -1
        txtAccNo.Text = ""
        txtOutstandingAmt.Text = "0"
        txtPrincipleAmt.Text = "0"
        txtPTPAmt.Text = "0"
        dtpCPDate.Value = Date.Now
        txtCPAmt.Text = "0"
        dtpLastPayDate.Value = Date.Now
        txtLastPayAmt.Text = "0"
        txtServiceNo.Text = ""
        txtClientRef.Text = ""
        txtAging.Text = ""
        txtCardNo.Text = ""
        txt30Days.Text = "0"
        txt60Days.Text = "0"
        txt90Days.Text = "0"
        txtCurrent.Text = "0"
        dtpTimeIn.Value = Date.Now
        dtpTimeOut.Value = Date.Now
        ' A blank uuid loads no pets from the query, so the pet combo holds only its empty first
        ' row.
        populatePetCbo("")
    End Sub

    ''' <summary>
    ''' Opens the task form for a new task (empty uuid), then reloads cboTask so the new task can be
    ''' chosen. The current selection is not restored.
    ''' </summary>
    Private Sub tsBtnNewParentTask_Click(sender As Object, e As EventArgs) Handles tsBtnNewParentTask.Click

        frmServiceHistTaskNew.selectedContactHistoryTaskuuid = ""
        frmServiceHistTaskNew.ShowDialog()

        'populate task
        sh_cls.populateServiceTaskCbo(cboTask)
    End Sub

    ''' <summary>
    ''' Reloads the status combo after the status editor closes so that added statuses appear.
    ''' </summary>
    Private Sub tsBtnNewServiceStatus_Click(sender As Object, e As EventArgs) Handles tsBtnNewServiceStatus.Click
        frmServiceStatus.ShowDialog()
        sh_cls.populateServiceStatusCbo(cboStatus)
    End Sub

    ''' <summary>
    ''' Printing needs a stored record, because the report is built from the saved uuid, not from
    ''' unsaved control values.
    ''' </summary>
    Private Sub tsBtnPrintServiceRecord_Click(sender As Object, e As EventArgs) Handles tsBtnPrintServiceRecord.Click
        If selectedContactHistoryuuid = "" Then
            MsgBox("Nothing to print")
            Exit Sub
        End If
        Dim reportPrinter_params As New clsReportPrinter3x(WELSALIXAdmin3x.varReceiptPrinterA4Setting)
        Dim printData As String = ""
        ' Builds the print data for the A4 service record and hands it both to the printer object
        ' and to the preview form. print_preview runs before the preview dialog opens.
        printData = reportPrinter_dll.prepareServiceRecordA4layout1(rptType_selection.rptA4_ServiceRecord, selectedContactHistoryuuid)
        reportPrinter_params.g_dataToPrint = printData
        frmReportPreview.g_dataToPrint = reportPrinter_params.g_dataToPrint
        frmReportPreview.prtPreview.Document = reportPrinter_params.printDoc
        reportPrinter_params.print_preview()
        frmReportPreview.ShowDialog()
    End Sub

    Private Sub btnSearchVehicle_Click(sender As Object, e As EventArgs) Handles btnSearchVehicle.Click
        ' The vehicle list opens only when the module check passes. The Tag keeps the vehicle uuid
        ' and the text shows its registration number.
        If Not SN3x.checkModule("vehicle", False) Then
            Exit Sub
        End If
        frmVehicleList.ShowDialog()
        txtVehicle.Tag = frmVehicleList.selectedVehicleuuid
        txtVehicle.Text = frmVehicleList.selectedVehicleregno
    End Sub

    Private Sub tsBtnPrintParentTask_Click(sender As Object, e As EventArgs) Handles tsBtnPrintParentTask.Click
        Dim parentTaskuuid As String = cboTask.SelectedValue
        ' Or evaluates both sides, but comparing Nothing to "" is True in VB, so an empty combo
        ' just exits.
        If parentTaskuuid Is Nothing Or parentTaskuuid = "" Then
            Exit Sub
        End If
        Dim reportPrinter_params As New clsReportPrinter3x(WELSALIXAdmin3x.varReceiptPrinterA4Setting)
        Dim printData As String = ""
        printData = reportPrinter_dll.prepareParentTaskA4layout1(rptType_selection.rptA4_ParentTask, parentTaskuuid)
        reportPrinter_params.g_dataToPrint = printData
        frmReportPreview.g_dataToPrint = reportPrinter_params.g_dataToPrint
        frmReportPreview.prtPreview.Document = reportPrinter_params.printDoc
        reportPrinter_params.print_preview()
        frmReportPreview.ShowDialog()
    End Sub

    ''' <summary>
    ''' Opens the SMS/email widget addressed to every assigned staff member, with the customer
    ''' details and this record's summary as an editable HTML body. Only a stored record can be
    ''' sent.
    ''' </summary>
    Private Sub btnEmail_Click(sender As Object, e As EventArgs) Handles btnEmail.Click
        If selectedContactHistoryuuid <> "" Then
            Dim rowCnt As Integer = dgwServiceBy.Rows.Count
            Dim allEmailString As String = ""
            Dim allPhoneString As String = ""
            Dim servicebyStr As String
            servicebyStr = ""

            For CurrentRowIndex = 0 To rowCnt - 1
                If servicebyStr = "" Then
                    servicebyStr = dgwServiceBy.Item("usercode", CurrentRowIndex).Value.ToString
                Else
                    servicebyStr += " , " + dgwServiceBy.Item("usercode", CurrentRowIndex).Value.ToString
                End If


                'Email
                Dim serviceby_adminuuid As String = dgwServiceBy.Item("adminuuid", CurrentRowIndex).Value.ToString
                Dim EmailString As String = WELSALIX3x.getAdminEmail(serviceby_adminuuid)

                ' Empty addresses and "-" are skipped, and the rest are joined with ";". For
                ' example, staff with E1, "-" and E2 give "E1;E2".
                If Not EmailString = "" And Not EmailString = "-" Then
                    If allEmailString = "" Then
                        allEmailString = EmailString
                    Else
                        allEmailString = allEmailString + ";" + EmailString
                    End If

                End If

                'Mobile
                Dim mobileString As String = WELSALIX3x.getAdminMobile(serviceby_adminuuid)

                ' Mobiles are only skipped when empty and are joined with ";" like the emails.
                If Not mobileString = "" Then
                    If allPhoneString = "" Then
                        allPhoneString = mobileString
                    Else
                        allPhoneString = allPhoneString + ";" + mobileString
                    End If


                End If
            Next

            frmiSMSEmail_widget.emailString(allEmailString)
            frmiSMSEmail_widget.txtPhones.Text = allPhoneString

            Dim contactDtl_str As String = contact_dll.getContactDtl_str(selectedCustomeruuid)
            Dim contactHist_str As String = sh_cls.getContactHist_str(selectedContactHistoryuuid)

            Dim bodyText As String = "<HTML><BODY contentEditable='true'>" + "Contact Detail: <br/>" + contactDtl_str + "<br/>" + contactHist_str + "</BODY></HTML>"

            ' reset_text is False while the widget is shown so that the prepared body and subject
            ' are kept, then set back to True for other callers.
            frmiSMSEmail_widget.reset_text = False
            frmiSMSEmail_widget.HtmlEditor1.HTMLText = bodyText

            frmiSMSEmail_widget.txtSubject.Text = "Customer Assigned " + Now.ToString("yyyy-MM-dd")
            frmiSMSEmail_widget.ShowDialog()
            frmiSMSEmail_widget.reset_text = True
        End If

    End Sub


    Private Sub btnCustomer_Click(sender As Object, e As EventArgs) Handles btnCustomer.Click

        ' An already open contact edit form is only brought to front. It is not reloaded with this
        ' form's customer.
        For Each frm As Form In Application.OpenForms
            If TypeOf frm Is frmContactEdit Then
                frm.Activate()
                Exit Sub
            End If
        Next

        ' Sets the customer before clearTextBox and Show so the edit form opens on this record's
        ' customer.
        frmContactEdit.customeruuid = selectedCustomeruuid
        frmContactEdit.clearTextBox()
        frmContactEdit.Show()
    End Sub

    ''' <summary>
    ''' Like btnEmail, but addressed only to the staff row holding the current cell, with that
    ''' person's email and mobile taken as they are, without filtering.
    ''' </summary>
    Private Sub btnEmailSelected_Click(sender As Object, e As EventArgs) Handles btnEmailSelected.Click
        Dim rowCnt As Integer = dgwServiceBy.Rows.Count
        Dim servicebyStr As String
        servicebyStr = ""

        ' Requires a current row; with an empty grid CurrentRow is Nothing and the Index access
        ' throws.
        Dim serviceby_adminuuid As String = dgwServiceBy.Item("adminuuid", dgwServiceBy.CurrentRow.Index).Value.ToString
        Dim EmailString As String = WELSALIX3x.getAdminEmail(serviceby_adminuuid)

        Dim mobileString As String = WELSALIX3x.getAdminMobile(serviceby_adminuuid)

        frmiSMSEmail_widget.emailString(EmailString)
        frmiSMSEmail_widget.txtPhones.Text = mobileString

        Dim contactDtl_str As String = contact_dll.getContactDtl_str(selectedCustomeruuid)
        Dim contactHist_str As String = sh_cls.getContactHist_str(selectedContactHistoryuuid)

        Dim bodyText As String = "<HTML><BODY contentEditable='true'>" + "Contact Detail: <br/>" + contactDtl_str + "<br/>" + contactHist_str + "</BODY></HTML>"

        frmiSMSEmail_widget.reset_text = False
        frmiSMSEmail_widget.HtmlEditor1.HTMLText = bodyText

        frmiSMSEmail_widget.txtSubject.Text = "Customer Assigned " + Now.ToString("yyyy-MM-dd")
        frmiSMSEmail_widget.ShowDialog()
        frmiSMSEmail_widget.reset_text = True


    End Sub

    Private Sub tsBtnEmail_Click(sender As Object, e As EventArgs) Handles tsBtnEmail.Click
        ' Runs the same handler as the grid's email button so both entry points behave the same.
        btnEmail.PerformClick()
    End Sub

    ''' <summary>
    ''' Opens the phone form and fills in the customer's number, unless the expired flag is set.
    ''' </summary>
    Private Sub btnAvoipCall_Click(sender As Object, e As EventArgs)
        If expired Then
            MsgBox("Your online account may be expired")
            Exit Sub
        End If

        PhoneForm.Show()
        PhoneForm.txtPhoneToCall.Text = contact_dll.getPhoneNumber(selectedCustomeruuid)
    End Sub

    Private Sub btnUpdateCallHist_Click(sender As Object, e As EventArgs) Handles btnUpdateCallHist.Click
        populateCRMCallHist(selectedCustomeruuid)
    End Sub

    Private Sub btnOpenPhoto1_Click(sender As Object, e As EventArgs) Handles btnOpenPhoto1.Click
        ' Opens the stored or picked photo with the application that Windows associates with its
        ' file type, and only when the file exists.
        If System.IO.File.Exists(PB1.Tag) Then
            Process.Start(PB1.Tag)
        End If
    End Sub

    Private Sub btnPic1_Click(sender As Object, e As EventArgs) Handles btnPic1.Click
        ' The dialog filter lists only *.jpg, but the check below also accepts .png. The extension
        ' match is case-sensitive, so ".jpg", ".JPG", ".png" and ".PNG" pass while ".Jpg" is
        ' silently ignored.
        OpenFileDlg.Filter = "supported files|*.jpg|Jpeg (*.jpg)|*.jpg"
        Dim rtn As DialogResult = OpenFileDlg.ShowDialog()
        If rtn = DialogResult.OK Then
            If OpenFileDlg.FileName <> "" Then
                If IO.Path.GetExtension(OpenFileDlg.FileName) <> ".jpg" And IO.Path.GetExtension(OpenFileDlg.FileName) <> ".JPG" And IO.Path.GetExtension(OpenFileDlg.FileName) <> ".png" And IO.Path.GetExtension(OpenFileDlg.FileName) <> ".PNG" Then

                    Exit Sub
                End If
                PB1.Tag = OpenFileDlg.FileName
                ' Setting ImageLocation loads the picture, so Image becomes non-Nothing and
                ' Save/Update will copy this file. The Tag no longer points into the record
                ' folder, so Update copies it as new.
                PB1.ImageLocation = OpenFileDlg.FileName
            End If

        End If
    End Sub

    Private Sub btnPic2_Click(sender As Object, e As EventArgs) Handles btnPic2.Click
        OpenFileDlg.Filter = "supported files|*.jpg|Jpeg (*.jpg)|*.jpg"
        Dim rtn As DialogResult = OpenFileDlg.ShowDialog()
        If rtn = DialogResult.OK Then
            If OpenFileDlg.FileName <> "" Then
                If IO.Path.GetExtension(OpenFileDlg.FileName) <> ".jpg" And IO.Path.GetExtension(OpenFileDlg.FileName) <> ".JPG" And IO.Path.GetExtension(OpenFileDlg.FileName) <> ".png" And IO.Path.GetExtension(OpenFileDlg.FileName) <> ".PNG" Then

                    Exit Sub
                End If
                PB2.Tag = OpenFileDlg.FileName
                PB2.ImageLocation = OpenFileDlg.FileName
            End If

        End If
    End Sub

    Private Sub btnPic3_Click(sender As Object, e As EventArgs) Handles btnPic3.Click
        OpenFileDlg.Filter = "supported files|*.jpg|Jpeg (*.jpg)|*.jpg"
        Dim rtn As DialogResult = OpenFileDlg.ShowDialog()
        If rtn = DialogResult.OK Then
            If OpenFileDlg.FileName <> "" Then
                If IO.Path.GetExtension(OpenFileDlg.FileName) <> ".jpg" And IO.Path.GetExtension(OpenFileDlg.FileName) <> ".JPG" And IO.Path.GetExtension(OpenFileDlg.FileName) <> ".png" And IO.Path.GetExtension(OpenFileDlg.FileName) <> ".PNG" Then

                    Exit Sub
                End If
                PB3.Tag = OpenFileDlg.FileName
                PB3.ImageLocation = OpenFileDlg.FileName
            End If

        End If
    End Sub

    ''' <summary>
    ''' Fills the pet combo with the customer's pets, excluding rows whose offline flag is '3' while
    ''' keeping rows where it is null.
    ''' </summary>
    Private Sub populatePetCbo(customeruuid As String)
        Dim dt As New DataTable
        Dim adp As SqlDataAdapter
        ' The query is parameterised, so the uuid is never spliced into the SQL.
        adp = getAdp("select name, petuuid from pet where customeruuid = @customeruuid and (offline <> '3' or offline is null);")
        adp.SelectCommand.Parameters.AddWithValue("@customeruuid", If(customeruuid, ""))

        adp.Fill(dt)
        Dim dr As DataRow
        dr = dt.NewRow
        dr("name") = ""
        dr("petuuid") = ""
        ' A blank row is inserted at index 0 and selected, so "no pet" is the default, and an
        ' empty customer still gives a one-row list.
        dt.Rows.InsertAt(dr, 0)
        cboPet.DataSource = dt
        cboPet.DisplayMember = "name"
        cboPet.ValueMember = "petuuid"
        cboPet.SelectedIndex = 0
        ' Autocomplete draws from the bound items, including the blank row.
        cboPet.AutoCompleteSource = AutoCompleteSource.ListItems
    End Sub

    Private Sub btnDoc1_Click(sender As Object, e As EventArgs) Handles btnDoc1.Click
        ' Documents accept any file. Only the text box value is read on Save/Update, and the Tag
        ' is set to the same path.
        OpenFileDlg.Filter = "supported files|*.*"
        Dim rtn As DialogResult = OpenFileDlg.ShowDialog()
        If rtn = DialogResult.OK Then
            If OpenFileDlg.FileName <> "" Then
                txtDoc1.Tag = OpenFileDlg.FileName
                txtDoc1.Text = OpenFileDlg.FileName
            End If

        End If
    End Sub


    Private Sub btnDoc2_Click(sender As Object, e As EventArgs) Handles btnDoc2.Click
        OpenFileDlg.Filter = "supported files|*.*"
        Dim rtn As DialogResult = OpenFileDlg.ShowDialog()
        If rtn = DialogResult.OK Then
            If OpenFileDlg.FileName <> "" Then
                ' Same as slot 1. An empty text box means the slot is skipped on Save/Update.
                txtDoc2.Tag = OpenFileDlg.FileName
                txtDoc2.Text = OpenFileDlg.FileName
            End If

        End If
    End Sub


    Private Sub btnDoc3_Click(sender As Object, e As EventArgs) Handles btnDoc3.Click
        OpenFileDlg.Filter = "supported files|*.*"
        Dim rtn As DialogResult = OpenFileDlg.ShowDialog()
        If rtn = DialogResult.OK Then
            If OpenFileDlg.FileName <> "" Then
                ' Same as slot 1; the path is copied into the record folder only when it is not
                ' already under the servicetask root.
                txtDoc3.Tag = OpenFileDlg.FileName
                txtDoc3.Text = OpenFileDlg.FileName
            End If

        End If
    End Sub
End Class
