' Manages customer records in the SQL database. It loads one customer into a contact object, lists
' customers, and adjusts the prepaid credit, redeem and company balances. It also sets uplines and
' schedules recurring group payments. Most data methods take a command from getCmd, open its
' connection, run parameterised statements and close the connection before returning. Credit
' changes pass from adjustCredit through a permission gate into adjustCreditBalance, which applies
' the refund policy and then calls updateCreditBalance to change the stored balance and log the
' change. Payment scheduling runs from set_next_payment through get_next_payment, which combines
' last_group_payment with the getRecurrenceDate overloads.
Imports ixlavel.WelsalixOnline
Public Class clsContact3x

    ''' <summary>
    ''' Set by selectContact to the contact it last loaded, and only after that load has finished.
    ''' </summary>
    Public current_contact As contact

    ''' <summary>
    ''' Sets the search direction in the four-argument getRecurrenceDate: front looks for the
    ''' nearest candidate after the given day, back for the nearest one before it.
    ''' </summary>
    Public Enum recurr_type
        back = 0
        front = 1
    End Enum

    Public Structure struct_membership
        Dim membership_category As String
        Dim membership_category_uuid As String
    End Structure

    ''' <summary>
    ''' Plain data holder filled field by field by selectContact, and only partly by getContacts
    ''' (id, name, membership and upline fields). DateTime fields that are never assigned keep
    ''' DateTime's default value.
    ''' </summary>
    Public Class contact

        Public customeruuid As String
        Public companyid As Integer
        Public admin_id As Integer
        Public name As String
        Public comname_unicode As String
        Public glaccuuid As String
        Public glacc As String
        Public passport As String
        Public postcode As String
        Public address As String
        Public address2 As String
        Public address3 As String
        Public city As String
        Public state As String
        Public email As String
        Public phone1 As String
        Public phone2 As String
        Public phone3 As String
        Public fax As String
        Public remark As String
        Public custom_member_no As String
        Public credit_limit As Double

        Public membership_category As String
        Public membership_category_uuid As String
        Public member_status As String
        Public member_refno As String
        Public member_date_elected As String
        Public membership_start As DateTime
        Public membership_end As DateTime
        Public jobPosition As String
        Public jobField As String
        Public jobCompany As String
        Public dob As DateTime
        Public customerbrn As String
        Public contactSource As String
        Public gst_verified_on As DateTime
        Public gstno As String
        Public sex As String
        Public country As String
        Public nric As String

        Public uplineuuid As String
        Public refereruuid As String

        Public contact_person As String

    End Class

    Public Class upline
        Public customeruuid As String
        Public uplineuuid As String
        Public companyid As Integer
        Public refereruuid As String
        Public refuuid As String
        Public gg As String
        Public commission_amount As Double
        Public commission_receive As Double
        Public status As String
        Public date_join As DateTime


    End Class


    ''' <summary>
    ''' Entry point for a user-driven prepaid credit change. amt is signed, so a negative value is a
    ''' reclaim, which adjustCreditBalance handles under the refund policy.
    ''' </summary>
    Public Sub adjustCredit(ByVal amt As Double, ByVal cusuuid As String, ByVal transtype As String, ByVal remark As String)
        ' When the current login lacks the prepaid-credit permission, frmPassword3x is shown with
        ' that permission set as the one to verify.
        If WELSALIX3x.getPermission(WELSALIX3x.perm_allow_adjust_prepaid_credit) = False Then
            frmPassword3x.permission_to_verify = WELSALIX3x.perm_allow_adjust_prepaid_credit
            frmPassword3x.ShowDialog()
        End If
        ' The change is blocked only when both checks fail; either a passing permission check or
        ' an authenticated dialog lets it proceed.
        If frmPassword3x.permission_authenticated = False And WELSALIX3x.getPermission(WELSALIX3x.perm_allow_adjust_prepaid_credit) = False Then
            MsgBox("You do not have permission to adjust prepaid credit.", MsgBoxStyle.OkOnly, "")
            Exit Sub
        End If

        adjustCreditBalance(amt, cusuuid, transtype, remark)
        clsTopMostMessageBox.Show("", "Prepaid credit adjusted", MessageBoxButtons.OK, MessageBoxIcon.Information)

    End Sub

    ''' <summary>
    ''' Returns the customer's glaccuuid, or Nothing when no row matches, because ExecuteScalar
    ''' yields Nothing for an empty result. Appending "" turns a Nothing argument into an empty
    ''' string, so the parameter value is never null.
    ''' </summary>
    Public Function selectGLaccuuidViaCustomeruuid(ByVal customeruuid As String) As String
        Dim cmd As SqlClient.SqlCommand = getCmd()

        cmd.Connection.Open()
        cmd.CommandText = "SELECT glaccuuid FROM customer where customeruuid = @customeruuid"
        cmd.Parameters.Clear()
        cmd.Parameters.AddWithValue("@customeruuid", customeruuid & "")
        selectGLaccuuidViaCustomeruuid = cmd.ExecuteScalar()
        cmd.Connection.Close()
    End Function

    ''' <summary>
    ''' Reverse of the lookup above. If several customers share the account, ExecuteScalar returns
    ''' the customeruuid from the first row the server sends.
    ''' </summary>
    Public Function selectContactViaGLaccuuid(ByVal glaccuuid As String) As String
        Dim cmd As SqlClient.SqlCommand = getCmd()

        cmd.Connection.Open()
        cmd.CommandText = "SELECT customeruuid FROM customer where glaccuuid = @glaccuuid"
        cmd.Parameters.Clear()
        cmd.Parameters.AddWithValue("@glaccuuid", glaccuuid & "")
        selectContactViaGLaccuuid = cmd.ExecuteScalar()
        cmd.Connection.Close()
    End Function

    ''' <summary>
    ''' Loads one customer with its status text, GL account code and membership category description
    ''' into a new contact. It stores the result in current_contact and also returns it.
    ''' </summary>
    Public Function selectContact(ByVal customeruuid As String) As contact
        ' An empty id returns Nothing at once, without touching the database or current_contact.
        If customeruuid = "" Then Return Nothing

        Dim newContact As New contact
        Dim member_category_uuid As String
        Dim cmd As SqlClient.SqlCommand = getCmd()

        cmd.Connection.Open()

        ' Dates are converted to text with style 20 (yyyy-mm-dd hh:mi:ss) so they convert cleanly
        ' to DateTime. gst_verified_on is coalesced to the 1900 sentinel first, so a NULL never
        ' reaches that DateTime field. The left joins keep the customer even without a status or
        ' GL account; status_desc and GLacc then come back as DBNull, which ToString turns into
        ' empty strings.
        cmd.CommandText = "Select CONVERT(nvarchar(50), c.member_date_elected, 20) As joindate , " & _
            "m.status_desc, convert(nvarchar(50), c.dob, 20) as dateofbirth,  " & _
            "convert(nvarchar(50), coalesce(c.gst_verified_on, '1900-01-01 00:00:00'), 20) as gst_verified_on2, " & _
            "g.GLacc, * " & _
            "From customer c " & _
            "Left Join member_status m On c.member_status = m.status_id " & _
            "left join glacc g on c.glaccuuid = g.glaccuuid " & _
            "where c.customeruuid= @customeruuid"

        ' The command text is passed through t_my_select before it runs. The parameter is added
        ' afterwards and must match the placeholder in the text that comes back.
        cmd.CommandText = ixlavel.tsql_mysql.t_my_select(cmd.CommandText)
        cmd.Parameters.Clear()
        cmd.Parameters.AddWithValue("@customeruuid", customeruuid & "")
        Dim rd As SqlClient.SqlDataReader = cmd.ExecuteReader()
        ' Expects a matching row: only one Read is made, and the values are taken straight from
        ' it.
        rd.Read()
        newContact.customeruuid = rd("customeruuid")
        newContact.admin_id = Val(rd("admin_id").ToString)
        newContact.glacc = rd("GLacc").ToString
        newContact.glaccuuid = rd("glaccuuid").ToString
        newContact.name = rd("comname")
        newContact.postcode = rd("postcode").ToString
        ' passport and nric (set below) are both read from the same ic column.
        newContact.passport = rd("ic").ToString
        newContact.address = rd("add1").ToString
        newContact.address2 = rd("add2").ToString
        newContact.address3 = rd("add3").ToString
        newContact.city = rd("city").ToString
        newContact.state = rd("state").ToString
        newContact.email = rd("email").ToString
        newContact.phone1 = rd("office_no").ToString
        newContact.phone2 = rd("office_no2").ToString
        newContact.phone3 = rd("office_no3").ToString
        newContact.fax = rd("fax_no").ToString
        newContact.remark = rd("remark").ToString
        newContact.custom_member_no = rd("custom_member_no").ToString
        newContact.member_status = rd("status_desc").ToString
        newContact.member_refno = rd("member_refno").ToString
        newContact.membership_category_uuid = rd("membership_category_uuid").ToString
        newContact.jobPosition = rd("job_position").ToString
        newContact.jobField = rd("job_field").ToString
        newContact.jobCompany = rd("job_company").ToString
        newContact.customerbrn = rd("customerbrn").ToString
        newContact.contactSource = rd("sourceuuid").ToString
        newContact.gst_verified_on = rd("gst_verified_on2")
        newContact.gstno = rd("gstno").ToString
        newContact.sex = rd("sex").ToString
        newContact.nric = rd("ic").ToString
        newContact.contact_person = rd("contact_person").ToString

        ' A NULL dob gives an empty string, which cannot convert to DateTime. The exception is
        ' swallowed, so dob keeps its default value and the load is not aborted.
        Try
            newContact.dob = rd("dateofbirth").ToString
        Catch ex As Exception
        End Try

        Try
            newContact.member_date_elected = rd("joindate").ToString
        Catch ex As Exception

        End Try
        ' Kept in a local because the reader has to be closed before the same command runs the
        ' category lookup below.
        member_category_uuid = rd("membership_category_uuid").ToString
        newContact.country = rd("country").ToString


        ' SqlClient allows only one open reader per connection unless MARS is enabled, and the
        ' ExecuteScalar below reuses this connection.
        rd.Close()
        ' The category description is looked up only when the customer has a category; otherwise
        ' membership_category stays Nothing.
        If member_category_uuid <> "" Then

            cmd.CommandText = "Select COALESCE(m.category_desc,'') From membership_category m where m.membership_category_uuid = @membership_category_uuid"
            cmd.Parameters.Clear()
            cmd.Parameters.AddWithValue("@membership_category_uuid", member_category_uuid & "")
            newContact.membership_category = cmd.ExecuteScalar()
        End If


        ' Assigned only after the whole load has succeeded, so an exception above leaves the
        ' previous current_contact in place.
        current_contact = newContact
        cmd.Connection.Close()

        Return newContact

    End Function
    ''' <summary>
    ''' COALESCE turns a NULL name into an empty string. When no customer matches, ExecuteScalar
    ''' returns Nothing, and so does this function.
    ''' </summary>
    Public Function getComName(ByVal customeruuid As String) As String
        Dim str As String
        Dim cmd As SqlClient.SqlCommand = getCmd()

        cmd.Connection.Open()
        cmd.CommandText = "select COALESCE(comname, '') from customer where customeruuid = @customeruuid;"
        cmd.Parameters.Clear()
        cmd.Parameters.AddWithValue("@customeruuid", customeruuid & "")
        str = ""
        str = cmd.ExecuteScalar()
        cmd.Connection.Close()
        Return str
    End Function

    ''' <summary>
    ''' Applies a signed amount to the customer's prepaid balance and writes a matching
    ''' cust_credit_trans row, then returns that row's transaction GUID. giver_uuid is the adminuuid
    ''' whose usercode is held in frmPassword3x.verified_admin.
    ''' </summary>
    Public Function updateCreditBalance(ByVal amount As Decimal, ByVal customeruuid As String, ByVal transtype As String, ByVal remark As String) As String
        Dim currentBalance As Double
        Dim str As String
        Dim cmd As SqlClient.SqlCommand = getCmd()

        cmd.Connection.Open()
        ' Generated before any write, so the same id is both logged and returned.
        Dim transactionuuid As String = Guid.NewGuid.ToString
        str = ""
        Dim giver_uuid As String = ""

        cmd.CommandText = "Select adminuuid from admin where usercode = @usercode"
        cmd.Parameters.Clear()
        cmd.Parameters.AddWithValue("@usercode", frmPassword3x.verified_admin & "")
        giver_uuid = cmd.ExecuteScalar
        cmd.CommandText = "Select credit_balance_decimal from customer where customeruuid=@customeruuid"
        cmd.Parameters.Clear()
        cmd.Parameters.AddWithValue("@customeruuid", customeruuid & "")
        ' Val on the scalar's text reads a NULL balance as 0, because DBNull converts to an empty
        ' string.
        currentBalance = Val(cmd.ExecuteScalar.ToString)
        ' A zero or NULL balance is overwritten with the amount instead of added to, because in
        ' SQL a NULL plus a number stays NULL. For example, a NULL balance with amount 20 ends at
        ' 20, and a balance of 30 with amount -5 ends at 25.
        If currentBalance = 0 Then
            str = "update customer set credit_balance_decimal = @amount where customeruuid = @customeruuid;"
        Else
            str = "update customer set credit_balance_decimal = credit_balance_decimal + (@amount) where customeruuid = @customeruuid;"
        End If

        cmd.CommandText = str
        cmd.Parameters.Clear()
        cmd.Parameters.AddWithValue("@amount", amount)
        cmd.Parameters.AddWithValue("@customeruuid", customeruuid & "")
        cmd.ExecuteNonQuery()

        ' The same amount fills both price and credit, with a fixed currency rate of 1 and offline
        ' set to '1'. insertdate is sent as a formatted local-time string.
        str = "insert into cust_credit_trans(transactionuuid, companyid, customeruuid, itemuuid, " &
            "priceuuid, currency_code, currency_rate, price, credit, insertdate, " &
            "transtype, giver_uuid, remark, offline) values(@transactionuuid, " &
            "@companyid, @customeruuid,'','',@currency_code, '1', @amount, @amount, " &
            "@insertdate, @transtype, @giver_uuid, @remark,'1');"

        cmd.CommandText = str
        cmd.Parameters.Clear()
        cmd.Parameters.AddWithValue("@transactionuuid", transactionuuid)
        cmd.Parameters.AddWithValue("@companyid", WELSALIX3x.companyid & "")
        cmd.Parameters.AddWithValue("@customeruuid", customeruuid & "")
        cmd.Parameters.AddWithValue("@currency_code", WELSALIXAdmin3x.varCurrency & "")
        cmd.Parameters.AddWithValue("@amount", amount)
        cmd.Parameters.AddWithValue("@insertdate", Date.Now().ToString("yyyy-MM-dd HH:mm:ss"))
        cmd.Parameters.AddWithValue("@transtype", transtype & "")
        cmd.Parameters.AddWithValue("@giver_uuid", giver_uuid & "")
        cmd.Parameters.AddWithValue("@remark", remark & "")
        cmd.ExecuteNonQuery()
        cmd.Connection.Close()

        Return transactionuuid

    End Function


    ''' <summary>
    ''' Uses the same permission gate as adjustCredit. A zero amount is dropped after the gate, so
    ''' nothing is written and no confirmation box appears.
    ''' </summary>
    Public Sub adjustRedeem(ByVal amt As Double, ByVal cusuuid As String, ByVal remark As String)
        If WELSALIX3x.getPermission(WELSALIX3x.perm_allow_adjust_prepaid_credit) = False Then
            frmPassword3x.permission_to_verify = WELSALIX3x.perm_allow_adjust_prepaid_credit
            frmPassword3x.ShowDialog()
        End If
        If frmPassword3x.permission_authenticated = False And WELSALIX3x.getPermission(WELSALIX3x.perm_allow_adjust_prepaid_credit) = False Then
            MsgBox("You do not have permission to adjust prepaid credit.", MsgBoxStyle.OkOnly, "")
            Exit Sub
        End If
        If amt = 0 Then
            Exit Sub
        End If

        updateRedeemBalance(amt, cusuuid, remark)
        clsTopMostMessageBox.Show("", "Redeem adjusted", MessageBoxButtons.OK, MessageBoxIcon.Information)

    End Sub
    ''' <summary>
    ''' Records a redeem adjustment as a single affiliate_commission_history row, with the customer
    ''' as receiver; no balance column is changed here. The amount goes into both amount_given and
    ''' paidamount, with status 'Paid' and comm_source 'buyer'. Returns True once the insert has
    ''' run, and database errors reach the caller.
    ''' </summary>
    Public Function updateRedeemBalance(ByVal amount As Decimal, ByVal customeruuid As String, ByVal remark As String) As Boolean
        Dim cmd As SqlClient.SqlCommand = getCmd()
        Dim str As String

        cmd.Connection.Open()
        Dim affcommuuid As String = Guid.NewGuid.ToString
        Dim txt As String = ""
        str = ""
        Dim giver_uuid As String = ""

        ' An empty or Nothing remark is stored as "Adjust", because VB treats Nothing = "" as
        ' True.
        If remark = "" Then remark = "Adjust"

        ' giver_uuid is resolved the same way as in updateCreditBalance, from the usercode
        ' recorded by frmPassword3x.
        cmd.CommandText = "Select adminuuid from admin where usercode = @usercode"
        cmd.Parameters.Clear()
        cmd.Parameters.AddWithValue("@usercode", frmPassword3x.verified_admin & "")
        giver_uuid = cmd.ExecuteScalar

        str = "insert into affiliate_commission_history(affcommuuid, companyid, receiver_uuid, itemuuid, " &
            "commission, commission_type, comm_source, quantity, price, amount_given, " &
            "date_obtain, level, calc, amt, refuuid, status, paidamount, remark, giver_uuid, offline) " &
            "values(@affcommuuid, @companyid, " &
            "@receiver_uuid, '', '0', '', 'buyer', '1', '0', " &
            "@amount, @date_obtain" &
            ", '1', '0', '0', '', 'Paid', @amount, " &
            "@remark, @giver_uuid, '1');"

        cmd.CommandText = str
        cmd.Parameters.Clear()
        cmd.Parameters.AddWithValue("@affcommuuid", affcommuuid)
        cmd.Parameters.AddWithValue("@companyid", WELSALIX3x.companyid & "")
        cmd.Parameters.AddWithValue("@receiver_uuid", customeruuid & "")
        cmd.Parameters.AddWithValue("@amount", amount)
        cmd.Parameters.AddWithValue("@date_obtain", Date.Now().ToString("yyyy-MM-dd HH:mm:ss"))
        cmd.Parameters.AddWithValue("@remark", remark & "")
        cmd.Parameters.AddWithValue("@giver_uuid", giver_uuid & "")
        cmd.ExecuteNonQuery()
        cmd.Connection.Close()
        Return True

    End Function

    ''' <summary>
    ''' Routes a prepaid credit change. Positive and zero amounts go straight to
    ''' updateCreditBalance, and negative amounts follow the varPrepaidCreditRefund policy. Worked
    ''' case, amt -50 under No_reclaim: a petty cash payout of 50, labelled with the customer's
    ''' name, is posted, and then the balance drops by 50.
    ''' </summary>
    Public Sub adjustCreditBalance(ByVal amt As Double, ByVal cusuuid As String, ByVal transtype As String, ByVal remark As String)

        If amt < 0 Then
            Dim comname As String = getComName(cusuuid)
            ' No_reclaim posts the payout and updates the balance. Not_allow only shows a message
            ' and leaves the balance alone. Confirm_reclaim updates the balance either way but
            ' posts the payout only on Yes. Any_method updates the balance with no petty cash
            ' entry. A policy value outside these four changes nothing.
            If WELSALIXAdmin3x.varPrepaidCreditRefund = ixlavel.clsAdmin3x.PrepaidCredit_refund.No_reclaim Then
                ' amt * -1 turns the negative adjustment into the positive sum paid out of petty
                ' cash.
                pettycash3x_dll.insertPettyCashOutGLedger(amt * -1, "Prepaid reclaim cash for " & comname, "", "", "", "")
                updateCreditBalance(amt, cusuuid, transtype, remark)
            ElseIf WELSALIXAdmin3x.varPrepaidCreditRefund = ixlavel.clsAdmin3x.PrepaidCredit_refund.Not_allow Then
                MsgBox("Credit refund is not allowed.", MsgBoxStyle.OkOnly, "")
            ElseIf WELSALIXAdmin3x.varPrepaidCreditRefund = ixlavel.clsAdmin3x.PrepaidCredit_refund.Confirm_reclaim Then
                Dim result As MsgBoxResult = MsgBox("Please confirm refund (cash out from petty cash)?", MsgBoxStyle.YesNo, "Prepaid Credit")
                If result = MsgBoxResult.Yes Then
                    pettycash3x_dll.insertPettyCashOutGLedger(amt * -1, "Prepaid reclaim cash for " & comname, "", "", "", "")
                End If
                updateCreditBalance(amt, cusuuid, transtype, remark)
            ElseIf WELSALIXAdmin3x.varPrepaidCreditRefund = ixlavel.clsAdmin3x.PrepaidCredit_refund.Any_method Then
                updateCreditBalance(amt, cusuuid, transtype, remark)
            End If

        Else
            updateCreditBalance(amt, cusuuid, transtype, remark)

        End If

        ' Reached on every path, including the one where the refund was refused, so the petty cash
        ' display is refreshed each time.
        pos_cls.updatePettyCashDisplay()

        ' Credit transactions are uploaded only when both the online prepaid setting and the
        ' internet flag are True. Any exception from the upload ends the method without a message.
        Try
            If WELSALIXAdmin3x.varPrepaidCtrlOnline And internet = True Then
                WELSALIX3x.uploadCustomerCreditTrans(tLabel)
            End If
        Catch ex As Exception
            Return
        End Try
    End Sub

    ''' <summary>
    ''' Returns the raw membership_category_uuid column, or Nothing when the customer does not
    ''' exist.
    ''' </summary>
    Public Function getMemCatUuid(ByVal custuuid As String) As String
        Dim str As String = ""
        Dim cmd As SqlClient.SqlCommand = getCmd()

        cmd.Connection.Open()
        str = ""
        Dim com As String = "select membership_category_uuid from customer where customeruuid =@customeruuid"
        cmd.CommandText = com
        cmd.Parameters.Clear()
        cmd.Parameters.AddWithValue("@customeruuid", custuuid & "")
        str = cmd.ExecuteScalar
        cmd.Connection.Close()
        Return str
    End Function

    ''' <summary>
    ''' The incoming contact's values are not read. The customer is loaded through
    ''' contact_dll.selectContact, and a contact_info is rebuilt from contact_dll.current_contact,
    ''' so the result reflects that object's state after the load.
    ''' </summary>
    Public Function populatePropertyGrid(ByVal contact As ixlavel.contact_info, ByVal customeruuid As String) As ixlavel.contact_info
        contact_dll.selectContact(customeruuid, True)
        contact = contact_dll.populateContactInfoProperties(contact_dll.current_contact)
        Return contact
    End Function

    ''' <summary>
    ''' Resets a contact_info to the values for a new customer. Text fields are emptied, date fields
    ''' get the 1900 sentinel string, the call and promise dates get today, glaccuuid gets the
    ''' "&lt;&lt;new&gt;&gt;" marker and credit_limit gets -1.
    ''' </summary>
    Public Function clearPropertyGrid(ByVal contact As ixlavel.contact_info) As ixlavel.contact_info
        With contact
            .customeruuid = ""
            .postcode = ""
            .name = ""
            .passport = ""
            .address = ""
            .city = ""
            .state = ""
            .email = ""
            .phone1 = ""
            .phone2 = ""
            .phone3 = ""
            .fax = ""
            .remark = ""
            .membership_category_uuid = ""
            .dob = "1900-01-01 00:00:00"

            .membership_status = ""

        End With
        Dim membership_lib As New clsMembership
        Dim custom_member_no As String
        ' Fetched once and reused for both custom_member_no and membership_ref_no, so the two
        ' fields start with the same value.
        custom_member_no = contact_dll.getNewMemberNumber(False)

        contact.credit_limit = "-1"
        contact.custom_member_no = custom_member_no
        contact.customerbrn = ""
        contact.memberjoindate = "1900-01-01 00:00:00"
        contact.membership_ref_no = custom_member_no
        contact.jobPosition = ""
        contact.jobField = ""
        contact.jobCompany = ""
        contact.gstno = ""
        contact.gst_verified_on = "1900-01-01 00:00:00"
        contact.contactSource = ""
        contact.term = ""
        contact.glaccuuid = "<<new>>"
        contact.outstanding_amt = 0
        contact.next_call_date = Date.Today
        contact.promise_pay_date = Date.Today
        contact.bank_name = ""
        contact.bank_branch = ""
        contact.bank_acc_holder_name = ""
        contact.bank_acc_no = ""
        contact.bank_name2 = ""
        contact.bank_branch2 = ""
        contact.bank_acc2_holder_name = ""
        contact.bank_acc_no2 = ""
        contact.gender = ""
        contact.membership_category = ""
        contact.salutation = ""
        contact.contact_person = ""
        contact.nationality = ""
        contact.race = ""
        contact.photoPath = ""
        contact.photoPathOri = ""
        contact.credit_limit = -1
        contact.admin_id = 0
        contact.branchuuid = ""

        Return contact
    End Function

    ''' <summary>
    ''' Company-credit counterpart of updateCreditBalance. It runs the same read, overwrite-or-add
    ''' and log steps on credit_balance_company and cust_credit_trans_company, but records no admin
    ''' or remark and returns True instead of the transaction id.
    ''' </summary>
    Public Function updateCompanyBalance(ByVal amount As Decimal, ByVal customeruuid As String) As Boolean
        Dim currentBalance As Double
        Dim str As String
        Dim cmd As SqlClient.SqlCommand = getCmd()

        cmd.Connection.Open()
        Dim transactionuuid As String = Guid.NewGuid.ToString
        str = ""

        ' COALESCE in the SELECT already returns a NULL balance as 0, so the overwrite branch
        ' below covers that case. For example, amount 100 on a NULL balance stores 100.
        cmd.CommandText = "Select coalesce(credit_balance_company, 0) as credit_balance_company from customer where customeruuid=@customeruuid"
        cmd.Parameters.Clear()
        cmd.Parameters.AddWithValue("@customeruuid", customeruuid & "")
        currentBalance = Val(cmd.ExecuteScalar.ToString)
        If currentBalance = 0 Then
            str = "update customer set credit_balance_company = @amount where customeruuid = @customeruuid;"
        Else
            str = "update customer set credit_balance_company = credit_balance_company + (@amount) where customeruuid = @customeruuid;"
        End If

        cmd.CommandText = str
        cmd.Parameters.Clear()
        cmd.Parameters.AddWithValue("@amount", amount)
        cmd.Parameters.AddWithValue("@customeruuid", customeruuid & "")
        cmd.ExecuteNonQuery()


        str = "insert into cust_credit_trans_company(transactionuuid, companyid, customeruuid, posuuid, " &
             "credit, insertdate, offline) values(@transactionuuid, " &
             "@companyid, @customeruuid, '', " &
             "@amount, @insertdate, '1');"

        cmd.CommandText = str
        cmd.Parameters.Clear()
        cmd.Parameters.AddWithValue("@transactionuuid", transactionuuid)
        cmd.Parameters.AddWithValue("@companyid", WELSALIX3x.companyid & "")
        cmd.Parameters.AddWithValue("@customeruuid", customeruuid & "")
        cmd.Parameters.AddWithValue("@amount", amount)
        cmd.Parameters.AddWithValue("@insertdate", Date.Now().ToString("yyyy-MM-dd HH:mm:ss"))
        cmd.ExecuteNonQuery()
        cmd.Connection.Close()
        Return True

    End Function

    ''' <summary>
    ''' Builds lightweight contact objects for customers that are not deleted and not marked offline
    ''' '3', sorted by name; a datedelete before 2010 counts the same as no delete date. Because of
    ''' the left join, a customer with several affiliate_upline rows appears once per row. A
    ''' customer with no upline row gets an empty uplineuuid through ToString.
    ''' </summary>
    Public Function getContacts() As ArrayList
        Dim cmd As SqlClient.SqlCommand = getCmd()
        Dim txt As String

        cmd.Connection.Open()
        Dim arr As New ArrayList
        txt = "Select c.customeruuid, c.comname, coalesce(c.membership_category_uuid, '') as membership_category_uuid, c.office_no as mobile, " &
            "coalesce(c.member_refno, '') as member_refno, " &
            "coalesce(c.member_status, '') as member_status, " &
            "coalesce(c.member_date_elected, '1900-01-01 00:00:00') as member_date_elected, " &
            "up.uplineuuid " &
            "from customer c left join affiliate_upline up on c.customeruuid = up.customeruuid where " &
            "(DATEPART(year, c.datedelete) < 2010 or c.datedelete is null) " &
            "and (c.offline is null or c.offline != '3') " &
            "order by c.comname"

        txt = ixlavel.tsql_mysql.t_my_select(txt)
        cmd.CommandText = txt
        Dim rd As SqlClient.SqlDataReader = cmd.ExecuteReader
        Do While rd.Read

            Dim contact As New contact
            contact.customeruuid = rd("customeruuid")
            contact.name = rd("comname")
            contact.membership_category_uuid = rd("membership_category_uuid")
            contact.member_refno = rd("member_refno")
            contact.member_status = rd("member_status")
            contact.member_date_elected = rd("member_date_elected")
            contact.uplineuuid = rd("uplineuuid").ToString
            arr.Add(contact)
        Loop
        cmd.Connection.Close()
        Return arr
    End Function

    ''' <summary>
    ''' Returns the customer list as a DataTable and adds all three phone columns. offline!=3 is a
    ''' plain inequality, so under SQL comparison rules rows whose offline is NULL are not returned,
    ''' while getContacts keeps them.
    ''' </summary>
    Public Function getContacts_dt() As DataTable
        Dim cmd As SqlClient.SqlCommand = getCmd()
        Dim dt As DataTable
        Dim txt As String

        txt = "Select c.customeruuid, c.comname, coalesce(c.membership_category_uuid, '') as " &
            "membership_category_uuid, c.office_no,c.office_no2, c.office_no3, " &
            "coalesce(c.member_refno, '') as member_refno, " &
            "coalesce(c.member_status, '') as member_status, " &
            "coalesce(c.member_date_elected, '1900-01-01 00:00:00') as member_date_elected, " &
            "up.uplineuuid " &
            "from customer c left join affiliate_upline up on c.customeruuid = up.customeruuid " &
            "where (c.datedelete < '2010-1-1' or c.datedelete is null) and c.offline!=3 " &
            "order by c.comname"

        txt = ixlavel.tsql_mysql.t_my_select(txt)
        cmd.Connection.Open()
        cmd.CommandText = txt
        Dim rd As SqlClient.SqlDataReader = cmd.ExecuteReader
        dt = New DataTable
        ' DataTable.Load reads the reader to the end and closes it, so the connection can be
        ' closed straight after.
        dt.Load(rd)
        cmd.Connection.Close()

        Return dt
    End Function

    ''' <summary>
    ''' Keeps one affiliate_upline row per customer. If no row is found, a new one is inserted with
    ''' offline '1'; otherwise uplineuuid is overwritten and offline is set to '2'.
    ''' </summary>
    Public Sub updateUpline(ByVal uplineuuid As String, ByVal customeruuid As String)
        Dim cmd As SqlClient.SqlCommand = getCmd()
        Dim str As String

        cmd.Connection.Open()
        str = "select uplineuuid from affiliate_upline where customeruuid = @customeruuid"

        cmd.CommandText = str
        cmd.Parameters.Clear()
        cmd.Parameters.AddWithValue("@customeruuid", customeruuid & "")
        Dim result As String = cmd.ExecuteScalar

        ' When no row matches, ExecuteScalar returns Nothing, and VB treats Nothing = "" as True,
        ' so this branch also covers the missing-row case.
        If result = "" Then
            Dim uuid As String = Guid.NewGuid.ToString()

            str = "insert into affiliate_upline (affiliate_upline_uuid, customeruuid, uplineuuid, " &
                "companyid, offline) values (@uuid,@customeruuid" &
                ",@uplineuuid,@companyid, '1')"
            cmd.Parameters.Clear()
            cmd.Parameters.AddWithValue("@uuid", uuid)
            cmd.Parameters.AddWithValue("@customeruuid", customeruuid & "")
            cmd.Parameters.AddWithValue("@uplineuuid", uplineuuid & "")
            cmd.Parameters.AddWithValue("@companyid", WELSALIX3x.companyid & "")
        Else
            str = "update affiliate_upline set uplineuuid = @uplineuuid" &
                ", offline = '2' where customeruuid = @customeruuid"
            cmd.Parameters.Clear()
            cmd.Parameters.AddWithValue("@uplineuuid", uplineuuid & "")
            cmd.Parameters.AddWithValue("@customeruuid", customeruuid & "")

        End If
        ' Both branches only prepare the SQL text and parameters; the chosen statement runs here.
        cmd.CommandText = str
        cmd.ExecuteNonQuery()
        cmd.Connection.Close()
    End Sub

    ''' <summary>
    ''' Lists contact sources for the current company, leaving out rows marked offline '3'. Fill
    ''' opens and closes the adapter's connection itself when it starts closed, so no explicit Open
    ''' is needed.
    ''' </summary>
    Public Function getCustomerSourceDT() As DataTable
        Dim comStr As String = "select sourceuuid, mycall_source from crm_my_calls_source where companyid = @companyid and (offline != '3' or offline is null);"
        Dim adp As SqlClient.SqlDataAdapter = getAdp(comStr)
        adp.SelectCommand.Parameters.AddWithValue("@companyid", WELSALIX3x.companyid & "")
        Dim dt As New DataTable
        adp.Fill(dt)
        Return dt
    End Function
    ''' <summary>
    ''' Finds the next recurrence date strictly after payment_date for a group membership. The group
    ''' comes from one payment row of the membership (top 1, unordered). That group's start_on and
    ''' recurrence_times_yearly then feed the list overload. Returns DateTime's default when no
    ''' group or no later date is found.
    ''' </summary>
    Public Function getRecurrenceDate(ByVal cguuid As String, ByVal payment_date As Date) As Date
        Dim cmd As SqlClient.SqlCommand = getCmd()
        Dim groupuuid As String
        Dim str As String
        Dim ddr As SqlClient.SqlDataReader

        cmd.Connection.Open()
        str = "select top(1) groupuuid from customer_group_matrix_payment where cguuid=@cguuid"
        cmd.CommandText = str
        cmd.Parameters.Clear()
        cmd.Parameters.AddWithValue("@cguuid", cguuid & "")
        groupuuid = ""
        ddr = cmd.ExecuteReader
        If ddr.Read Then
            groupuuid = ddr("groupuuid")
        End If
        ddr.Close()
        Dim start_date As Date
        start_date = Nothing
        Dim recu_times_per_year As Integer = 0
        If groupuuid <> "" Then
            str = "select start_on, recurrence_times_yearly from customer_group where groupuuid=@groupuuid"
            cmd.CommandText = str
            cmd.Parameters.Clear()
            cmd.Parameters.AddWithValue("@groupuuid", groupuuid)
            ddr = cmd.ExecuteReader
            ' If several rows match, the values from the last row read are kept.
            While ddr.Read
                start_date = ddr("start_on")
                recu_times_per_year = ddr("recurrence_times_yearly")
            End While
            ddr.Close()
        End If
        Dim next_date As DateTime
        next_date = Nothing
        ' Skipped when no group row was read, because start_date then still holds DateTime's
        ' default.
        If start_date <> Nothing Then
            Dim list_date As ArrayList = getRecurrenceDate(start_date, payment_date, recu_times_per_year)
            Dim count As Integer = 0
            ' The list is in ascending order, so the first date more than zero days after
            ' payment_date is the nearest later one, and the loop stops there.
            For Each inn_date As Date In list_date
                Dim diff_date As Integer = DateDiff(DateInterval.Day, payment_date, inn_date)
                If diff_date > 0 Then
                    count = diff_date
                    next_date = inn_date
                    Exit For
                End If
            Next
        End If
        cmd.Connection.Close()
        Return next_date
    End Function
    ''' <summary>
    ''' Builds candidate recurrence dates from start_date's month and day only; its year is not
    ''' used. The anchor is that month and day in the year before datenow's year. The month step is
    ''' 12 / recur_times_per_year, and over x = 1 to 36 a date is added every step months.
    ''' </summary>
    Public Function getRecurrenceDate(ByVal start_date As Date, ByVal datenow As Date, ByVal recur_times_per_year As Integer) As ArrayList
        ' Zero recurrences per year returns Nothing rather than an empty list.
        If recur_times_per_year = 0 Then
            Return Nothing
        End If
        ' Assigning to Integer rounds the quotient half to even. 4 times a year gives 3, 5 times
        ' gives 2.4 and so 2, and 24 or more times gives 0. cutoff never equals 0, so that last
        ' case returns an empty list.
        recur_times_per_year = 12 / recur_times_per_year
        Dim start_day As Integer
        Dim start_month As Integer
        start_month = start_date.Month
        Dim start_year As Integer
        start_day = start_date.Day

        Dim now_date As Date
        now_date = datenow

        Dim cutoff As Integer = 1
        Dim arrlist As New ArrayList
        For x As Integer = 1 To 36
            ' cutoff starts at 1 and rises by one each pass; when it reaches the step, a date is
            ' added and cutoff resets. With step 3, dates are added at x = 3, 6 … 36; with step 1,
            ' a date is added at every x.
            If cutoff = recur_times_per_year Then
                ' The day is clamped to the month length on the anchor and again after AddMonths,
                ' always against start_date.Day. Worked case: a start on January 31 with step 3
                ' gives April 30 at x = 3, then July 31 at x = 6, because the day snaps back to
                ' 31.
                Dim temp_startdate As New DateTime(now_date.AddYears(-1).Year, start_date.Month, Math.Min(start_date.Day, Date.DaysInMonth(now_date.AddYears(-1).Year, start_date.Month)))
                Dim temp_startdate2 As DateTime = temp_startdate.AddMonths(x)
                Dim temp_startdate3 As DateTime = New Date(temp_startdate2.Year, temp_startdate2.Month, Math.Min(start_date.Day, Date.DaysInMonth(temp_startdate2.Year, temp_startdate2.Month)))
                arrlist.Add(temp_startdate3)
                cutoff = 1
            Else
                cutoff += 1
            End If
        Next

        Return arrlist

    End Function

    ''' <summary>
    ''' Picks from the candidate list the date nearest to datenow in the chosen direction. front
    ''' takes the closest date strictly after datenow, and back the closest strictly before it.
    ''' datenow itself is returned when no candidate qualifies.
    ''' </summary>
    Public Function getRecurrenceDate(ByVal start_date As Date, ByVal datenow As Date, ByVal recur_times_per_year As Integer, ByVal r_type As recurr_type) As DateTime
        Dim now_date As Date = datenow

        Dim arr_list As ArrayList = getRecurrenceDate(start_date, datenow, recur_times_per_year)
        Dim nearest_date As DateTime = now_date

        Dim isfront As Boolean
        If r_type = recurr_type.front Then
            isfront = True
        Else
            isfront = False
        End If

        ' 10000 days is far more than any gap the roughly four-year candidate list can produce, so
        ' this starting value never excludes a candidate.
        Dim count As Integer = 10000
        For Each indate As Date In arr_list
            Dim diffdate As Integer
            Dim diffdate2 As Integer
            If isfront = True Then
                If indate > now_date Then
                    diffdate = DateDiff(DateInterval.Day, now_date, indate)
                    ' The strict < keeps the first of two equally near dates, and a candidate
                    ' equal to datenow is never chosen in either direction.
                    If diffdate < count Then
                        count = diffdate
                        nearest_date = indate
                    End If
                End If
            Else
                If indate < now_date Then
                    diffdate2 = DateDiff(DateInterval.Day, indate, now_date)
                    If diffdate2 < count Then
                        count = diffdate2
                        nearest_date = indate
                    End If
                End If
            End If
        Next

        Return nearest_date

    End Function
    ''' <summary>
    ''' Returns the schedule_date of the latest payment row with a positive payment_amount for this
    ''' membership, or DateTime's default when there is none. Closing the connection also ends the
    ''' open reader.
    ''' </summary>
    Public Function last_group_payment(ByVal cguuid As String) As DateTime
        Dim cmd As SqlClient.SqlCommand = getCmd()
        Dim str As String

        cmd.Connection.Open()
        str = "select top(1) cgpaymentuuid, schedule_date from customer_group_matrix_payment where cguuid=@cguuid and payment_amount>0 order by schedule_date desc"
        cmd.CommandText = str
        cmd.Parameters.Clear()
        cmd.Parameters.AddWithValue("@cguuid", cguuid & "")
        Dim ddr As SqlClient.SqlDataReader
        Dim last_payment As DateTime
        last_payment = Nothing
        ddr = cmd.ExecuteReader
        If ddr.Read Then
            last_payment = ddr("schedule_date")
        End If
        cmd.Connection.Close()
        Return last_payment
    End Function
    ''' <summary>
    ''' Gives the next due date after the last paid schedule date, by passing last_group_payment's
    ''' result to getRecurrenceDate. The candidates are therefore anchored on the year before that
    ''' paid date.
    ''' </summary>
    Public Function get_next_payment(ByVal cguuid As String) As DateTime
        Dim next_payment_date As New DateTime
        next_payment_date = Nothing

        Dim last_date As DateTime = last_group_payment(cguuid)

        Dim nextDate As DateTime = getRecurrenceDate(cguuid, last_date)
        Return nextDate
    End Function
    ''' <summary>
    ''' Computes the next due date for a group membership and, when there is one, inserts it as a
    ''' new customer_group_matrix_payment row. Returns that date, or DateTime's default when nothing
    ''' is due. The membership row is read first for the customeruuid and groupuuid that the new row
    ''' needs.
    ''' </summary>
    Public Function set_next_payment(ByVal cguuid As String) As DateTime
        Dim next_payment_date As New DateTime
        next_payment_date = Nothing

        Dim cmd As SqlClient.SqlCommand
        Dim ddr As SqlClient.SqlDataReader
        Dim str As String

        cmd = getCmd()
        cmd.Connection.Open()
        str = "SELECT cgm.groupuuid, cgm.cguuid, cgm.customeruuid, cg.groupname," &
            " cg.recurrence_times_yearly, cgm.joindate, cgm.stopdate, " &
            "cg.registrationfee, cg.adminfee, cg.processingfee, cg.otherfee," &
            " cgm.recurrencefee, cg.start_on" &
            " FROM customer_group_matrix cgm left join customer_group cg on cgm.groupuuid = cg.groupuuid" &
            " where cgm.cguuid = @cguuid"
        cmd.CommandText = str
        cmd.Parameters.Clear()
        cmd.Parameters.AddWithValue("@cguuid", cguuid & "")
        ddr = cmd.ExecuteReader
        If ddr.Read Then
            Dim groupname As String = ddr("groupname").ToString
            Dim groupuuid As String = ddr("groupuuid").ToString
            Dim customeruuid As String = ddr("customeruuid").ToString
            Dim temp_joindate As DateTime = Now
            Dim joindate As String
            If IsDBNull(ddr("joindate")) Then

            Else
                DateTime.TryParse(ddr("joindate").ToString, temp_joindate)
                joindate = temp_joindate.ToString("yyyy-MM-dd")
            End If

            Dim temp_stop_date As DateTime = Now
            Dim stop_date As String
            If IsDBNull(ddr("stopdate")) Then

            Else
                DateTime.TryParse(ddr("stopdate").ToString, temp_stop_date)
                stop_date = temp_stop_date.ToString("yyyy-MM-dd")
            End If
            Dim recurr_fee As Double = Val(ddr("recurrencefee").ToString)
            Dim recurr_times_year As Integer = Val(ddr("recurrence_times_yearly").ToString)
            Dim group_start_date As DateTime
            If IsDBNull(ddr("start_on")) Then
            Else
                group_start_date = ddr("start_on")
            End If


            ' A separate clsContact3x instance does the date calculation, so this instance's
            ' current_contact is not touched.
            Dim contact_lib As New clsContact3x
            next_payment_date = contact_lib.get_next_payment(cguuid)

            ' The reader on cmd stays open until the end of the method, so the insert runs on a
            ' second command from getCmd instead of reusing cmd.
            Dim cmd_insert As SqlClient.SqlCommand = getCmd()
            cmd_insert.Connection.Open()
            ' A row is written only when a date was found. The schedule_date holds the date part
            ' only, and this insert does not set payment_amount.
            If (next_payment_date <> Nothing) Then
                Dim cgpaymentuuid As String = Guid.NewGuid.ToString
                str = "Insert into customer_group_matrix_payment " &
                    "(cgpaymentuuid, customeruuid, groupuuid, cguuid," &
                    "schedule_date, companyid, created_on) " &
                    "values (@cgpaymentuuid,@customeruuid,@groupuuid" &
                    ",@cguuid,@schedule_date,@companyid, @created_on" &
                    ")"

                cmd_insert.CommandText = str
                cmd_insert.Parameters.Clear()
                cmd_insert.Parameters.AddWithValue("@cgpaymentuuid", cgpaymentuuid)
                cmd_insert.Parameters.AddWithValue("@customeruuid", customeruuid & "")
                cmd_insert.Parameters.AddWithValue("@groupuuid", groupuuid & "")
                cmd_insert.Parameters.AddWithValue("@cguuid", cguuid & "")
                cmd_insert.Parameters.AddWithValue("@schedule_date", next_payment_date.ToString("yyyy-MM-dd"))
                cmd_insert.Parameters.AddWithValue("@companyid", WELSALIX3x.companyid & "")
                cmd_insert.Parameters.AddWithValue("@created_on", DateTime.Now.ToString("yyyy-MM-dd HH:mm:ss"))
                cmd_insert.ExecuteNonQuery()
                cmd_insert.Connection.Close()

            End If
        End If
        ddr.Close()
        cmd.Connection.Close()
        Return next_payment_date
    End Function
End Class
