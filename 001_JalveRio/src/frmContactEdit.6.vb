' Backs the contact edit form's related-record grids and its toolbar and menu actions. The grid
' delete handlers each pass the removed row and its key column to GenerateSQL.BuildDeleteSQL and
' run the resulting statement on a command from getCmd, opening the connection only around that
' one call. populateAssignTo and populateAltAddressDgw load rows for the current companyid and
' customeruuid, skipping rows whose offline flag is '3'. They then choose which columns show, set
' captions and editors, and attach the delete handlers. The action handlers read contact data from
' the database or the property grid and push it into other forms before showing them, and several
' require a saved customeruuid first.
Imports System.Data.SqlServerCe
Imports System.Data.SqlClient
Imports DevExpress.Utils
Imports DevExpress.XtraGrid.Columns
Imports DevExpress.XtraGrid.Views.Base
Imports DevExpress.XtraEditors.Repository
Imports DevExpress.XtraEditors.Controls
Imports DevExpress.XtraGrid.Views.Grid

Partial Public Class frmContactEdit
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Dataset whose "customer_address" table's DefaultView is bound to gcAltContact in
    ''' populateAltAddressDgw.
    ''' </summary>
    Friend WithEvents Bmo3xDataSet As JalveRio.welsalix3xDataSet

#Region "Waiver"
    ''' <summary>
    ''' Fires when a row is removed from the Assign To grid; the row's contactuuid column is used as
    ''' the key to delete the matching database record.
    ''' </summary>
    Sub RowDeletingAssignTo(ByVal sender As Object, ByVal e As DevExpress.Data.RowDeletedEventArgs)
        Dim rv As DataRowView = CType(e.Row, DataRowView)
        Dim sql As String
        sql = GenerateSQL.BuildDeleteSQL(rv.Row, "contactuuid", -1)
        Dim cmd As SqlCommand = getCmd()

        ' An empty string from the builder means no statement is run and the database is left as
        ' it is.
        If sql <> "" Then
            cmd.CommandText = sql
            ' The connection is opened just for this statement and closed straight after, so
            ' nothing stays open between grid deletions.
            cmd.Connection.Open()
            cmd.ExecuteNonQuery()
            cmd.Connection.Close()
        End If
    End Sub
    ''' <summary>
    ''' Same delete pattern as the Assign To grid, keyed on events_uuid.
    ''' </summary>
    Sub RowDeletingAppointment(ByVal sender As Object, ByVal e As DevExpress.Data.RowDeletedEventArgs)
        Dim rv As DataRowView = CType(e.Row, DataRowView)
        Dim sql As String
        sql = GenerateSQL.BuildDeleteSQL(rv.Row, "events_uuid", -1)
        Dim cmd As SqlCommand = getCmd()

        If sql <> "" Then
            cmd.CommandText = sql
            cmd.Connection.Open()
            cmd.ExecuteNonQuery()
            cmd.Connection.Close()
        End If
    End Sub
    ''' <summary>
    ''' Same delete pattern, keyed on custaddruuid; attached to the alternate address grid by
    ''' populateAltAddressDgw.
    ''' </summary>
    Sub RowDeletingAltAddr(ByVal sender As Object, ByVal e As DevExpress.Data.RowDeletedEventArgs)
        Dim rv As DataRowView = CType(e.Row, DataRowView)
        Dim sql As String
        sql = GenerateSQL.BuildDeleteSQL(rv.Row, "custaddruuid", -1)
        Dim cmd As SqlCommand = getCmd()

        If sql <> "" Then
            cmd.CommandText = sql
            cmd.Connection.Open()
            cmd.ExecuteNonQuery()
            cmd.Connection.Close()
        End If
    End Sub
    ''' <summary>
    ''' Same delete pattern, keyed on histuuid.
    ''' </summary>
    Sub RowDeletingServiceHist(ByVal sender As Object, ByVal e As DevExpress.Data.RowDeletedEventArgs)
        Dim rv As DataRowView = CType(e.Row, DataRowView)
        Dim sql As String
        sql = GenerateSQL.BuildDeleteSQL(rv.Row, "histuuid", -1)
        Dim cmd As SqlCommand = getCmd()

        If sql <> "" Then
            cmd.CommandText = sql
            cmd.Connection.Open()
            cmd.ExecuteNonQuery()
            cmd.Connection.Close()
        End If
    End Sub
    ''' <summary>
    ''' Same delete pattern, keyed on recurrence_item_uuid.
    ''' </summary>
    Sub RowDeletingMembership(ByVal sender As Object, ByVal e As DevExpress.Data.RowDeletedEventArgs)
        Dim rv As DataRowView = CType(e.Row, DataRowView)
        Dim sql As String
        sql = GenerateSQL.BuildDeleteSQL(rv.Row, "recurrence_item_uuid", -1)
        Dim cmd As SqlCommand = getCmd()

        If sql <> "" Then
            cmd.CommandText = sql
            cmd.Connection.Open()
            cmd.ExecuteNonQuery()
            cmd.Connection.Close()
        End If
    End Sub
    ''' <summary>
    ''' Same delete pattern, keyed on cvoucheruuid.
    ''' </summary>
    Sub RowDeletingVoucher(ByVal sender As Object, ByVal e As DevExpress.Data.RowDeletedEventArgs)
        Dim rv As DataRowView = CType(e.Row, DataRowView)
        Dim sql As String
        sql = GenerateSQL.BuildDeleteSQL(rv.Row, "cvoucheruuid", -1)
        Dim cmd As SqlCommand = getCmd()

        If sql <> "" Then
            cmd.CommandText = sql
            cmd.Connection.Open()
            cmd.ExecuteNonQuery()
            cmd.Connection.Close()
        End If
    End Sub
    ''' <summary>
    ''' Rejects a voucher row when either its start or its end number falls inside a range already
    ''' stored in customer_voucher, ignoring rows flagged offline '3'. For example, with a stored
    ''' range of 100–199, a row from 150 to 250 matches because 100 &lt;= 150 and 199 &gt;= 150, so
    ''' the count is 1 and the row is refused.
    ''' </summary>
    Sub RowValidateVoucher(ByVal sender As Object, ByVal e As DevExpress.XtraGrid.Views.Base.ValidateRowEventArgs)
        Dim sv As DevExpress.XtraGrid.Views.Grid.GridView = CType(sender, DevExpress.XtraGrid.Views.Grid.GridView)
        Dim rv As DataRowView = CType(e.Row, DataRowView)
        ' Val reads the leading numeric part of the cell's text and CInt turns it into a whole
        ' number, so text such as "150abc" becomes 150.
        Dim cv_from As Integer = CInt(Val(rv("cvoucher_from")))
        Dim cv_to As Integer = CInt(Val(rv("cvoucher_to")))
        Dim cmd As SqlCommand = getCmd()
        cmd.Connection.Open()
        ' Each boundary is tested separately: the first bracket checks whether cv_from lies in an
        ' existing range, and the second checks cv_to.
        Dim sql As String = "select count(cvoucheruuid) from customer_voucher where ((cvoucher_from <= '" + cv_from.ToString + "' and cvoucher_to >= '" + cv_from.ToString + "') or (cvoucher_from <= '" + cv_to.ToString + "' and cvoucher_to >= '" + cv_to.ToString + "')) and (offline != '3' or offline is null);"
        cmd.CommandText = sql
        Dim r As Integer = 0
        r = CInt(cmd.ExecuteScalar)
        cmd.Connection.Close()
        ' A non-zero count sets ErrorText and marks the row invalid, so the grid keeps the row in
        ' edit mode and shows the message.
        If r <> 0 Then
            e.ErrorText = "Voucher No. is in a range has been taken."
            e.Valid = False
        End If
    End Sub
    ''' <summary>
    ''' Rebuilds the Assign To grid from a new DataTable on every call. The adminuuid column gets a
    ''' lookup editor that displays usernames but stores adminuuid values.
    ''' </summary>
    Private Sub populateAssignTo()
        Dim SQLstr As String
        Dim dt, dt_admin As DataTable
        Dim adp As SqlDataAdapter
        Dim rb1 As RepositoryItemLookUpEdit
        Dim adp_admin As SqlDataAdapter

        SQLstr = "select contactuuid, adminuuid, insertdate, updateon, insertby, updateby from contact_assignto where companyid = @companyid and customeruuid = @customeruuid and (offline != '3' or offline is null);"

        dt = New DataTable
        dt.TableName = "contact_assignto"
        dt.Columns.Clear()
        ' The grid is detached before the fill so it does not react to the table while rows are
        ' being loaded.
        Me.gcAssignTo.DataSource = Nothing

        adp = getAdp(SQLstr)
        ' If(x, "") replaces a Nothing company or customer id with an empty string, so the
        ' parameter always has a value; an unsaved contact then only matches rows whose
        ' customeruuid is empty.
        adp.SelectCommand.Parameters.AddWithValue("@companyid", If(WELSALIX3x.companyid, ""))
        adp.SelectCommand.Parameters.AddWithValue("@customeruuid", If(customeruuid, ""))
        adp.Fill(dt)

        Me.gcAssignTo.DataSource = dt

        Me.gcAssignTo.RefreshDataSource()
        Me.gcAssignTo.UseEmbeddedNavigator = True

        Me.gvAssignTo.RefreshData()

        With gvAssignTo
            .OptionsBehavior.AllowAddRows = DefaultBoolean.True
            .OptionsBehavior.AllowDeleteRows = DefaultBoolean.True
            .OptionsView.NewItemRowPosition = NewItemRowPosition.Top
            .ViewCaption = "Assign To"
            .OptionsView.ShowViewCaption = True
            .OptionsView.ShowGroupPanel = False

            ' Removing the handler before adding it leaves exactly one subscription, even though
            ' this method runs on every reload; otherwise each reload would add another copy and a
            ' single deletion would run the delete more than once.
            RemoveHandler .RowDeleting, New DevExpress.Data.RowDeletingEventHandler(AddressOf RowDeletingAssignTo)
            AddHandler .RowDeleting, New DevExpress.Data.RowDeletingEventHandler(AddressOf RowDeletingAssignTo)
        End With

        ' Admin users are listed for every company, sorted by username, and become the lookup's
        ' data source.
        SQLstr = "Select adminuuid, username from admin order by username"
        dt_admin = New DataTable
        adp_admin = getAdp(SQLstr)
        adp_admin.Fill(dt_admin)
        dt_admin.TableName = "admin"

        rb1 = New RepositoryItemLookUpEdit
        rb1.DataSource = dt_admin
        rb1.DisplayMember = "username"
        rb1.ValueMember = "adminuuid"
        ' PopulateColumns creates one popup column per table column; the loop below then hides all
        ' of them except username.
        rb1.PopulateColumns()
        rb1.NullText = ""

        For Each c As LookUpColumnInfo In rb1.Columns()
            c.Visible = False
            Select Case c.FieldName
                Case "username"
                    c.Visible = True
                    c.Caption = "UserName"
                Case "adminuuid"
                    c.Visible = False
                    c.Caption = "adminuuid"
            End Select
        Next
        ' Fixed popup width so usernames are not clipped by the narrow grid cell.
        rb1.PopupWidth = 300

        Dim col As GridColumn
        ' Every grid column starts hidden and out of the customization form, and only the field
        ' names listed below are shown again, so extra query columns such as insertdate stay
        ' invisible.
        For Each col In gvAssignTo.Columns
            col.Visible = False
            col.OptionsColumn.ShowInCustomizationForm = False
            Select Case col.FieldName
                Case "contactuuid"
                    col.Visible = False
                    col.Caption = "contactuuid"
                Case "adminuuid"
                    col.Visible = True
                    col.Caption = "Admin"
                    ' The editor is registered with the grid control's repository before it is
                    ' assigned to the column that uses it.
                    Me.gcAssignTo.RepositoryItems.Add(rb1)
                    col.ColumnEdit = rb1
            End Select
        Next
    End Sub
    ''' <summary>
    ''' Refills the alternate address grid. Unlike populateAssignTo, it reloads altContactDT in
    ''' place and binds the grid to the default view of the dataset's customer_address table.
    ''' </summary>
    Private Sub populateAltAddressDgw()
        Dim SQLstr As String
        Dim rbi As RepositoryItemComboBox
        SQLstr = "select custaddruuid, addressname, address1, address2, address3, phone, fax, email,address_type from customer_address where companyid = @companyid and customeruuid = @customeruuid and (offline != '3' or offline is null);"

        ' Clearing both rows and columns lets Fill rebuild the schema from this query's select
        ' list.
        altContactDT.Clear()
        altContactDT.TableName = "customer_address"
        altContactDT.Columns.Clear()
        Me.gcAltContact.DataSource = Nothing

        Dim adp As SqlDataAdapter
        adp = getAdp(SQLstr)
        adp.SelectCommand.Parameters.AddWithValue("@companyid", If(WELSALIX3x.companyid, ""))
        adp.SelectCommand.Parameters.AddWithValue("@customeruuid", If(customeruuid, ""))
        adp.Fill(altContactDT)
        Me.gcAltContact.DataSource = Bmo3xDataSet.Tables("customer_address").DefaultView
        Me.gcAltContact.RefreshDataSource()
        Me.gcAltContact.UseEmbeddedNavigator = True

        Me.gvAltContact.RefreshData()

        With gvAltContact
            .OptionsBehavior.AllowAddRows = DefaultBoolean.True
            .OptionsBehavior.AllowDeleteRows = DefaultBoolean.True
            .OptionsView.NewItemRowPosition = NewItemRowPosition.Top
            .ViewCaption = "Alternate Addresses"
            .OptionsView.ShowViewCaption = True
            .OptionsView.ShowGroupPanel = False

            ' Same remove-then-add step as the Assign To grid, so reloads never stack duplicate
            ' delete handlers.
            RemoveHandler .RowDeleting, New DevExpress.Data.RowDeletingEventHandler(AddressOf RowDeletingAltAddr)
            AddHandler .RowDeleting, New DevExpress.Data.RowDeletingEventHandler(AddressOf RowDeletingAltAddr)
        End With

        ' Drop-down choices for the address_type column: Other, Billing and Delivery.
        rbi = New RepositoryItemComboBox
        rbi.Properties.Items.Add("Other")
        rbi.Properties.Items.Add("Billing")
        rbi.Properties.Items.Add("Delivery")

        Dim col As GridColumn
        For Each col In gvAltContact.Columns
            col.Visible = False
            col.OptionsColumn.ShowInCustomizationForm = False
            Select Case col.FieldName
                ' The key column is kept hidden; its caption is never shown.
                Case "custaddruuid"
                    col.Visible = False
                    col.Caption = "Status"

                Case "addressname"
                    col.Visible = True
                    col.Caption = "Title"
                Case "address1"
                    col.Visible = True
                    col.Caption = "Line 1"
                Case "address2"
                    col.Visible = True
                    col.Caption = "Line 2"
                Case "address3"
                    col.Visible = True
                    col.Caption = "Line 3"
                Case "phone"
                    col.Visible = True
                    col.Caption = "Phone"
                Case "fax"
                    col.Visible = True
                    col.Caption = "Fax"
                Case "email"
                    col.Visible = True
                    col.Caption = "Email"
                Case "address_type"
                    Me.gcAltContact.RepositoryItems.Add(rbi)
                    col.ColumnEdit = rbi
                    col.Visible = True
                    col.Caption = "Type"
            End Select
        Next
    End Sub
#End Region

#Region "contact Method"

#Region "contact Info Toolbar button"
    Private Sub btnEmail_Click(sender As System.Object, e As System.EventArgs) Handles btnEmail.Click
    End Sub
    Private Sub btnEmailSelected_Click(sender As System.Object, e As System.EventArgs) Handles btnEmailSelected.Click
    End Sub

    ''' <summary>
    ''' Builds a one-line summary of the contact, wraps it in an editable HTML body and opens the
    ''' email widget modally with the subject "Contact Info".
    ''' </summary>
    Private Sub tsBtnEmail_Click(sender As System.Object, e As System.EventArgs)
        Dim pos_struct As ixlavel.Contacts.struct_contact
        pos_struct = contact_dll.selectContact(customeruuid, True)
        Dim body As String = ""
        Dim info As String = "Name: " + pos_struct.name
        ' Each concat call appends a labelled field to info; the labels show the order in which
        ' fields appear.
        str_dll.concat(info, ", Addr: ", pos_struct.address, True)
        str_dll.concat(info, ", Email: ", pos_struct.email, True)
        str_dll.concat(info, ", ph: ", pos_struct.phone1, True)
        str_dll.concat(info, ", ", pos_struct.phone2, True)
        str_dll.concat(info, ", ", pos_struct.phone3, True)
        str_dll.concat(info, ", ", pos_struct.jobCompany, True)

        ' Multiple summaries would be separated with an HTML line break; the first one becomes the
        ' body as it is.
        If body = "" Then
            body = info
        Else
            body = body + "<br/>" + info
        End If
        Dim body_str As String = "<HTML><BODY contentEditable='true'>" + body + "</BODY></HTML>"
        ' reset_text is switched off only while the modal dialog is open and switched back on once
        ' it closes.
        frmiSMSEmail_widget.reset_text = False
        frmiSMSEmail_widget.HtmlEditor1.HTMLText = body_str
        frmiSMSEmail_widget.txtSubject.Text = "Contact Info"
        frmiSMSEmail_widget.ShowDialog()
        frmiSMSEmail_widget.reset_text = True
    End Sub
#End Region

#Region "Button Clicks"
    ''' <summary>
    ''' Refuses to run when the account is expired. Otherwise, when a POS id is available, it loads
    ''' that POS record and its receipt, then closes this form along with the contact list and
    ''' customer search forms.
    ''' </summary>
    Private Sub btnPay_Click(sender As System.Object, e As System.EventArgs)
        If expired Then
            MsgBox("Your online account may be expired")
            Return
        End If

        ' The flag is set before any of the Close calls below run.
        blockFormCloseAction = True
        Dim pos_ID As String = ""
        Try

        Catch ex As Exception
        End Try

        ' Without an id nothing is loaded and all three forms stay open.
        If pos_ID = "" Then
            Exit Sub
        End If

        ' Errors while loading the POS or receipt are swallowed, so the forms below still close.
        Try
            If pos_ID <> "" Then
                pos_cls.populatePOS(pos_ID, False, "", False)
                frmdocPIM3x.loadPIMWithReceipt(pos_ID)
            End If
        Catch ex As Exception
        End Try

        Me.Close()
        frmContactList.Close()
        frmSearchCustomer3x.Close()

    End Sub
    ''' <summary>
    ''' Opens the phone form with the contact's first phone number and then refreshes the call
    ''' record list through populateCDR. An unsaved contact is offered a save first, and if the save
    ''' returns an empty id the phone form is not opened.
    ''' </summary>
    Private Sub btnAvoipCall_Click(sender As System.Object, e As System.EventArgs)
        Dim ct_info As New ixlavel.contact_info
        ' The property grid's selected object supplies the phone number, so values still being
        ' edited on screen are used.
        ct_info = pgcContact.SelectedObject
        If customeruuid = "" Then
            Dim r As MsgBoxResult = MsgBox("Do you want to save this contact to create new service record?", vbOKCancel)
            If r = vbOK Then
                customeruuid = saveNewContactPGV()
                If customeruuid <> "" Then
                    Dim history_id As Integer = 0
                    Dim history_desc As String = ""
                    PhoneForm.Show()
                    PhoneForm.Activate()
                    PhoneForm.txtPhoneToCall.Text = ct_info.phone1
                    populateCDR()
                Else
                    MsgBox("Save failed")
                End If
            End If
        Else
            PhoneForm.Show()
            PhoneForm.Activate()
            PhoneForm.txtPhoneToCall.Text = ct_info.phone1
            populateCDR()
        End If

    End Sub
#Region "New History Button"
    ''' <summary>
    ''' Acts only when the contact has no customeruuid yet: it offers to save the contact, opens a
    ''' blank new-history dialog for the new id and reloads the history grid afterwards.
    ''' </summary>
    Private Sub btnNewHist_Click(sender As System.Object, e As System.EventArgs) Handles btnNewHist.Click
        Dim histuuid As String = ""
        If customeruuid = "" Then
            Dim r As MsgBoxResult = MsgBox("Do you want to save this contact to create new service record?", vbOKCancel)
            If r = vbOK Then
                customeruuid = saveNewContactPGV()
                If customeruuid <> "" Then
                    frmServiceHistNew.selectedCustomeruuid = customeruuid
                    ' An empty history id tells the dialog to create a new record rather than open
                    ' an existing one.
                    frmServiceHistNew.selectedContactHistoryuuid = ""
                    frmServiceHistNew.ShowDialog()
                    populateSrvcHist("")
                Else
                    MsgBox("Save failed")
                End If
            End If
        End If
    End Sub
#End Region


    Private Sub StatementOfAccountToolStripMenuItem_Click(sender As System.Object, e As System.EventArgs) Handles StatementOfAccountToolStripMenuItem.Click
        If customeruuid <> "" Then
            ' The statement covers the current month, from its first day to the first day of the
            ' next month; run in mid-March, that gives 1 March to 1 April.
            frmReportOption.loadReport(frmReportOption.reportName.statement, True, New Date(Now.Year, Now.Month, 1), New Date(Now.Year, Now.Month, 1).AddMonths(1), "")
            ' The customer id is set after loadReport and before the dialog opens, so the report
            ' has it when shown.
            frmReportOption.customeruuid = customeruuid
            frmReportOption.ShowDialog()
        End If
    End Sub

    ''' <summary>
    ''' Same contact summary and email flow as tsBtnEmail_Click, started from the menu.
    ''' </summary>
    Private Sub SendContactInfoToolStripMenuItem_Click(sender As System.Object, e As System.EventArgs) Handles SendContactInfoToolStripMenuItem.Click
        Dim pos_struct As ixlavel.Contacts.struct_contact
        pos_struct = contact_dll.selectContact(customeruuid, True)
        Dim body As String = ""
        Dim info As String = "Name: " + pos_struct.name
        str_dll.concat(info, ", Addr: ", pos_struct.address, True)
        str_dll.concat(info, ", Email: ", pos_struct.email, True)
        str_dll.concat(info, ", ph: ", pos_struct.phone1, True)
        str_dll.concat(info, ", ", pos_struct.phone2, True)
        str_dll.concat(info, ", ", pos_struct.phone3, True)
        str_dll.concat(info, ", ", pos_struct.jobCompany, True)

        If body = "" Then
            body = info
        Else
            body = body + "<br/>" + info
        End If
        Dim body_str As String = "<HTML><BODY contentEditable='true'>" + body + "</BODY></HTML>"
        frmiSMSEmail_widget.reset_text = False
        frmiSMSEmail_widget.HtmlEditor1.HTMLText = body_str
        frmiSMSEmail_widget.txtSubject.Text = "Contact Info"
        frmiSMSEmail_widget.ShowDialog()
        frmiSMSEmail_widget.reset_text = True
    End Sub

    ''' <summary>
    ''' Fills the email widget's recipient and phone fields from the customer record and opens it
    ''' with an empty editable body.
    ''' </summary>
    Private Sub EmailToolStripMenuItem_Click(sender As System.Object, e As System.EventArgs) Handles EmailToolStripMenuItem.Click
        Dim cmd As SqlCommand = getCmd()
        cmd.Connection.Open()

        Dim toEmail As String = ""
        Dim phoneno As String = ""

        Dim dr As SqlDataReader

        ' COALESCE turns NULL email or office number into '', so the CStr conversions in the loop
        ' never meet DBNull.
        cmd.CommandText = "Select COALESCE(email,'') as email,  COALESCE(office_no,'') as phoneno  From customer where companyid=@companyid and customeruuid=@customeruuid"
        cmd.Parameters.AddWithValue("@companyid", If(WELSALIX3x.companyid, ""))
        cmd.Parameters.AddWithValue("@customeruuid", If(customeruuid, ""))

        dr = cmd.ExecuteReader
        ' Values from several rows would be joined with ";": for example "a@x" and "b@y" become
        ' "a@x;b@y". The first value is taken as it is, so there is no leading separator.
        While dr.Read
            Dim email As String = CStr(dr("email"))
            Dim ph As String = CStr(dr("phoneno"))
            If phoneno = "" Then
                phoneno = ph
            Else
                phoneno = phoneno + ";" + ph
            End If

            If toEmail = "" Then
                toEmail = email
            Else
                toEmail = toEmail + ";" + email
            End If
        End While
        dr.Close()
        cmd.Connection.Close()
        ' The widget is reset before its fields are filled, so the reset cannot wipe the
        ' recipients set below.
        frmiSMSEmail_widget.btnReset.PerformClick()
        frmiSMSEmail_widget.emailString(toEmail)
        frmiSMSEmail_widget.txtPhones.Text = phoneno
        frmiSMSEmail_widget.reset_text = False
        Dim body_str As String = "<HTML><BODY contentEditable='true'></BODY></HTML>"
        frmiSMSEmail_widget.HtmlEditor1.HTMLText = body_str
        frmiSMSEmail_widget.ShowDialog()
        frmiSMSEmail_widget.reset_text = True
    End Sub

    ''' <summary>
    ''' Clears the SMS form, loads the customer's office number as the phone to send to, passes the
    ''' customer id in a one-item list, and shows the form without blocking.
    ''' </summary>
    Private Sub SMSToolStripMenuItem_Click(sender As System.Object, e As System.EventArgs) Handles SMSToolStripMenuItem.Click
        frmiSMS3x.txtMsg.Text = ""
        frmiSMS3x.chkLongMsg.Checked = False


        Dim cmd As SqlCommand = getCmd()
        cmd.Connection.Open()
        Dim cc As Integer = 0
        Dim phones As String = ""
        Dim arr As New ArrayList
        arr.Add(customeruuid)

        cmd.CommandText = "Select COALESCE(office_no,'') as phoneno From customer where companyid=@companyid and customeruuid=@customeruuid"
        cmd.Parameters.AddWithValue("@companyid", If(WELSALIX3x.companyid, ""))
        cmd.Parameters.AddWithValue("@customeruuid", If(customeruuid, ""))
        Dim ph As String
        ' ExecuteScalar reads the first column of the first matching row only.
        ph = CStr(cmd.ExecuteScalar)

        If phones = "" Then
            phones = ph
        Else
            phones = phones + ";" + ph
        End If
        cmd.Connection.Close()
        ' selected_custuuid receives the ArrayList holding this customer's id.
        frmiSMS3x.txtPhoneNo.Text = phones
        frmiSMS3x.selected_custuuid = arr
        frmiSMS3x.Show()
    End Sub

    ''' <summary>
    ''' Shows the customer_info report for a saved contact; the date arguments are both Now, and the
    ''' report opens through showReport with this form as owner.
    ''' </summary>
    Private Sub COntactInfoToolStripMenuItem_Click(sender As System.Object, e As System.EventArgs) Handles COntactInfoToolStripMenuItem.Click
        If customeruuid <> "" Then
            frmReportOption.loadReport(frmReportOption.reportName.customer_info, False, Now, Now, "")
            frmReportOption.customeruuid = customeruuid
            frmReportOption.showReport(Me)
        End If
    End Sub

#End Region

    ''' <summary>
    ''' Shares newtask with the toolbar's New Task item.
    ''' </summary>
    Private Sub btnNewSrvcGroup_Click(sender As System.Object, e As System.EventArgs) Handles btnNewSrvcGroup.Click
        newtask()
    End Sub
    Private Sub btnEditServiceRecordGroup_Click(sender As System.Object, e As System.EventArgs) Handles btnEditServiceRecordGroup.Click
        editCase()

    End Sub

    ''' <summary>
    ''' Accepts only digits (codes 48–57), '.' (46) and backspace (8). Any other key is marked
    ''' handled so it never reaches the text box; for example, '-' (45) is blocked.
    ''' </summary>
    Private Sub txtPhone1_KeyPress(sender As Object, e As System.Windows.Forms.KeyPressEventArgs)
        If (Asc(e.KeyChar) < 48 Or Asc(e.KeyChar) > 57) And Asc(e.KeyChar) <> 46 And Asc(e.KeyChar) <> 8 Then
            e.Handled = True
        Else
            e.Handled = False
        End If
    End Sub

#Region "Histories"
    ''' <summary>
    ''' Opens the service history list for this contact, passing the name from the property grid and
    ''' the customer id both as a field and as the text box's Tag.
    ''' </summary>
    Private Sub tsServiceHistoryList_Click(sender As System.Object, e As System.EventArgs) Handles tsServiceHistoryList.Click
        Dim ct_info As New ixlavel.contact_info
        ct_info = pgcContact.SelectedObject
        frmServiceHist.txtCustomer.Text = ct_info.name
        frmServiceHist.selectedCustomeruuid = customeruuid
        frmServiceHist.txtCustomer.Tag = customeruuid
        frmServiceHist.ShowDialog()
    End Sub
    ''' <summary>
    ''' Blocked when the account is expired. Unlike btnNewHist_Click, it passes customeruuid as it
    ''' stands, without offering to save first.
    ''' </summary>
    Private Sub tsNewServiceHistory_Click(sender As System.Object, e As System.EventArgs) Handles tsNewServiceHistory.Click
        If expired Then
            MsgBox("Your online account may be expired")
            Return
        End If

        frmServiceHistNew.selectedCustomeruuid = customeruuid
        frmServiceHistNew.selectedContactHistoryuuid = ""
        frmServiceHistNew.ShowDialog()
    End Sub
#End Region

#Region "Tasks"
#Region "Create New Task"
    Private Sub tsNewTask_Click(sender As System.Object, e As System.EventArgs) Handles tsNewTask.Click
        newtask()
    End Sub
#End Region
#Region "View Task List"
    ''' <summary>
    ''' Opens the task list for this customer, labelled with the name currently shown in the
    ''' property grid.
    ''' </summary>
    Private Sub tsTasksList_Click(sender As System.Object, e As System.EventArgs) Handles tsTasksList.Click
        Dim ct_info As New ixlavel.contact_info
        ct_info = pgcContact.SelectedObject
        frmServiceHistTask.selectedCustomeruuid = customeruuid
        frmServiceHistTask.selectedComname = ct_info.name
        frmServiceHistTask.ShowDialog()
    End Sub
#End Region
#End Region

#End Region

End Class
