' Handles the menu and toolbar actions on the contact grid. These open job sheet, edit and report
' dialogs for the selected customer, build an email of contact details, import groups and contacts
' from the iSMS service, delete contacts, and fill the phone form's dial list. Most handlers read
' customeruuid from gvContact's selected rows and set it on a default form instance before showing
' that form, so those fields must be assigned before ShowDialog. Each database handler gets a
' command from getCmd and opens and closes its connection itself. Several actions first return
' with a message when the expired flag is set.
Imports System.Data.SqlClient
Imports ixlavel
Imports Zen.Barcode
Imports System
Imports System.Drawing
Imports System.Data
Imports System.Drawing.Printing
Imports System.Drawing.Text
Partial Public Class frmContactList
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Progress text for the iSMS import; it is refreshed on each record and cleared when the
    ''' import finishes.
    ''' </summary>
    Friend WithEvents lblInfo As System.Windows.Forms.Label

    ''' <summary>
    ''' Opens frmOptoJobSheet as a new job for the first selected customer. selectedjobuuid is
    ''' blanked and clear is called before the customer fields are set, so state left from an
    ''' earlier job is not shown. The handler returns at once when checkModule reports False.
    ''' </summary>
    Private Sub JobSheetToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles JobSheetToolStripMenuItem.Click
        If SN3x.checkModule("jobsheet_opto") = False Then
            Exit Sub
        End If
        If Me.gvContact.SelectedRowsCount = 0 Then
            MsgBox("Please select a customer")
            Exit Sub
        End If

        If Me.gvContact.SelectedRowsCount > 0 Then
            frmOptoJobSheet.selectedjobuuid = ""
            frmOptoJobSheet.clear()
            ' Only the first selected row is used, even when several rows are selected.
            frmOptoJobSheet.customeruuid = gvContact.GetDataRow(gvContact.GetSelectedRows()(0))("customeruuid")
            frmOptoJobSheet.customerName = gvContact.GetDataRow(gvContact.GetSelectedRows()(0))("comname")
            frmOptoJobSheet.ShowDialog()
        End If

    End Sub

    ''' <summary>
    ''' Edits the first selected contact in the default frmContactEdit instance. customeruuid is
    ''' assigned before clearTextBox, and then the dialog opens modally.
    ''' </summary>
    Private Sub Assign_Click(sender As Object, e As EventArgs)
        If Not (Me.gvContact.SelectedRowsCount > 0) Then Exit Sub
        ''Only one selected row can be edited
        Dim cuuid As String = gvContact.GetDataRow(gvContact.GetSelectedRows()(0))("customeruuid").ToString
        frmContactEdit.customeruuid = cuuid
        frmContactEdit.clearTextBox()
        frmContactEdit.ShowDialog()

    End Sub

    ''' <summary>
    ''' Builds an HTML body with one line per selected contact and opens it in the email widget.
    ''' Each contact is looked up again through selectContact instead of being read from the grid.
    ''' Lines are joined with "&lt;br/&gt;", so two selected contacts give "Name: A, Addr:
    ''' ...&lt;br/&gt;Name: B, ...". With nothing selected, the body is an empty editable page.
    ''' </summary>
    Private Sub SendContactInfoToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles SendContactInfoToolStripMenuItem.Click

        Dim body As String
        Dim temp_body As String = ""
        If Me.gvContact.SelectedRowsCount > 0 Then
            For i As Integer = 0 To Me.gvContact.SelectedRowsCount - 1
                Dim cuuid As String = gvContact.GetDataRow(gvContact.GetSelectedRows()(i))("customeruuid")
                Dim contact As Contacts.struct_contact = contact_dll.selectContact(cuuid)
                Dim infos As String = "Name: " & contact.name
                str_dll.concat(infos, ", Addr: ", contact.address)
                str_dll.concat(infos, ", Email: ", contact.email)
                str_dll.concat(infos, ", ph: ", contact.phone1)
                ' The remaining phones and the company are appended with only a comma separator
                ' and no label.
                str_dll.concat(infos, ", ", contact.phone2)
                str_dll.concat(infos, ", ", contact.phone3)
                str_dll.concat(infos, ", ", contact.jobCompany)
                If temp_body = "" Then
                    temp_body = infos
                Else
                    temp_body = temp_body & "<br/>" & infos
                End If

            Next
        End If
        body = "<HTML><BODY contentEditable='true'>" & temp_body & "</BODY></HTML>"



        ' reset_text is turned off for the time of the modal dialog and turned back on after it
        ' returns. The HTML and the subject are set in between, so they are in place when the
        ' dialog opens.
        frmiSMSEmail_widget.reset_text = False
        frmiSMSEmail_widget.HtmlEditor1.HTMLText = body
        frmiSMSEmail_widget.txtSubject.Text = "Contact Info"
        frmiSMSEmail_widget.ShowDialog()
        frmiSMSEmail_widget.reset_text = True

    End Sub

    ''' <summary>
    ''' Imports from iSMS in two passes, after the user confirms and a backup dialog runs. The first
    ''' pass reads each group and its members, creates missing groups locally and links new contacts
    ''' to them. The second pass reads the full contact list and adds contacts without group links.
    ''' A contact is created only when neither its phone nor its name is found by getContactExist,
    ''' so contacts added in the first pass are skipped in the second.
    ''' </summary>
    Private Sub ImportISMSContactGroupAndListToolStripMenuItem_Click(sender As Object, e As EventArgs)
        Dim contacts() As String
        Dim answer As MsgBoxResult
        answer = MsgBox("Please confirm if you want to do the data import now, system will backup your data, please restore from backup should any problems occur.", MsgBoxStyle.YesNo)
        If Not answer = MsgBoxResult.Yes Then
            Exit Sub
        End If
        frmBackingUp.ShowDialog()
        MsgBox("This process may take awhile depending on the size of your list online. Please be patient")
        ' counter starts at 1 and rises for every group line and every member line, blank ones
        ' included, so it is a rough progress figure and not a record count.
        Dim counter As Integer = 1
        lblInfo.Text = "processing " & CStr(counter)
        lblInfo.Refresh()
        Dim bs As New Isms(WELSALIX3x, WELSALIX3x.currentAdminID, WELSALIX3x.companyid, WELSALIXAdmin3x.varAPIKey, WELSALIX3x.branchid, WELSALIXAdmin3x.varCurrency, sqlceloc, sqlServerloc, WELSALIXAdmin3x.variSMSusername, WELSALIXAdmin3x.variSMSpassword, WELSALIXAdmin3x.varARKey, WELSALIXAdmin3x.varSMSheader)
        Dim res As String = bs.getContactGroup(WELSALIXAdmin3x.variSMSusername, WELSALIXAdmin3x.variSMSpassword)
        ' Responses are split into records on "||" and into fields on "|v|". In a group record the
        ' first field is the ID passed to getContactListViaGroupID and the second is the group
        ' name. For example, "12|v|VIP||" gives "12|v|VIP" and a trailing empty string.
        Dim lines() As String = Split(res, "||")
        Dim line As String
        For Each line In lines
            counter = counter + 1
            lblInfo.Text = "processing " & CStr(counter)
            lblInfo.Refresh()
            Me.Invalidate()

            ' Empty fragments, such as the one after a trailing "||", are skipped. Every non-empty
            ' line must contain "|v|", because s(1) is read without a check.
            If line = "" Then Continue For
            Dim s() As String = Split(line, "|v|")
            Dim contact_list As String = s(0)
            Dim group_name As String = s(1)
            Dim res3 As String = bs.getContactListViaGroupID(WELSALIXAdmin3x.variSMSusername, WELSALIXAdmin3x.variSMSpassword, contact_list)
            Dim lines3() As String = Split(res3, "||")
            For Each line3 As String In lines3
                counter = counter + 1
                lblInfo.Text = "processing " & CStr(counter)
                lblInfo.Refresh()
                If line3 = "" Then Continue For
                ' The group is looked up again for each member line and is created only when its
                ' first non-empty member is reached. A group with no members is therefore never
                ' created locally.
                Dim tt As String = contact_dll.getContactGroupUUID(group_name)
                If tt = "" Then
                    ''create new group
                    tt = contact_dll.newContactGroup(group_name)
                End If
                Dim aa() As String = Split(line3, "|v|")
                Dim name As String = aa(0)
                Dim phone As String = aa(1)
                ' If either the phone or the name already exists, the contact is neither created
                ' nor added to the group.
                If Not contact_dll.getContactExist(phone) AndAlso Not contact_dll.getContactExist(name) Then
                    Dim contact As New ixlavel.Contacts.struct_contact
                    contact.name = name
                    contact.phone1 = phone
                    ' The offline-mode settings are passed to NewContact. The customeruuid it
                    ' returns is what links the contact to the group.
                    Dim customeruuid As String = contact_dll.NewContact(contact, WELSALIXAdmin3x.varOfflineMode, WELSALIXAdmin3x.varOfflineModeAllowDuplicateContact)
                    contact_dll.insertContactGroupMatrix(tt, customeruuid)
                End If
            Next
        Next


        ' Second pass: member records use the same format, with the name first and the phone
        ' second. Unlike the first pass, blank entries are skipped before the counter is advanced.
        Dim res2 As String = bs.getContactList(WELSALIXAdmin3x.variSMSusername, WELSALIXAdmin3x.variSMSpassword)
        contacts = Split(res2, "||")
        Dim contact1 As String
        For Each contact1 In contacts
            If contact1 = "" Then Continue For
            counter = counter + 1
            lblInfo.Text = "processing " & CStr(counter)
            lblInfo.Refresh()
            Dim ss() As String = Split(contact1, "|v|")
            Dim name As String = ss(0)
            Dim phone As String = ss(1)
            If Not contact_dll.getContactExist(phone) AndAlso Not contact_dll.getContactExist(name) Then
                Dim contact As New ixlavel.Contacts.struct_contact
                contact.name = name
                contact.phone1 = phone
                Dim customeruuid As String = contact_dll.NewContact(contact, WELSALIXAdmin3x.varOfflineMode, WELSALIXAdmin3x.varOfflineModeAllowDuplicateContact)
            End If

        Next
        MsgBox("Contact list downloaded from isms")
        lblInfo.Text = ""
    End Sub

    ''' <summary>
    ''' Disposes the default frmSetting3x instance so that Show creates a fresh one, then focuses
    ''' its "SMS" node and calls ismsSetup. ismsSetup is called only when that node exists. Any
    ''' exception raised here is caught and ignored.
    ''' </summary>
    Private Sub SMSSettingToolStripMenuItem_Click(sender As Object, e As EventArgs)
        frmSetting3x.Dispose()
        Try
            frmSetting3x.Show()
            Dim node As DevExpress.XtraTreeList.Nodes.TreeListNode = frmSetting3x.SettingList.FindNodeByFieldValue("Setting", "SMS")
            If Not node Is Nothing Then
                frmSetting3x.SettingList.FocusedNode = node
                frmSetting3x.ismsSetup()
            End If
        Catch ex As Exception

        End Try

    End Sub

    Private Sub EmployeeListToolStripMenuItem_Click(sender As Object, e As EventArgs)
        frmEmployeeList3x.ShowDialog()
    End Sub

    ''' <summary>
    ''' Creates a new frmContactEdit4x for the first selected row and shows it modelessly, so
    ''' several edit windows can be open at the same time.
    ''' </summary>
    Private Sub EditToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles EditToolStripMenuItem.Click
        If Not (Me.gvContact.SelectedRowsCount > 0) Then Exit Sub
        ''Only one selected row can be edited

        Dim frmEdit As New frmContactEdit4x
        Dim cuuid = gvContact.GetDataRow(gvContact.GetSelectedRows()(0))("customeruuid").ToString
        frmEdit.selectedCustomeruuid = cuuid
        frmEdit.clearTextBox()
        frmEdit.Show()

    End Sub

    ''' <summary>
    ''' Deletes contacts by one of two paths after a permission check. When
    ''' perm_disable_delete_contact is set, frmPassword3x must authenticate the user first. With
    ''' varForceDeleteContact on, every selected row is marked deleted. Otherwise only the first
    ''' selected row is removed, and only when its offline status is 1 and no related rows exist.
    ''' </summary>
    Private Sub DeleteToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles DeleteToolStripMenuItem.Click
        If WELSALIX3x.getPermission(WELSALIX3x.perm_disable_delete_contact) = True Then
            frmPassword3x.permission_to_verify = WELSALIX3x.perm_disable_delete_contact
            frmPassword3x.ShowDialog()
        End If
        ' permission_authenticated is read from the default frmPassword3x instance. It only
        ' decides the outcome when the permission is set, and in that case the dialog has just
        ' run.
        If frmPassword3x.permission_authenticated = False And WELSALIX3x.getPermission(WELSALIX3x.perm_disable_delete_contact) = True Then
            MsgBox("You do not have permission to delete contact.", MsgBoxStyle.OkOnly, "")
            Exit Sub
        End If
        If WELSALIXAdmin3x.varForceDeleteContact = True Then
            If Not (Me.gvContact.SelectedRowsCount > 0) Then Exit Sub

            Dim f As New frmTopMsgBox
            f.Label1.Text = "Confirm delete selected contact(s)?"
            f.Label1.Visible = True
            f.Button1.Visible = True
            f.Button1.Text = "No"
            f.Button2.Visible = True
            f.Button2.Text = "Yes"
            f.Button2.Select()
            f.ShowDialog()
            ' The delete goes ahead only when f.clicked is 2. Button2 was labelled "Yes" and given
            ' the initial focus.
            If f.clicked = 2 Then
                Dim cl As clsLoading
                cl = New clsLoading
                cl.Showloading()
                Dim total_rows As Integer = Me.gvContact.SelectedRowsCount
                Dim i As Integer = 0
                Dim success As Integer = 0
                Dim uuid As String
                Dim sqlcmd As SqlCommand = getCmd()
                sqlcmd.Connection.Open()
                Dim bs As String
                For i = 0 To Me.gvContact.SelectedRowsCount - 1
                    cl.display = "Deleting customer " & i + 1 & " of " & total_rows
                    ' The progress percentage is floored. With 3 rows it shows 33, 66 and then
                    ' 100.
                    cl.ValueProgBetween1to100 = Math.Floor(((i + 1) * 100) / total_rows)
                    bs = ""
                    ' The row is kept: datedelete is set to the server time and offline to '2'.
                    ' The statement text goes through tsql_mysql.t_my_insert before it runs. One
                    ' command and one open connection serve every row.
                    bs = "update customer set datedelete = getdate(), offline = '2' where customeruuid= '" & gvContact.GetDataRow(gvContact.GetSelectedRows()(i))("customeruuid").ToString & "'"
                    bs = ixlavel.tsql_mysql.t_my_insert(bs)
                    sqlcmd.CommandText = bs
                    sqlcmd.ExecuteNonQuery()
                    success = success + 1
                Next

                sqlcmd.Connection.Close()
                cl.running = False
                WelsalixOnline.clsTopMostMessageBox.Show("", success.ToString & " customer(s) deleted successfully.", MessageBoxButtons.OK, MessageBoxIcon.Information)
                ' Clicks the search button in code so the grid reloads without the marked rows.
                btnSearchCustomer.PerformClick()
            End If
            ' This exit means the single-row path below never runs while force delete is on.
            Exit Sub
        End If

        If Not (Me.gvContact.SelectedRowsCount > 0) Then Exit Sub
        ''Only one selected row can be deleted
        Dim expired_count As Integer = 0
        If expired = True Then
            MsgBox("Your online account may be expired")
            Exit Sub
        End If
        Dim sqlcmd3 As SqlCommand = getCmd()
        sqlcmd3.Connection.Open()
        Dim uuid3 As String = gvContact.GetDataRow(gvContact.GetSelectedRows()(0))("customeruuid").ToString
        ' @uuid is added once and reused by every query below, because only CommandText changes
        ' between them.
        sqlcmd3.Parameters.AddWithValue("@uuid", uuid3)
        Dim synconline_status As String

        Dim str As String

        Dim rec_count_cust As Integer
        Dim rec_count_invoice As Integer
        Dim rec_count_warehouse As Integer
        Dim rec_count_movement As Integer
        Dim rec_count_credit As Integer
        Dim rec_count_history As Integer
        Dim rec_count_pms_locker As Integer
        Dim rec_count_events As Integer
        Dim rec_count_jobsheet_opto As Integer
        Dim rec_count_warranty As Integer
        Dim rec_count_memberloyalty As Integer

        sqlcmd3.CommandText = "Select COALESCE(offline,'0') as offline_status from customer where customeruuid= @uuid"
        ' COALESCE makes a null offline value read as '0', which fails the test against 1 further
        ' down.
        synconline_status = sqlcmd3.ExecuteScalar

        ' Each query counts the rows in one related table that reference the customer. Some
        ' variable names do not match their tables: rec_count_warehouse counts admin rows and
        ' rec_count_movement counts recurrence_item rows.
        sqlcmd3.CommandText = "Select Count(posuuid) as rec_count from pos where customeruuid= @uuid"
        rec_count_cust = sqlcmd3.ExecuteScalar
        sqlcmd3.CommandText = "select Count(invoiceuuid) as rec_count from invoice where customeruuid= @uuid"
        rec_count_invoice = sqlcmd3.ExecuteScalar
        sqlcmd3.CommandText = "select count(lockeruuid) as rec_count from customer_locker where customeruuid= @uuid"
        rec_count_pms_locker = sqlcmd3.ExecuteScalar
        sqlcmd3.CommandText = "select count(events_uuid) as rec_count from events where customeruuid= @uuid"
        rec_count_events = sqlcmd3.ExecuteScalar
        sqlcmd3.CommandText = "select count(usercode) as rec_count from admin where customeruuid= @uuid"
        rec_count_warehouse = sqlcmd3.ExecuteScalar
        sqlcmd3.CommandText = "select count(admin_credit_id) as rec_count from customer_credit where customeruuid= @uuid"
        rec_count_credit = sqlcmd3.ExecuteScalar
        sqlcmd3.CommandText = "select count(histuuid) as rec_count from contacthistory where customeruuid= @uuid"
        rec_count_history = sqlcmd3.ExecuteScalar
        sqlcmd3.CommandText = "select count(id) as rec_count from recurrence_item where customeruuid= @uuid"
        rec_count_movement = sqlcmd3.ExecuteScalar
        sqlcmd3.CommandText = "select count(jobuuid) as rec_count from jobsheet_opto where customeruuid= @uuid"
        rec_count_jobsheet_opto = sqlcmd3.ExecuteScalar
        sqlcmd3.CommandText = "select count(serialuuid) as rec_count from inventory_barcode where customeruuid= @uuid"
        rec_count_warranty = sqlcmd3.ExecuteScalar
        sqlcmd3.CommandText = "select count(transactionuuid) as rec_count from cust_credit_trans where customeruuid= @uuid"
        rec_count_memberloyalty = sqlcmd3.ExecuteScalar

        ' Any reference in any of the eleven tables blocks the delete. For example, 0 pos rows
        ' plus 2 invoice rows gives 2, and the user gets the "has transaction" message.
        expired_count = rec_count_cust + rec_count_invoice + rec_count_pms_locker + rec_count_events + rec_count_warehouse + rec_count_credit + rec_count_history + rec_count_movement + rec_count_jobsheet_opto + rec_count_warranty + rec_count_memberloyalty
        ' An offline value of "1" allows the delete. "0" or "2" leads to the "synced or
        ' transacted" message.
        If CDbl(synconline_status) = 1 Then
            If expired_count = 0 Then
                ' The name is read before the DELETE so that the confirmation message can still
                ' show it.
                Dim customername As String = contact_dll.getComName(uuid3)
                sqlcmd3.CommandText = "DELETE FROM customer where customeruuid= @uuid"
                sqlcmd3.ExecuteNonQuery()
                MsgBox("Contact '" & customername & "' Deleted")
                ' This path clears the form's text boxes but does not reload the grid, unlike the
                ' force path.
                clearTextBox()
            Else
                MsgBox("This Contact has transaction unable to delete.")

            End If
        Else
            MsgBox("Contact synced or transacted, unable to delete.")
        End If
        sqlcmd3.Connection.Close()

    End Sub

    Private Sub EmployeeTypeToolStripMenuItem_Click(sender As Object, e As EventArgs)
        frmEmployeeType3x.ShowDialog()
    End Sub

    Private Sub EmployeeGroupToolStripMenuItem_Click(sender As Object, e As EventArgs)
        frmDepartment.ShowDialog()
    End Sub

    Private Sub SectionToolStripMenuItem_Click(sender As Object, e As EventArgs)
        frmSection.ShowDialog()
    End Sub

    Private Sub WorkPatternToolStripMenuItem_Click(sender As Object, e As EventArgs)
        frmEmpWorkPattern.ShowDialog()
    End Sub

    ''' <summary>
    ''' Builds a dial list for PhoneForm from the selected contacts. A notice about symbol removal
    ''' may be shown first, and ticking its checkbox stores the choice through saveSetting_Adhoc.
    ''' Rows in crm_call_temp2 for this terminal are deleted before the list is built.
    ''' </summary>
    Private Sub btnAvoipCall_Click(sender As Object, e As EventArgs)
        If expired = True Then
            MsgBox("Your online account may be expired")
            Exit Sub
        End If
        If WELSALIXAdmin3x.varNeverShowMsgSymbolsAndSpacesRemove = False Then
            Dim f As New frmTopMsgBox
            f.Label1.Text = "Any symbols and spaces in mobile numbers will be removed."
            f.Label1.Visible = True
            f.Timer_autooff.Interval = 1500
            f.Timer_autooff.Enabled = False
            f.Button1.Visible = True
            f.Button1.Text = "Ok"
            f.chkBox1.Visible = True
            f.chkBox1.Text = "Do not show this message again"
            f.ShowDialog()
            If f.chkBox1.Checked = True Then
                WELSALIXAdmin3x.varNeverShowMsgSymbolsAndSpacesRemove = True
                WELSALIXAdmin3x.saveSetting_Adhoc(sqlServerloc, sqlceloc, WELSALIX3x.currentAdminUUID)
            End If
        End If
        Dim sqlcmd As SqlCommand = getCmd()
        sqlcmd.Connection.Open()
        Dim bs As String = ""
        bs = "delete from crm_call_temp2 where terminal = @terminal;"
        sqlcmd.CommandText = bs
        ' Appending "" turns a Nothing terminal name into an empty string, so the parameter always
        ' has a value.
        sqlcmd.Parameters.AddWithValue("@terminal", WELSALIXAdmin3x.varTerminalName & "")
        sqlcmd.ExecuteNonQuery()
        Dim res As String = ""
        If Me.gvContact.SelectedRowsCount > 0 Then
            Dim customer_dictionary As Dictionary(Of String, String) = New Dictionary(Of String, String)
            For i As Integer = 0 To Me.gvContact.SelectedRowsCount - 1
                Dim customeruuid As String = gvContact.GetDataRow(gvContact.GetSelectedRows()(i))("customeruuid")
                ' The dictionary removes duplicate customeruuid values, so a customer selected
                ' twice is queried and listed once.
                If Not customer_dictionary.ContainsKey(customeruuid) Then
                    customer_dictionary.Add(customeruuid, "1")

                    bs = "Select COALESCE(comname, '') as comname, COALESCE(office_no,'') as mobile_no, COALESCE(sex, '') as gender From customer where companyid=@companyid and customeruuid=@customeruuid"
                    sqlcmd.CommandText = bs
                    ' Clearing the parameters drops @terminal and the previous customer's values
                    ' before the two parameters for this query are added.
                    sqlcmd.Parameters.Clear()
                    sqlcmd.Parameters.AddWithValue("@companyid", WELSALIX3x.companyid)
                    sqlcmd.Parameters.AddWithValue("@customeruuid", customeruuid)
                    Dim dr As SqlDataReader
                    dr = sqlcmd.ExecuteReader
                    ' The result of Read is not checked, so a matching customer row for this
                    ' company is required.
                    dr.Read()
                    ' The length test runs on the raw office_no before the non-digits are
                    ' stripped. "12-34 56 7" has 10 characters, so it passes but leaves only 7
                    ' digits. Values shorter than 9 characters are left out.
                    If dr("mobile_no").ToString.Length >= 9 Then
                        Dim mobile_no As String = System.Text.RegularExpressions.Regex.Replace(dr("mobile_no").ToString, "[^0-9]", "")
                        If res = "" Then
                            ' Each entry is uuid~~name~~digits~~gender~~, and entries are joined
                            ' with ";;". This string is what populateDialList receives.
                            res = customeruuid & "~~" & dr("comname").ToString & "~~" & mobile_no & "~~" & dr("gender").ToString & "~~"
                        Else
                            res = res & ";;" & customeruuid & "~~" & dr("comname").ToString & "~~" & mobile_no & "~~" & dr("gender").ToString & "~~"
                        End If
                    End If
                    dr.Close()
                End If
            Next
        End If

        sqlcmd.Connection.Close()

        ' PhoneForm is shown and activated before it is filled. It receives an empty string when
        ' no contact qualifies.
        PhoneForm.Show()
        PhoneForm.Activate()
        PhoneForm.populateDialList(res)

    End Sub

    Private Sub CompareSMSSentToolStripMenuItem_Click(sender As Object, e As EventArgs)

        frmIsmsSentHistory.Show()

    End Sub

    ''' <summary>
    ''' Takes the customer from getSelectedContactUUID_full instead of reading the grid row, and
    ''' returns when that gives "". The report is loaded before customeruuid is set.
    ''' </summary>
    Private Sub PurchaseHistoryToolStripMenuItem1_Click(sender As Object, e As EventArgs)
        If Not (Me.gvContact.SelectedRowsCount > 0) Then Exit Sub
        Dim cuuid As String = getSelectedContactUUID_full()
        If cuuid = "" Then Exit Sub
        frmReportOption.loadReport(frmReportOption.reportName.customer_purchase_history, True, Now, Now)
        frmReportOption.customeruuid = cuuid
        frmReportOption.ShowDialog()
    End Sub

    Private Sub ServiceTaskTypeToolStripMenuItem_Click(sender As Object, e As EventArgs)
        frmContactTask.ShowDialog()
    End Sub

    Private Sub ServiceHistoryGroupNoToolStripMenuItem_Click(sender As Object, e As EventArgs)
        frmServiceHistTaskNo.ShowDialog()
    End Sub

    Private Sub DepartmentToolStripMenuItem_Click(sender As Object, e As EventArgs)
        frmDepartment.ShowDialog()

    End Sub

    Private Sub AlertFormToolStripMenuItem_Click(sender As Object, e As EventArgs)
        frmAlert3x.ShowDialog()
    End Sub

    Private Sub RecurrenceToolStripMenuItem_Click(sender As Object, e As EventArgs)
        frmRecurrence.Show()
    End Sub

    ''' <summary>
    ''' Activates an frmSMSMOResponse that is already open and returns. A new one is created only
    ''' when none is found.
    ''' </summary>
    Private Sub SMSMOResponseToolStripMenuItem_Click(sender As Object, e As EventArgs)
        For Each frm As Form In Application.OpenForms
            If TypeOf frm Is frmSMSMOResponse Then
                frm.Activate()
                Exit Sub
            End If
        Next
        Dim f As New frmSMSMOResponse
        f.Show()
    End Sub

    Private Sub CreditNoteToolStripMenuItem_Click(sender As Object, e As EventArgs)
        If Not (Me.gvContact.SelectedRowsCount > 0) Then Exit Sub
        ''Only one selected row can be view
        Dim cuuid As String = gvContact.GetDataRow(gvContact.GetSelectedRows()(0))("customeruuid").ToString
        If cuuid = "" Then Exit Sub

        ' The range runs from the first day of this month to the first day of next month, for
        ' example 15 March gives 1 March to 1 April. The year is taken from AddMonths(1), so in
        ' December the end date moves into January of the next year.
        frmReportOption.loadReport(frmReportOption.reportName.customer_credit_note, True, New Date(Now.Year, Now.Month, 1), New Date(Now.AddMonths(1).Year, Now.AddMonths(1).Month, 1))
        frmReportOption.customeruuid = cuuid
        frmReportOption.ShowDialog()
    End Sub

    Private Sub AlertToolStripMenuItem_Click(sender As Object, e As EventArgs)
        If expired = True Then
            MsgBox("Your online account may be expired")
            Exit Sub
        End If
        frmAlert3x.ShowDialog()
    End Sub

    Private Sub NewEmployeeToolStripMenuItem_Click(sender As Object, e As EventArgs)
        If expired = True Then
            MsgBox("Your online account may be expired")
            Exit Sub
        End If
        ' Shows an explanation page in frmInfoBox instead of creating an employee.
        frmInfoBox.wbInfo.DocumentText = "<html><style>table {border-collapse: collapse;} table, td, th {border: 1px solid black;padding:5px;}</style><h1>New Employee</h1>You cannot add new employee from scratch, you can only duplicate employee from another employee.<br/>You can open employee list and click on duplicate.</html>"
        frmInfoBox.ShowDialog()

    End Sub

    ''' <summary>
    ''' Needs no selection. It loads the full customer report and passes this form to showReport.
    ''' </summary>
    Private Sub FullContactListToolStripMenuItem_Click(sender As Object, e As EventArgs)
        frmReportOption.loadReport(frmReportOption.reportName.customer_full, False, Now, Now)
        frmReportOption.showReport(Me)
    End Sub
End Class
