' Reads and writes customer contacts, membership details, credit balances, debtor terms and
' fingerprint templates, using either a local SQL Server Compact file or a SQL Server database.
' Every data method gets its command from getCmd, which picks the provider from the database type
' given to the constructor, and most methods open and close that command's connection inside one
' call. Caller values mostly go in as parameters through addParam, while companyid, the admin id,
' dates and new GUIDs are written into the SQL text. Many writes also set an offline column, and
' the term and fingerprint queries skip rows whose offline is 3. selectContact and
' selectContactbyname also keep the last contact they loaded in current_contact.
Imports System.Data.SqlServerCe
Imports System.Data.SqlClient
Imports System.Text.RegularExpressions
Imports DPFP
Imports System.IO
Imports System.Net
Imports System.Text

Public Class bmo_contacts


    ''' <summary>
    ''' Set by selectContact and selectContactbyname to the contact they last loaded, so other code
    ''' can read it without querying again.
    ''' </summary>
    Public current_contact As New struct_contact
    ''' <summary>
    ''' db_collate is placed around the join columns in loadCustomerFP, and getCmd and getAdp
    ''' overwrite it in clientserver mode. companyid and currentAdminID are written straight into
    ''' SQL text as literals.
    ''' </summary>
    Protected db_collate, companyid, currentAdminID As String
    Protected internet As Boolean
    Protected apikey, branchid As String
    Protected varCurrency As String
    ''' <summary>
    ''' Must be "standalone" or "clientserver". With any other value getCmd and getAdp return
    ''' Nothing, and the next Connection call in any method fails.
    ''' </summary>
    Protected varSystemDatabaseType As String
    ''' <summary>
    ''' Connection strings for the Compact file and the SQL Server database. Only the one that
    ''' matches varSystemDatabaseType is used.
    ''' </summary>
    Protected sqlceloc, sqlServerloc As String

    ''' <summary>
    ''' Holds one customer as it moves between callers and the database methods. String fields left
    ''' unset are Nothing, and addParam stores them as empty strings.
    ''' </summary>
    Public Structure struct_contact
        Public customeruuid As String
        Public admin_id As Integer
        Public name As String
        Public passport As String
        Public postcode As String
        Public address As String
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
        Public membership_status As String
        Public membership_ref_no As String
        Public memberjoindate As String
        Public jobPosition As String
        Public jobField As String
        Public jobCompany As String
        Public dob As Date
        Public customerbrn As String
        Public contactSource As String
        Public gst_verified_on As Date
        Public gstno As String
        Public sex As String
        Public country As String
        Public add1, add2, add3, add4 As String
        Public contact_person As String
        Public salutation As String
        Public nationality As String
        Public race As String
        Public term As String
        Public status As String
        Public branchuuid As String
        Public glaccuuid As String
        Public ibo As String
        Public bank_name, bank_branch, bank_acc_no, bank_acc_holder_name As String
        Public bank_name2, bank_branch2, bank_acc_no2, bank_acc2_holder_name As String
        Public credit_balance_reset_frequency As String
        Public credit_balance_reset_value As Double
        Public referrer, referreruuid, upline, uplineuuid As String
        Public recommender, recommenderuuid, sponsor, sponsoruuid As String
        Public isMember As Boolean
        Public memberActiveFr As Date
        Public memberActiveTo As Date
        Public memberCreditBalance As Double
        Public memberRedeemBalance As Double
        Public member_limit_prepaid_limit_day As Double
        Public outstanding_amt As Double
        Public next_call_date As Date
        Public promise_pay_date As Date
        Public photo As System.Drawing.Image
        Public photo_bytes As Byte()
        Public picPath As String
    End Structure

    Public Structure struct_membership

        Public membership_category As String
        Public membership_category_uuid As String
        Public membership_expiry_date As String

    End Structure

    ''' <summary>
    ''' sqlcmd is late-bound, so the same helper works for both SqlCeCommand and SqlCommand. Nothing
    ''' becomes "" so that AddWithValue always gets a value with a type it can map.
    ''' </summary>
    Private Sub addParam(sqlcmd As Object, paramName As String, value As Object)
        If value Is Nothing Then
            value = ""
        End If
        sqlcmd.Parameters.AddWithValue(paramName, value)
    End Sub

    ''' <summary>
    ''' Returns office_no for the customer, with NULL turned into "". If no row matches,
    ''' ExecuteScalar returns Nothing, which comes back to the caller.
    ''' </summary>
    Public Function getPhoneNumber(customeruuid As String) As String
        Dim sqlcmd As Object = getCmd()
        Dim reader As Object
        sqlcmd.Connection.open()
        ' companyid is joined into the text with no quotes, so it works only as a numeric literal.
        sqlcmd.CommandText = "Select COALESCE(office_no,'') as phoneno" & _
            " From customer" & _
            " where companyid=" & companyid & _
            " and customeruuid=@customeruuid"
        addParam(sqlcmd, "@customeruuid", customeruuid)
        getPhoneNumber = sqlcmd.ExecuteScalar
        sqlcmd.Connection.Close()
    End Function

    ''' <summary>
    ''' Builds a command with empty text on a new, closed connection for the chosen backend. Each
    ''' call makes a separate connection, so two commands can be open at the same time, as
    ''' selectContactbyname needs.
    ''' </summary>
    Public Function getCmd()

        Dim conn As Object = Nothing
        Dim comm As Object = Nothing

        If varSystemDatabaseType = "standalone" Then
            conn = New SqlCeConnection(sqlceloc)
            comm = New SqlCeCommand("", conn)
        ElseIf varSystemDatabaseType = "clientserver" Then
            ' In clientserver mode this replaces whatever collation text the constructor stored.
            ' loadCustomerFP reads db_collate only after its own getCmd call has run.
            db_collate = "COLLATE DATABASE_DEFAULT"
            conn = New SqlConnection(sqlServerloc)
            comm = New SqlCommand("", conn)
        End If

        getCmd = comm

    End Function

    ''' <summary>
    ''' Builds an adapter from the query and the connection string, not from an open connection, so
    ''' the adapter manages its own connection.
    ''' </summary>
    Public Function getAdp(querystring As String)

        Dim adp As Object = Nothing

        If varSystemDatabaseType = "standalone" Then
            adp = New SqlCeDataAdapter(querystring, sqlceloc)
        ElseIf varSystemDatabaseType = "clientserver" Then
            db_collate = "COLLATE DATABASE_DEFAULT"
            adp = New SqlDataAdapter(querystring, sqlServerloc)
        End If

        getAdp = adp

    End Function

    ''' <summary>
    ''' Only stores settings. No connection is opened until a method calls getCmd.
    ''' </summary>
    Public Sub New(db_collate_str As String, currentAdminID_str As String, companyid_str As String, internet_b As Boolean, varAPIKey As String, branchid As String, varCurrency_str As String, varSystemDatabaseType_str As String, sqlceloc_str As String, sqlServerloc_str As String)
        db_collate = db_collate_str
        companyid = companyid_str
        internet = internet_b
        apikey = varAPIKey
        Me.branchid = branchid
        varCurrency = varCurrency_str
        currentAdminID = currentAdminID_str
        sqlceloc = sqlceloc_str
        sqlServerloc = sqlServerloc_str
        varSystemDatabaseType = varSystemDatabaseType_str
    End Sub

    ''' <summary>
    ''' Returns True only if a row exists whose joined status_name is 'Active' and whose
    ''' membership_category_uuid is not empty. A NULL category becomes '' through COALESCE, so an
    ''' active customer with no category still gives False.
    ''' </summary>
    Public Function isMember(customeruuid As String) As Boolean
        Dim sqlcmd As Object = getCmd()
        Dim reader As Object
        Dim count As String
        sqlcmd.Connection.Open()
        sqlcmd.CommandText = "Select COALESCE(c.membership_category_uuid,'') as membership_category_uuid, " & _
                       "c.member_status, " & _
                       "s.status_name " & _
                       "From customer c " & _
                       "Left Join member_status s " & _
                       "On c.member_status = s.status_id " & _
                       "where c.customeruuid=@customeruuid" & _
                       " and s.status_name='Active'"
        addParam(sqlcmd, "@customeruuid", customeruuid)
        count = ""
        Try
            ' ExecuteScalar returns the first column, the category uuid. With no row it gives
            ' Nothing, which VB compares as equal to "". Errors are swallowed, so count stays ""
            ' and the result is False.
            count = sqlcmd.ExecuteScalar

        Catch ex As Exception

        End Try
        sqlcmd.Connection.Close()
        If count <> "" Then
            Return True
        End If
        Return False
    End Function

    ''' <summary>
    ''' Builds a multi-line postal address. It needs an existing customer, because reading Item
    ''' after a Read that returned False throws.
    ''' </summary>
    Public Function getAddress(customeruuid As String) As String
        If customeruuid = "" Then
            Return ""
        End If
        Dim sqlcmd As Object = getCmd()
        Dim reader As Object
        sqlcmd.Connection.Open()
        sqlcmd.CommandText = "Select c.add1, c.add2, c.add3, c.add4, c.city, c.state, c.country, c.postcode " & _
                        "from customer c " & _
                        "where c.customeruuid=@customeruuid"
        addParam(sqlcmd, "@customeruuid", customeruuid)
        reader = sqlcmd.ExecuteReader(CommandBehavior.SingleRow)
        reader.Read()
        Dim add As String
        ' Each part that is not empty is added after a CrLf if text is already there. For example,
        ' add1 "12 Main St", postcode "50000", city "Town" and country "X" give "12 Main St",
        ' "50000 Town" and "X" on three lines.
        add = ""
        If reader.Item("add1").ToString <> "" Then
            add = add & IIf(add <> "", vbCrLf, "") & reader.Item("add1").ToString
        End If
        If reader.Item("add2").ToString <> "" Then
            add = add & IIf(add <> "", vbCrLf, "") & reader.Item("add2").ToString
        End If
        If reader.Item("add3").ToString <> "" Then
            add = add & IIf(add <> "", vbCrLf, "") & reader.Item("add3").ToString
        End If
        If reader.Item("add4").ToString <> "" Then
            add = add & IIf(add <> "", vbCrLf, "") & reader.Item("add4").ToString
        End If
        ' Postcode and city share one line, with the postcode first and a space between them. If
        ' only the postcode is set, the line is the postcode followed by one space.
        If reader.Item("city").ToString <> "" Or reader.Item("postcode").ToString <> "" Then
            add = add & IIf(add <> "", vbCrLf, "") & IIf(reader.Item("postcode").ToString = "", "", reader.Item("postcode").ToString & " ") & reader.Item("city").ToString
        End If
        If reader.Item("country").ToString <> "" Then
            add = add & IIf(add <> "", vbCrLf, "") & reader.Item("country").ToString
        End If
        reader.Close()
        sqlcmd.Connection.Close()
        Return add
    End Function

    ''' <summary>
    ''' Returns the category description through a left join, so a customer with no matching
    ''' category gives "".
    ''' </summary>
    Public Function getMemberCategory(customeruuid As String) As String
        Dim sqlcmd As Object = getCmd()
        Dim reader As Object
        sqlcmd.Connection.Open()
        Dim member_category As String

        sqlcmd.CommandText = "Select COALESCE(cat.category_desc,'') " & _
                        "From customer c " & _
                        "Left Join membership_category cat " & _
                        "On c.membership_category_uuid = cat.membership_category_uuid " & _
                        "where c.customeruuid=@customeruuid"
        addParam(sqlcmd, "@customeruuid", customeruuid)
        member_category = ""
        Try
            ' With no customer row, ExecuteScalar gives Nothing and ToString throws. The empty
            ' Catch turns that into "".
            member_category = sqlcmd.ExecuteScalar.ToString
        Catch ex As Exception
        End Try
        sqlcmd.Connection.Close()

        If member_category <> "" Then
            Return member_category
        Else
            Return ""
        End If
    End Function

    ''' <summary>
    ''' Returns the joined status_name, or "" when there is no status or an error occurs. With no
    ''' customer row, status_name becomes Nothing, which the &lt;&gt; "" test treats as empty.
    ''' </summary>
    Public Function getMemberStatus(customeruuid As String) As String
        Dim sqlcmd As Object = getCmd()
        Dim reader As Object
        sqlcmd.Connection.Open()
        Dim status_name As String

        sqlcmd.CommandText = "Select COALESCE(s.status_name,'') as status_name" & _
                        " From customer c" & _
                        " Left Join member_status s" & _
                        " On c.member_status = s.status_id" & _
                        " where c.customeruuid=@customeruuid"
        addParam(sqlcmd, "@customeruuid", customeruuid)
        status_name = ""
        Try
            status_name = sqlcmd.ExecuteScalar
        Catch ex As Exception
        End Try
        sqlcmd.Connection.Close()

        If status_name <> "" Then
            Return status_name
        Else
            Return ""
        End If
    End Function

    ''' <summary>
    ''' Returns the earliest recurrence_item startdate as text in CONVERT style 20 (yyyy-mm-dd
    ''' hh:mi:ss). MIN over no rows gives NULL, which COALESCE turns into "".
    ''' </summary>
    Public Function getMemberActivateFrom(customeruuid As String) As String
        Dim sqlcmd As Object = getCmd()
        Dim reader As Object
        sqlcmd.Connection.Open()
        Dim startdate As String
        sqlcmd.CommandText = "Select COALESCE(CONVERT(nvarchar(50), min(r.startdate), 20),'') as startdate" & _
                        " From recurrence_item r" & _
                        " where r.customeruuid=@customeruuid"
        addParam(sqlcmd, "@customeruuid", customeruuid)
        startdate = ""
        Try
            startdate = sqlcmd.ExecuteScalar
        Catch ex As Exception
        End Try
        sqlcmd.Connection.Close()

        If startdate <> "" Then
            Return startdate
        Else
            Return ""
        End If
    End Function

    ''' <summary>
    ''' Same as getMemberActivateFrom but returns the latest enddate, so the two together span every
    ''' recurrence row of the customer.
    ''' </summary>
    Public Function getMemberActivateTo(customeruuid As String) As String
        Dim sqlcmd As Object = getCmd()
        Dim reader As Object
        sqlcmd.Connection.Open()
        Dim enddate As String

        sqlcmd.CommandText = "Select COALESCE(CONVERT(nvarchar(50), max(r.enddate), 20),'') as enddate" & _
                        " From recurrence_item r" & _
                        " where r.customeruuid=@customeruuid"
        addParam(sqlcmd, "@customeruuid", customeruuid)
        enddate = ""
        Try
            enddate = sqlcmd.ExecuteScalar
        Catch ex As Exception
        End Try
        sqlcmd.Connection.Close()

        If enddate <> "" Then
            Return enddate
        Else
            Return ""
        End If
    End Function

    ''' <summary>
    ''' Returns credit_balance_decimal formatted to two decimals, or "" for an empty uuid or a
    ''' missing row.
    ''' </summary>
    Public Function getMemberCreditBalance(customeruuid As String) As String
        If customeruuid <> "" Then
            Dim sqlcmd As Object = getCmd()
            Dim reader As Object
            sqlcmd.Connection.Open()
            Dim bal As String

            sqlcmd.CommandText = "Select COALESCE(credit_balance_decimal,0)" & _
                            " From customer r" & _
                            " where r.customeruuid=@customeruuid"
            addParam(sqlcmd, "@customeruuid", customeruuid)
            bal = ""
            Try
                ' Val parses the text with '.' as the decimal point. For example, 12.5 becomes
                ' "12.5" here and "12.50" on return. A missing row makes ToString on Nothing
                ' throw, the error is caught, and bal stays "".
                bal = Val(sqlcmd.ExecuteScalar.ToString).ToString
            Catch ex As Exception
            End Try
            sqlcmd.Connection.Close()

            If bal <> "" Then
                Return Val(bal).ToString("0.00")
            Else
                Return ""
            End If
        Else
            Return ""
        End If
    End Function

    ''' <summary>
    ''' Adds up amount_given for every commission history row received by this customer. With no
    ''' rows, SUM gives NULL, ToString gives "", Val gives 0, and the result is "0.00".
    ''' </summary>
    Public Function getMemberRedeemBalance(customeruuid As String) As String
        If customeruuid <> "" Then
            Dim sqlcmd As Object = getCmd()
            Dim reader As Object
            sqlcmd.Connection.Open()
            Dim bal As String

            sqlcmd.CommandText = "Select sum(amount_given)" & _
                            " From affiliate_commission_history ach" & _
                            " where ach.receiver_uuid = @customeruuid;"
            addParam(sqlcmd, "@customeruuid", customeruuid)
            bal = ""
            Try
                bal = Val(sqlcmd.ExecuteScalar.ToString).ToString
            Catch ex As Exception
            End Try
            sqlcmd.Connection.Close()

            If bal <> "" Then
                Return Val(bal).ToString("0.00")
            Else
                Return ""
            End If
        Else
            Return ""
        End If
    End Function

    ''' <summary>
    ''' Inserts a customer with a new GUID and returns that GUID as text. On an empty name, or a
    ''' name already taken when duplicates are not allowed, the Boolean False is returned through
    ''' the String type as "False".
    ''' </summary>
    Public Function NewContact(contact As struct_contact, Optional allowDuplicate As Boolean = False) As String
        If contact.name = "" Then
            Return False
        End If
        Dim sqlcmd As Object = getCmd()
        sqlcmd.Connection.Open()
        ' Duplicate test is an exact name match across the whole customer table, with no companyid
        ' filter. It is skipped when the caller allows duplicate names.
        sqlcmd.CommandText = "Select COALESCE(comname,'') from customer where comname= @comname"
        addParam(sqlcmd, "@comname", contact.name)
        ' A missing row gives Nothing, which the <> "" test treats the same as an empty name.
        Dim r As String = sqlcmd.ExecuteScalar
        If r <> "" And Not allowDuplicate Then
            sqlcmd.Connection.Close()
            Return False
        End If
        Dim con_id As New Guid
        con_id = Guid.NewGuid
        Dim newid As String = con_id.ToString
        Dim joindate As String = ""

        ' Only a dob after year 1900 is written as a quoted date. An unset Date (year 1) or any
        ' earlier year stores SQL null.
        If contact.dob.Year > 1900 Then
            joindate = "'" & contact.dob.ToString("yyyy-MM-dd") & "'"

        Else
            joindate = "null"
        End If
        sqlcmd.Parameters.Clear()
        ' gst_verified_on is always written as a date string, even when unset, and offline is set
        ' to 1. The admin id and the new GUID are placed in the text, and the remaining values go
        ' in as parameters.
        sqlcmd.CommandText = "INSERT INTO CUSTOMER (customeruuid,companyid,comname,ic,add1,city,postcode,state,email,office_no,office_no2,office_no3,fax_no,remark,insertby,offline,custom_member_no,job_position,job_company,job_field, dob, customerbrn, sourceuuid, gst_verified_on, gstno, sex, country) values ('" & newid & "', '" & companyid & "',@comname, @ic, @add1, @city,@postcode, @state, @email, @office_no, @office_no2, @office_no3, @fax_no, @remark,'" & currentAdminID & "',1,@custom_member_no,@job_position,@job_company,@job_field," & joindate & ",@customerbrn, @sourceuuid,'" & contact.gst_verified_on.ToString("yyyy-MM-dd") & "',@gstno,@sex, @country)"
        addParam(sqlcmd, "@comname", contact.name)
        addParam(sqlcmd, "@ic", contact.passport)
        addParam(sqlcmd, "@add1", contact.address)
        addParam(sqlcmd, "@city", contact.city)
        addParam(sqlcmd, "@postcode", contact.postcode)
        addParam(sqlcmd, "@state", contact.state)
        addParam(sqlcmd, "@email", contact.email)
        addParam(sqlcmd, "@office_no", contact.phone1)
        addParam(sqlcmd, "@office_no2", contact.phone2)
        addParam(sqlcmd, "@office_no3", contact.phone3)
        addParam(sqlcmd, "@fax_no", contact.fax)
        addParam(sqlcmd, "@remark", contact.remark)
        addParam(sqlcmd, "@custom_member_no", contact.custom_member_no)
        addParam(sqlcmd, "@job_position", contact.jobPosition)
        addParam(sqlcmd, "@job_company", contact.jobCompany)
        addParam(sqlcmd, "@job_field", contact.jobField)
        addParam(sqlcmd, "@customerbrn", contact.customerbrn)
        addParam(sqlcmd, "@sourceuuid", contact.contactSource)
        addParam(sqlcmd, "@gstno", contact.gstno)
        addParam(sqlcmd, "@sex", contact.sex)
        addParam(sqlcmd, "@country", contact.country)
        sqlcmd.ExecuteNonQuery()

        ' Membership is written in a second UPDATE, only when a category uuid is given. Empty,
        ' "Active" and "ACTIVE" map to the status name "Active"; "Inactive" and "INACTIVE" map to
        ' "Non Active". Any other text leaves the name empty for the id lookup.
        If contact.membership_category_uuid <> "" Then
            Dim status_txt As String = ""
            Dim member_status As Integer
            If contact.membership_status = "Active" Or contact.membership_status = "" Or contact.membership_status = "ACTIVE" Then
                status_txt = "Active"
            End If
            If contact.membership_status = "Inactive" Or contact.membership_status = "INACTIVE" Then
                status_txt = "Non Active"
            End If
            ' getMemberStatusID opens its own connection, so it can run while this one is open.
            ' Its text result is turned into an integer with Val.
            member_status = CInt(Val(getMemberStatusID(status_txt)))
            sqlcmd.Parameters.Clear()
            sqlcmd.CommandText = "Update customer set membership_category_uuid=@membership_category_uuid," & _
                     "member_status='" & member_status.ToString & "'," & _
                     "member_date_elected=@member_date_elected" & _
                     " where customeruuid='" & newid & "'" & _
                     " and companyid=" & companyid
            addParam(sqlcmd, "@membership_category_uuid", contact.membership_category_uuid)
            addParam(sqlcmd, "@member_date_elected", contact.memberjoindate)
            sqlcmd.ExecuteNonQuery()
        End If
        sqlcmd.Connection.Close()
        ' The credit limit goes to customer_credit through setCreditLimit on a separate
        ' connection. For example, 1500 is passed as "1500.00".
        setCreditLimit(newid, contact.credit_limit.ToString("0.00"))
        Return newid


    End Function

    ''' <summary>
    ''' Updates an existing customer by uuid and returns True. It returns False for an empty uuid or
    ''' when the lookup finds no row or an empty comname.
    ''' </summary>
    Public Function updateContact(contact As struct_contact) As Boolean
        If contact.customeruuid = "" Then
            Return False
        End If
        Dim sqlcmd As Object = getCmd()
        sqlcmd.Connection.Open()
        sqlcmd.CommandText = "Select COALESCE(comname,'') from customer where customeruuid= @customeruuid"
        addParam(sqlcmd, "@customeruuid", contact.customeruuid)
        Dim r As String = sqlcmd.ExecuteScalar
        ' The connection is closed after the check and reopened for the update. Parameters are
        ' cleared first, because @customeruuid from the check would otherwise be added twice.
        sqlcmd.Connection.Close()
        If r <> "" Then
            sqlcmd.Connection.Open()
            sqlcmd.Parameters.Clear()
            ' dob and gst_verified_on are always written from the struct, so unset dates store the
            ' formatted minimum date. dateupdate is set from the local clock, and offline is set
            ' to 1.
            sqlcmd.CommandText = "UPDATE customer set comname=@comname, ic=@ic, add1=@add1,postcode=@postcode,city=@city, state=@state,email=@email,office_no=@office_no,office_no2=@office_no2,office_no3=@office_no3,fax_no=@fax_no,remark=@remark,offline=1 ,custom_member_no=@custom_member_no, dateupdate = '" & Date.Now.ToString("yyyy-MM-dd HH:mm:ss") & "', updateby = '" & currentAdminID & "', job_position = @job_position, job_company = @job_company, job_field = @job_field, dob = '" & contact.dob.ToString("yyyy-MM-dd") & "', customerbrn = @customerbrn , gst_verified_on = '" & contact.gst_verified_on.ToString("yyyy-MM-dd") & "' , gstno = @gstno, sourceuuid = @sourceuuid, sex = @sex, country = @country where customeruuid= @customeruuid"
            addParam(sqlcmd, "@comname", contact.name)
            addParam(sqlcmd, "@ic", contact.passport)
            addParam(sqlcmd, "@add1", contact.address)
            addParam(sqlcmd, "@postcode", contact.postcode)
            addParam(sqlcmd, "@city", contact.city)
            addParam(sqlcmd, "@state", contact.state)
            addParam(sqlcmd, "@email", contact.email)
            addParam(sqlcmd, "@office_no", contact.phone1)
            addParam(sqlcmd, "@office_no2", contact.phone2)
            addParam(sqlcmd, "@office_no3", contact.phone3)
            addParam(sqlcmd, "@fax_no", contact.fax)
            addParam(sqlcmd, "@remark", contact.remark)
            addParam(sqlcmd, "@custom_member_no", contact.custom_member_no)
            addParam(sqlcmd, "@job_position", contact.jobPosition)
            addParam(sqlcmd, "@job_company", contact.jobCompany)
            addParam(sqlcmd, "@job_field", contact.jobField)
            addParam(sqlcmd, "@customerbrn", contact.customerbrn)
            addParam(sqlcmd, "@gstno", contact.gstno)
            addParam(sqlcmd, "@sourceuuid", contact.contactSource)
            addParam(sqlcmd, "@sex", contact.sex)
            addParam(sqlcmd, "@country", contact.country)
            addParam(sqlcmd, "@customeruuid", contact.customeruuid)
            Dim x = sqlcmd.ExecuteNonQuery()

            ' Uses the same status mapping as NewContact. This UPDATE also refreshes offline,
            ' dateupdate and updateby, and it is limited to the current companyid.
            If contact.membership_category_uuid <> "" Then
                Dim status_txt As String = ""
                Dim member_status As Integer
                If contact.membership_status = "Active" Or contact.membership_status = "" Or contact.membership_status = "ACTIVE" Then
                    status_txt = "Active"
                End If
                If contact.membership_status = "Inactive" Or contact.membership_status = "INACTIVE" Then
                    status_txt = "Non Active"
                End If
                member_status = CInt(Val(getMemberStatusID(status_txt)))
                sqlcmd.Parameters.Clear()
                sqlcmd.CommandText = "Update customer set membership_category_uuid=@membership_category_uuid," & _
                         "member_status='" & member_status.ToString & "'," & _
                         "member_date_elected=@member_date_elected," & _
                         "offline=1, dateupdate = '" & Date.Now.ToString("yyyy-MM-dd HH:mm:ss") & "', updateby = '" & currentAdminID & "'" & _
                         " where customeruuid=@customeruuid" & _
                         " and companyid=" & companyid
                addParam(sqlcmd, "@membership_category_uuid", contact.membership_category_uuid)
                addParam(sqlcmd, "@member_date_elected", contact.memberjoindate)
                addParam(sqlcmd, "@customeruuid", contact.customeruuid)
                x = sqlcmd.ExecuteNonQuery()

            End If
            sqlcmd.Connection.Close()
            setCreditLimit(contact.customeruuid, contact.credit_limit.ToString("0.00"))
            Return True
        End If
        Return False
    End Function

    ''' <summary>
    ''' Updates customer_credit if a row for the customer exists, otherwise inserts one. The update
    ''' sets offline to 2 and the insert sets it to 1.
    ''' </summary>
    Public Sub setCreditLimit(customeruuid As String, credit_limit As String)
        If customeruuid = "" Then
            Return
        End If
        Dim sqlcmd As Object = getCmd()
        sqlcmd.Connection.open()
        sqlcmd.CommandText = "Select COALESCE(customeruuid,'') from customer_credit where customeruuid= @customeruuid"
        ' Parameters are not cleared after this lookup, so @customeruuid is reused by the UPDATE
        ' or INSERT that follows. Only @credit_limit is added after it.
        addParam(sqlcmd, "@customeruuid", customeruuid)
        Dim r As String = sqlcmd.ExecuteScalar
        If r <> "" Then
            sqlcmd.CommandText = "UPDATE customer_credit set credit_limit=@credit_limit, offline=2 where customeruuid=@customeruuid"
        Else
            sqlcmd.CommandText = "INSERT INTO customer_credit (credit_limit, offline,customeruuid,companyid ) values (@credit_limit,1,@customeruuid," & companyid & ")"
        End If
        ' Val turns the text into a number with '.' as the decimal point. For example, "1500.00"
        ' becomes 1500.
        addParam(sqlcmd, "@credit_limit", Val(credit_limit))
        sqlcmd.ExecuteNonQuery()
        sqlcmd.Connection.close()
    End Sub

    ''' <summary>
    ''' Loads one customer by uuid into a new struct and also stores it in current_contact. An empty
    ''' uuid returns the default struct. A uuid with no row throws when the reader is read.
    ''' </summary>
    Public Function selectContact(customeruuid As String) As struct_contact
        If customeruuid = "" Then
            Return Nothing
        End If

        Dim sqlcmd As Object = getCmd()
        Dim tempSO As New struct_contact
        sqlcmd.Connection.Open()

        ' Adds formatted columns for the join date, date of birth and GST date beside customer.*.
        ' gst_verified_on is replaced with 1900-01-01 when NULL, so the CDate on it never sees an
        ' empty value.
        sqlcmd.CommandText = "Select CONVERT(nvarchar(50), member_date_elected, 20) As joindate , m.status_desc, convert(nvarchar(50), dob, 20) as dateofbirth, " & _
            " convert(nvarchar(50), coalesce(gst_verified_on, '1900-01-01 00:00:00'), 20) as gst_verified_on2, *" & _
                            " From customer Left Join member_status m" & _
                            " On customer.member_status = m.status_id" & _
                            " where customeruuid= @customeruuid"
        addParam(sqlcmd, "@customeruuid", customeruuid)
        Dim reader As Object = sqlcmd.ExecuteReader
        reader.Read()
        tempSO.customeruuid = reader.Item("customeruuid").ToString
        tempSO.admin_id = CInt(Val(reader.Item("admin_id").ToString))
        tempSO.name = reader.Item("comname").ToString
        tempSO.postcode = reader.Item("postcode").ToString
        tempSO.passport = reader.Item("ic").ToString
        tempSO.address = reader.Item("add1").ToString
        tempSO.city = reader.Item("city").ToString
        tempSO.state = reader.Item("state").ToString
        tempSO.email = reader.Item("email").ToString
        tempSO.phone1 = reader.Item("office_no").ToString
        tempSO.phone2 = reader.Item("office_no2").ToString
        tempSO.phone3 = reader.Item("office_no3").ToString
        tempSO.fax = reader.Item("fax_no").ToString
        tempSO.remark = reader.Item("remark").ToString
        tempSO.custom_member_no = reader.Item("custom_member_no").ToString
        ' This method takes membership_status from status_desc, while selectContactbyname takes it
        ' from status_name.
        tempSO.membership_status = reader.Item("status_desc").ToString
        tempSO.membership_ref_no = reader.Item("member_refno").ToString
        tempSO.membership_category_uuid = reader.Item("membership_category_uuid").ToString
        tempSO.jobPosition = reader.Item("job_position").ToString
        tempSO.jobField = reader.Item("job_field").ToString
        tempSO.jobCompany = reader.Item("job_company").ToString
        tempSO.customerbrn = reader.Item("customerbrn").ToString
        tempSO.contactSource = reader.Item("sourceuuid").ToString
        tempSO.gst_verified_on = CDate(reader.Item("gst_verified_on2"))
        tempSO.gstno = reader.Item("gstno").ToString
        tempSO.sex = reader.Item("sex").ToString
        ' A NULL dob gives "", CDate throws, and the catch leaves dob at the default Date.
        Try
            tempSO.dob = CDate(reader.Item("dateofbirth").ToString)
        Catch ex As Exception

        End Try
        Try
            tempSO.memberjoindate = reader.Item("joindate").ToString

        Catch ex As Exception

        End Try
        Dim memcatuuid As String = reader.Item("membership_category_uuid").ToString
        tempSO.country = reader.Item("country").ToString

        ' The reader is closed before the category lookup, because that lookup reuses the same
        ' command and connection.
        reader.Close()
        If memcatuuid <> "" Then
            sqlcmd.Parameters.Clear()
            sqlcmd.CommandText = "Select COALESCE(m.category_desc,'') From membership_category m where m.membership_category_uuid = @membership_category_uuid"
            addParam(sqlcmd, "@membership_category_uuid", memcatuuid)
            tempSO.membership_category = sqlcmd.ExecuteScalar()
        End If
        current_contact = tempSO
        sqlcmd.Connection.Close()
        Return tempSO

    End Function

    ''' <summary>
    ''' Loads the first customer whose comname matches exactly. It returns the default struct when
    ''' the name is empty or nothing matches. On success it also sets current_contact.
    ''' </summary>
    Public Function selectContactbyname(customername As String) As struct_contact

        If customername = "" Then
            Return Nothing
        End If

        Dim adp As Object
        Dim tempSO As New struct_contact
        Dim reader As Object
        Dim sqlcmd As Object = getCmd()
        sqlcmd.Connection.Open()

        sqlcmd.CommandText = "Select CONVERT(nvarchar(50),member_date_elected,20) As joindate , m.status_name,*" & _
                            " From customer Left Join member_status m" & _
                            " On customer.member_status = m.status_id" & _
                            " where comname= @comname"
        addParam(sqlcmd, "@comname", customername)
        reader = sqlcmd.ExecuteReader

        If reader.Read = True Then



            tempSO.customeruuid = reader.Item("customeruuid").ToString
            tempSO.admin_id = CInt(Val(reader.Item("admin_id").ToString))
            tempSO.name = reader.Item("comname").ToString
            tempSO.postcode = reader.Item("postcode").ToString
            tempSO.passport = reader.Item("ic").ToString
            tempSO.address = reader.Item("add1").ToString
            tempSO.city = reader.Item("city").ToString
            tempSO.state = reader.Item("state").ToString
            tempSO.email = reader.Item("email").ToString
            tempSO.phone1 = reader.Item("office_no").ToString
            tempSO.phone2 = reader.Item("office_no2").ToString
            tempSO.phone3 = reader.Item("office_no3").ToString
            tempSO.fax = reader.Item("fax_no").ToString
            tempSO.remark = reader.Item("remark").ToString
            tempSO.custom_member_no = reader.Item("custom_member_no").ToString
            tempSO.membership_status = reader.Item("status_name").ToString
            tempSO.membership_ref_no = reader.Item("member_refno").ToString
            tempSO.membership_category_uuid = reader.Item("membership_category_uuid").ToString
            tempSO.memberjoindate = reader.Item("joindate").ToString
            ' A NULL dob is replaced with today's date at midnight here, unlike selectContact,
            ' which leaves it at the default Date.
            If reader.Item("dob").ToString <> "" Then
                tempSO.dob = CDate(reader.Item("dob").ToString)
            Else
                tempSO.dob = CDate(Date.Today.ToString("yyyy-MM-dd 00:00:00"))
            End If
            Dim memcatuuid As String = reader.Item("membership_category_uuid").ToString
            If memcatuuid <> "" Then
                ' The category lookup runs on a second command and connection, because the first
                ' reader is still open.
                Dim sqlcmd2 As Object = getCmd()
                Dim reader2 As Object
                sqlcmd2.Connection.Open()
                sqlcmd2.CommandText = "Select COALESCE(m.category_desc,'') From membership_category m where m.membership_category_uuid = @membership_category_uuid"
                addParam(sqlcmd2, "@membership_category_uuid", memcatuuid)
                tempSO.membership_category = sqlcmd2.ExecuteScalar()
                sqlcmd2.Connection.Close()
            End If
            current_contact = tempSO
        Else
            reader.Close()
            sqlcmd.Connection.Close()
            Return Nothing
        End If
        reader.Close()
        sqlcmd.Connection.Close()
        Return tempSO

    End Function

    ''' <summary>
    ''' Returns the uuid of the first exact name match, or "". Both Nothing (no row) and "" fall
    ''' through to "", and any error is swallowed.
    ''' </summary>
    Public Function selectContactbyname_returnuuid(customername As String) As String

        If customername = "" Then
            Return ""
        End If

        Dim sqlcmd As Object = getCmd()
        sqlcmd.Connection.Open()
        sqlcmd.CommandText = "Select customeruuid from customer where comname= @comname"
        addParam(sqlcmd, "@comname", customername)
        selectContactbyname_returnuuid = ""
        Try
            selectContactbyname_returnuuid = sqlcmd.ExecuteScalar
            If selectContactbyname_returnuuid <> "" Then
                Exit Try
            End If
            selectContactbyname_returnuuid = ""
        Catch ex As Exception
        End Try
        sqlcmd.Connection.Close()
    End Function

    ''' <summary>
    ''' Returns the uuid of the first customer with this ic. With no match, ExecuteScalar's Nothing
    ''' is returned as it is, not turned into "".
    ''' </summary>
    Public Function selectContactbyIC_returnuuid(ic As String) As String

        If ic = "" Then
            Return ""
        End If

        Dim sqlcmd As Object = getCmd()
        sqlcmd.Connection.Open()
        sqlcmd.CommandText = "Select customeruuid from customer where ic= @ic"
        addParam(sqlcmd, "@ic", ic)
        selectContactbyIC_returnuuid = ""
        Try
            selectContactbyIC_returnuuid = sqlcmd.ExecuteScalar
        Catch ex As Exception
        End Try
        sqlcmd.Connection.Close()
    End Function

    ''' <summary>
    ''' Posts the API key and branch id as a form body to the membership web service. It returns the
    ''' response body with markup and line breaks removed by Strip and the text trimmed. Errors from
    ''' the request and the response are not caught here.
    ''' </summary>
    Public Function getMemRefNo_online() As String

        Dim myUri As New Uri("https://api.membership.example/API/get_mem_ref_no.php")
        Dim myWebRequest As WebRequest = WebRequest.Create(myUri)
        Dim myHttpWebRequest As HttpWebRequest = CType(myWebRequest, HttpWebRequest)

        myHttpWebRequest.ContentType = "application/x-www-form-urlencoded"

        myHttpWebRequest.Method = "POST"
        Dim byteArray() As Byte = Nothing
        Dim postData As String
        postData = "key=" & apikey & "&branchid=" & branchid

        ' The body is ASCII-encoded, and ContentLength must equal the byte count written to the
        ' stream.
        byteArray = System.Text.Encoding.ASCII.GetBytes(postData)

        myHttpWebRequest.ContentLength = byteArray.Length

        Dim dataStream As Stream = myHttpWebRequest.GetRequestStream()

        dataStream.Write(byteArray, 0, byteArray.Length)

        ' A failure while closing the request stream is shown to the user, and the method still
        ' goes on to read the response.
        Try
            dataStream.Close()
        Catch ex As Exception

            MsgBox(ex.Message)

        End Try
        Dim myWebResponse As WebResponse = myHttpWebRequest.GetResponse()

        Dim streamReader As New StreamReader(myWebResponse.GetResponseStream())

        Dim text As String = Strip(streamReader.ReadToEnd.Trim).Trim

        streamReader.Close()

        Return Trim(text)

    End Function

    ''' <summary>
    ''' Flattens an HTML or text response into a single line so that a plain value can be picked out
    ''' of it.
    ''' </summary>
    Private Function Strip(ByVal text As String) As String

        text = Regex.Replace(text, "", "",
                             RegexOptions.IgnoreCase Or RegexOptions.Singleline)

        text = Regex.Replace(text, "", "",
                             RegexOptions.IgnoreCase Or RegexOptions.Singleline)

        ' Removes every tag from '<' to the nearest '>'. For example, "<b>M0012</b>" becomes
        ' "M0012".
        text = Regex.Replace(text, "<(.|\n)*?>", String.Empty)

        ' VB strings have no escape sequences, so these match literal backslash pairs such as
        ' "\n", not line breaks. Real CR and LF characters are handled on the next line.
        text = text.Replace("\r\n\t", " ").Replace("\n", " ").Replace("\r", " ").Replace("\t", " ")

        ' Real line breaks become spaces, and every '&' becomes a space as well.
        text = text.Replace(vbCrLf, " ").Replace(vbCr, " ").Replace(vbLf, " ").Replace("&", " ")

        Return text

    End Function

    ''' <summary>
    ''' Maps a category uuid to its description. A uuid with no row makes ToString on Nothing throw,
    ''' and that error is not caught here.
    ''' </summary>
    Public Function getMemcatViaMemCatuuid(memcatuuid As String) As String

        If memcatuuid = "" Then
            Return ""
        End If

        Dim sqlcmd As Object = getCmd()
        sqlcmd.Connection.Open()
        sqlcmd.CommandText = "Select COALESCE(category_desc,'') From membership_category where membership_category_uuid= @membership_category_uuid"
        addParam(sqlcmd, "@membership_category_uuid", memcatuuid)
        getMemcatViaMemCatuuid = sqlcmd.ExecuteScalar.ToString
        sqlcmd.Connection.Close()

    End Function

    ''' <summary>
    ''' Returns the customer's category uuid, with NULL turned into "". A missing customer gives
    ''' Nothing.
    ''' </summary>
    Public Function getMemCatuuidViaCustomeruuid(customeruuid As String) As String
        If customeruuid = "" Then
            Return ""
        End If
        Dim sqlcmd As Object = getCmd()
        sqlcmd.Connection.Open()
        sqlcmd.CommandText = "Select COALESCE(membership_category_uuid,'') From customer where customeruuid= @customeruuid"
        addParam(sqlcmd, "@customeruuid", customeruuid)
        getMemCatuuidViaCustomeruuid = sqlcmd.ExecuteScalar
        sqlcmd.Connection.Close()
    End Function

    ''' <summary>
    ''' Reverse lookup: returns the uuid of the first category whose description matches exactly, or
    ''' Nothing if none matches.
    ''' </summary>
    Public Function getMemCatuuidViaMemcat(memcat As String) As String
        If memcat = "" Then
            Return ""
        End If
        Dim sqlcmd As Object = getCmd()
        sqlcmd.Connection.Open()
        sqlcmd.CommandText = "Select COALESCE(membership_category_uuid,'') From membership_category where category_desc= @category_desc"
        addParam(sqlcmd, "@category_desc", memcat)
        getMemCatuuidViaMemcat = sqlcmd.ExecuteScalar
        sqlcmd.Connection.Close()
    End Function

    ''' <summary>
    ''' Joins the MEMCODE_PRE and MEMCODE_SUF configuration values into the current reference
    ''' number. For example, "M" and "0007" give "M0007". It does not advance the counter;
    ''' setMemRefNo_offline does that. A missing key makes ToString on Nothing throw.
    ''' </summary>
    Public Function getMemRefNo_offline() As String
        Dim sqlcmd As Object = getCmd()
        sqlcmd.Connection.Open()
        Dim pre As String
        Dim suf As String
        sqlcmd.CommandText = "Select COALESCE(configuration_value,'')" & _
                        " from configuration where configuration_key= 'MEMCODE_PRE'"
        pre = sqlcmd.ExecuteScalar.ToString
        sqlcmd.CommandText = "Select COALESCE(configuration_value,'')" & _
                           " from configuration where configuration_key= 'MEMCODE_SUF'"
        suf = sqlcmd.ExecuteScalar.ToString
        sqlcmd.Connection.Close()
        Return pre & suf
    End Function

    ''' <summary>
    ''' Increases MEMCODE_SUF by one and keeps its width by adding leading zeros.
    ''' </summary>
    Public Sub setMemRefNo_offline()

        Dim sqlcmd As Object = getCmd()
        sqlcmd.Connection.Open()
        Dim pre As String
        Dim suf As String
        Dim suf_int As Double
        Dim suf_count As Integer

        sqlcmd.CommandText = "Select COALESCE(configuration_value,'')" & _
                        " from configuration where configuration_key= 'MEMCODE_PRE'"
        pre = sqlcmd.ExecuteScalar.ToString
        sqlcmd.CommandText = "Select COALESCE(configuration_value,'')" & _
                        " from configuration where configuration_key= 'MEMCODE_SUF'"
        suf = sqlcmd.ExecuteScalar.ToString

        ' Worked example: "0007" becomes 8. The width is 4 and the digit count is 1, so the loop
        ' runs for i = 1 to 3 and adds three zeros, giving "0008".
        suf_int = Val(suf)
        suf_int = suf_int + 1
        suf_count = suf.Length
        Dim temp_count As Integer
        temp_count = suf_int.ToString.Length
        Dim zeros As String
        zeros = suf_int.ToString
        ' When the new number has more digits than the old suffix, the loop does not run and the
        ' width grows. For example, "9999" becomes "10000".
        For i = temp_count To suf_count - 1
            zeros = "0" & zeros
        Next

        ' The new suffix is written into the text as a quoted literal. Two callers that read the
        ' same suffix before either writes will both produce the same next value.
        sqlcmd.CommandText = "UPDATE configuration set configuration_value = '" & zeros & "' where configuration_key= 'MEMCODE_SUF'"
        sqlcmd.ExecuteNonQuery()

        sqlcmd.Connection.Close()
    End Sub

    ''' <summary>
    ''' Returns the member_status id for a status name as text. A name that is not found returns
    ''' Nothing. NewContact and updateContact turn that text into an integer with Val.
    ''' </summary>
    Protected Function getMemberStatusID(status As String) As String
        Dim sqlcmd As Object = getCmd()
        sqlcmd.Connection.Open()
        getMemberStatusID = ""
        sqlcmd.CommandText = "Select COALESCE(status_id,'') From member_status where status_name =@status_name;"
        addParam(sqlcmd, "@status_name", status)
        Dim id As String = ""
        id = sqlcmd.ExecuteScalar
        sqlcmd.Connection.Close()

        Return id
    End Function

    ''' <summary>
    ''' Returns comname, with NULL turned into "". A customer with no row gives Nothing.
    ''' </summary>
    Public Function getComName(customeruuid As String) As String
        Dim sqlcmd As Object = getCmd()
        Dim reader As Object
        sqlcmd.Connection.Open()

        sqlcmd.CommandText = "select COALESCE(comname, '') from customer where customeruuid = @customeruuid;"
        addParam(sqlcmd, "@customeruuid", customeruuid)

        getComName = ""
        getComName = sqlcmd.ExecuteScalar
        sqlcmd.Connection.Close()
    End Function

    ''' <summary>
    ''' Adds the amount to the customer's stored credit balance and records a matching
    ''' cust_credit_trans row, then returns True.
    ''' </summary>
    Public Function updateCreditBalance(amount As Decimal, customeruuid As String) As Boolean
        Dim sqlcmd As Object = getCmd()
        sqlcmd.Connection.Open()

        Dim bal As Double
        Dim sqlString As String
        Dim con_id As New Guid
        con_id = Guid.NewGuid
        Dim newid As String = con_id.ToString
        sqlString = ""


        sqlcmd.CommandText = "Select credit_balance_decimal from customer where customeruuid=@customeruuid"
        addParam(sqlcmd, "@customeruuid", customeruuid)
        ' A missing customer makes ToString on Nothing throw, and that error is not caught here. A
        ' NULL balance gives "", and Val turns it into 0.
        bal = Val(sqlcmd.ExecuteScalar.ToString)

        ' A zero or NULL balance is overwritten instead of added to, because adding to a NULL
        ' column gives NULL. For example, a balance of 50 with an amount of -20 becomes 30, and a
        ' NULL balance with an amount of 20 becomes 20.
        If bal = 0 Then
            sqlString = "update customer set credit_balance_decimal = " & amount & " where customeruuid = @customeruuid;"
        Else
            sqlString = "update customer set credit_balance_decimal = credit_balance_decimal + (" & amount & ") where customeruuid = @customeruuid;"
        End If

        sqlcmd.CommandText = sqlString
        sqlcmd.ExecuteNonQuery()

        ' @customeruuid is still bound from the balance query. The transaction row records the
        ' amount as both price and credit, at rate 1 in the current currency, with offline 1.
        sqlString = "insert into cust_credit_trans(transactionuuid, companyid, customeruuid, itemuuid, priceuuid, currency_code, currency_rate, price, credit, insertdate, offline) values('" & newid & "', '" & companyid & "', @customeruuid, '', '', '" & varCurrency & "', '1', '" & amount & "', '" & amount & "', '" & Date.Now.ToString("yyyy-MM-dd HH:mm:ss") & "', '1');"
        sqlcmd.CommandText = sqlString
        sqlcmd.ExecuteNonQuery()

        sqlcmd.Connection.Close()

        Return True
    End Function

    ''' <summary>
    ''' Inserts a customer term with termid '0' and zero discount fields, and returns its new
    ''' custtermuuid. It returns "" if the insert throws.
    ''' </summary>
    Public Function saveDebtorTerm(verbal As String, netdueday As String) As String
        Dim sqlcmd As Object = getCmd()
        sqlcmd.Connection.Open()

        Dim sqlString As String
        Dim con_id As New Guid
        con_id = Guid.NewGuid
        Dim newid As String = con_id.ToString
        sqlString = ""



        sqlString = "insert into customerterms(termid, custtermuuid, companyid, verbal, dispercent, disday, disdaymonth, netdueday, datecreation, insertby, offline) values('0', '" & newid & "', '" & companyid & "', @verbal, '0', '0', '0', @netdueday, '" & Date.Now.ToString("yyyy-MM-dd HH:mm:ss") & "', '" & currentAdminID & "', '1');"
        sqlcmd.CommandText = sqlString
        addParam(sqlcmd, "@verbal", verbal)
        addParam(sqlcmd, "@netdueday", netdueday)
        Try
            sqlcmd.ExecuteNonQuery()
        Catch ex As Exception
            newid = ""
        End Try
        Return newid
    End Function

    ''' <summary>
    ''' Updates the verbal text and net due days and sets offline to '2'. It returns the uuid, or ""
    ''' only when the update throws, so a uuid that matches no row still comes back as it was
    ''' passed.
    ''' </summary>
    Public Function updateDebtorTerm(custtermuuid As String, verbal As String, netdueday As String) As String
        Dim sqlcmd As Object = getCmd()
        sqlcmd.Connection.Open()

        Dim sqlString As String
        sqlString = ""

        sqlString = "update customerterms set verbal = @verbal, netdueday = @netdueday, dateupdate = '" & Date.Now.ToString("yyyy-MM-dd HH:mm:ss") & "', updateby = '" & currentAdminID & "', offline = '2' where custtermuuid = @custtermuuid;"
        sqlcmd.CommandText = sqlString
        addParam(sqlcmd, "@verbal", verbal)
        addParam(sqlcmd, "@netdueday", netdueday)
        addParam(sqlcmd, "@custtermuuid", custtermuuid)
        Try
            sqlcmd.ExecuteNonQuery()
        Catch ex As Exception
            custtermuuid = ""
        End Try

        Return custtermuuid
    End Function

    ''' <summary>
    ''' Marks a term with offline '3' and returns its uuid. It returns "" when no row with that uuid
    ''' exists or the row already has offline '3'.
    ''' </summary>
    Public Function deleteDebtorTerm(custtermuuid As String) As String
        Dim sqlcmd As Object = getCmd()
        sqlcmd.Connection.Open()

        Dim sqlString As String
        sqlString = ""

        sqlString = "select count(*) from customerterms where custtermuuid = @custtermuuid and (offline != '3' or offline is null);"
        sqlcmd.CommandText = sqlString
        addParam(sqlcmd, "@custtermuuid", custtermuuid)
        ' NULL offline counts as still present, which is why the test includes "offline is null".
        Dim count As Integer = sqlcmd.ExecuteScalar()

        If count = 0 Then
            custtermuuid = ""
        Else
            sqlString = "update customerterms set offline = '3' where custtermuuid = @custtermuuid;"
            sqlcmd.CommandText = sqlString
            ' @custtermuuid from the count is reused, because the parameters were not cleared.
            sqlcmd.ExecuteNonQuery()
        End If

        Return custtermuuid
    End Function

    ''' <summary>
    ''' Stores a customer's fingerprint bytes. It inserts a row with offline '1' when none is
    ''' present and not marked '3'; otherwise it updates that row and sets offline to '2'.
    ''' </summary>
    Public Sub saveFingerPrint(customeruuid As String, b_array As Byte())
        Dim sqlcmd As Object = getCmd()
        sqlcmd.Connection.Open()

        Dim result As String
        Dim param As SqlCeParameter


        sqlcmd.CommandText = "Select f.customeruuid From  customer_fp f where f.customeruuid = @customeruuid and (f.offline is null or f.offline != '3');"
        addParam(sqlcmd, "@customeruuid", customeruuid)
        ' With no matching row, result is Nothing, which the = "" test treats as empty, so the
        ' insert branch runs.
        result = sqlcmd.ExecuteScalar
        sqlcmd.Parameters.Clear()

        If result = "" Then
            sqlcmd.CommandText = "insert into customer_fp(customeruuid,companyid,cust_fp,create_date,offline) values (@customeruuid,@companyid,@cust_fp,'" & Date.Now.ToString("yyyy-MM-dd HH:mm:ss") & "','1') "
        Else
            sqlcmd.CommandText = "UPDATE customer_fp SET customeruuid=@customeruuid,companyid=@companyid,cust_fp=@cust_fp,offline='2' where customeruuid = @customeruuid and offline != '3';"
        End If

        ' The fingerprint is bound as a typed binary parameter, so the byte array is stored as
        ' binary data instead of being inferred by AddWithValue.
        param = New SqlCeParameter("@cust_fp", DbType.Binary)
        param.Value = b_array

        sqlcmd.Parameters.AddWithValue("@customeruuid", customeruuid)
        sqlcmd.Parameters.AddWithValue("@companyid", companyid)
        sqlcmd.Parameters.Add(param)

        sqlcmd.ExecuteNonQuery()
        sqlcmd.Connection.Close()
    End Sub

    ''' <summary>
    ''' Builds a map from customer uuid to deserialized DPFP.Template for every stored fingerprint
    ''' that is not marked offline '3'. It returns an empty map when there are none.
    ''' </summary>
    Public Function loadCustomerFP() As Dictionary(Of String, DPFP.Template)
        Dim sqlcmd As Object = getCmd()
        sqlcmd.Connection.Open()

        Dim result As New Dictionary(Of String, DPFP.Template)
        Dim reader As Object
        Dim customeruuid As String
        Dim b_array() As Byte
        Dim template As DPFP.Template
        Dim ex As Exception

        ' The "cust_fp is not null" filter makes the left join behave as an inner join. db_collate
        ' is placed on both join columns so they compare under one collation. getCmd above has
        ' just set it to COLLATE DATABASE_DEFAULT in clientserver mode.
        sqlcmd.CommandText = "Select a.customeruuid, a.companyid, f.cust_fp From customer a Left Join customer_fp f On a.customeruuid " & db_collate & " = f.customeruuid " & db_collate & " where cust_fp is not null and (f.offline is null or f.offline != '3');"
        reader = sqlcmd.ExecuteReader

        Do While reader.Read = True
            customeruuid = reader.Item("customeruuid").ToString
            b_array = reader.Item("cust_fp")

            ' Bytes that fail to deserialize are skipped. Add throws on a duplicate key, so a
            ' customer with two rows keeps only the first template read.
            Try
                template = New DPFP.Template
                template.DeSerialize(b_array)
                result.Add(customeruuid, template)
            Catch ex
            End Try
        Loop
        reader.Close()
        sqlcmd.Connection.Close()
        Return result
    End Function

    ''' <summary>
    ''' True when a customer has exactly this comname and that comname is not empty. A missing row
    ''' gives Nothing, which the test treats as "".
    ''' </summary>
    Public Function getContactExist(name As String) As Boolean
        Dim sqlcmd As Object = getCmd()
        Dim count As String
        sqlcmd.Connection.open()
        sqlcmd.CommandText = "Select COALESCE(comname,'') from customer where comname= @comname"
        addParam(sqlcmd, "@comname", name)
        count = sqlcmd.ExecuteScalar
        If count <> "" Then
            sqlcmd.Connection.close()
            Return True
        End If
        sqlcmd.Connection.close()
        Return False
    End Function

    ''' <summary>
    ''' Returns the uuid of the first customer with this custom_member_no. Nothing from a missing
    ''' row, or from a swallowed error, becomes "".
    ''' </summary>
    Public Function selectContactbyMemNo_returnuuid(memNo As String) As String

        If memNo = "" Then
            Return ""
        End If

        Dim sqlcmd As Object = getCmd()
        sqlcmd.Connection.Open()
        sqlcmd.CommandText = "Select customeruuid from customer where custom_member_no = @custom_member_no"
        addParam(sqlcmd, "@custom_member_no", memNo)
        selectContactbyMemNo_returnuuid = ""
        Try
            selectContactbyMemNo_returnuuid = sqlcmd.ExecuteScalar
        Catch ex As Exception
        End Try
        If selectContactbyMemNo_returnuuid Is Nothing Then
            selectContactbyMemNo_returnuuid = ""
        End If
        sqlcmd.Connection.Close()

    End Function

    ''' <summary>
    ''' Doubles each single quote so the text can be placed inside a quoted SQL literal. For
    ''' example, it's becomes it''s. Nothing is returned as it is.
    ''' </summary>
    Public Function qualifySQL(data As String) As String
        If Not IsNothing(data) AndAlso data.Contains("'") Then
            data = data.Replace("'", "''")
        End If
        Return data
    End Function
End Class
