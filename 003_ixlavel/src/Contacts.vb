Imports System.Data.SqlClient

''' <summary>
''' Customers and members of the program: bmo_contacts (002) with the look-ups and records the
''' program's forms and reports add. Always works on the SQL Server database.
''' </summary>
Public Class Contacts
    Inherits bmo_contacts.bmo_contacts

    Dim welsalix3x As WelsalixOnline

    Public Structure struct_contact_custom
        Public cus_custom_uuid As String
        Public companyid As String
        Public customeruuid As String
        Public string1 As String
        Public string2 As String
        Public string3 As String
        Public string4 As String
        Public string5 As String
    End Structure

    Public Sub New(ByVal welsalix3x_ As WelsalixOnline, ByVal companyid_str As String, ByVal varAPIKey As String, ByVal branchid_str As String, _
                   ByVal varCurrency_str As String, ByVal sqlceloc_str As String, ByVal sqlServerloc_str As String)
        MyBase.New("COLLATE DATABASE_DEFAULT", If(welsalix3x_ Is Nothing, "", welsalix3x_.currentAdminID), companyid_str, True, varAPIKey, _
                   branchid_str, varCurrency_str, "clientserver", sqlceloc_str, sqlServerloc_str)
        welsalix3x = welsalix3x_
    End Sub

    ''' <summary>
    ''' The contact with its membership state and balances filled in. current_contact is set only
    ''' when setCurrent is True.
    ''' </summary>
    Public Overloads Function selectContact(ByVal customeruuid As String, ByVal setCurrent As Boolean) As struct_contact
        Dim previous As struct_contact = current_contact
        Dim c As struct_contact = MyBase.selectContact(customeruuid)
        If customeruuid <> "" Then
            c.isMember = isMember(customeruuid)
            Dim d As Date
            If Date.TryParse(getMemberActivateFrom(customeruuid), d) Then c.memberActiveFr = d
            If Date.TryParse(getMemberActivateTo(customeruuid), d) Then c.memberActiveTo = d
            c.memberCreditBalance = Val(getMemberCreditBalance(customeruuid))
            c.memberRedeemBalance = Val(getMemberRedeemBalance(customeruuid))
        End If
        If setCurrent Then
            current_contact = c
        Else
            current_contact = previous
        End If
        Return c
    End Function

    Public Overloads Function selectContactbyname(ByVal customername As String, ByVal setCurrent As Boolean) As struct_contact
        Dim previous As struct_contact = current_contact
        Dim c As struct_contact = MyBase.selectContactbyname(customername)
        If Not setCurrent Then current_contact = previous
        Return c
    End Function

    ''' <summary>
    ''' Saves a new contact and returns its uuid ("False" when it has no name, or when the name is
    ''' taken and duplicates are not allowed). The contact is saved locally and flagged for upload
    ''' in both online and offline mode.
    ''' </summary>
    Public Overloads Function NewContact(ByVal contact As struct_contact, ByVal offlineMode As Boolean, ByVal allowDuplicate As Boolean) As String
        Return MyBase.NewContact(contact, allowDuplicate)
    End Function

    ''' <summary>
    ''' The first customer uuid the query finds for the value, or "".
    ''' </summary>
    Private Function getCustuuid(ByVal sql As String, ByVal value As String) As String
        If value = "" Then Return ""
        Dim cmd As SqlCommand = getCmd()
        cmd.Connection.Open()
        cmd.CommandText = sql
        cmd.Parameters.AddWithValue("@value", value)
        Dim r As Object = Nothing
        Try
            r = cmd.ExecuteScalar()
        Catch ex As Exception
        End Try
        cmd.Connection.Close()
        If r Is Nothing OrElse IsDBNull(r) Then Return ""
        Return r.ToString
    End Function

    Public Function getCustuuid_viaName(ByVal name As String) As String
        Return getCustuuid("Select top 1 customeruuid from customer where comname = @value and (offline != 3 or offline is null)", name)
    End Function

    ''' <summary>
    ''' Any of the three phone numbers may match.
    ''' </summary>
    Public Function getCustuuid_viaPhone(ByVal phone As String) As String
        Return getCustuuid("Select top 1 customeruuid from customer where (office_no = @value or office_no2 = @value or office_no3 = @value) and (offline != 3 or offline is null)", phone)
    End Function

    Public Function getCustuuid_viaEmail(ByVal email As String) As String
        Return getCustuuid("Select top 1 customeruuid from customer where email = @value and (offline != 3 or offline is null)", email)
    End Function

    Public Function getCustuuid_viaNRIC(ByVal ic As String) As String
        Return getCustuuid("Select top 1 customeruuid from customer where ic = @value and (offline != 3 or offline is null)", ic)
    End Function

    ''' <summary>
    ''' The membership reference number given when the member joined.
    ''' </summary>
    Public Function getCustuuid_viaMemNo(ByVal memNo As String) As String
        Return getCustuuid("Select top 1 customeruuid from customer where member_refno = @value and (offline != 3 or offline is null)", memNo)
    End Function

    ''' <summary>
    ''' The member number the shop gives its customers.
    ''' </summary>
    Public Function getCustuuid_viaCustomMemNo(ByVal customMemNo As String) As String
        Return getCustuuid("Select top 1 customeruuid from customer where custom_member_no = @value and (offline != 3 or offline is null)", customMemNo)
    End Function

    Public Function getCustuuid_viaLedger_Account(ByVal accountcode As String) As String
        Return getCustuuid("Select top 1 c.customeruuid from customer c inner join glacc g on c.glaccuuid = g.glaccuuid where g.GLacc = @value", accountcode)
    End Function

    Public Function getCustuuid_viaposuuid(ByVal posuuid As String) As String
        Return getCustuuid("Select top 1 COALESCE(customeruuid,'') from pos where posuuid = @value", posuuid)
    End Function

    Public Function selectContact_returnEmail(ByVal customeruuid As String) As String
        Return getCustuuid("Select COALESCE(email,'') from customer where customeruuid = @value", customeruuid)
    End Function

    Public Function selectContact_returnName(ByVal customeruuid As String) As String
        Return getCustuuid("Select COALESCE(comname,'') from customer where customeruuid = @value", customeruuid)
    End Function

    Public Function getComCountry(ByVal customeruuid As String) As String
        Return getCustuuid("Select COALESCE(country,'') from customer where customeruuid = @value", customeruuid)
    End Function

    Public Function getCompanyCreditBalance(ByVal customeruuid As String) As String
        Return Val(getCustuuid("Select COALESCE(credit_balance_company,0) from customer where customeruuid = @value", customeruuid)).ToString("0.00")
    End Function

    Public Function getMemberActivateFrom_date(ByVal customeruuid As String) As Date
        Dim d As Date
        Date.TryParse(getMemberActivateFrom(customeruuid), d)
        Return d
    End Function

    Public Function getMemberActivateTo_date(ByVal customeruuid As String) As Date
        Dim d As Date
        Date.TryParse(getMemberActivateTo(customeruuid), d)
        Return d
    End Function

    Public Function getMemberNonActiveStatusID() As String
        Return getMemberStatusID("Non Active")
    End Function

    ''' <summary>
    ''' Fills the merge fields of a message for one customer: %name%, %phoneno% and the custom
    ''' fields %string1% to %string5%. A customer that is not found leaves them empty.
    ''' </summary>
    Public Function messageMerge(ByVal message As String, ByVal customeruuid As String) As String
        Dim name As String = ""
        Dim phoneno As String = ""
        Dim strings(4) As String
        For i As Integer = 0 To 4
            strings(i) = ""
        Next
        If customeruuid <> "" Then
            Dim cmd As SqlCommand = getCmd()
            cmd.Connection.Open()
            cmd.CommandText = "Select COALESCE(c.comname,'') as comname, COALESCE(c.office_no,'') as office_no, custom.string1, custom.string2, custom.string3, custom.string4, custom.string5 " & _
                "from customer c left join customer_custom custom on custom.customeruuid = c.customeruuid where c.customeruuid = @customeruuid"
            cmd.Parameters.AddWithValue("@customeruuid", customeruuid)
            Dim reader As SqlDataReader = cmd.ExecuteReader()
            If reader.Read() Then
                name = reader("comname").ToString
                phoneno = reader("office_no").ToString
                For i As Integer = 0 To 4
                    strings(i) = reader("string" & (i + 1).ToString).ToString
                Next
            End If
            reader.Close()
            cmd.Connection.Close()
        End If
        message = message.Replace("%name%", name).Replace("%phoneno%", phoneno)
        For i As Integer = 0 To 4
            message = message.Replace("%string" & (i + 1).ToString & "%", strings(i))
        Next
        Return message
    End Function

    ''' <summary>
    ''' Saves the custom fields of a customer, flagged for upload.
    ''' </summary>
    Public Sub contact_custom_insert(ByVal custom As struct_contact_custom)
        Dim cmd As SqlCommand = getCmd()
        cmd.Connection.Open()
        cmd.CommandText = "insert into customer_custom (cus_custom_uuid, companyid, customeruuid, string1, string2, string3, string4, string5, offline) " & _
            "values (@cus_custom_uuid, @companyid, @customeruuid, @string1, @string2, @string3, @string4, @string5, 1)"
        cmd.Parameters.AddWithValue("@cus_custom_uuid", If(custom.cus_custom_uuid, Guid.NewGuid.ToString))
        cmd.Parameters.AddWithValue("@companyid", If(custom.companyid, If(companyid, "")))
        cmd.Parameters.AddWithValue("@customeruuid", If(custom.customeruuid, ""))
        cmd.Parameters.AddWithValue("@string1", If(custom.string1, ""))
        cmd.Parameters.AddWithValue("@string2", If(custom.string2, ""))
        cmd.Parameters.AddWithValue("@string3", If(custom.string3, ""))
        cmd.Parameters.AddWithValue("@string4", If(custom.string4, ""))
        cmd.Parameters.AddWithValue("@string5", If(custom.string5, ""))
        cmd.ExecuteNonQuery()
        cmd.Connection.Close()
    End Sub

    Public Function getContactGroupUUID(ByVal groupname As String) As String
        Return getCustuuid("Select top 1 COALESCE(groupuuid,'') from customer_group where groupname = @value", groupname)
    End Function

    ''' <summary>
    ''' Adds a customer group and returns its uuid.
    ''' </summary>
    Public Function newContactGroup(ByVal groupname As String) As String
        Dim groupuuid As String = Guid.NewGuid.ToString
        Dim cmd As SqlCommand = getCmd()
        cmd.Connection.Open()
        cmd.CommandText = "insert into customer_group (groupuuid, groupname, companyid, created_on, offline) values (@groupuuid, @groupname, @companyid, @created_on, 1)"
        cmd.Parameters.AddWithValue("@groupuuid", groupuuid)
        cmd.Parameters.AddWithValue("@groupname", If(groupname, ""))
        cmd.Parameters.AddWithValue("@companyid", If(companyid, ""))
        cmd.Parameters.AddWithValue("@created_on", Date.Now)
        cmd.ExecuteNonQuery()
        cmd.Connection.Close()
        Return groupuuid
    End Function

    ''' <summary>
    ''' Puts a customer in a group, unless the customer is in it already.
    ''' </summary>
    Public Sub insertContactGroupMatrix(ByVal groupuuid As String, ByVal customeruuid As String)
        Dim cmd As SqlCommand = getCmd()
        cmd.Connection.Open()
        cmd.CommandText = "select count(*) from customer_group_matrix where groupuuid = @groupuuid and customeruuid = @customeruuid"
        cmd.Parameters.AddWithValue("@groupuuid", If(groupuuid, ""))
        cmd.Parameters.AddWithValue("@customeruuid", If(customeruuid, ""))
        If CInt(cmd.ExecuteScalar()) = 0 Then
            cmd.CommandText = "insert into customer_group_matrix (cguuid, groupuuid, customeruuid, companyid, created_by, created_on, joindate, offline) " & _
                "values (@cguuid, @groupuuid, @customeruuid, @companyid, @created_by, @created_on, @created_on, 1)"
            cmd.Parameters.AddWithValue("@cguuid", Guid.NewGuid.ToString)
            cmd.Parameters.AddWithValue("@companyid", If(companyid, ""))
            cmd.Parameters.AddWithValue("@created_by", If(currentAdminID, ""))
            cmd.Parameters.AddWithValue("@created_on", Date.Now)
            cmd.ExecuteNonQuery()
        End If
        cmd.Connection.Close()
    End Sub

    ''' <summary>
    ''' Assigns a customer to a staff member; returns the customer uuid.
    ''' </summary>
    Public Function insertContactAssignTo(ByVal customeruuid As String, ByVal adminuuid As String) As String
        Dim cmd As SqlCommand = getCmd()
        cmd.Connection.Open()
        cmd.CommandText = "insert into contact_assignto (customeruuid, adminuuid, companyid, insertby, insertdate, offline) values (@customeruuid, @adminuuid, @companyid, @insertby, @insertdate, 1)"
        cmd.Parameters.AddWithValue("@customeruuid", If(customeruuid, ""))
        cmd.Parameters.AddWithValue("@adminuuid", If(adminuuid, ""))
        cmd.Parameters.AddWithValue("@companyid", If(companyid, ""))
        cmd.Parameters.AddWithValue("@insertby", If(currentAdminID, ""))
        cmd.Parameters.AddWithValue("@insertdate", Date.Now)
        cmd.ExecuteNonQuery()
        cmd.Connection.Close()
        Return customeruuid
    End Function

    ''' <summary>
    ''' Adds a membership period for the customer.
    ''' </summary>
    Public Sub addMembershipExpiry(ByVal customeruuid As String, ByVal startdate As Date, ByVal enddate As Date)
        Dim cmd As SqlCommand = getCmd()
        cmd.Connection.Open()
        cmd.CommandText = "insert into recurrence_item (recurrence_item_uuid, customeruuid, companyid, startdate, enddate, create_date, type, offline) " & _
            "values (@recurrence_item_uuid, @customeruuid, @companyid, @startdate, @enddate, @create_date, 'membership', 1)"
        cmd.Parameters.AddWithValue("@recurrence_item_uuid", Guid.NewGuid.ToString)
        cmd.Parameters.AddWithValue("@customeruuid", If(customeruuid, ""))
        cmd.Parameters.AddWithValue("@companyid", If(companyid, ""))
        cmd.Parameters.AddWithValue("@startdate", startdate)
        cmd.Parameters.AddWithValue("@enddate", enddate)
        cmd.Parameters.AddWithValue("@create_date", Date.Now)
        cmd.ExecuteNonQuery()
        cmd.Connection.Close()
    End Sub

    Public Function getAdminUserName(ByVal adminuuid As String) As String
        Return getCustuuid("Select COALESCE(username,'') from admin where adminuuid = @value", adminuuid)
    End Function

    Public Function getDepartmentUUID(ByVal adminuuid As String) As String
        Return getCustuuid("Select COALESCE(departmentuuid,'') from admin where adminuuid = @value", adminuuid)
    End Function

    ''' <summary>
    ''' The staff of a department.
    ''' </summary>
    Public Function getAdminUUID_arr(ByVal departmentuuid As String) As ArrayList
        Dim arr As New ArrayList
        Dim cmd As SqlCommand = getCmd()
        cmd.Connection.Open()
        cmd.CommandText = "Select adminuuid from admin where departmentuuid = @departmentuuid"
        cmd.Parameters.AddWithValue("@departmentuuid", If(departmentuuid, ""))
        Dim reader As SqlDataReader = cmd.ExecuteReader()
        While reader.Read()
            arr.Add(reader("adminuuid").ToString)
        End While
        reader.Close()
        cmd.Connection.Close()
        Return arr
    End Function

    ''' <summary>
    ''' A new member number: from the online service when online is True, else the next local one.
    ''' </summary>
    Public Function getNewMemberNumber(ByVal online As Boolean) As String
        If online Then Return getMemRefNo_online()
        Return getMemRefNo_offline()
    End Function

    ''' <summary>
    ''' The prepaid credit balance of the customer of a receipt, or "" when the receipt has none.
    ''' </summary>
    Public Function getMemberReceiptCreditBalance(ByVal posuuid As String) As String
        Dim customeruuid As String = getCustuuid_viaposuuid(posuuid)
        If customeruuid = "" Then Return ""
        Return getMemberCreditBalance(customeruuid)
    End Function

    ''' <summary>
    ''' The customer's latest receipt that is not fully paid (on account, or still open), or "".
    ''' </summary>
    Public Function getContactLastUnpaidReceipt(ByVal customeruuid As String) As String
        Return getCustuuid("Select top 1 p.posuuid from pos p inner join pos_payment ppay on p.posuuid = ppay.posuuid " & _
            "where p.customeruuid = @value and (p.void=0 or p.void is null or p.void='') " & _
            "and ((ppay.amount > COALESCE(ppay.paidamount,0.00) and ppay.payment_type = 1) or ppay.payment_type = 7) order by p.transdate desc", customeruuid)
    End Function

    ''' <summary>
    ''' The customer's details as HTML lines (name, phones, e-mail, address).
    ''' </summary>
    Public Function getContactDtl_str(ByVal customeruuid As String) As String
        If customeruuid = "" Then Return ""
        Dim c As struct_contact = MyBase.selectContact(customeruuid)
        Dim phones As String = String.Join(", ", New String() {c.phone1, c.phone2, c.phone3}.Where(Function(p) p <> ""))
        Return "Name: " & c.name & "<br/>" & _
            "Phone: " & phones & "<br/>" & _
            "Email: " & c.email & "<br/>" & _
            "Address: " & getAddress(customeruuid).Replace(vbCrLf, " ")
    End Function

    ''' <summary>The contact's picture file name (under the image folder's customer folder), in the photo column that the
    ''' contact form and the contact upload read.</summary>
    Public Sub updateCustomerImgPath(ByVal customeruuid As String, ByVal picname As String)
        Dim cmd As SqlCommand = getCmd()
        cmd.Connection.Open()
        cmd.CommandText = "update customer set photo = @picname, offline = 1, dateupdate = @dateupdate where customeruuid = @customeruuid"
        cmd.Parameters.AddWithValue("@picname", If(picname, ""))
        cmd.Parameters.AddWithValue("@dateupdate", Now.ToString("yyyy-MM-dd HH:mm:ss"))
        cmd.Parameters.AddWithValue("@customeruuid", If(customeruuid, ""))
        cmd.ExecuteNonQuery()
        cmd.Connection.Close()
    End Sub

    ''' <summary>
    ''' customeruuid -> the names of the customer's groups, comma separated.
    ''' </summary>
    Public Function cacheCustomerGroup() As Dictionary(Of String, String)
        Dim dic As New Dictionary(Of String, String)
        Dim dt As New DataTable
        Dim adp As SqlDataAdapter = getAdp("select m.customeruuid, g.groupname from customer_group_matrix m inner join customer_group g on g.groupuuid = m.groupuuid " & _
            "where (m.offline is null or m.offline != 3) order by g.groupname")
        adp.Fill(dt)
        For Each r As DataRow In dt.Rows
            Dim key As String = r("customeruuid").ToString
            If dic.ContainsKey(key) Then
                dic(key) &= "," & r("groupname").ToString
            Else
                dic.Add(key, r("groupname").ToString)
            End If
        Next
        Return dic
    End Function

    ''' <summary>
    ''' Every custom call remark, each with a count of 0 for the caller to add up.
    ''' </summary>
    Public Function cacheCustomRemarks() As Dictionary(Of String, Integer)
        Dim dic As New Dictionary(Of String, Integer)
        Dim dt As New DataTable
        Dim adp As SqlDataAdapter = getAdp("select custom_remark from crm_call_hist_remark where (offline is null or offline != 3)")
        adp.Fill(dt)
        For Each r As DataRow In dt.Rows
            If Not dic.ContainsKey(r("custom_remark").ToString) Then dic.Add(r("custom_remark").ToString, 0)
        Next
        Return dic
    End Function

    ''' <summary>
    ''' A contact_info filled from a contact record, for the contact property grid.
    ''' </summary>
    Public Function populateContactInfoProperties(ByVal c As struct_contact) As contact_info
        Dim info As New contact_info
        With info
            .customeruuid = c.customeruuid
            .admin_id = c.admin_id
            .name = c.name
            .postcode = c.postcode
            .address = c.address
            .city = c.city
            .state = c.state
            .email = c.email
            .phone1 = c.phone1
            .phone2 = c.phone2
            .phone3 = c.phone3
            .fax = c.fax
            .remark = c.remark
            .custom_member_no = c.custom_member_no
            .credit_limit = c.credit_limit
            .membership_category = c.membership_category
            .membership_category_uuid = c.membership_category_uuid
            .membership_status = c.membership_status
            .membership_ref_no = c.membership_ref_no
            Dim joindate As Date
            If Date.TryParse(c.memberjoindate, joindate) Then .memberjoindate = joindate
            .jobPosition = c.jobPosition
            .jobField = c.jobField
            .jobCompany = c.jobCompany
            .customerbrn = c.customerbrn
            .contactSource = c.contactSource
            .glaccuuid = c.glaccuuid
            .gst_verified_on = c.gst_verified_on
            .gstno = c.gstno
            .gender = c.sex
            .country = c.country
            .term = c.term
            .salutation = c.salutation
            .contact_person = c.contact_person
            .nationality = c.nationality
            .race = c.race
            .photoPath = c.picPath
            .photoPathOri = c.picPath
            .photo = c.photo_bytes
            .credit_balance_reset_frequency = c.credit_balance_reset_frequency
            .dob = c.dob
            ' The passport setter reads a birth date out of a 12-digit identity card number; it
            ' takes no Nothing.
            .passport = If(c.passport, "")
        End With
        Return info
    End Function
    ''' <summary>
    ''' The e-mail addresses of each customer's other addresses (customer_address), joined with ";",
    ''' by customeruuid: the alternate e-mails the contact list shows.
    ''' </summary>
    Public Function cacheSustomerAlternateEmails() As Dictionary(Of String, String)
        Dim result As New Dictionary(Of String, String)
        Dim cmd As SqlCommand = getCmd()
        cmd.Connection.Open()
        cmd.CommandText = "Select customeruuid, email from customer_address where companyid = @companyid and COALESCE(email,'') <> '' and (offline != '3' or offline is null)"
        cmd.Parameters.AddWithValue("@companyid", companyid)
        Dim reader As SqlDataReader = cmd.ExecuteReader()
        While reader.Read()
            Dim uuid As String = reader("customeruuid").ToString
            If result.ContainsKey(uuid) Then
                result(uuid) &= ";" & reader("email").ToString
            Else
                result.Add(uuid, reader("email").ToString)
            End If
        End While
        reader.Close()
        cmd.Connection.Close()
        Return result
    End Function

    ''' <summary>The alternate e-mails of one customer, joined with ";".</summary>
    Public Function getCustomerAlternateEmails(ByVal customeruuid As String) As String
        Dim emails As New List(Of String)
        Dim cmd As SqlCommand = getCmd()
        cmd.Connection.Open()
        cmd.CommandText = "Select email from customer_address where companyid = @companyid and customeruuid = @customeruuid and COALESCE(email,'') <> '' and (offline != '3' or offline is null)"
        cmd.Parameters.AddWithValue("@companyid", companyid)
        cmd.Parameters.AddWithValue("@customeruuid", customeruuid)
        Dim reader As SqlDataReader = cmd.ExecuteReader()
        While reader.Read()
            emails.Add(reader("email").ToString)
        End While
        reader.Close()
        cmd.Connection.Close()
        Return String.Join(";", emails)
    End Function

End Class
