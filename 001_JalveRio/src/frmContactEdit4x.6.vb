' Part of the contact edit form. It copies the edited contact from two property grids into a
' Contacts.struct_contact, and it writes each child grid's DataTable (vouchers, assignments,
' memberships, education, addresses, service history) back through
' GenerateSQL.syncDatatable_database, keyed to the selected customer and company. It also manages
' the membership grid: populateMembership builds the table, lookup editor and period combo, and
' wires the row-deleting handler. That handler deletes a row from the database at once, and
' CellValueChanged fills the end date from the start date and the chosen period. The remaining
' handlers toggle grid editability or open modal history and group dialogs, then refresh the
' affected display once each dialog closes.
Imports System.Data.SqlClient
Imports ixlavel
Imports DevExpress.XtraGrid.Columns
Imports DevExpress.XtraEditors.Repository
Imports DevExpress.XtraEditors.Controls

Partial Public Class frmContactEdit4x
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Builds the contact struct mostly from the first record of vcontact (r2), but takes
    ''' membership, referral, upline, sponsor, email and the final credit limit from the first
    ''' record of vContact2 (r3). Returns Nothing when vcontact has no record.
    ''' </summary>
    Private Function populatePGVtoStruct() As Contacts.struct_contact
        populatePGVtoStruct = New Contacts.struct_contact

        ' Posting both editors first commits any value still being typed in the active cell, so
        ' the records read below include it.
        vcontact.PostEditor()
        vContact2.PostEditor()


        Dim r2 As DataRowView = CType(vcontact.GetRecordObject(0), DataRowView)
        Dim r3 As DataRowView = CType(vContact2.GetRecordObject(0), DataRowView)

        If r2 Is Nothing Then
            Return Nothing
        Else
            ' ToString on a DBNull column gives an empty string, so missing text fields become ""
            ' rather than throwing.
            populatePGVtoStruct.customeruuid = r2.Item("customeruuid").ToString

            populatePGVtoStruct.name = r2.Item("comname").ToString
            populatePGVtoStruct.passport = r2.Item("ic").ToString
            populatePGVtoStruct.address = r2.Item("add1").ToString
            populatePGVtoStruct.city = r2.Item("city").ToString
            populatePGVtoStruct.state = r2.Item("state").ToString
            populatePGVtoStruct.postcode = r2.Item("postcode").ToString
            populatePGVtoStruct.phone1 = r2.Item("office_no").ToString
            populatePGVtoStruct.phone2 = r2.Item("office_no2").ToString
            populatePGVtoStruct.phone3 = r2.Item("office_no3").ToString
            populatePGVtoStruct.picPath = r2.Item("photo").ToString
            ' A non-empty btnPhoto.Tag overrides the stored photo path. A Tag of Nothing or ""
            ' leaves the path read from the grid.
            If btnPhoto.Tag IsNot Nothing Then
                If btnPhoto.Tag.ToString <> "" Then
                    populatePGVtoStruct.picPath = btnPhoto.Tag.ToString
                Else
                    populatePGVtoStruct.picPath = r2.Item("photo").ToString
                End If
            End If
            populatePGVtoStruct.fax = r2.Item("fax_no").ToString

            populatePGVtoStruct.remark = r2.Item("remark").ToString
            populatePGVtoStruct.custom_member_no = r3.Item("custom_member_no").ToString

            ' Val of an empty or non-numeric string is 0, so a null credit_limit becomes 0. This
            ' value is replaced later by the one from r3.
            populatePGVtoStruct.credit_limit = Val(r2.Item("credit_limit").ToString)
            populatePGVtoStruct.jobPosition = r2.Item("job_position").ToString
            populatePGVtoStruct.jobField = r2.Item("job_field").ToString
            populatePGVtoStruct.jobCompany = r2.Item("job_company").ToString

            ' Null dates are turned into the fixed value 1950-01-01 01:01:01, so every Date field
            ' in the struct always holds a value. The same pattern repeats for gst_verified_on,
            ' promise_pay_date and next_call_date.
            If IsDBNull(r2.Item("dob")) Then
                Dim d As New Date(1950, 1, 1, 1, 1, 1)
                populatePGVtoStruct.dob = d
            Else
                populatePGVtoStruct.dob = CDate(r2.Item("dob"))
            End If
            populatePGVtoStruct.customerbrn = r2.Item("customerbrn").ToString
            populatePGVtoStruct.contactSource = r2.Item("sourceuuid").ToString
            If IsDBNull(r2.Item("gst_verified_on")) Then
                Dim d As New Date(1950, 1, 1, 1, 1, 1)
                populatePGVtoStruct.gst_verified_on = d
            Else
                populatePGVtoStruct.gst_verified_on = CDate(r2.Item("gst_verified_on"))
            End If


            populatePGVtoStruct.gstno = r2.Item("gstno").ToString
            populatePGVtoStruct.sex = r2.Item("sex").ToString

            populatePGVtoStruct.country = r2.Item("country").ToString
            populatePGVtoStruct.term = r2.Item("term").ToString

            Dim tmpUUID As String = ""

            tmpUUID = r2.Item("glaccuuid").ToString

            populatePGVtoStruct.glaccuuid = tmpUUID
            populatePGVtoStruct.bank_name = r2.Item("bank_name").ToString
            populatePGVtoStruct.bank_branch = r2.Item("bank_branch").ToString
            populatePGVtoStruct.bank_acc_holder_name = r2.Item("bank_acc_holder_name").ToString
            populatePGVtoStruct.bank_acc_no = r2.Item("bank_acc_no").ToString
            populatePGVtoStruct.bank_name2 = r2.Item("bank_name2").ToString
            populatePGVtoStruct.bank_branch2 = r2.Item("bank_branch2").ToString
            populatePGVtoStruct.bank_acc2_holder_name = r2.Item("bank_acc2_holder_name").ToString
            populatePGVtoStruct.bank_acc_no2 = r2.Item("bank_acc_no2").ToString
            populatePGVtoStruct.salutation = r2.Item("salutation").ToString
            populatePGVtoStruct.contact_person = r2.Item("contact_person").ToString
            populatePGVtoStruct.outstanding_amt = Val(r2.Item("outstanding_amt").ToString)
            If IsDBNull(r2.Item("promise_pay_date")) Then
                Dim d As New Date(1950, 1, 1, 1, 1, 1)
                populatePGVtoStruct.promise_pay_date = d
            Else
                populatePGVtoStruct.promise_pay_date = CDate(r2.Item("promise_pay_date"))
            End If
            If IsDBNull(r2.Item("next_call_date")) Then
                Dim d As New Date(1950, 1, 1, 1, 1, 1)
                populatePGVtoStruct.next_call_date = d
            Else
                populatePGVtoStruct.next_call_date = CDate(r2.Item("next_call_date"))
            End If

            Dim member_obj As New clsMembership


            ' membership_ref_no is always cleared here and never read from either grid.
            populatePGVtoStruct.membership_ref_no = ""

            ' Membership fields are filled only when r2 carries a category id. Otherwise only the
            ' category is set to "", and memberjoindate and membership_status keep their defaults.
            If r2.Item("membership_category_uuid").ToString <> "" Then

                If IsDBNull(r2.Item("member_date_elected")) Then
                    Dim d As New Date(1950, 1, 1, 1, 1, 1)
                    ' The format writes a literal " 00:00:00", so the time part of memberjoindate
                    ' is always midnight text whatever time the source held.
                    populatePGVtoStruct.memberjoindate = d.ToString("yyyy-MM-dd 00:00:00")
                Else
                    Dim tmpDate As Date = New Date
                    ' If the text from r3 doesn't parse, TryParse sets tmpDate to Date.MinValue,
                    ' giving "0001-01-01 00:00:00".
                    Date.TryParse(CStr(r3.Item("member_date_elected")), tmpDate)
                    populatePGVtoStruct.memberjoindate = tmpDate.ToString("yyyy-MM-dd 00:00:00")
                End If

                populatePGVtoStruct.membership_category_uuid = r3.Item("membership_category_uuid").ToString
                populatePGVtoStruct.membership_status = r3.Item("status_desc").ToString
            Else
                populatePGVtoStruct.membership_category_uuid = ""
            End If

            populatePGVtoStruct.nationality = r2.Item("nationality").ToString
            populatePGVtoStruct.race = r2.Item("race").ToString

            populatePGVtoStruct.credit_balance_reset_frequency = r2.Item("credit_balance_reset_frequency").ToString
            populatePGVtoStruct.credit_balance_reset_value = Val(r2.Item("credit_balance_reset_value").ToString)
            ' Val then CInt turns text such as "12.6" into 13, and an empty value into 0.
            populatePGVtoStruct.admin_id = CInt(Val(r2.Item("admin_id").ToString))
            populatePGVtoStruct.status = r2.Item("status").ToString
            ' Because this assignment comes later, the credit limit from vContact2 replaces the
            ' one taken from vcontact above.
            populatePGVtoStruct.credit_limit = Val(r3.Item("credit_limit").ToString)
            populatePGVtoStruct.uplineuuid = r3.Item("uplineuuid").ToString
            populatePGVtoStruct.referreruuid = r3.Item("referral_id").ToString
            populatePGVtoStruct.branchuuid = r2.Item("branchuuid").ToString
            populatePGVtoStruct.recommenderuuid = r3.Item("recommenderuuid").ToString
            populatePGVtoStruct.sponsoruuid = r3.Item("sponsoruuid").ToString
            populatePGVtoStruct.ibo = r3.Item("ibo").ToString
            populatePGVtoStruct.email = r3.Item("email").ToString

        End If
    End Function

    ''' <summary>
    ''' Sends voucherDT to customer_voucher with cvoucheruuid as the key column. The dictionary
    ''' carries the customer and company ids handed to the sync along with the table.
    ''' </summary>
    Private Sub syncVoucher()
        Dim cmd As SqlClient.SqlCommand

        cmd = getCmd()
        Dim arr1 As New Dictionary(Of String, String)

        arr1.Add("customeruuid", selectedCustomeruuid)
        arr1.Add("companyid", WELSALIX3x.companyid)

        GenerateSQL.syncDatatable_database(voucherDT, "customer_voucher", cmd, arr1, "cvoucheruuid", True)
    End Sub

    ''' <summary>
    ''' Syncs the assignment grid's table into contact_assignto keyed by contactuuid. Unlike the
    ''' other sync methods, it also passes the current admin id as insertby.
    ''' </summary>
    Private Sub syncAssign()
        'first add fields for insertion
        Dim cmd As SqlClient.SqlCommand
        cmd = getCmd()
        Dim arr1 As New Dictionary(Of String, String)

        arr1.Add("customeruuid", selectedCustomeruuid)

        arr1.Add("companyid", WELSALIX3x.companyid)
        arr1.Add("insertby", WELSALIX3x.currentAdminID)

        GenerateSQL.syncDatatable_database(CType(gcAssignTo.DataSource, DataTable), "contact_assignto", cmd, arr1, "contactuuid", True)
    End Sub

    Private Sub syncMembership()
        'first add fields for insertion
        Dim cmd As SqlClient.SqlCommand
        cmd = getCmd()
        Dim arr1 As New Dictionary(Of String, String)

        arr1.Add("customeruuid", selectedCustomeruuid)

        arr1.Add("companyid", WELSALIX3x.companyid)
        ' This is the same DataTable object bound to gcMembership, so the removal below changes
        ' the grid's own table. The column stays gone until populateMembership builds a new table.
        Dim dt As DataTable = CType(gcMembership.DataSource, DataTable)
        If dt IsNot Nothing Then
            ' auto_calc_end_date exists only as the computed '' column of the membership query and
            ' is not a recurrence_item column, so it is dropped before the table is synced.
            If dt.Columns.Contains("auto_calc_end_date") Then
                dt.Columns.Remove("auto_calc_end_date")
            End If
        End If
        GenerateSQL.syncDatatable_database(dt, "recurrence_item", cmd, arr1, "recurrence_item_uuid", True)
    End Sub

    Private Sub syncEducation()
        'first add fields for insertion
        Dim cmd As SqlClient.SqlCommand
        cmd = getCmd()
        Dim arr1 As New Dictionary(Of String, String)

        arr1.Add("customeruuid", selectedCustomeruuid)

        arr1.Add("companyid", WELSALIX3x.companyid)



        ' Education rows go to customer_education keyed by education_uuid.
        GenerateSQL.syncDatatable_database(educationDT, "customer_education", cmd, arr1, "education_uuid", True)
    End Sub

    Private Sub syncCustAddress()
        'first add fields for insertion
        Dim cmd As SqlClient.SqlCommand
        cmd = getCmd()
        Dim arr1 As New Dictionary(Of String, String)

        arr1.Add("customeruuid", selectedCustomeruuid)

        arr1.Add("companyid", WELSALIX3x.companyid)

        ' Alternate addresses from altContactDT go to customer_address keyed by custaddruuid.
        GenerateSQL.syncDatatable_database(altContactDT, "customer_address", cmd, arr1, "custaddruuid", True)
    End Sub

    Private Sub syncServiceHist()
        'first add fields for insertion
        Dim cmd As SqlClient.SqlCommand
        cmd = getCmd()
        Dim arr1 As New Dictionary(Of String, String)

        arr1.Add("customeruuid", selectedCustomeruuid)

        arr1.Add("companyid", WELSALIX3x.companyid)

        ' Service history rows go to contacthistory keyed by histuuid.
        GenerateSQL.syncDatatable_database(servHistDT, "contacthistory", cmd, arr1, "histuuid", True)

    End Sub

    '' Prepaid
    Private Sub btnPrepaidCreditHistory_Click(sender As Object, e As EventArgs) Handles btnPrepaidCreditHistory.Click
        ' The dialog reads currentContact, so it must be set before ShowDialog. Prepaid history is
        ' reloaded after the modal dialog closes.
        frmContactPrepaidHistory3x.currentContact = selectedCustomeruuid
        frmContactPrepaidHistory3x.ShowDialog()
        populatePrepaidHist()
    End Sub

    Private Sub btnRedeemHist_Click(sender As Object, e As EventArgs) Handles btnRedeemHist.Click
        frmContactRedeemHistory.currentContact = selectedCustomeruuid
        frmContactRedeemHistory.ShowDialog()
        ' The redeem balance is read again after the dialog closes, so the text box reflects any
        ' change made there.
        txtRedeemValue.Text = getRedeemValue(selectedCustomeruuid)
    End Sub

    ''' <summary>
    ''' Returns the member's redeem balance as text with two decimals. For example "12.5" becomes
    ''' "12.50", and an empty or non-numeric result becomes "0.00" through Val.
    ''' </summary>
    Private Function getRedeemValue(customeruuid As String) As String
        getRedeemValue = "0"
        getRedeemValue = contact_dll.getMemberRedeemBalance(customeruuid)
        Return Val(getRedeemValue).ToString("0.00")
    End Function


    ''' <summary>
    ''' Only toggles editability. populateMembership resets the grid to read-only each time it runs,
    ''' whatever the checkbox shows.
    ''' </summary>
    Private Sub chkEditMember_CheckedChanged(sender As Object, e As EventArgs) Handles chkEditMember.CheckedChanged
        If chkEditMember.Checked Then
            gvMembership.OptionsBehavior.Editable = True
        Else
            gvMembership.OptionsBehavior.Editable = False
        End If
    End Sub

    ''' <summary>
    ''' Recomputes enddate whenever the start date or the period choice changes. Writing enddate
    ''' raises this event again, but for a field not checked here, so it does not loop.
    ''' </summary>
    Private Sub gvMembership_CellValueChanged(sender As Object, e As DevExpress.XtraGrid.Views.Base.CellValueChangedEventArgs) Handles gvMembership.CellValueChanged
        If e.Column.FieldName = "startdate" Or e.Column.FieldName = "auto_calc_end_date" Then
            ' A null start date is treated as 1900-01-01, which fails the year test below, so no
            ' end date is set for rows without a start.
            Dim start_d As Date = CDate(If(IsDBNull(gvMembership.GetDataRow(e.RowHandle).Item("startdate")), "1900-01-01", gvMembership.GetDataRow(e.RowHandle).Item("startdate")))
            ' The end date is computed only for start years after 2010 and a non-empty period. For
            ' example, a start on the 10th of a month with "6 Months" gives the 10th six months
            ' later.
            If start_d.Year > 2010 And gvMembership.GetDataRow(e.RowHandle).Item("auto_calc_end_date").ToString <> "" Then
                Dim auto_d As Date
                If gvMembership.GetDataRow(e.RowHandle).Item("auto_calc_end_date") = "2 Years" Then
                    auto_d = DateAdd(DateInterval.Year, 2, start_d)
                ElseIf gvMembership.GetDataRow(e.RowHandle).Item("auto_calc_end_date") = "1 Year" Then
                    ' DateAdd by months clamps to the month's last day, so the 31st of one month
                    ' plus "1 Month" can land on the 30th or on the last day of February.
                    auto_d = DateAdd(DateInterval.Year, 1, start_d)
                ElseIf gvMembership.GetDataRow(e.RowHandle).Item("auto_calc_end_date") = "9 Months" Then
                    auto_d = DateAdd(DateInterval.Month, 9, start_d)
                ElseIf gvMembership.GetDataRow(e.RowHandle).Item("auto_calc_end_date") = "6 Months" Then
                    auto_d = DateAdd(DateInterval.Month, 6, start_d)
                ElseIf gvMembership.GetDataRow(e.RowHandle).Item("auto_calc_end_date") = "3 Months" Then
                    auto_d = DateAdd(DateInterval.Month, 3, start_d)
                ElseIf gvMembership.GetDataRow(e.RowHandle).Item("auto_calc_end_date") = "2 Months" Then
                    auto_d = DateAdd(DateInterval.Month, 2, start_d)
                ElseIf gvMembership.GetDataRow(e.RowHandle).Item("auto_calc_end_date") = "1 Month" Then
                    auto_d = DateAdd(DateInterval.Month, 1, start_d)
                ElseIf gvMembership.GetDataRow(e.RowHandle).Item("auto_calc_end_date") = "3 Weeks" Then
                    auto_d = DateAdd(DateInterval.Day, 21, start_d)
                ElseIf gvMembership.GetDataRow(e.RowHandle).Item("auto_calc_end_date") = "2 Weeks" Then
                    auto_d = DateAdd(DateInterval.Day, 14, start_d)
                ElseIf gvMembership.GetDataRow(e.RowHandle).Item("auto_calc_end_date") = "1 Week" Then
                    auto_d = DateAdd(DateInterval.Day, 7, start_d)
                Else
                    ' A period text not in this list leaves the end date equal to the start date.
                    auto_d = start_d
                End If
                gvMembership.SetRowCellValue(e.RowHandle, "enddate", auto_d)
            End If
        End If

    End Sub

    ''' <summary>
    ''' Loads the selected customer's recurrence items into gcMembership with the newest end date
    ''' first, skipping rows whose offline flag is '3'. It then sets up the item lookup and the
    ''' period combo used by gvMembership_CellValueChanged.
    ''' </summary>
    Sub populateMembership()
        Dim sqlstr As String = "select ri.recurrence_item_uuid, ri.itemuuid, ri.startdate, '' as auto_calc_end_date, ri.enddate" & _
                               " from recurrence_item ri left join inventoryitem i on i.itemuuid = ri.itemuuid" & _
                               " where ri.customeruuid = @customeruuid" & _
                               " and (ri.offline != '3' or ri.offline is null) order by ri.enddate desc;"
        Dim dt As New DataTable
        Dim adp As SqlDataAdapter = getAdp(sqlstr)
        ' If() supplies "" when no customer is selected, so the parameter is never given Nothing.
        adp.SelectCommand.Parameters.AddWithValue("@customeruuid", If(selectedCustomeruuid, ""))
        adp.Fill(dt)
        ' The table name matches the recurrence_item table that syncMembership writes to.
        dt.TableName = "recurrence_item"

        gcMembership.UseEmbeddedNavigator = True
        gcMembership.DataSource = Nothing
        gcMembership.DataSource = dt
        gcMembership.RefreshDataSource()
        gvMembership.RefreshData()

        With gvMembership
            ' The grid always starts read-only. chkEditMember must be checked to edit, even though
            ' adding and deleting rows are allowed by the options below.
            .OptionsBehavior.Editable = False
            .OptionsBehavior.AllowAddRows = DevExpress.Utils.DefaultBoolean.True
            .OptionsBehavior.AllowDeleteRows = DevExpress.Utils.DefaultBoolean.True
            .OptionsView.NewItemRowPosition = DevExpress.XtraGrid.Views.Grid.NewItemRowPosition.Top
            .ViewCaption = "Membership"
            .OptionsView.ShowViewCaption = True
            .OptionsView.ShowGroupPanel = False
            ' Removing before adding keeps exactly one handler attached when this method runs
            ' again. Otherwise each reload would add another handler, and a single row deletion
            ' would run the delete once per attached handler.
            RemoveHandler .RowDeleting, AddressOf Me.RowDeletingMembership
            AddHandler .RowDeleting, AddressOf Me.RowDeletingMembership
        End With

        'Item
        sqlstr = "Select i.itemuuid, i.itemcode From inventoryitem i where i.offline !=3 or i.offline is null"
        Dim item_dt As New DataTable
        adp = getAdp(sqlstr)
        adp.Fill(item_dt)
        item_dt.TableName = "item"
        Dim item_edit As New RepositoryItemLookUpEdit
        item_edit.DataSource = item_dt
        item_edit.DisplayMember = "itemcode"
        item_edit.ValueMember = "itemuuid"

        ' PopulateColumns creates one popup column per table column. The loop then hides all of
        ' them except itemcode, so users pick by code while the row stores itemuuid.
        item_edit.PopulateColumns()
        item_edit.NullText = ""
        Dim item_col As LookUpColumnInfo
        For Each item_col In item_edit.Columns
            item_col.Visible = False


            Select Case item_col.FieldName
                Case "itemcode"
                    item_col.Visible = True
                    item_col.Caption = "Item"
                Case "itemuuid"
                    item_col.Visible = False
                    item_col.Caption = "itemuuid"
            End Select
        Next
        item_edit.PopupWidth = 300

        ' Every grid column is hidden and kept out of the customization form first. Only the
        ' fields named below are shown again, so any other column from the query stays invisible.
        For Each grid_col As GridColumn In gvMembership.Columns
            grid_col.Visible = False
            grid_col.OptionsColumn.ShowInCustomizationForm = False

            Select Case grid_col.FieldName
                Case "recurrence_item_uuid"
                    grid_col.Visible = False
                    grid_col.Caption = "recurrence_item_uuid"
                Case "itemuuid"
                    grid_col.Visible = True
                    grid_col.Caption = "Membership Package"
                    gcMembership.RepositoryItems.Add(item_edit)
                    grid_col.ColumnEdit = item_edit
                Case "startdate"
                    grid_col.Visible = True
                    grid_col.Caption = "Start Date"
                    grid_col.DisplayFormat.FormatString = "yyyy-MM-dd"
                Case "auto_calc_end_date"
                    grid_col.Visible = True
                    grid_col.Caption = "Auto Calc End Date (Select Only)"
                    Dim auto_combo As New RepositoryItemComboBox
                    auto_combo.Name = "cboAutoCalc"
                    ' The empty entry lets the user clear the period. The other texts must match
                    ' the strings compared in gvMembership_CellValueChanged exactly, or the end
                    ' date falls back to the start date.
                    auto_combo.Items.Add("")
                    auto_combo.Items.Add("2 Years")
                    auto_combo.Items.Add("1 Year")
                    auto_combo.Items.Add("9 Months")
                    auto_combo.Items.Add("6 Months")
                    auto_combo.Items.Add("3 Months")
                    auto_combo.Items.Add("2 Months")
                    auto_combo.Items.Add("1 Month")
                    auto_combo.Items.Add("3 Weeks")
                    auto_combo.Items.Add("2 Weeks")
                    auto_combo.Items.Add("1 Week")
                    gcMembership.RepositoryItems.Add(auto_combo)
                    grid_col.ColumnEdit = auto_combo
                Case "enddate"
                    grid_col.Visible = True
                    grid_col.Caption = "End Date"
                    grid_col.DisplayFormat.FormatString = "yyyy-MM-dd"
            End Select
        Next
    End Sub


    ''' <summary>
    ''' Deletes the removed membership row from the database immediately, separate from the sync
    ''' done by syncMembership. Its key is recurrence_item_uuid.
    ''' </summary>
    Public Sub RowDeletingMembership(sender As Object, e As DevExpress.Data.RowDeletedEventArgs)
        Dim rowview As DataRowView
        Dim sqlstr As String

        rowview = CType(e.Row, DataRowView)
        sqlstr = GenerateSQL.BuildDeleteSQL(rowview.Row, "recurrence_item_uuid", -1)

        Dim cmd As SqlClient.SqlCommand
        cmd = getCmd()

        ' The command runs only when BuildDeleteSQL returns text. The connection is opened and
        ' closed around this single statement.
        If sqlstr <> "" Then
            cmd.CommandText = sqlstr
            cmd.Connection.Open()
            cmd.ExecuteNonQuery()
            cmd.Connection.Close()
        End If
    End Sub

    ''' <summary>
    ''' Unchecking the box reloads the group grid through populateContactGroup as well as making it
    ''' read-only.
    ''' </summary>
    Private Sub chkEditContactGroup_CheckedChanged(sender As Object, e As EventArgs) Handles chkEditContactGroup.CheckedChanged
        gvGroup.OptionsBehavior.Editable = chkEditContactGroup.Checked

        If chkEditContactGroup.Checked = False Then
            populateContactGroup()
        End If
    End Sub

    Private Sub chkEditContactGroupPayment_CheckedChanged(sender As Object, e As EventArgs) Handles chkEditContactGroupPayment.CheckedChanged
        gvPaymentMatrix.OptionsBehavior.Editable = chkEditContactGroupPayment.Checked
    End Sub

    Private Sub BtnEditGroup_Click(sender As Object, e As EventArgs) Handles BtnEditGroup.Click
        ' While the expired flag is set, the group dialog is blocked behind a message. Otherwise
        ' the modal dialog is shown and the group grid is reloaded once it closes.
        If expired = True Then
            MsgBox("Your online account may be expired")
            Exit Sub
        Else
            frmContactGroup.ShowDialog()
            Call populateContactGroup()
        End If
    End Sub
End Class
