' Contact edit form handlers for deleting a contact, attaching a photo, loading tab data on
' demand, opening email, SMS and history dialogs, and launching per-contact reports. Most handlers
' act on the form-level selectedCustomeruuid or selectedCustomerName and pass it into another
' form's fields before showing that form. Delete opens one SqlCommand, binds a single
' @customeruuid parameter and reuses it for a series of count queries before it decides whether to
' delete. btnPhoto.Tag holds the current image path and is shared by the two photo handlers and
' the picture click handler.
Imports System.Data.SqlClient
Imports System.IO
Imports DevExpress.XtraGrid

Partial Public Class frmContactEdit4x
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Deletes the contact only if its customer row has offline = 1 and no row in any of eleven
    ''' related tables references it.
    ''' </summary>
    Private Sub tsBtnDelete_Click(sender As Object, e As EventArgs) Handles tsBtnDelete.Click
        If expired = True Then
            MsgBox("Your online account may be expired")
            Exit Sub
        End If

        ' The password dialog is shown only when the disable-delete permission flag is set; with
        ' the flag clear, the check below is false and deletion continues without a prompt.
        If WELSALIX3x.getPermission(WELSALIX3x.perm_disable_delete_contact) = True Then
            frmPassword3x.permission_to_verify = WELSALIX3x.perm_disable_delete_contact
            frmPassword3x.ShowDialog()
        End If
        If frmPassword3x.permission_authenticated = False And WELSALIX3x.getPermission(WELSALIX3x.perm_disable_delete_contact) = True Then

            MsgBox("You do not have permission to delete contact.", , "")
            Exit Sub
        End If

        Dim ref_count_staff, tot_ref_count, ref_count_inv, ref_count_locker, ref_count_events, ref_count_credit, ref_count_hist As Integer
        Dim ref_count_pos, ref_count_recurr, ref_count_jobsheet, ref_count_serial, ref_count_credtrans As Integer
        Dim str_isofflinedata As String


        ' The struct is read here only so the confirmation and result messages can show the
        ' contact's name.
        Dim cont_struct As ixlavel.Contacts.struct_contact
        cont_struct = populatePGVtoStruct()

        Dim ids As MsgBoxResult = MsgBox("Are you sure you want to delete this contact (" & cont_struct.name & ")?", MsgBoxStyle.YesNo)
        If ids <> MsgBoxResult.Yes Then
            Exit Sub
        End If
        Dim cmdd As SqlCommand
        Dim rr As SqlDataReader
        tot_ref_count = 0
        ' An empty uuid ends the handler after the user has already confirmed, without any message
        ' or database call.
        If selectedCustomeruuid = "" Then
            Exit Sub
        Else
            cmdd = getCmd()
            cmdd.Connection.Open()
            ' This one parameter is bound once and used by every CommandText below, so each query
            ' must keep the @customeruuid name.
            cmdd.Parameters.AddWithValue("@customeruuid", selectedCustomeruuid)
            ' COALESCE turns a NULL offline value into '0', so a contact with no offline value
            ' takes the "synced or transacted" branch.
            cmdd.CommandText = "Select COALESCE(offline,'0') as offline_status from customer where customeruuid= @customeruuid"
            str_isofflinedata = cmdd.ExecuteScalar

            ' Each count is stored in an Integer and then added into tot_ref_count, so any single
            ' reference in any table blocks the delete.
            cmdd.CommandText = "Select Count(posuuid) as rec_count from pos where customeruuid= @customeruuid"
            ref_count_pos = cmdd.ExecuteScalar

            cmdd.CommandText = "select Count(invoiceuuid) as rec_count from invoice where customeruuid= @customeruuid"
            ref_count_inv = cmdd.ExecuteScalar

            cmdd.CommandText = "select count(lockeruuid) as rec_count from customer_locker where customeruuid= @customeruuid"
            ref_count_locker = cmdd.ExecuteScalar

            cmdd.CommandText = "select count(events_uuid) as rec_count from events where customeruuid= @customeruuid"
            ref_count_events = cmdd.ExecuteScalar

            cmdd.CommandText = "select count(usercode) as rec_count from admin where customeruuid= @customeruuid"
            ref_count_staff = cmdd.ExecuteScalar

            cmdd.CommandText = "select count(admin_credit_id) as rec_count from customer_credit where customeruuid= @customeruuid"
            ref_count_credit = cmdd.ExecuteScalar

            cmdd.CommandText = "select count(histuuid) as rec_count from contacthistory where customeruuid= @customeruuid"
            ref_count_hist = cmdd.ExecuteScalar

            cmdd.CommandText = "select count(id) as rec_count from recurrence_item where customeruuid= @customeruuid"
            ref_count_recurr = cmdd.ExecuteScalar

            cmdd.CommandText = "select count(jobuuid) as rec_count from jobsheet_opto where customeruuid= @customeruuid"
            ref_count_jobsheet = cmdd.ExecuteScalar

            cmdd.CommandText = "select count(serialuuid) as rec_count from inventory_barcode where customeruuid= @customeruuid"
            ref_count_serial = cmdd.ExecuteScalar

            cmdd.CommandText = "select count(transactionuuid) as rec_count from cust_credit_trans where customeruuid= @customeruuid"
            ref_count_credtrans = cmdd.ExecuteScalar


            ' For example, a contact with 2 invoices and 1 contacthistory row gets
            ' 0+2+0+0+0+0+1+0+0+0+0 = 3 and is refused.
            tot_ref_count = ref_count_pos + ref_count_inv + ref_count_locker + ref_count_events + ref_count_staff + ref_count_credit + ref_count_hist + ref_count_recurr + ref_count_jobsheet + ref_count_serial + ref_count_credtrans

            ' str_isofflinedata is a String, so this comparison converts it to a number before
            ' testing it against 1.
            If str_isofflinedata = 1 Then
                If tot_ref_count = 0 Then
                    cmdd.CommandText = "DELETE FROM customer where customeruuid= @customeruuid"
                    cmdd.ExecuteNonQuery()

                    MsgBox("Contact '" & cont_struct.name & "' Deleted")
                    ' The form's fields are cleared only after a successful delete; a refused
                    ' delete leaves them as they were.
                    clearTextBox()
                Else
                    MsgBox("This Contact has transaction unable to delete.")
                End If
            Else
                MsgBox("Contact synced or transacted, unable to delete.")
            End If
            ' Close is reached only on the non-empty-uuid path, after whichever message was shown.
            cmdd.Connection.Close()
        End If
    End Sub

    ''' <summary>
    ''' Saves a camera capture into the customer image folder and shows it in picContact.
    ''' </summary>
    Private Sub btnPhoto_Click(sender As Object, e As EventArgs) Handles btnPhoto.Click
        Dim dirpath As String
        dirpath = generalImgPath
        ' The folder is created on demand so the camera form always receives an existing save
        ' path.
        dirpath = generalImgPath & "\customer"
        If Not Directory.Exists(dirpath) Then Directory.CreateDirectory(dirpath)
        frmCamera.savePath = dirpath
        frmCamera.TopMost = WELSALIXAdmin3x.varTopMost
        frmCamera.ShowDialog()
        ' btnPhoto.Tag receives the camera form's last saved file, and an empty value leaves the
        ' current picture unchanged.
        btnPhoto.Tag = frmCamera.lastSavedFile
        If btnPhoto.Tag.ToString <> "" Then
            picContact.Image = System.Drawing.Image.FromFile(btnPhoto.Tag.ToString)
        End If
    End Sub

    ''' <summary>
    ''' Imports a .jpg chosen by the user into a year-month subfolder of the customer image folder
    ''' and records the result in btnPhoto.Tag.
    ''' </summary>
    Private Sub btnImgFile_Click(sender As Object, e As EventArgs) Handles btnImgFile.Click
        Dim dirpath, dirpath_with_month As String
        Dim file_name, file_path, mon As String
        dirpath = generalImgPath
        dirpath = generalImgPath & "\customer"
        If Not Directory.Exists(dirpath) Then Directory.CreateDirectory(dirpath)
        Dim choiceFile As New OpenFileDialog
        ' Both filter entries accept only *.jpg files.
        choiceFile.Filter = "supported files|*.jpg|Jpeg (*.jpg)|*.jpg"
        Dim dlg_res As DialogResult
        dlg_res = choiceFile.ShowDialog()
        If dlg_res = Windows.Forms.DialogResult.OK Then
            If choiceFile.FileName <> "" Then
                ' The yyyyMM format gives six digits, the four-digit year followed by the
                ' two-digit month, so each month's imports go into their own folder.
                mon = Now.ToString("yyyyMM")
                dirpath_with_month = dirpath & "\" & mon

                If Not Directory.Exists(dirpath_with_month) Then Directory.CreateDirectory(dirpath_with_month)
                ' The name returned by copyPhotoToPOS, not the chosen source file, is what gets
                ' stored and loaded.
                file_name = inventory3x_cls.copyPhotoToPOS(choiceFile.FileName, 0, dirpath_with_month)
                btnPhoto.Tag = file_name  'Relative Path to file
                If btnPhoto.Tag.ToString <> "" Then
                    picContact.Image = System.Drawing.Image.FromFile(btnPhoto.Tag.ToString)
                End If
            End If

        End If
    End Sub

    ''' <summary>
    ''' Builds the full path by putting generalImgPath\customer\ in front of the Tag value and opens
    ''' it through the shell only if that file exists.
    ''' </summary>
    Private Sub picContact_Click(sender As Object, e As EventArgs) Handles picContact.Click
        Dim dirpath, file_path As String
        file_path = btnPhoto.Tag.ToString
        If file_path <> "" Then
            dirpath = generalImgPath & "\customer\" & file_path
            If IO.File.Exists(dirpath) Then Diagnostics.Process.Start(dirpath)
        End If
    End Sub

    ''' <summary>
    ''' Fills each tab's data only when the tab is selected, matching on the page Name, so a renamed
    ''' page stops loading.
    ''' </summary>
    Private Sub XtraTabControl1_SelectedPageChanged(sender As Object, e As DevExpress.XtraTab.TabPageChangedEventArgs) Handles XtraTabControl1.SelectedPageChanged
        If e.Page.Name = "tService" Then
            populateSrvcHist("")
        ElseIf e.Page.Name = "tAppointment" Then
            populateAppointments()
        ElseIf e.Page.Name = "tCredits" Then
            populatePrepaidHist()
            ' The Credits tab also fills the redeem value from the current customer uuid, after
            ' the prepaid history is loaded.
            txtRedeemValue.Text = getRedeemValue(selectedCustomeruuid)
        ElseIf e.Page.Name = "tMembership" Then
            populateMembership()
        ElseIf e.Page.Name = "tAltAddress" Then
            populateAltAddressDgw()
        ElseIf e.Page.Name = "tVoucher" Then
            populateVoucherDgw()
        ElseIf e.Page.Name = "tAssignTo" Then
            ' The Assign To and Customer Group tabs each run two loaders, in this order.
            populateAssignTo()
            populateAdmin()
        ElseIf e.Page.Name = "tCustGroup" Then
            populateContactGroup()
            populate_groupPayment()
        ElseIf e.Page.Name = "tEducation" Then
            populateEducationDgw()
        End If
    End Sub

    ''' <summary>
    ''' Fills the email widget with the customer's email and office number from the customer table,
    ''' then opens it with an empty editable HTML body.
    ''' </summary>
    Private Sub EmailToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles EmailToolStripMenuItem.Click
        Dim cmd As SqlCommand
        Dim sdr As SqlDataReader

        Dim str_customeremail, customeremail_list, outString As String
        Dim str_customercontact, customercontact_list, outstr_htmlTemplate As String

        cmd = getCmd()
        cmd.Connection.Open()
        customeremail_list = ""
        customercontact_list = ""

        With cmd
            .Parameters.AddWithValue("@companyid", WELSALIX3x.companyid)
            .Parameters.AddWithValue("@customeruuid", selectedCustomeruuid)
            ' The query is filtered by both company id and uuid, and COALESCE turns NULL fields
            ' into empty strings so the concatenation below gets strings.
            .CommandText = "Select COALESCE(email,'') as email,  COALESCE(office_no,'') as phoneno " & _
                " From customer where companyid=@companyid and customeruuid=@customeruuid"
            sdr = cmd.ExecuteReader
        End With
        While sdr.Read
            str_customeremail = sdr.Item("email")
            str_customercontact = sdr.Item("phoneno")


            ' Values are joined with ';', and the first value is taken as-is so the list does not
            ' start with a separator.
            If customercontact_list = "" Then
                customercontact_list = str_customercontact
            Else
                customercontact_list = customercontact_list & ";" & str_customercontact
            End If

            If customeremail_list = "" Then
                customeremail_list = str_customeremail
            Else
                customeremail_list = customeremail_list & ";" & str_customeremail
            End If

        End While
        sdr.Close()
        cmd.Connection.Close()
        ' The widget is reset before its fields are set; setting them after the reset keeps the
        ' reset from clearing them.
        frmiSMSEmail_widget.btnReset.PerformClick()
        frmiSMSEmail_widget.emailString(customeremail_list)
        frmiSMSEmail_widget.txtPhones.Text = customercontact_list
        ' reset_text stays False while the modal dialog is open and is set back to True once it
        ' closes.
        frmiSMSEmail_widget.reset_text = False
        outstr_htmlTemplate = "<HTML><BODY contentEditable='true'></BODY></HTML>"
        frmiSMSEmail_widget.HtmlEditor1.HTMLText = outstr_htmlTemplate
        frmiSMSEmail_widget.ShowDialog()
        frmiSMSEmail_widget.reset_text = True
    End Sub

    ''' <summary>
    ''' Builds a one-line summary of the selected contact and opens the email widget with it as the
    ''' HTML body and subject "Contact Info".
    ''' </summary>
    Private Sub SendContactInfoToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles SendContactInfoToolStripMenuItem.Click
        Dim outString, strHTML_msg As String
        Dim cont_struct As ixlavel.Contacts.struct_contact

        strHTML_msg = ""
        cont_struct = contact_dll.selectContact(selectedCustomeruuid, True)

        outString = "Name: " & cont_struct.name
        ' Each concat call is given outString, a separator label and one contact field.
        str_dll.concat(outString, ", Addr: ", cont_struct.address, True)
        str_dll.concat(outString, ", Email: ", cont_struct.email, True)
        str_dll.concat(outString, ", ph: ", cont_struct.phone1, True)
        str_dll.concat(outString, ", ", cont_struct.phone2, True)
        str_dll.concat(outString, ", ", cont_struct.phone3, True)
        str_dll.concat(outString, ", ", cont_struct.jobCompany, True)

        ' strHTML_msg is still empty at this point, so the first branch applies and the message is
        ' just outString.
        If strHTML_msg = "" Then
            strHTML_msg = outString
        Else
            strHTML_msg = strHTML_msg & "<br/>" & outString
        End If

        Dim outstr_htmlTemplate As String
        outstr_htmlTemplate = "<HTML><BODY contentEditable='true'>" & strHTML_msg & "</BODY></HTML>"

        frmiSMSEmail_widget.reset_text = False
        frmiSMSEmail_widget.HtmlEditor1.HTMLText = outstr_htmlTemplate
        frmiSMSEmail_widget.txtSubject.Text = "Contact Info"
        frmiSMSEmail_widget.ShowDialog()
        frmiSMSEmail_widget.reset_text = True
    End Sub

    ''' <summary>
    ''' Loads the contact's office number into the SMS form and opens it modeless with Show, unlike
    ''' the other dialogs in this class.
    ''' </summary>
    Private Sub SMSToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles SMSToolStripMenuItem.Click
        frmiSMS3x.txtMsg.Text = ""
        frmiSMS3x.chkLongMsg.Checked = False
        Dim cmd As SqlCommand
        Dim rr As SqlDataReader

        Dim phoneCounter As Integer
        Dim customerphone, customerphone_list As String
        Dim selected_custuuid As ArrayList
        cmd = getCmd()
        cmd.Connection.Open()
        phoneCounter = 0
        customerphone_list = ""
        selected_custuuid = New ArrayList()
        ' The SMS form receives a one-item list holding the current customer uuid.
        selected_custuuid.Add(selectedCustomeruuid)
        With cmd
            .Parameters.AddWithValue("@companyid", WELSALIX3x.companyid)
            .Parameters.AddWithValue("@customeruuid", selectedCustomeruuid)
            .CommandText = "Select COALESCE(office_no,'') as phoneno From customer where companyid=@companyid and customeruuid=@customeruuid"
            customerphone = CStr(cmd.ExecuteScalar)
            ' customerphone_list is always empty at this point, so it becomes the single scalar
            ' result.
            If customerphone_list = "" Then
                customerphone_list = customerphone
            Else
                customerphone_list = customerphone_list & ";" & customerphone
            End If
        End With
        cmd.Connection.Close()
        Dim bfrmiSMS As Boolean

        frmiSMS3x.txtPhoneNo.Text = customerphone_list
        frmiSMS3x.selected_custuuid = selected_custuuid

        frmiSMS3x.Show()
    End Sub

    ''' <summary>
    ''' Hands the selected customer's name and uuid to the history list form, setting the uuid both
    ''' as a field and as the text box's Tag.
    ''' </summary>
    Private Sub tsServiceHistoryList_Click(sender As Object, e As EventArgs) Handles tsServiceHistoryList.Click
        frmServiceHist.txtCustomer.Text = selectedCustomerName
        frmServiceHist.selectedCustomeruuid = selectedCustomeruuid
        frmServiceHist.txtCustomer.Tag = selectedCustomeruuid
        frmServiceHist.ShowDialog()
    End Sub

    Private Sub tsNewServiceHistory_Click(sender As Object, e As EventArgs) Handles tsNewServiceHistory.Click
        ' The expired check runs before any dialog opens, the same guard that delete uses.
        If expired = True Then
            MsgBox("Your online account may be expired")
            Exit Sub
        End If
        ' Both fields are set before ShowDialog so the new-history form opens against this
        ' customer.
        frmServiceHistNew.selectedCustomeruuid = selectedCustomeruuid
        frmServiceHistNew.selectedContactHistoryuuid = ""
        frmServiceHistNew.ShowDialog()
    End Sub

    Private Sub tsNewTask_Click(sender As Object, e As EventArgs) Handles tsNewTask.Click
        newtask()
    End Sub

    Private Sub tsTasksList_Click(sender As Object, e As EventArgs) Handles tsTasksList.Click
        ' Passes the uuid and name to the task list form before it opens.
        frmServiceHistTask.selectedCustomeruuid = selectedCustomeruuid
        frmServiceHistTask.selectedComname = selectedCustomerName
        frmServiceHistTask.ShowDialog()
    End Sub
    'REPORT
    Private Sub ContactInfoToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles ContactInfoToolStripMenuItem.Click
        ' Each report handler below does nothing when selectedCustomerName is empty.
        If selectedCustomerName = "" Then
            Exit Sub
        End If
        frmReportOption.loadReport(frmReportOption.reportName.customer_info, False, Now, Now, "")
        ' The customer name, not the uuid, is written into frmReportOption.customeruuid after
        ' loadReport.
        frmReportOption.customeruuid = selectedCustomerName
        frmReportOption.showReport(Me)
    End Sub

    Private Sub AgingReportToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles AgingReportToolStripMenuItem.Click
        If selectedCustomerName = "" Then
            Exit Sub
        End If
        frmReportOption.loadReport(frmReportOption.reportName.aging_individual, False, Now, Now, "")
        ' The aging report gets the name wrapped in single quotes, unlike the other report
        ' handlers.
        frmReportOption.customeruuid = "'" & selectedCustomerName & "'"
        frmReportOption.showReport(Me)
    End Sub

    Private Sub CallDetailRecordsToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles CallDetailRecordsToolStripMenuItem.Click
        If selectedCustomerName = "" Then
            Exit Sub
        End If
        ' The date range runs from the first of the current month to the first of the next month,
        ' and AddMonths moves a December start into January of the following year.
        frmReportOption.loadReport(frmReportOption.reportName.call_history, True, New Date(Now.Year, Now.Month, 1), New Date(Now.Year, Now.Month, 1).AddMonths(1), "")
        frmReportOption.customeruuid = selectedCustomerName
        ' The call-history and statement reports are opened with ShowDialog, while the
        ' contact-info and aging reports use showReport(Me).
        frmReportOption.ShowDialog()
    End Sub

    Private Sub StatementOfAccountToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles StatementOfAccountToolStripMenuItem.Click
        If selectedCustomerName = "" Then
            Exit Sub
        End If
        ' Uses the same current-month range as the call-history report.
        frmReportOption.loadReport(frmReportOption.reportName.statement_of_account, True, New Date(Now.Year, Now.Month, 1), New Date(Now.Year, Now.Month, 1).AddMonths(1), "")
        frmReportOption.customeruuid = selectedCustomerName
        frmReportOption.ShowDialog()
    End Sub

    Private Sub btnInvoice_Click(sender As Object, e As EventArgs) Handles btnInvoice.Click
    End Sub

    Private Sub Button1_Click(sender As Object, e As EventArgs) Handles Button1.Click
    End Sub
End Class
