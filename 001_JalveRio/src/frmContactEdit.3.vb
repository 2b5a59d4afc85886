' Loads and shows a contact's service history in a grid, fills the property grid and summary text
' boxes for a new or existing contact, and handles the toolbar's update, reset, delete and new
' actions. Each write action first checks the expired flag and then a permission gate through
' frmPassword3x, whose permission_authenticated flag is read right after the dialog closes. The
' form-level customeruuid chooses which contact displayContact loads and which rows
' populateSrvcHist queries. name_ori holds the name as loaded, so the update's duplicate-name
' check can ignore the contact's own name. Update and new both end by saving the photo and running
' the same sync routines in the same order.
Imports System.Data.SqlClient
Imports Zen.Barcode
Imports ixlavel
Imports System.Text.RegularExpressions
Imports DevExpress.XtraEditors
Imports DevExpress.XtraTreeList.Nodes
Imports DevExpress.XtraEditors.Repository
Imports DevExpress.XtraGrid.Columns
Imports DevExpress.Data
Imports DevExpress.XtraGrid.Views.Grid


Partial Public Class frmContactEdit
    Inherits System.Windows.Forms.Form

#Region "Data Member"
    ''' <summary>
    ''' Fills servHistDT with the customer's contacthistory rows for the current company, newest
    ''' first, leaving out rows whose offline value is '3' and keeping rows where it is null. A
    ''' non-empty taskuuid narrows the rows to that task. The table is then bound to gcServHist, and
    ''' its columns get editors and captions.
    ''' </summary>
    Private Sub populateSrvcHist(taskuuid As String)
        gcServHist.DataSource = Nothing

        Dim lookUpEdit As New DevExpress.XtraEditors.Repository.RepositoryItemLookUpEdit
        Dim repositoryItemDate As New DevExpress.XtraEditors.Repository.RepositoryItemDateEdit
        Dim task_dt As New DataTable
        Dim memoEdit As New DevExpress.XtraEditors.Repository.RepositoryItemMemoEdit
        Dim sql As String = ""
        Dim task_sql As String

        ' The extra filter is added only when taskuuid is non-empty, and the @taskuuid parameter
        ' is added under the same test further down. Both tests must stay in step, or the command
        ' will have a placeholder with no value, or a value with no placeholder.
        If taskuuid <> "" Then sql = " and m.taskuuid=@taskuuid "
        Dim sSQL = "select m.histuuid, m.taskuuid, m.history_date, m.customeruuid, m.description, m.outstanding_amt, m.reminder_date from contacthistory m where m.companyid = @companyid " + sql + "and m.customeruuid =@customeruuid and (m.offline != '3' or m.offline is null) order by m.history_date desc"
        ' Clearing the columns as well as the rows lets Fill rebuild the schema from this query,
        ' so the column loop below sees exactly the selected fields.
        servHistDT.Clear()
        servHistDT.Columns.Clear()
        Dim adapter = getAdp(sSQL)
        ' A Nothing company id or customer id is sent as an empty string.
        adapter.SelectCommand.Parameters.AddWithValue("@companyid", If(WELSALIX3x.companyid, ""))
        adapter.SelectCommand.Parameters.AddWithValue("@customeruuid", If(customeruuid, ""))
        If taskuuid <> "" Then adapter.SelectCommand.Parameters.AddWithValue("@taskuuid", taskuuid)
        adapter.Fill(servHistDT)
        servHistDT.TableName = "contacthistory"

        gcServHist.UseEmbeddedNavigator = True
        gcServHist.DataSource = Nothing
        gcServHist.DataSource = servHistDT
        gcServHist.RefreshDataSource()
        gvServHist.RefreshData()
        With gvServHist
            .OptionsBehavior.AllowAddRows = DevExpress.Utils.DefaultBoolean.True
            .OptionsBehavior.AllowDeleteRows = DevExpress.Utils.DefaultBoolean.False
            .OptionsView.NewItemRowPosition = NewItemRowPosition.Top
            .ViewCaption = "Service Records"
            .OptionsView.ShowViewCaption = True
            .OptionsView.ShowGroupPanel = False
            ' Removing the handler before adding it keeps exactly one RowDeleting subscription,
            ' however many times this method runs.
            RemoveHandler .RowDeleting, AddressOf RowDeletingServiceHist
            AddHandler .RowDeleting, AddressOf RowDeletingServiceHist
        End With

        repositoryItemDate.Mask.MaskType = DevExpress.XtraEditors.Mask.MaskType.DateTime

        ' offline is compared with the number 3 here, so SQL leaves out tasks whose offline is
        ' null. The history query above keeps null rows explicitly.
        task_sql = "Select task_uuid, subject, customeruuid From contacthistory_task where companyid=@companyid and customeruuid = @customeruuid and offline!=3 order by subject"
        Dim task_adp = getAdp(task_sql)
        task_adp.SelectCommand.Parameters.AddWithValue("@companyid", If(WELSALIX3x.companyid, ""))
        task_adp.SelectCommand.Parameters.AddWithValue("@customeruuid", If(customeruuid, ""))
        task_adp.Fill(task_dt)

        ' The task column stores task_uuid and shows the matching subject. NullText "" leaves the
        ' cell blank when the row has no task or the uuid is not in the list.
        lookUpEdit.DataSource = task_dt
        lookUpEdit.DisplayMember = "subject"
        lookUpEdit.ValueMember = "task_uuid"
        lookUpEdit.NullText = ""
        lookUpEdit.PopulateColumns()


        memoEdit.AutoHeight = True

        ' Every column starts hidden and is removed from the customization form. As a result only
        ' taskuuid, history_date, description and outstanding_amt are shown, and the user cannot
        ' bring histuuid, customeruuid or reminder_date back.
        For Each col As DevExpress.XtraGrid.Columns.GridColumn In gvServHist.Columns
            col.Visible = False
            col.OptionsColumn.ShowInCustomizationForm = False
            Select Case col.FieldName
                Case "taskuuid"
                    col.Visible = True
                    col.Caption = "Task"
                    gcServHist.RepositoryItems.Add(lookUpEdit)
                    col.ColumnEdit = lookUpEdit

                Case "history_date"
                    col.Visible = True
                    col.Caption = "Date"
                    col.DisplayFormat.FormatString = "yyyy-MM-dd hh:mm tt"
                    ' The editor uses the "g" mask (the culture's short date plus short time), and
                    ' UseMaskAsDisplayFormat makes the cell show values through that mask.
                    repositoryItemDate.Mask.EditMask = "g"
                    repositoryItemDate.Mask.UseMaskAsDisplayFormat = True

                    gcServHist.RepositoryItems.Add(repositoryItemDate)
                    col.ColumnEdit = repositoryItemDate


                Case "description"
                    col.Visible = True
                    col.Caption = "Description"
                    gcServHist.RepositoryItems.Add(memoEdit)
                    col.ColumnEdit = memoEdit
                    col.Width = 200
                Case "outstanding_amt"
                    col.Visible = True
                    col.Caption = "Outstanding Amt"
            End Select
        Next col
    End Sub


    ''' <summary>
    ''' Val reads the leading number of the returned text and gives 0 when there is none. The result
    ''' always has two decimals, so "12.5" becomes "12.50" and "abc" becomes "0.00".
    ''' </summary>
    Private Function getCurrentPrepaid(customeruuid As String) As String
        Dim curValue As String = "0"
        curValue = contact_dll.getMemberCreditBalance(customeruuid)
        Return Val(curValue).ToString("0.00")
    End Function

    ''' <summary>
    ''' Formats the redeem balance the same way as getCurrentPrepaid, for example "7" becomes
    ''' "7.00".
    ''' </summary>
    Private Function getRedeemValue(customeruuid As String) As String
        Dim curValue As String = "0"
        curValue = contact_dll.getMemberRedeemBalance(customeruuid)
        Return Val(curValue).ToString("0.00")
    End Function

    ''' <summary>
    ''' Fills the form from customeruuid. An empty value gets a blank property grid and blank
    ''' buttons. Otherwise the contact is loaded behind the view permission gate, and the balances,
    ''' latest task and summary boxes are filled.
    ''' </summary>
    Public Sub displayContact()
        Dim clsContact As New clsContact3x
        Dim tmp_contact_info As New contact_info


        If customeruuid = "" Then 'new contact
            tsBtnRelation.Enabled = False
            clearTextBox()
            tmp_contact_info = clsContact.clearPropertyGrid(tmp_contact_info)
            ' When the setting to show the current branch's customers is on, a contact without a
            ' branch is given the current branch. The same default is applied on the load path
            ' below.
            If WELSALIXAdmin3x.varDisplayCurrentBranchCust = True And tmp_contact_info.branchuuid = "" Then
                tmp_contact_info.branchuuid = WELSALIX3x.currentBranchUUID
            End If
            pgcContact.SelectedObject = tmp_contact_info
            preparePropertyGrid(tmp_contact_info)
            ' An empty name_ori means a new contact has no old name to exempt from the
            ' duplicate-name check.
            name_ori = ""
            pgcContact.Refresh()
            checkCompulsoryField(tmp_contact_info, True)

        Else
            If WELSALIX3x.getPermission(WELSALIX3x.perm_disable_view_contact_in_detail) Then

                frmPassword3x.permission_to_verify = WELSALIX3x.perm_disable_view_contact_in_detail
                frmPassword3x.ShowDialog()

            End If
            ' VB's And evaluates both sides. The form closes only when the permission is
            ' restricted and the password dialog did not authenticate.
            If Not frmPassword3x.permission_authenticated And WELSALIX3x.getPermission(WELSALIX3x.perm_disable_view_contact_in_detail) Then
                '' Viewing contact not permitted
                Dim fMsgbox As New frmTopMsgBox
                fMsgbox.Label1.Text = "You do not have permission to view contact."
                fMsgbox.Label1.Visible = True
                fMsgbox.Timer_autooff.Interval = 1300
                fMsgbox.Timer_autooff.Enabled = True

                fMsgbox.ShowDialog()
                Me.Close()


            Else
                tmp_contact_info = clsContact.populatePropertyGrid(tmp_contact_info, customeruuid)
                If WELSALIXAdmin3x.varDisplayCurrentBranchCust = True And tmp_contact_info.branchuuid = "" Then
                    tmp_contact_info.branchuuid = WELSALIX3x.currentBranchUUID
                End If
                pgcContact.SelectedObject = tmp_contact_info
                preparePropertyGrid(tmp_contact_info)
                ' Keeps the loaded name so that saving the contact under its own name is not
                ' reported as a duplicate.
                name_ori = tmp_contact_info.name

                'display Credit Balance
                txtCurrentCredit.Text = runningReceipt3x.getDebitSum(customeruuid).ToString
                ' The credit box shows the running-receipt debit sum unformatted. The redeem box
                ' goes through getRedeemValue, so it always has two decimals.
                txtRedeemValue.Text = getRedeemValue(customeruuid)


                ' These are the only buttons clearTextBox disables, and they are re-enabled only
                ' once an existing contact has loaded.
                tsBtnUpdate.Enabled = True
                tsBtnDelete.Enabled = True
                displayLatestTaskInfo(customeruuid)
                checkCompulsoryField(tmp_contact_info, True)
                ' The summary boxes read cell index 1 of the named property-grid rows, so they
                ' must run after preparePropertyGrid has built the grid for this object.
                txtName.Text = pgcContact.GetCellValue(pgcContact.Rows("vgName"), 1).ToString
                txtICPassport.Text = pgcContact.GetCellValue(pgcContact.Rows("vgPassport"), 1).ToString
                txtMobile.Text = pgcContact.GetCellValue(pgcContact.Rows("vgPhone1"), 1).ToString
                txtEmail.Text = pgcContact.GetCellValue(pgcContact.Rows("vgEmail"), 1).ToString

            End If

        End If


    End Sub

    Function EmailAddressCheck(ByVal emailAddress As String) As Boolean
        Dim pattern As String = "^[a-zA-Z0-9][\w\.-]*[a-zA-Z0-9]@[a-zA-Z0-9][\w\.-]*[a-zA-Z0-9]\.[a-zA-Z][a-zA-Z\.]*[a-zA-Z]$"
        Dim emailAddressMatch As Match = Regex.Match(emailAddress, pattern)
        If emailAddressMatch.Success Then
            EmailAddressCheck = True
        Else
            EmailAddressCheck = False
        End If
    End Function
    ''' <summary>
    ''' Validates the edited contact in a fixed order and stops at the first failure with a message.
    ''' The checks are name, compulsory fields, email format, unique name, unique mobile, mobile
    ''' format, unique custom member number, unique IC and membership category. Only then is the
    ''' contact written and its related data synced.
    ''' </summary>
    Private Sub tsBtnUpdate_Click(sender As Object, e As EventArgs) Handles tsBtnUpdate.Click
        If expired Then
            MsgBox("Your online account may be expired")
            Exit Sub
        End If

        If WELSALIX3x.getPermission(WELSALIX3x.perm_disable_edit_contact) Then

            frmPassword3x.permission_to_verify = WELSALIX3x.perm_disable_edit_contact
            frmPassword3x.ShowDialog()

        End If
        If Not frmPassword3x.permission_authenticated And WELSALIX3x.getPermission(WELSALIX3x.perm_disable_edit_contact) Then
            '' Editing contact not permitted
            MsgBox("You do not have permission to update contact.", , "")
            Exit Sub
        End If

        ' Commits any cell still being edited into the bound object, so the checks below see the
        ' latest typed value.
        pgcContact.CloseEditor()
        Dim current_contact_info As New contact_info
        Dim tmpCont As Contacts.struct_contact
        current_contact_info = pgcContact.SelectedObject

        tmpCont = New Contacts.struct_contact

        If current_contact_info.name <> "" Then
            tmpCont.name = current_contact_info.name
        Else
            MsgBox("Name is empty")
            Exit Sub
        End If

        ' A True result from checkCompulsoryField stops the update.
        If checkCompulsoryField(current_contact_info, False) Then
            Exit Sub
        End If

        'email format
        If current_contact_info.email <> "" Then
            If EmailAddressCheck(current_contact_info.email) = True Then
                tmpCont.email = current_contact_info.email
            Else
                MsgBox("Email format error")
                Exit Sub
            End If
        End If

        'unique name check
        Dim b As Boolean
        ' The name check is skipped only when offline mode and the offline duplicate-contact
        ' allowance are both on.
        If Not (WELSALIXAdmin3x.varOfflineMode And WELSALIXAdmin3x.varOfflineModeAllowDuplicateContact) Then
            Dim result As New Contacts.struct_contact
            result = New Contacts.struct_contact
            result = contact_dll.selectContactbyname(tmpCont.name, False)
            ' A found name is rejected only when the entered name differs from name_ori, ignoring
            ' case. Keeping "Ann" or changing it to "ANN" passes, but renaming it to an existing
            ' "Bob" fails.
            If result.name <> "" And String.Compare(tmpCont.name, name_ori, True) <> 0 Then
                MessageBox.Show("Please insert a unique contact name, update failed")
                Exit Sub
            End If
        End If


        'unique mobile phone check
        If current_contact_info.phone1 <> "" And WELSALIXAdmin3x.varContactUniqueMobilePhone = True Then
            Dim mobilePhoneCustuuid As String = contact_dll.getCustuuid_viaPhone(current_contact_info.phone1)
            ' The phone belongs to another contact when the returned uuid is non-empty and differs
            ' from the edited contact's uuid. An empty result means the number is unused.
            If mobilePhoneCustuuid <> "" And mobilePhoneCustuuid <> current_contact_info.customeruuid Then
                MessageBox.Show("Please insert a unique mobile number, update failed")
                Exit Sub
            End If
        End If

        'force mobile format check
        If current_contact_info.phone1 <> "" AndAlso (current_contact_info.phone1.Length < 9 Or (WELSALIXAdmin3x.varContactMobilePhoneEnforceE164 = True And current_contact_info.phone1.StartsWith("00") = False)) Then
            MessageBox.Show("Invalid mobile number, please insert following format E.164, e.g. 0060123456789, insert failed")
            Exit Sub
        End If

        'unique custom member no. check
        If current_contact_info.custom_member_no <> "" Then
            Dim empCustuuid As String = contact_dll.getCustuuid_viaCustomMemNo(current_contact_info.custom_member_no)
            If empCustuuid <> "" And empCustuuid <> current_contact_info.customeruuid Then
                MessageBox.Show("Please insert a unique custom member no., update failed")
                Exit Sub
            End If
        End If

        'unique ic check
        If current_contact_info.passport <> "" And WELSALIXAdmin3x.varContactUniqueIC = True Then
            Dim passport_custuuid = contact_dll.selectContactbyIC_returnuuid(current_contact_info.passport)
            ' This check compares against contact_dll.current_contact.customeruuid, while the
            ' phone and member number checks compare against the property grid's customeruuid.
            If passport_custuuid <> "" And passport_custuuid <> contact_dll.current_contact.customeruuid Then
                MessageBox.Show("IC/Passport existed")
                Exit Sub
            End If
        End If

        ' An Active membership must have a category chosen.
        If current_contact_info.membership_status = "Active" And current_contact_info.membership_category_uuid = "" Then
            MessageBox.Show("Please select a membership category")
            Exit Sub
        End If

        tmpCont = populatePGVtoStruct(tmpCont, current_contact_info)
        b = contact_dll.updateContact(tmpCont)
        ' name_ori takes the submitted name before the result is checked, so a later save compares
        ' against this name even when this update failed.
        name_ori = tmpCont.name
        If b = True Then
            ' The original and new photo paths are passed together. Then each sync routine runs in
            ' turn, and they run only after the contact row itself has been updated.
            saveCustomerImgPGV(tmpCont.customeruuid, current_contact_info.photoPathOri, current_contact_info.photoPath)
            syncCustAddress()
            syncEducation()
            syncVoucher()
            syncAppointment()
            syncAssign()
            syncMembership()
            syncServiceHist()
        Else
            MsgBox("Contact " & current_contact_info.name & " update failed, perhaps you should add new contact")
            Exit Sub
        End If
        MsgBox("Data updated", vbInformation, "Setting")

    End Sub
    ''' <summary>
    ''' Disabling update and delete makes sure they can be used only after displayContact has loaded
    ''' an existing contact.
    ''' </summary>
    Public Sub clearTextBox()

        tsBtnUpdate.Enabled = False
        tsBtnDelete.Enabled = False

        txtCurrentCredit.Text = ""

    End Sub
    ''' <summary>
    ''' Replaces the grid with a blank contact_info. customeruuid and name_ori stay as they were.
    ''' </summary>
    Private Sub tsBtnReset_Click(sender As Object, e As EventArgs) Handles tsBtnReset.Click
        Dim keys As MsgBoxResult = MsgBox("Are you sure you want to reset all text box?", MsgBoxStyle.YesNo)
        If keys = vbYes Then

            clearTextBox()
            Dim clsContact As New clsContact3x
            Dim tmp_contact_info As New contact_info
            tmp_contact_info = clsContact.clearPropertyGrid(tmp_contact_info)
            pgcContact.SelectedObject = tmp_contact_info
            preparePropertyGrid(tmp_contact_info)
            pgcContact.Refresh()

        Else
            Exit Sub
        End If
    End Sub

    Private Sub tsBtnDelete_Click(sender As Object, e As EventArgs) Handles tsBtnDelete.Click

        If expired Then
            MsgBox("Your online account may be expired")

            Exit Sub
        End If

        If WELSALIX3x.getPermission(WELSALIX3x.perm_disable_delete_contact) Then

            frmPassword3x.permission_to_verify = WELSALIX3x.perm_disable_delete_contact
            frmPassword3x.ShowDialog()

        End If
        If Not frmPassword3x.permission_authenticated And WELSALIX3x.getPermission(WELSALIX3x.perm_disable_delete_contact) Then
            '' delete contact not permitted
            MsgBox("You do not have permission to delete contact.", , "")
            Exit Sub
        End If

        Dim current_contact_info As New contact_info
        current_contact_info = pgcContact.SelectedObject
        Dim keys As MsgBoxResult = MsgBox("Are you sure you want to delete this contact (" + current_contact_info.name + ")?", MsgBoxStyle.YesNo)
        If keys = vbYes Then
            Dim pos_count, invoice_count, locker_count, events_count, admin_count, credit_count, hist_count, recurrence_count, job_count, credit_trans_count As Integer
            Dim customer_status As String
            Dim rec_count, val_count As Integer
            rec_count = 0
            Dim cmd_del = getCmd()
            cmd_del.Connection.Open()
            ' The uuid comes from contact_dll.current_contact, not from the form's customeruuid
            ' field.
            cmd_del.Parameters.AddWithValue("@customeruuid", If(contact_dll.current_contact.customeruuid, ""))
            'check customer sync status
            cmd_del.CommandText = "Select COALESCE(offline,'0') as offline_status from customer where customeruuid= @customeruuid"
            customer_status = cmd_del.ExecuteScalar
            cmd_del.CommandText = "Select Count(posuuid) as rec_count from pos where customeruuid= @customeruuid"
            pos_count = cmd_del.ExecuteScalar
            cmd_del.CommandText = "select Count(invoiceuuid) as rec_count from invoice where customeruuid= @customeruuid"
            invoice_count = cmd_del.ExecuteScalar
            cmd_del.CommandText = "select count(lockeruuid) as rec_count from customer_locker where customeruuid= @customeruuid"
            locker_count = cmd_del.ExecuteScalar
            cmd_del.CommandText = "select count(events_uuid) as rec_count from events where customeruuid= @customeruuid"
            events_count = cmd_del.ExecuteScalar
            cmd_del.CommandText = "select count(usercode) as rec_count from admin where customeruuid= @customeruuid"
            admin_count = cmd_del.ExecuteScalar
            cmd_del.CommandText = "select count(admin_credit_id) as rec_count from customer_credit where customeruuid= @customeruuid"
            credit_count = cmd_del.ExecuteScalar
            cmd_del.CommandText = "select count(histuuid) as rec_count from contacthistory where customeruuid= @customeruuid"
            hist_count = cmd_del.ExecuteScalar
            cmd_del.CommandText = "select count(id) as rec_count from recurrence_item where customeruuid= @customeruuid"
            recurrence_count = cmd_del.ExecuteScalar
            cmd_del.CommandText = "select count(jobuuid) as rec_count from jobsheet_opto where customeruuid= @customeruuid"
            job_count = cmd_del.ExecuteScalar
            cmd_del.CommandText = "select count(serialuuid) as rec_count from inventory_barcode where customeruuid= @customeruuid"
            val_count = cmd_del.ExecuteScalar
            cmd_del.CommandText = "select count(transactionuuid) as rec_count from cust_credit_trans where customeruuid= @customeruuid"
            credit_trans_count = cmd_del.ExecuteScalar
            ' For example, 0 pos rows plus 2 invoices gives rec_count 2, and the contact is kept.
            rec_count = pos_count + invoice_count + locker_count + events_count + admin_count + credit_count + hist_count + recurrence_count + job_count + val_count + credit_trans_count

            ' customer_status is text and is converted for the comparison with 1. Any other
            ' status, including '0', gives the "synced or transacted" message without counting
            ' being considered.
            If customer_status = 1 Then
                If rec_count = 0 Then
                    cmd_del.CommandText = "DELETE FROM customer where customeruuid= @customeruuid"
                    cmd_del.ExecuteNonQuery()
                    MsgBox("Contact '" + current_contact_info.name + "' Deleted")
                    ' After a delete, only the buttons are disabled. The property grid still shows
                    ' the removed contact's data.
                    clearTextBox()
                Else
                    MsgBox("This Contact has transaction unable to delete.")

                End If
            Else
                MsgBox("Contact synced or transacted, unable to delete.")
            End If
            cmd_del.Connection.Close()
        End If

    End Sub

    ''' <summary>
    ''' saveNewContactPGV returns the new uuid, or an empty string when nothing was saved, in which
    ''' case the form stays open. The uuid is stored in customeruuid before the photo save and the
    ''' sync routines run.
    ''' </summary>
    Private Sub tsBtnNew_Click(sender As Object, e As EventArgs) Handles tsBtnNew.Click
        If expired Then
            MsgBox("Your online account may be expired")

            Exit Sub
        End If
        customeruuid = saveNewContactPGV()
        If customeruuid <> "" Then
            Dim current_contact_info As New contact_info
            current_contact_info = pgcContact.SelectedObject
            ' A new contact has no earlier photo, so the original path is passed as an empty
            ' string.
            saveCustomerImgPGV(customeruuid, "", current_contact_info.photoPath)
            syncCustAddress()
            syncEducation()
            syncVoucher()
            syncAppointment()
            syncAssign()
            syncMembership()
            syncServiceHist()
            MsgBox("New contact added", , "Contacts")
            Me.Close()
        End If

    End Sub

#End Region

End Class
