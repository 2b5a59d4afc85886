' Fills the contact edit form's property grid with lookup lists read from the database for the
' current company, then turns the grid's entries into a new contact record. preparePropertyGrid
' has to run before the grid is used: it binds each lookup editor to a DataTable, sets which
' column is shown and which is stored, and fixes the row order. saveNewContactPGV reads the grid's
' selected contact_info object and runs a chain of checks, each of which returns an empty string
' when it fails. It then hands the object to populatePGVtoStruct, which copies it field by field
' into a Contacts.struct_contact and may create a sales ledger account before
' contact_dll.NewContact inserts the contact. Row focus handlers open a customer search dialog to
' fill the linked-customer fields, and the card reader button starts a background thread.
Imports System.IO
Imports System.Threading
Imports ixlavel

Partial Public Class frmContactEdit
    Inherits System.Windows.Forms.Form

#Region "Variables/Declaration and Inheriated Fucntions"
    ''' <summary>
    ''' Runs one query per lookup and binds each result to a repository editor; every query except
    ''' the country and member status lists is scoped to WELSALIX3x.companyid. The contact argument
    ''' only decides which country text is shown when nothing is selected.
    ''' </summary>
    Private Sub preparePropertyGrid(contact As contact_info)
        ' ''''''''''''''''''see http://devexpress.com/Support/Center/KB/p/S2304.aspx to populate ComboBoxEdit to PropertyGridControl
        'Country
        Dim sql_countries, sql11, sql12 As String
        Dim adp_countries, adp_terms, adp_membercategory, adp_admin, adp_branch As SqlClient.SqlDataAdapter
        Dim dt_country, dt_term, dt_status, dt_membercategory, dt_admin, dt_branch As DataTable
        sql_countries = "select country_id, country_name from country order by country_name"
        adp_countries = getAdp(sql_countries)

        dt_country = New DataTable
        adp_countries.Fill(dt_country) 'fill the data into datatable 

        ' Starts empty, so if the company lookup below finds no row, the country editor shows no
        ' placeholder text.
        Dim countryName As String = ""
        ' A contact with no country falls back to the country of the current company; otherwise
        ' the contact's own country text is used as it is.
        If contact.country = "" Then
            Dim cmd_prepare As SqlClient.SqlCommand
            cmd_prepare = getCmd()
            ' This command's connection is opened and closed by hand, while the adapters' Fill
            ' calls open and close their own connections.
            cmd_prepare.Connection.Open()
            cmd_prepare.CommandText = "Select country_id, country_name from companyinfo c, country ctr where c.companycountry = ctr.country_id and companyid = @companyid"
            cmd_prepare.Parameters.AddWithValue("@companyid", CStr(WELSALIX3x.companyid))
            Dim myReader As SqlClient.SqlDataReader
            myReader = cmd_prepare.ExecuteReader()
            ' If the join returns more than one row, the loop keeps the last country name read.
            While myReader.Read()
                countryName = myReader.Item("country_name")
            End While
            myReader.Close()
            cmd_prepare.Connection.Close()
        Else
            countryName = contact.country
        End If

        ' The country lookup stores country_id and shows country_name.
        rile_country.DataSource = dt_country
        rile_country.PopulateColumns()
        rile_country.Columns("country_id").Caption = "Code"
        rile_country.Columns("country_name").Caption = "Country"
        rile_country.DisplayMember = "country_name"
        rile_country.ValueMember = "country_id"
        ' NullText is shown only while the editor's value is null, so the fallback country name
        ' appears as a hint without becoming the selected value.
        rile_country.NullText = countryName

        'Contact Source
        Dim dt_contact, dt_accCode As DataTable
        Dim sql_contact, sql_accCode As String
        Dim adp_contact, adp_accCode As SqlClient.SqlDataAdapter
        Dim newRow As DataRow
        dt_contact = New DataTable
        ' Rows whose offline value is 3 are left out, and rows where offline is null are kept; the
        ' account code and term queries apply the same filter.
        sql_contact = "select sourceuuid, mycall_source from crm_my_calls_source where companyid = @companyid and (offline <> '3' or offline is null);"
        adp_contact = getAdp(sql_contact)
        adp_contact.SelectCommand.Parameters.AddWithValue("@companyid", CStr(WELSALIX3x.companyid))
        adp_contact.Fill(dt_contact)
        rile_contactSource.DataSource = dt_contact
        rile_contactSource.PopulateColumns()
        rile_contactSource.ShowHeader = False
        rile_contactSource.Columns("sourceuuid").Caption = " "
        ' The uuid column stays in the data as the stored value but is hidden, so users choose by
        ' the source text alone.
        rile_contactSource.Columns("sourceuuid").Visible = False
        rile_contactSource.Columns("mycall_source").Caption = "Source"
        rile_contactSource.DisplayMember = "mycall_source"
        rile_contactSource.ValueMember = "sourceuuid"
        'account code
        dt_accCode = New DataTable
        ' Description is built in SQL by joining the account code and its description with ' - ';
        ' for example, code 3000-001 with description ABC gives '3000-001 - ABC', and that text is
        ' what the editor shows.
        sql_accCode = "select glaccuuid, GLacc as AccountCode, GLacc + ' - ' + accdesc as Description from glacc where companyid = @companyid and status = 'ACTIVE' and (offline != 3 or offline is null);"
        adp_accCode = getAdp(sql_accCode)
        adp_accCode.SelectCommand.Parameters.AddWithValue("@companyid", CStr(WELSALIX3x.companyid))
        adp_accCode.Fill(dt_accCode)
        ' A '<<new>>' row is put first so the user can ask for a fresh account;
        ' populatePGVtoStruct checks for this exact key and creates a sales ledger account when it
        ' finds it.
        newRow = dt_accCode.NewRow
        newRow.Item("glaccuuid") = "<<new>>"
        newRow.Item("AccountCode") = "<<new>>"
        newRow.Item("Description") = "<<new>>"
        dt_accCode.Rows.InsertAt(newRow, 0)
        rigle_debtorCode.DataSource = dt_accCode
        rigle_debtorCode.PopulateViewColumns()
        rigle_debtorCode.PopupFormSize = New Size(500, 0)
        rigle_debtorCode.View.Columns("glaccuuid").Caption = " "
        rigle_debtorCode.View.Columns("glaccuuid").Visible = False
        rigle_debtorCode.View.Columns("AccountCode").Caption = "Account Code"
        rigle_debtorCode.View.Columns("AccountCode").Width = 100
        rigle_debtorCode.View.Columns("Description").Caption = "Description"
        rigle_debtorCode.DisplayMember = "Description"
        rigle_debtorCode.ValueMember = "glaccuuid"

        'Terms
        dt_term = New DataTable
        sql11 = "select custtermuuid, verbal from customerterms where companyid = @companyid and (offline <> '3' or offline is null);"
        adp_terms = getAdp(sql11)
        adp_terms.SelectCommand.Parameters.AddWithValue("@companyid", CStr(WELSALIX3x.companyid))
        adp_terms.Fill(dt_term)
        rile_term.DataSource = dt_term
        rile_term.PopulateColumns()
        rile_term.ShowHeader = False
        rile_term.Columns("custtermuuid").Caption = " "
        rile_term.Columns("custtermuuid").Visible = False
        rile_term.Columns("verbal").Caption = "Term"
        rile_term.DisplayMember = "verbal"
        rile_term.ValueMember = "custtermuuid"

        'Membership Category
        dt_membercategory = New DataTable
        sql12 = "Select m.membership_category_uuid, m.category_desc From membership_category m where m.companyid=@companyid and (m.category_desc!='' or not m.category_desc is null) order by category_desc"
        adp_membercategory = getAdp(sql12)
        adp_membercategory.SelectCommand.Parameters.AddWithValue("@companyid", CStr(WELSALIX3x.companyid))
        adp_membercategory.Fill(dt_membercategory)
        ' A blank row with an empty uuid is placed first so a contact can have no category;
        ' populatePGVtoStruct treats an empty membership_category_uuid as no membership.
        newRow = dt_membercategory.NewRow
        newRow.Item("membership_category_uuid") = ""
        newRow.Item("category_desc") = ""
        dt_membercategory.Rows.InsertAt(newRow, 0)
        rile_memberCategory.DataSource = dt_membercategory
        rile_memberCategory.PopulateColumns()
        rile_memberCategory.ShowHeader = False
        rile_memberCategory.Columns("membership_category_uuid").Caption = " "
        rile_memberCategory.Columns("membership_category_uuid").Visible = False
        rile_memberCategory.Columns("category_desc").Caption = "Membership Category"
        rile_memberCategory.DisplayMember = "category_desc"
        rile_memberCategory.ValueMember = "membership_category_uuid"

        'Membership Status
        dt_status = New DataTable
        Dim sql_status As String = "Select m.status_name, m.status_desc From member_status m "
        Dim adp_status1 As SqlClient.SqlDataAdapter = getAdp(sql_status)
        adp_status1.Fill(dt_status)
        rile_memberStatus.DataSource = dt_status
        rile_memberStatus.PopulateColumns()
        rile_memberStatus.ShowHeader = False
        rile_memberStatus.Columns("status_name").Caption = " "
        rile_memberStatus.Columns("status_name").Visible = False
        rile_memberStatus.Columns("status_desc").Caption = "Status"
        rile_memberStatus.DisplayMember = "status_desc"
        ' Both the stored value and the shown value are status_desc, so the membership status
        ' saved is the description text; saveNewContactPGV compares that text with 'Active'.
        rile_memberStatus.ValueMember = "status_desc"

        'Sales Person
        dt_admin = New DataTable
        Dim newRow1 As DataRow
        Dim sql_admin As String
        ' The left join adds the customer name linked to each admin, and coalesce turns a missing
        ' name into an empty string; an admin linked to several customers appears once for each
        ' customer.
        sql_admin = "Select a.admin_id, usercode, coalesce(comname, '') as comname From admin a left join customer c on c.admin_id = a.admin_id where a.company_id=@companyid and a.active = 'ACTIVE' order by usercode"
        adp_admin = getAdp(sql_admin)
        adp_admin.SelectCommand.Parameters.AddWithValue("@companyid", CStr(WELSALIX3x.companyid))
        adp_admin.Fill(dt_admin)
        ' A first row with admin_id 0 and an empty login lets the user pick no salesperson;
        ' comname is left unset in that row.
        newRow1 = dt_admin.NewRow
        newRow1.Item("admin_id") = 0
        newRow1.Item("usercode") = ""
        dt_admin.Rows.InsertAt(newRow1, 0)
        rile_admin.DataSource = dt_admin
        rile_admin.PopulateColumns()
        rile_admin.Columns("admin_id").Caption = " "
        rile_admin.Columns("admin_id").Visible = False
        rile_admin.Columns("usercode").Caption = "Login"
        rile_admin.Columns("comname").Caption = "Contact"
        rile_admin.DisplayMember = "usercode"
        rile_admin.ValueMember = "admin_id"

        'Branch
        dt_branch = New DataTable
        Dim newRow2 As DataRow
        Dim sql_branch As String
        sql_branch = "select branchuuid, branch_name from company_branch where companyid = @companyid;"
        adp_branch = getAdp(sql_branch)
        adp_branch.SelectCommand.Parameters.AddWithValue("@companyid", CStr(WELSALIX3x.companyid))
        adp_branch.Fill(dt_branch)
        ' A blank first row with an empty uuid lets the contact have no branch.
        newRow2 = dt_branch.NewRow
        newRow2.Item("branchuuid") = ""
        newRow2.Item("branch_name") = ""
        dt_branch.Rows.InsertAt(newRow2, 0)
        rile_branchuuid.DataSource = dt_branch
        rile_branchuuid.PopulateColumns()
        rile_branchuuid.Columns("branchuuid").Caption = " "
        rile_branchuuid.Columns("branchuuid").Visible = False
        rile_branchuuid.Columns("branch_name").Caption = "Branch"
        rile_branchuuid.DisplayMember = "branch_name"
        rile_branchuuid.ValueMember = "branchuuid"

        ' Index sets each row's position among its sibling rows, so these assignments fix the
        ' display order of the phone, fax and email rows.
        pgcContact.Rows("vgPhone1").Index = 0
        pgcContact.Rows("vgPhone2").Index = 1
        pgcContact.Rows("vgPhone3").Index = 2
        pgcContact.Rows("vgFax").Index = 3
        pgcContact.Rows("vgEmail").Index = 4

        pgcContact.Rows("vgCreditLimit").Index = 0
        ' The caption tells users that -1 means no limit; populatePGVtoStruct later converts the
        ' entered value with Val.
        pgcContact.Rows("vgCreditLimit").Properties.Caption = "Credit Limit" & vbCrLf & "(-1 for unlimited)"
        pgcContact.Rows("vgCustom_Member_No").Index = 1
        pgcContact.Rows("vgRemark").Index = 2
        pgcContact.Rows("vgIBO").Index = 3
        pgcContact.Rows("vgContactSource").Index = 4
        pgcContact.Rows("vgJobPosition").Index = 5
        pgcContact.Rows("vgJobField").Index = 6
        pgcContact.Rows("vgJobCompany").Index = 7
        pgcContact.Rows("vgAdmin").Index = 8
        pgcContact.Rows("vgBranch").Index = 9
    End Sub
    Private Sub rile_country_EditValueChanged(sender As Object, e As EventArgs) Handles rile_country.EditValueChanged
        Dim luEdit As DevExpress.XtraEditors.LookUpEdit
        luEdit = DirectCast(sender, DevExpress.XtraEditors.LookUpEdit)
        Dim myRowView As DataRowView
        ' Finds the data row behind the chosen key through the editor's data source, which gives
        ' access to its country_name column.
        myRowView = DirectCast(luEdit.Properties.GetDataSourceRowByKeyValue(luEdit.EditValue), DataRowView)
        Dim newValue = myRowView("country_name")
    End Sub
    ''' <summary>
    ''' Lets the user pick a JPEG and stores both its bytes and its path on the grid's current
    ''' contact object. Any extension other than exactly .jpg or .JPG, for example .Jpg, is ignored
    ''' without a message.
    ''' </summary>
    Private Sub btnGetImgPGV_Click(sender As Object, e As EventArgs)
        OpenFileDlg.Filter = "supported files|*.jpg|Jpeg (*.jpg)|*.jpg"
        If OpenFileDlg.ShowDialog = Windows.Forms.DialogResult.OK Then
            If OpenFileDlg.FileName <> "" Then 'user select a file
                'check extension 
                If Path.GetExtension(OpenFileDlg.FileName) <> ".jpg" And Path.GetExtension(OpenFileDlg.FileName) <> ".JPG" Then
                Else
                    Try

                        Dim contactinfo As New contact_info
                        contactinfo = pgcContact.SelectedObject
                        Dim img() As Byte = Nothing
                        img = inventory3x_cls.ConvertImageFiletoBytes(OpenFileDlg.FileName)
                        contactinfo.photo = img
                        contactinfo.photoPath = OpenFileDlg.FileName
                        ' Setting SelectedObject again and calling Refresh makes the grid show the
                        ' new photo fields.
                        pgcContact.SelectedObject = contactinfo
                        pgcContact.Refresh()
                    Catch ex As Exception

                    End Try
                End If
            End If
        End If
    End Sub
    ''' <summary>
    ''' Returns the new customer uuid from contact_dll.NewContact, or an empty string when a check
    ''' fails or the user cancels; each failing check shows its own message before returning.
    ''' </summary>
    Private Function saveNewContactPGV() As String
        ' CloseEditor commits the value of the cell being edited into the selected object, so the
        ' checks below see the user's last input.
        pgcContact.CloseEditor()
        'Case 1 -> name=""
        Dim inputContact As New contact_info
        inputContact = pgcContact.SelectedObject
        If inputContact.name = "" Then
            MsgBox("Please enter a correct name")
            Return ""
        End If
        ' Any non-zero result from checkCompulsoryField ends the save with an empty string, before
        ' the confirmation prompt appears.
        If checkCompulsoryField(inputContact, False) <> 0 Then Return ""
        Dim cont As MsgBoxResult
        cont = MsgBox("Confirm insert " & inputContact.name & " as new contact?", MsgBoxStyle.OkCancel + MsgBoxStyle.Information, "New")
        If cont = MsgBoxResult.Cancel Then Return ""
        'Case 2 -> same object
        If WELSALIXAdmin3x.varOfflineMode = False Or WELSALIXAdmin3x.varOfflineModeAllowDuplicateContact = False Then
            Dim contact_check As New Contacts.struct_contact
            contact_check = New Contacts.struct_contact
            contact_check = contact_dll.selectContactbyname(inputContact.name, False)
            If contact_check.name <> "" Then
                MessageBox.Show("Please insert a unique contact name, insert failed")
                Return ""
            End If
        End If

        ' Mobile number uniqueness is checked only when the varContactUniqueMobilePhone setting is
        ' on.
        If inputContact.phone1 <> "" Then
            If WELSALIXAdmin3x.varContactUniqueMobilePhone = True Then
                Dim customerexisted As String
                customerexisted = contact_dll.getCustuuid_viaPhone(inputContact.phone1)
                If customerexisted <> "" Then
                    MessageBox.Show("Please insert a unique mobile number, insert failed")
                    Return ""
                End If
            End If
        End If
        If inputContact.phone1 <> "" Then
            ' Numbers shorter than 9 characters are always rejected; with the E.164 setting on,
            ' any number not starting with '00' is rejected too. For example, '0123456789' (10
            ' characters) passes the length test but fails the prefix test, while '0060123456789'
            ' passes both.
            If inputContact.phone1.Length < 9 Or (WELSALIXAdmin3x.varContactMobilePhoneEnforceE164 = True And inputContact.phone1.StartsWith("00") = False) Then
                MessageBox.Show("Invalid mobile number, please insert following format E.164, e.g. 0060123456789, insert failed")
                Return ""

            End If
        End If
        ' A custom member number, when given, must be unique whatever the settings are.
        If inputContact.custom_member_no <> "" Then
            Dim custuuid As String
            custuuid = contact_dll.getCustuuid_viaCustomMemNo(inputContact.custom_member_no)
            If custuuid <> "" Then
                MessageBox.Show("Please insert a unique custom member no., insert failed")
                Return ""
            End If
        End If
        If inputContact.passport <> "" Then
            ' The IC/passport uniqueness check depends on the same unique-mobile setting, so
            ' switching that setting off disables both checks.
            If WELSALIXAdmin3x.varContactUniqueMobilePhone = True Then
                Dim custuuid As String
                custuuid = contact_dll.selectContactbyIC_returnuuid(inputContact.passport)
                If custuuid <> "" Then
                    MessageBox.Show("IC/Passport existed")
                    Return ""
                End If
            End If
        End If

        Dim newContact As New Contacts.struct_contact
        newContact = New Contacts.struct_contact
        If inputContact.name <> "" Then
            newContact.name = inputContact.name
            customerName = inputContact.name
        Else
            MsgBox("Name is empty")
            Return ""
        End If

        If inputContact.email <> "" Then
            ' Email is optional, but a non-empty address must pass EmailAddressCheck or the save
            ' stops.
            If EmailAddressCheck(inputContact.email) = True Then newContact.email = inputContact.email Else MsgBox("Email format error") : Return ""
        End If

        'check membership category, if membership status is active, then need select membership category
        If inputContact.membership_status = "Active" And inputContact.membership_category_uuid = "" Then
            ' An 'Active' status without a category stops here after the message, and no insert
            ' happens on this branch.
            MessageBox.Show("Please select a membership category")
        Else
            ' populatePGVtoStruct runs first and may insert a new ledger account; that account's
            ' uuid is then stored on the struct passed to NewContact.
            newContact = populatePGVtoStruct(newContact, inputContact)
            ' customeruuid is the form's field, so the new uuid is kept on the form as well as
            ' being returned.
            customeruuid = contact_dll.NewContact(newContact, WELSALIXAdmin3x.varOfflineMode, WELSALIXAdmin3x.varOfflineModeAllowDuplicateContact)
            '******************************************End of Direct Insert****************************************************
            Return customeruuid
        End If
        Return Nothing
    End Function

    ''' <summary>
    ''' Copies the grid object's fields onto the given struct and returns it. Name and email are not
    ''' set here, so the caller must set the name before calling, because a new ledger account takes
    ''' its description from contact.name.
    ''' </summary>
    Private Function populatePGVtoStruct(contact As Contacts.struct_contact, contactpgv As contact_info) As Contacts.struct_contact
        contact.passport = contactpgv.passport
        contact.address = contactpgv.address
        contact.city = contactpgv.city
        contact.state = contactpgv.state
        contact.postcode = contactpgv.postcode
        contact.phone1 = contactpgv.phone1
        contact.phone2 = contactpgv.phone2
        contact.phone3 = contactpgv.phone3
        contact.fax = contactpgv.fax
        contact.remark = contactpgv.remark
        ' customeruuid comes from contact_dll.current_contact, not from the grid object.
        contact.customeruuid = contact_dll.current_contact.customeruuid
        contact.custom_member_no = contactpgv.custom_member_no
        ' Val parses the leading number of the value's text: '-1' gives -1 (no limit, as the grid
        ' caption says), '2500abc' gives 2500 and empty text gives 0.
        contact.credit_limit = Val(contactpgv.credit_limit)
        contact.jobPosition = contactpgv.jobPosition
        contact.jobField = contactpgv.jobField
        contact.jobCompany = contactpgv.jobCompany
        contact.dob = contactpgv.dob
        contact.customerbrn = contactpgv.customerbrn
        contact.contactSource = contactpgv.contactSource
        contact.gst_verified_on = contactpgv.gst_verified_on
        contact.gstno = contactpgv.gstno
        contact.sex = contactpgv.gender
        contact.country = contactpgv.country
        contact.term = contactpgv.term
        Dim glaccUUID As String = contactpgv.glaccuuid
        ' The '<<new>>' key comes from the first row added to the account lookup; choosing it
        ' creates a new sales ledger account named after the contact.
        If glaccUUID = "<<new>>" Then
            Dim acctypeid As String
            Dim currGlaccCode, currGLaccUUID, parent_code_uuid As String
            Dim glacc1 As clsAccounting.accCode
            ' The account type and the parent account are read from the SL_TYPE and SL_PARENT
            ' configuration entries.
            acctypeid = WELSALIX3x.getConfigPara("SL_TYPE")
            parent_code_uuid = WELSALIX3x.getConfigPara("SL_PARENT")
            ' The current ledger number is read first and used for the new account;
            ' setSalesLedgerAccoutNo is called only after insertGLAcc returns.
            currGlaccCode = acc_cls.getSalesLedgerAccoutNo()
            glacc1 = New clsAccounting.accCode
            glacc1.GLacc = currGlaccCode
            glacc1.accdesc = contact.name
            glacc1.acctypeid = acctypeid
            glacc1.parent_code_uuid = parent_code_uuid
            glacc1.remark = ""
            glacc1.ledgerfor = "SL"
            glacc1.status = "ACTIVE"
            ' insertGLAcc returns the new account's uuid, which becomes the contact's glaccuuid
            ' below.
            glaccUUID = acc_cls.insertGLAcc(glacc1)
            acc_cls.setSalesLedgerAccoutNo()
        Else
            glaccUUID = contactpgv.glaccuuid
        End If
        contact.glaccuuid = glaccUUID
        contact.bank_name = contactpgv.bank_name
        contact.bank_branch = contactpgv.bank_branch
        contact.bank_acc_holder_name = contactpgv.bank_acc_holder_name
        contact.bank_acc_no = contactpgv.bank_acc_no
        contact.bank_name2 = contactpgv.bank_name2
        contact.bank_branch2 = contactpgv.bank_branch2
        contact.bank_acc2_holder_name = contactpgv.bank_acc2_holder_name
        contact.bank_acc_no2 = contactpgv.bank_acc_no2
        contact.salutation = contactpgv.salutation
        contact.contact_person = contactpgv.contact_person
        contact.outstanding_amt = contactpgv.outstanding_amt
        contact.promise_pay_date = contactpgv.promise_pay_date
        contact.next_call_date = contactpgv.next_call_date
        Dim clsmember As New clsMembership
        ' The membership reference number is always cleared for the struct built here.
        contact.membership_ref_no = ""
        ' Join date and status are copied only when a category is set. Without a category, only
        ' the category is cleared, and the struct keeps whatever join date and status it already
        ' held.
        If contactpgv.membership_category_uuid <> "" Then
            ' The join date is stored as text with the time fixed at midnight, so any time of day
            ' is dropped.
            contact.memberjoindate = contactpgv.memberjoindate.ToString("yyyy-MM-dd 00:00:00")
            contact.membership_category_uuid = contactpgv.membership_category_uuid
            contact.membership_status = contactpgv.membership_status
        Else
            contact.membership_category_uuid = ""
        End If

        contact.nationality = contactpgv.nationality
        contact.race = contactpgv.race
        contact.credit_balance_reset_frequency = contactpgv.credit_balance_reset_frequency
        contact.credit_balance_reset_value = contactpgv.credit_balance_reset_value

        contact.admin_id = contactpgv.admin_id
        contact.status = contactpgv.status

        contact.uplineuuid = contactpgv.uplineuuid
        contact.upline = contactpgv.upline

        contact.referreruuid = contactpgv.referreruuid
        contact.referrer = contactpgv.referrer

        contact.branchuuid = contactpgv.branchuuid

        contact.recommenderuuid = contactpgv.recommenderuuid
        contact.recommender = contactpgv.recommender

        contact.sponsoruuid = contactpgv.sponsoruuid
        contact.sponsor = contactpgv.sponsor

        contact.ibo = contactpgv.ibo

        Return contact
    End Function


#End Region

#Region "Property Grid Contact - Nice to have"

    ''' <summary>
    ''' When focus moves onto the upline, referrer, recommender or sponsor row, this opens
    ''' frmSearchCustomer3x as a modal dialog and writes the chosen uuid and name back into that
    ''' pair of fields.
    ''' </summary>
    Private Sub pgcContact_FocusedRowChanged(sender As Object, e As EventArgs) Handles pgcContact.FocusedRowChanged
        If pgcContact.FocusedRow IsNot Nothing Then
            If pgcContact.FocusedRow.Name = "vgUpline" Then
                Dim contact As New contact_info
                contact = pgcContact.SelectedObject

                pgcContact.SelectedObject = contact
                pgcContact.Refresh()

                ' An existing link is preloaded into the search form; when there is none, the form
                ' keeps whatever customeruuid and customername it held from its last use.
                If contact.uplineuuid <> "" Then
                    frmSearchCustomer3x.customeruuid = contact.uplineuuid
                    frmSearchCustomer3x.customername = contact.upline
                End If
                frmSearchCustomer3x.ShowDialog()
                ' Whatever the dialog holds when it closes, including an empty value or a value
                ' from earlier, overwrites the link.
                contact.uplineuuid = frmSearchCustomer3x.customeruuid
                contact.upline = frmSearchCustomer3x.customername
                pgcContact.SelectedObject = contact
                pgcContact.Refresh()
            ElseIf pgcContact.FocusedRow.Name = "vgReferrer" Then
                Dim contact As New contact_info
                contact = pgcContact.SelectedObject

                pgcContact.SelectedObject = contact
                pgcContact.Refresh()

                If contact.referreruuid <> "" Then
                    frmSearchCustomer3x.customeruuid = contact.referreruuid
                    frmSearchCustomer3x.customername = contact.referrer
                End If
                frmSearchCustomer3x.ShowDialog()
                contact.referreruuid = frmSearchCustomer3x.customeruuid
                contact.referrer = frmSearchCustomer3x.customername
                pgcContact.SelectedObject = contact
                pgcContact.Refresh()
            ElseIf pgcContact.FocusedRow.Name = "vgRecommender" Then
                Dim contact As New contact_info
                contact = pgcContact.SelectedObject

                pgcContact.SelectedObject = contact
                pgcContact.Refresh()

                If contact.recommenderuuid <> "" Then
                    frmSearchCustomer3x.customeruuid = contact.recommenderuuid
                    frmSearchCustomer3x.customername = contact.recommender
                End If
                frmSearchCustomer3x.ShowDialog()
                contact.recommenderuuid = frmSearchCustomer3x.customeruuid
                contact.recommender = frmSearchCustomer3x.customername
                pgcContact.SelectedObject = contact
                pgcContact.Refresh()
            ElseIf pgcContact.FocusedRow.Name = "vgSponsor" Then
                Dim contact As New contact_info
                contact = pgcContact.SelectedObject

                pgcContact.SelectedObject = contact
                pgcContact.Refresh()

                If contact.sponsoruuid <> "" Then
                    frmSearchCustomer3x.customeruuid = contact.sponsoruuid
                    frmSearchCustomer3x.customername = contact.sponsor
                End If
                frmSearchCustomer3x.ShowDialog()
                contact.sponsoruuid = frmSearchCustomer3x.customeruuid
                contact.sponsor = frmSearchCustomer3x.customername
                pgcContact.SelectedObject = contact
                pgcContact.Refresh()
            End If
        End If
    End Sub

    ''' <summary>
    ''' Commits any open cell edit when the grid loses focus, so a value typed before clicking
    ''' elsewhere reaches the selected object.
    ''' </summary>
    Private Sub pgcContact_LostFocus(sender As Object, e As EventArgs) Handles pgcContact.LostFocus
        pgcContact.CloseEditor()
    End Sub

    ''' <summary>
    ''' Stops if the expired flag is set or SN3x.getMyCardReader does not return 1; otherwise it
    ''' runs ThreadProc on a new thread.
    ''' </summary>
    Private Sub tsReadFromMyCard_Click(sender As Object, e As EventArgs) Handles tsReadFromMyCard.Click
        Dim t As Thread ' Use of thread
        If expired = True Then
            MsgBox("Your online account may be expired")
            Exit Sub
        Else
            If SN3x.getMyCardReader <> 1 Then
                ixlavel.WelsalixOnline.clsTopMostMessageBox.Show("", "MyCard reader disabled, please contact us to enable the module.", MessageBoxButtons.OK, MessageBoxIcon.Error)
                Exit Sub
            End If

            t = New Thread(AddressOf ThreadProc)

            ' Start separate thread
            Control.CheckForIllegalCrossThreadCalls = False
            ' With cross-thread checks turned off just above, accessing controls from the worker
            ' thread does not raise InvalidOperationException; the button is disabled before the
            ' thread starts.
            tsReadFromMyCard.Enabled = False
            t.Start()

            ' Sleep to allow thread to run
            Thread.Sleep(0)
        End If
    End Sub
#End Region


End Class
