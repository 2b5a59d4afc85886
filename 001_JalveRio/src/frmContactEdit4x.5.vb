' Loads, checks and saves one customer contact for this edit form. selectContact reads a single
' customer row into a DataTable and fills its member, credit-limit and membership-category values
' from helper calls. tsBtnUpdate_Click and saveNewContactPGV take the form's values through
' populatePGVtoStruct and run checkCompulsoryField and the uniqueness and format checks before
' writing through contact_dll. populateRWtoStruct maps a DataRow into the same struct, may create
' a sales-ledger GL account, and looks up related names. After a successful update or insert, the
' photo is saved first and then each related list is synced.
Imports System.Data.SqlClient
Imports ixlavel.Contacts
Partial Public Class frmContactEdit4x
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Always returns a table with at least one row, so callers can read Rows(0) without checking.
    ''' Columns come from the query built into sqlcmd. The member and credit fields come from
    ''' contact_dll and WELSALIX3x, not from the stored columns. Opens the shared command's
    ''' connection at the start and closes it only at the end, because the category lookup further
    ''' down reuses that same command.
    ''' </summary>
    Public Function selectContact(ByVal customeruuid As String) As DataTable
        Dim cmd As SqlCommand = getCmd()
        cmd.Connection.Open()

        cmd.CommandText = "Select customer.*, CONVERT(nvarchar(50), member_date_elected, 20) As joindate , m.status_desc, convert(nvarchar(50), dob, 20) as dateofbirth, convert(nvarchar(50), coalesce(gst_verified_on, '1900-01-01 00:00:00'), 20) as gst_verified_on2, COALESCE(cc.string1,'') as string1, COALESCE(cc.string2,'') as string2, COALESCE(cc.string3,'') as string3,COALESCE(cc.string4,'') as string4, COALESCE(cc.string5,'') as string5, convert(nvarchar(50), coalesce(promise_pay_date, '1900-01-01 00:00:00'), 20) as promise_pay_date2, convert(nvarchar(50), coalesce(next_call_date, '1900-01-01 00:00:00'), 20) as next_call_date2, coalesce(member_refno, '') as member_refno2, coalesce(customer.[status], 'Active') as status2, coalesce(uplineuuid, '') as uplineuuid2, coalesce(refereruuid, '') as refereruuid2, coalesce(branchuuid, '') as branchuuid2, coalesce(recommenderuuid, '') as recommenderuuid2, coalesce(sponsoruuid, '') as sponsoruuid2, coalesce(ibo, '') as ibo2, Coalesce(mc.category_desc, '') as category_desc2, Coalesce(mc.limit_prepaid_limit_day, 0) as limit_prepaid_limit_day2, '' as membership_category, gst_verified_on as memberActiveFr, gst_verified_on as memberActiveTo, 0.00 as memberCreditBalance, 0.00 as memberRedeemBalance, 0 as isMember From customer Left Join member_status m On customer.member_status = m.status_id left join customer_custom cc on cc.customeruuid = customer.customeruuid left join affiliate_upline au on au.customeruuid = customer.customeruuid left join membership_category mc On mc.membership_category_uuid = customer.membership_category_uuid where customer.customeruuid= '" & Replace(customeruuid, "'", "''") & "'"

        Dim sqlcmd As String
        ' Doubling single quotes keeps a uuid such as ab'c inside the literal as 'ab''c'. The
        ' memberActiveFr, memberActiveTo, memberCreditBalance, memberRedeemBalance and isMember
        ' columns reuse stored columns only to reserve slots of a usable type; their values are
        ' overwritten below.
        sqlcmd = "Select c.customerid, c.customeruuid, c.companyid, c.comname,c.admin_id, c.categoryuuid, c.glaccuuid, c.salutation, c.picname, c.fname, c.mname, c.lname,c.add1, c.add2, c.add3, c.add4, c.city, c.state, c.postcode, c.country, c.webadd, c.assign_to, c.datecreation,c.datedelete, c.insertby, c.dateupdate, c.updateby, c.sales_id, c.old_customer_id, c.old_agent_id, c.old_company, c.mrg, credit_balance_decimal as credit_limit, c.credit_balance, c.bill_add1, c.bill_add2, c.bill_add3, c.bill_city, c.bill_state, c.bill_postcode, c.bill_country, c.username, c.password,c.password_hint, c.email, c.office_no3, c.office_no2, c.office_no, c.fax_no, c.contact_person, c.status, c.last_login, c.currency_code, c.finance_id, c.payment_term_id,c.customer_status_id, c.print_status_id, SUBSTRING(c.remark, 0, 200) as remark , c.customer_status_id_date, c.sms_rate_id,c.enable_sms, c.sms_credit_limit, c.free_sms, c.invoice_page_break, c.business_type_id, c.last_support_date,c.last_support_comment, c.custremark, c.potential, c.membership_category_id, c.membership_category_uuid,c.membership_anchor_leg1, c.membership_anchor_leg2, c.dob, c.sex, c.photo, c.photo1,c.datejoin, c.ic, c.nationality, c.placeofbirth, c.member_refno, c.active, c.dateresign,c.member_status, c.member_date_elected, c.membership_start, c.membership_end, c.job_position,c.job_company, c.full_address, c.job_field, c.company_no, c.photo_remark1, c.marital_status,c.race, c.bank_name, c.bank_acc_no, c.bank_branch, c.bank_acc_no2, c.bank_name2, c.bank_acc_no3,c.bank_name3, c.term, c.referral_name, c.referral_icno, c.referral_code, c.referral_id, c.beneficiary_name, c.beneficiary_icno, c.photo_remark2, c.beneficiary_relationship, c.passport,c.confirmed, c.bouncecount, c.htmlemail, c.subscribepage, c.rssfrequency, c.foreignkey, c.disabled,c.master_agent, c.master_agent_commission, c.last_sales_order_date, c.last_sales_order_uuid,c.created_by, c.year_established, c.total_employees, c.annual_revenue, c.supply_ability,c.product_export, c.product_import, c.main_customer, c.minimum_order, c.shipping_fees,c.packaging_details, c.delivery_time, c.payment_terms, c.company_profile, c.business_profile, c.individual_networks, c.company_networks, c.business_type, c.tax, c.surcharge,c.discount, c.groupuuid, c.offline, c.WELSALIX_privilege_card_no, c.custom_member_no,c.customerbrn, c.credit_balance_decimal, c.language, c.sales_agent_comm, c.sales_agent_comm_type,c.raceid, c.sourceuuid, c.adminuuid, c.bank_acc_holder_name, c.bank_acc2_holder_name,c.bank_acc3_holder_name, c.bank_branch2, c.bank_branch3, c.bounce_updateon, c.cust_type,c.customer_source_id, c.email_bounced, c.email_confirmed, c.email_unsubcribe,c.gst_verified_on, c.gstno, c.ranking, c.recur_custuuid, c.turnover, c.membership_leg_no, c.rate_percent, c.outstanding_amt, c.promise_pay_date, c.next_call_date, c.credit_balance_company, c.credit_balance_reset_frequency, c.credit_balance_reset_value, c.disable_collect_redeem, c.branchuuid, c.recommenderuuid, c.sponsoruuid, c.ibo, au.uplineuuid, gst_verified_on as memberActiveFr, gst_verified_on as memberActiveTo, credit_balance_decimal as memberCreditBalance, credit_balance_decimal as memberRedeemBalance, c.disabled as isMember, m.status_desc From customer c Left Join member_status m On c.member_status = m.status_id left join customer_custom cc on cc.customeruuid = c.customeruuid left join affiliate_upline au on au.customeruuid = c.customeruuid left join membership_category mc On mc.membership_category_uuid = c.membership_category_uuid where c.customeruuid= '" & Replace(customeruuid, "'", "''") & "'"
        sqlcmd = ixlavel.tsql_mysql.t_my_select(sqlcmd)

        ' A failed Fill is caught and only logged, so execution goes on with whatever rows were
        ' loaded, possibly none.
        Dim daCust As SqlDataAdapter = getAdp(sqlcmd)
        Dim dtCust As DataTable = New DataTable
        Try
            daCust.Fill(dtCust)
        Catch ex As Exception
            System.Console.WriteLine(dtCust.GetErrors()(0).RowError)
        End Try

        ' When no customer matches, a blank row with zeroed member fields is added. Every other
        ' column is DBNull, so membership_category_uuid reads as "" below and no category lookup
        ' runs.
        If dtCust.Rows.Count = 0 Then
            Dim dr As DataRow = dtCust.NewRow()
            dr.Item("memberCreditBalance") = 0
            dr.Item("memberRedeemBalance") = 0
            dr.Item("isMember") = 0
            dtCust.Rows.Add(dr)
        End If

        'append new column
        Dim membership_category As New DataColumn()
        membership_category.ColumnName = "membership_category"
        membership_category.DataType = System.Type.[GetType]("System.String")
        dtCust.Columns.Add(membership_category)


        If dtCust.Rows.Count > 0 Then
            Dim dr As DataRow = dtCust.Rows(0)

            Dim category_uuid As String
            category_uuid = dr.Item("membership_category_uuid").ToString

            Dim category_desc As String

            ' The helper values are fetched for any non-empty uuid, even for the blank placeholder
            ' row. With an empty uuid, the placeholder keeps its zeros.
            If (customeruuid <> "") Then
                dr.Item("memberActiveFr") = contact_dll.getMemberActivateFrom_date(customeruuid)
                dr.Item("memberActiveTo") = contact_dll.getMemberActivateTo_date(customeruuid)
                dr.Item("memberCreditBalance") = contact_dll.getMemberCreditBalance(customeruuid)
                dr.Item("memberRedeemBalance") = contact_dll.getMemberRedeemBalance(customeruuid)
                dr.Item("isMember") = contact_dll.isMember(customeruuid)

                dr.Item("credit_limit") = WELSALIX3x.getCreditLimit(customeruuid)
            End If


            If (category_uuid <> "") Then
                ' Runs as a parameterized query on the connection opened at the start of the
                ' method. If the query throws, the error is ignored and membership_category stays
                ' DBNull.
                cmd.CommandText = "Select COALESCE(m.category_desc,'') From membership_category m where m.membership_category_uuid = @category_uuid"
                cmd.Parameters.AddWithValue("@category_uuid", category_uuid)

                Try
                    ' COALESCE turns a NULL description into "", and Trim removes padding. If no
                    ' category row matches, ExecuteScalar returns Nothing, the ToString call
                    ' throws, and the empty Catch swallows it.
                    category_desc = Trim(cmd.ExecuteScalar().ToString)
                    dr.Item("membership_category") = category_desc
                Catch ex As Exception

                End Try
            End If

        End If

        cmd.Connection.Close()
        Return dtCust

    End Function

    ''' <summary>
    ''' Checks run in a fixed order, and the first failure shows a message and stops before anything
    ''' is written. The order is: permission, name, compulsory fields, email format, then name,
    ''' mobile, member-number and IC uniqueness, mobile format, and membership category.
    ''' </summary>
    Private Sub tsBtnUpdate_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tsBtnUpdate.Click

        ' Only when the disable-edit permission applies does the password dialog run. The next
        ' check then requires the dialog to have set permission_authenticated; a user without that
        ' permission skips both.
        If WELSALIX3x.getPermission(WELSALIX3x.perm_disable_edit_contact) Then
            frmPassword3x.permission_to_verify = WELSALIX3x.perm_disable_edit_contact
            frmPassword3x.ShowDialog()
        End If

        If frmPassword3x.permission_authenticated = False And (WELSALIX3x.getPermission(WELSALIX3x.perm_disable_edit_contact)) Then
            MsgBox("You do not have permission to update contact.", , "")
            Exit Sub
        End If

        Dim contactpgv As struct_contact
        contactpgv = populatePGVtoStruct()
        If contactpgv.name = "" Then
            MsgBox("Name is empty")
            Exit Sub
        End If

        ' checkCompulsoryField shows its own message, so a failure here just exits.
        Dim chkFld As Integer = checkCompulsoryField(contactpgv, False)
        If chkFld = 1 Then Exit Sub

        If contactpgv.email <> "" Then
            If EmailAddressCheck(contactpgv.email) = False Then
                MsgBox("Email format error")
                Exit Sub
            End If
        End If


        ' Name uniqueness is skipped only when offline mode is on and offline duplicates are
        ' allowed; either flag off keeps the check.
        If WELSALIXAdmin3x.varOfflineMode = False Or WELSALIXAdmin3x.varOfflineModeAllowDuplicateContact = False Then
            Dim struct_contact As New ixlavel.Contacts.struct_contact
            struct_contact = contact_dll.selectContactbyname(contactpgv.name, False)
            ' A match on the name the contact was loaded with (name_ori, case-insensitive) is the
            ' contact itself. So renaming "Ann" to "ANN" passes, while taking another contact's
            ' name fails.
            If struct_contact.name <> "" And String.Compare(contactpgv.name, name_ori, True) <> 0 Then
                MessageBox.Show("Please insert a unique contact name, update failed")
                Exit Sub
            End If
        End If


        If Not contactpgv.phone1 = "" And WELSALIXAdmin3x.varContactUniqueMobilePhone Then
            Dim cust_uuid_by_mobile As String
            cust_uuid_by_mobile = contact_dll.getCustuuid_viaPhone(contactpgv.phone1)
            ' A number already held by this same customeruuid is allowed; only a different owner
            ' fails.
            If cust_uuid_by_mobile <> "" And (Not cust_uuid_by_mobile = contactpgv.customeruuid) Then
                MessageBox.Show("Please insert a unique mobile number, update failed")
                Exit Sub
            End If
        End If

        ' Rejects numbers shorter than 9 characters. When E.164 is enforced, it also rejects
        ' numbers without a leading "00". With enforcement on, 0123456789 fails and 0060124213999
        ' passes. AndAlso skips the whole test for an empty number.
        If contactpgv.phone1 <> "" AndAlso (contactpgv.phone1.Length < 9 Or (WELSALIXAdmin3x.varContactMobilePhoneEnforceE164 And Not contactpgv.phone1.StartsWith("00"))) Then
            MessageBox.Show("Invalid mobile number, please insert following format E.164, e.g. 0060124213999, insert failed")
            Exit Sub
        End If

        If contactpgv.custom_member_no <> "" Then
            Dim cust_uuid_by_custMemNo As String
            cust_uuid_by_custMemNo = contact_dll.getCustuuid_viaCustomMemNo(contactpgv.custom_member_no)
            If cust_uuid_by_custMemNo <> "" And (Not cust_uuid_by_custMemNo = contactpgv.customeruuid) Then
                MessageBox.Show("Please insert a unique custom member no., update failed")
                Exit Sub
            End If
        End If

        If Not contactpgv.passport = "" And WELSALIXAdmin3x.varContactUniqueIC Then
            Dim cust_uuid_by_passport As String
            cust_uuid_by_passport = contact_dll.selectContactbyIC_returnuuid(contactpgv.passport)
            ' Here the owner is compared with contact_dll.current_contact.customeruuid, not
            ' contactpgv.customeruuid as in the mobile and member-number checks.
            If cust_uuid_by_passport <> "" And (Not cust_uuid_by_passport = contact_dll.current_contact.customeruuid) Then
                MessageBox.Show("IC/Passport existed")
                Exit Sub
            End If
        End If


        ' An Active membership needs a category; an empty status or any other status passes
        ' without one.
        If contactpgv.membership_status = "Active" And (contactpgv.membership_category_uuid = "") Then
            MessageBox.Show("Please select a membership category")
            Exit Sub
        End If


        Dim updateStatus As Boolean
        updateStatus = contact_dll.updateContact(contactpgv)
        ' name_ori takes the new name before the result is checked, so the next update's
        ' uniqueness test treats this name as the contact's own even if this update failed.
        name_ori = contactpgv.name

        If updateStatus Then


            ' The photo is saved before the related lists are synced. Nothing after updateContact
            ' runs if the update returns False.
            saveCustomerImgPGV(contactpgv.customeruuid, "", contactpgv.picPath)

            syncCustAddress()
            syncEducation()
            syncVoucher()

            syncAppointment()

            syncAssign()
            syncMembership()
            syncServiceHist()
        Else
            MsgBox("Contact " & contactpgv.name & " update failed, perhaps you should add new contact")
            Exit Sub
        End If

        Dim frmTopMsgBox As New frmTopMsgBox
        frmTopMsgBox.showMsg("Data updated", 1600)
    End Sub

    ''' <summary>
    ''' Returns 1 when any required field is missing and 0 when all are present. Each missing field
    ''' adds one line to a single message shown at the end, unless supressMsgBox is True. For
    ''' example, a missing mobile and address give a two-line message. Which fields are required
    ''' depends on the WELSALIXAdmin3x flags. The name is always required but adds no message line
    ''' of its own.
    ''' </summary>
    Private Function checkCompulsoryField(ByVal contactpgv As struct_contact, supressMsgBox As Boolean) As Integer
        Dim returnCode As Integer = 0
        Dim returnMsg As String = ""
        '1 is failed; 0 is pass

        If contactpgv.name = "" Then
            returnCode = 1
        End If

        If WELSALIXAdmin3x.varContactCompulMobilePhone Then
            If contactpgv.phone1 = "" Then
                returnMsg = returnMsg & "* Mobile phone is compulsory" & vbCrLf
                returnCode = 1
            End If
        End If

        If WELSALIXAdmin3x.varContactCompulIC Then
            If contactpgv.passport = "" Then
                returnMsg = returnMsg & "* Passport is compulsory" & vbCrLf
                returnCode = 1
            End If
        End If

        If WELSALIXAdmin3x.varContactCompulAddress Then
            If contactpgv.address = "" Then
                returnMsg = returnMsg & "* Address is compulsory" & vbCrLf
                returnCode = 1
            End If
        End If

        If returnCode = 1 And supressMsgBox = False Then
            MsgBox(returnMsg)
        End If

        Return returnCode
    End Function

    ''' <summary>
    ''' Builds a struct_contact from a customer DataRow; the row's office_no becomes phone1.
    ''' customeruuid comes from contact_dll.current_contact, not from the row. Reading a row can
    ''' write to the database, because a row without a GL account gets a new one created here.
    ''' </summary>
    Private Function populateRWtoStruct(ByVal rw As DataRow) As struct_contact
        Dim contactrw As struct_contact
        contactrw.passport = rw.Item("ic").ToString
        contactrw.address = rw.Item("add1").ToString
        contactrw.city = rw.Item("city").ToString
        contactrw.state = rw.Item("state").ToString
        contactrw.postcode = rw.Item("postcode").ToString
        contactrw.phone1 = rw.Item("office_no").ToString
        contactrw.phone2 = rw.Item("office_no2").ToString
        contactrw.phone3 = rw.Item("office_no3").ToString
        contactrw.fax = rw.Item("fax_no").ToString
        contactrw.remark = rw.Item("remark").ToString
        contactrw.customeruuid = contact_dll.current_contact.customeruuid
        contactrw.custom_member_no = rw.Item("custom_member_no").ToString
        contactrw.credit_limit = Val(rw.Item("credit_limit").ToString)
        contactrw.jobPosition = rw.Item("jobPosition").ToString

        contactrw.jobField = rw.Item("jobField").ToString
        contactrw.jobCompany = rw.Item("jobCompany").ToString
        ' dob and gst_verified_on are assigned as raw values rather than through ToString, so a
        ' DBNull in the row reaches the struct's field types directly.
        contactrw.dob = rw.Item("dob")
        contactrw.customerbrn = rw.Item("customerbrn").ToString
        contactrw.contactSource = rw.Item("sourceuuid").ToString
        contactrw.gst_verified_on = rw.Item("gst_verified_on")
        contactrw.gstno = rw.Item("gstno").ToString
        contactrw.sex = rw.Item("sex").ToString
        contactrw.country = rw.Item("country").ToString
        contactrw.term = rw.Item("term").ToString

        Dim glaccuuid_str As String
        glaccuuid_str = rw.Item("glaccuuid").ToString
        Dim new_glaccunoteuuid As String = ""

        ' An empty glaccuuid or the "<<new>>" marker creates a new sales-ledger account. Its type
        ' and parent come from the SL_TYPE and SL_PARENT config values, and its number from
        ' acc_cls. The stored number is advanced only after the insert, so the account takes the
        ' current number and the next contact gets the following one.
        If glaccuuid_str = "<<new>>" Or glaccuuid_str = "" Then
            Dim accno As String
            Dim accdesc As String
            Dim acctype As String
            Dim acc_parentuuid As String
            Dim acc As clsAccounting.accCode
            acctype = WELSALIX3x.getConfigPara("SL_TYPE")
            acc_parentuuid = WELSALIX3x.getConfigPara("SL_PARENT") 'Sales > Account Receivable
            accno = acc_cls.getSalesLedgerAccoutNo
            acc = New clsAccounting.accCode
            acc.GLacc = accno
            acc.accdesc = contactrw.name
            acc.acctypeid = acctype
            acc.parent_code_uuid = acc_parentuuid
            acc.remark = ""
            acc.ledgerfor = "SL"
            acc.status = "ACTIVE"
            new_glaccunoteuuid = acc_cls.insertGLAcc(acc)
            'update acc no
            acc_cls.setSalesLedgerAccoutNo()
        Else
            new_glaccunoteuuid = rw.Item("glaccuuid").ToString
        End If

        contactrw.glaccuuid = new_glaccunoteuuid

        contactrw.bank_name = rw.Item("bank_name").ToString
        contactrw.bank_branch = rw.Item("bank_branch").ToString
        contactrw.bank_acc_holder_name = rw.Item("bank_acc_holder_name").ToString
        contactrw.bank_acc_no = rw.Item("bank_acc_no").ToString
        contactrw.bank_name2 = rw.Item("bank_name2").ToString
        contactrw.bank_branch2 = rw.Item("bank_branch2").ToString
        contactrw.bank_acc2_holder_name = rw.Item("bank_acc2_holder_name").ToString
        contactrw.bank_acc_no2 = rw.Item("bank_acc_no2").ToString
        contactrw.salutation = rw.Item("salutation").ToString
        contactrw.contact_person = rw.Item("contact_person").ToString
        contactrw.outstanding_amt = rw.Item("outstanding_amt").ToString
        contactrw.promise_pay_date = rw.Item("promise_pay_date").ToString
        contactrw.next_call_date = rw.Item("next_call_date").ToString

        Dim cc As New clsMembership
        contactrw.membership_ref_no = ""

        ' Join date, category and status text are copied only when the row has a membership
        ' category. Otherwise the category is set to "" and the other two are left unset.
        If rw.Item("membership_category_uuid").ToString <> "" Then
            contactrw.memberjoindate = rw.Item("joindate")
            contactrw.membership_category_uuid = rw.Item("membership_category_uuid").ToString
            contactrw.membership_status = rw.Item("status_desc").ToString
        Else : contactrw.membership_category_uuid = ""
        End If

        contactrw.nationality = rw.Item("nationality").ToString
        contactrw.race = rw.Item("race").ToString
        contactrw.credit_balance_reset_frequency = rw.Item("credit_balance_reset_frequency").ToString
        contactrw.credit_balance_reset_value = rw.Item("credit_balance_reset_value").ToString
        contactrw.admin_id = rw.Item("admin_id").ToString
        contactrw.status = rw.Item("status").ToString

        contactrw.uplineuuid = rw.Item("uplineuuid").ToString
        contactrw.referreruuid = rw.Item("refereruuid").ToString
        contactrw.recommenderuuid = rw.Item("recommenderuuid").ToString
        contactrw.sponsoruuid = rw.Item("sponsoruuid").ToString

        ' One open command serves the four name lookups for upline, referrer, recommender and
        ' sponsor. Each lookup adds its own named parameter to the same collection. A lookup that
        ' throws leaves its name as "". A uuid with no matching customer row gives Nothing from
        ' ExecuteScalar, so that name is Nothing.
        Dim cmd As SqlCommand = getCmd()

        cmd.Connection.Open()
        cmd.CommandText = "select COALESCE(comname, '') from customer where customeruuid = @uplineuuid;"
        cmd.Parameters.AddWithValue("@uplineuuid", contactrw.uplineuuid)
        Dim upline As String = ""
        Try
            upline = cmd.ExecuteScalar
        Catch ex As Exception

        End Try

        cmd.CommandText = "select COALESCE(comname, '') from customer where customeruuid = @referreruuid;"
        cmd.Parameters.AddWithValue("@referreruuid", contactrw.referreruuid)
        Dim referrer As String = ""
        Try
            referrer = cmd.ExecuteScalar
        Catch ex As Exception

        End Try

        cmd.CommandText = "select COALESCE(comname, '') from customer where customeruuid = @recommenderuuid;"
        cmd.Parameters.AddWithValue("@recommenderuuid", contactrw.recommenderuuid)
        Dim recommender As String = ""
        Try
            recommender = cmd.ExecuteScalar
        Catch ex As Exception

        End Try

        cmd.CommandText = "select COALESCE(comname, '') from customer where customeruuid = @sponsoruuid;"
        cmd.Parameters.AddWithValue("@sponsoruuid", contactrw.sponsoruuid)
        Dim sponsor As String = ""
        Try
            sponsor = cmd.ExecuteScalar
        Catch ex As Exception

        End Try
        ' The connection is closed only after the last lookup, before the names are copied into
        ' the struct.
        cmd.Connection.Close()

        contactrw.upline = upline
        contactrw.referrer = referrer
        contactrw.recommender = recommender
        contactrw.sponsor = sponsor

        contactrw.branchuuid = rw.Item("branchuuid").ToString
        contactrw.ibo = rw.Item("ibo").ToString
        contactrw.picPath = rw.Item("photo").ToString
        Return contactrw
    End Function

    ''' <summary>
    ''' An expired account blocks creation. On success, the struct is rebuilt only to get the photo
    ''' path, and the photo is saved under the new uuid before the related lists are synced. The
    ''' form then closes. An empty result from saveNewContactPGV means the insert was cancelled or
    ''' rejected, and the form stays open.
    ''' </summary>
    Private Sub tsBtnNew_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tsBtnNew.Click
        If expired Then
            MsgBox("Your online account may be expired")
            Exit Sub
        End If

        selectedCustomeruuid = saveNewContactPGV()

        If selectedCustomeruuid <> "" Then
            Dim contactpgv As struct_contact
            contactpgv = populatePGVtoStruct()
            saveCustomerImgPGV(selectedCustomeruuid, "", contactpgv.picPath)
            'save photo first
            syncCustAddress()
            syncEducation()
            syncVoucher()

            syncAppointment()

            syncAssign()
            syncMembership()
            syncServiceHist()

            Dim frmTopMsgBox As New frmTopMsgBox
            frmTopMsgBox.showMsg("New contact added.", 1600)
            Me.Close()
        End If
    End Sub

    ''' <summary>
    ''' Returns the new customeruuid, or "" when the user cancels or a check fails. PostEditor is
    ''' called on both editors before the struct is read, so the values are taken after those calls.
    ''' Unlike the update path, any existing match on name, mobile, member number or IC fails,
    ''' because a new contact has no own record to exclude.
    ''' </summary>
    Private Function saveNewContactPGV() As String
        vcontact.PostEditor()
        vContact2.PostEditor()

        Dim contactpgv As struct_contact
        contactpgv = populatePGVtoStruct()

        If contactpgv.name = "" Then
            MsgBox("Please enter a correct name")
            Return ""
        End If


        If checkCompulsoryField(contactpgv, False) = 1 Then Return ""


        Dim cust_uuid_name As String
        Dim cust_uuid_accuuid As String
        ' The confirmation comes before the uniqueness queries, so cancelling runs no lookups.
        Dim modedialog As MsgBoxResult = MsgBox("Confirm insert " & contactpgv.name & " as new contact?", MsgBoxStyle.Information + MsgBoxStyle.OkCancel, "New")

        If modedialog = MsgBoxResult.Cancel Then Return ""

        If WELSALIXAdmin3x.varOfflineMode = False Or WELSALIXAdmin3x.varOfflineModeAllowDuplicateContact = False Then

            Dim contact_by_name As struct_contact
            contact_by_name = contact_dll.selectContactbyname(contactpgv.name, False)

            If contact_by_name.name <> "" Then
                MessageBox.Show("Please insert a unique contact name, insert failed")
                Return ""
            End If
        End If

        If Not contactpgv.phone1 = "" And WELSALIXAdmin3x.varContactUniqueMobilePhone Then
            Dim cust_uuid_by_mobile As String
            cust_uuid_by_mobile = contact_dll.getCustuuid_viaPhone(contactpgv.phone1)
            If Not cust_uuid_by_mobile = "" Then
                MessageBox.Show("Please insert a unique mobile number, insert failed")
                Return ""
            End If
        End If

        If contactpgv.phone1 <> "" AndAlso (contactpgv.phone1.Length < 9 Or (WELSALIXAdmin3x.varContactMobilePhoneEnforceE164 And Not contactpgv.phone1.StartsWith("00"))) Then
            MessageBox.Show("Invalid mobile number, please insert following format E.164, e.g. 0060124213999, insert failed")
            Return ""
        End If

        If contactpgv.custom_member_no <> "" Then
            Dim cust_uuid_by_custMemNo As String
            cust_uuid_by_custMemNo = contact_dll.getCustuuid_viaCustomMemNo(contactpgv.custom_member_no)
            If Not cust_uuid_by_custMemNo = "" Then
                MessageBox.Show("Please insert a unique custom member no., insert failed")
                Return ""
            End If
        End If

        If Not contactpgv.passport = "" And WELSALIXAdmin3x.varContactUniqueIC Then
            Dim cust_uuid_by_passport As String
            cust_uuid_by_passport = contact_dll.selectContactbyIC_returnuuid(contactpgv.passport)
            If Not cust_uuid_by_passport = "" Then
                MessageBox.Show("IC/Passport existed")
                Return ""
            End If
        End If


        ' contactrw receives only the name and email here. Its name is used as the GL account
        ' description further down.
        Dim contactrw As New struct_contact
        If contactpgv.name <> "" Then
            contactrw.name = contactpgv.name
            cust_uuid_name = contactpgv.name
        Else
            MsgBox("Name is empty")
            Return ""
        End If

        If contactpgv.email <> "" Then
            If EmailAddressCheck(contactpgv.email) Then
                contactrw.email = contactpgv.email
            Else
                MsgBox("Email format error")
                Return ""
            End If
        End If


        If contactpgv.membership_status = "Active" And (contactpgv.membership_category_uuid = "") Then
            MessageBox.Show("Please select a membership category")
            ' Exit Function returns Nothing rather than "". VB string comparison treats Nothing
            ' like "", so the caller's <> "" test still sees a failure.
            Exit Function
        End If


        ' NewContact receives both offline flags along with the struct. Its returned uuid replaces
        ' the name held in cust_uuid_name, and an empty result skips the GL step.
        cust_uuid_name = contact_dll.NewContact(contactpgv, WELSALIXAdmin3x.varOfflineMode, WELSALIXAdmin3x.varOfflineModeAllowDuplicateContact)
        cust_uuid_accuuid = contactpgv.glaccuuid

        Dim newglaccuuid As String = ""
        ' Only the "<<new>>" marker creates an account here, while populateRWtoStruct also treats
        ' an empty glaccuuid as new. The account is created after the customer row exists and is
        ' linked by the update below.
        If cust_uuid_accuuid = "<<new>>" And Not cust_uuid_name = "" Then

            Dim acc As clsAccounting.accCode
            Dim acctype As String
            Dim accno As String
            Dim acc_parentuuid As String
            acctype = WELSALIX3x.getConfigPara("SL_TYPE").ToString
            acc_parentuuid = WELSALIX3x.getConfigPara("SL_PARENT").ToString 'Sales > Account Receivable
            accno = acc_cls.getSalesLedgerAccoutNo

            acc = New clsAccounting.accCode
            acc.GLacc = accno
            acc.accdesc = contactrw.name
            acc.acctypeid = acctype
            acc.parent_code_uuid = acc_parentuuid
            acc.remark = ""
            acc.ledgerfor = "SL"
            acc.status = "ACTIVE"


            newglaccuuid = acc_cls.insertGLAcc(acc)
            'update acc no
            acc_cls.setSalesLedgerAccoutNo()

            Dim cmd As SqlCommand
            cmd = getCmd()
            Dim cmdtext As String
            cmd.Connection.Open()
            cmdtext = "update customer set glaccuuid = @glaccuuid where customeruuid = @customeruuid;"
            cmd.CommandText = cmdtext
            ' If() substitutes "" when insertGLAcc returns Nothing, so the parameter is never
            ' given a null value.
            cmd.Parameters.AddWithValue("@glaccuuid", If(newglaccuuid, ""))
            cmd.Parameters.AddWithValue("@customeruuid", cust_uuid_name)
            cmd.ExecuteNonQuery()
            cmd.Connection.Close()
        End If
        Return cust_uuid_name

    End Function

End Class
