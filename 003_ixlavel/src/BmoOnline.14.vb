' Pulls the contact records for one customer uuid from a remote HTTP API into the local customer
' table, then pushes local rows for that uuid back when the server reports them missing. The
' single method posts an ASCII form body with the API key, admin id and uuid, runs the reply
' through string_func_cls.Strip and gUnZip_php, and splits it into records and then into
' positional fields. Two commands share the work: cmd runs the lookups and credit balance updates,
' with parameters added once and reassigned for each record, while insertcmd holds a prepared,
' typed parameter set that each new or newer record fills. A final pass reads the local rows for
' the uuid, asks isContactExists.php about each one, posts absent rows to set_contact_unicode.php
' and sets offline to 0 once a second check confirms them.
Imports System.IO
Imports System.Net
Imports System.Text
Imports System.Web
Imports DPFP
Imports DPFP.Verification
Imports System.Data
Imports System.Data.SqlClient
Imports System.IO.Compression
Imports System.Security.Cryptography
Partial Public Class WelsalixOnline

    ''' <summary>
    ''' Syncs one customer uuid in both directions. An empty uuid returns before any connection or
    ''' request is made. Database and network errors raised before the final Try block are not
    ''' handled here and reach the caller. Errors inside that block are traced, both connections are
    ''' closed, the message is shown in a message box, and the method then returns normally.
    ''' </summary>
    Sub syncContactSingle(ByVal customeruuid As String, ByRef tLabel As String)
        If customeruuid = "" Then Exit Sub
        ' Number of local customer rows for the requested uuid, whatever their offline value. When
        ' it is above zero, every downloaded record only refreshes a credit balance and no insert
        ' values are filled.
        Dim contactcount As Integer
        Dim getcontactcursor As Integer

        ' cmd is opened before any network traffic. It then serves the count, the per-record
        ' lookups and updates, and the final reader. insertcmd gets its own command from getCmd
        ' further down and is opened separately.
        Dim cmd As SqlClient.SqlCommand = getCmd()
        cmd.Connection.Open()

        Dim objStream As Stream
        Dim request As WebRequest
        Dim Redirectresponse As WebResponse
        Dim reader As StreamReader

        ' Encoding.ASCII turns any character outside ASCII into '?'. A non-ASCII character in the
        ' key, admin id or uuid therefore reaches the server altered, while the byte count still
        ' equals the character count.
        Dim enc As Encoding = Encoding.ASCII
        Dim dataByteArray = enc.GetBytes("key=" & apikey + "&currentAdminID=" + currentAdminID + "&customeruuid=" & customeruuid)
        Dim myContactArray As String
        Dim myContactStr As String
        Dim myContactWithSplitor() As String

        ' varBMOLink is used as the base address, and the v2 contacts script is appended to it
        ' directly. The base must therefore end in a separator for the combined address to be
        ' valid.
        Dim uri As New Uri(varBMOLink + "APIv2/get_contacts.php")
        request = WebRequest.Create(uri)
        request.ContentType = "application/x-www-form-urlencoded"
        request.Method = "POST"
        ' ContentLength is taken from the encoded byte array and set before GetRequestStream. This
        ' matters because the header cannot change once the body stream is open, and it must match
        ' the number of bytes written next.
        request.ContentLength = dataByteArray.Length
        objStream = request.GetRequestStream()
        objStream.Write(dataByteArray, 0, dataByteArray.Length)
        ' Closing the stream completes the request body. A failure here is shown in a message box,
        ' and execution still continues to GetResponse.
        Try
            objStream.Close()
        Catch ex As Exception
            MsgBox(ex.Message)
        End Try
        ' GetResponse throws a WebException for connection failures and HTTP error statuses. No
        ' handler surrounds it, so such an exception leaves the method at this point.
        Redirectresponse = request.GetResponse()

        reader = New StreamReader(Redirectresponse.GetResponseStream)
        ' The whole reply is read, trimmed, passed through string_func_cls.Strip and trimmed
        ' again. The two early exits below test this stripped text, not the gUnZip_php result.
        myContactStr = string_func_cls.Strip(reader.ReadToEnd.Trim).Trim
        myContactArray = gUnZip_php(myContactStr)
        ' VB's Split treats '(^|^)' as a literal string delimiter, not a pattern. For example,
        ' 'A(^|^)B(^|^)' gives {'A','B',''}, and the loop skips the trailing empty element.
        myContactWithSplitor = Split(myContactArray, "(^|^)")
        ' An empty reply, or one that is exactly 'Your account expired.', ends the sync before the
        ' local table is touched.
        If myContactStr = "" Then Exit Sub
        If myContactStr = "Your account expired." Then Exit Sub

        ' @customeruuid stays in cmd.Parameters for the rest of the method. The final reader query
        ' reuses it without adding it again, so it always filters on the uuid passed in.
        cmd.Parameters.AddWithValue("@customeruuid", customeruuid)
        cmd.CommandText = "DELETE FROM customer where customeruuid = @customeruuid and offline=0"
        ' count(*) has no offline condition. Rows in any sync state count, so one offline row for
        ' this uuid is enough to send every record down the credit-only path.
        cmd.CommandText = "select count(*) FROM customer where customeruuid = @customeruuid;"
        contactcount = cmd.ExecuteScalar

        ' insertcmd lists every customer column with a matching @ parameter, except offline, which
        ' the values clause writes as the literal 0 between @remark and @BMO_privilege_card_no.
        Dim insertcmd As SqlClient.SqlCommand = getCmd()
        insertcmd.Connection.Open()
        insertcmd.CommandText = "INSERT INTO customer " &
                             "(customeruuid, " &
                             " companyid, " &
                             "datedelete, " &
                             "insertby, " &
                             "datecreation, " &
                             "customerid, " &
                             "comname, " &
                             "admin_id, " &
                             "categoryuuid, " &
                             "glaccuuid, " &
                             "salutation, " &
                             "picname, " &
                             "fname," &
                             "mname, " &
                             "lname, " &
                             "add1," &
                             "add2, " &
                             "add3, " &
                             "add4, " &
                             "city, " &
                             "state, " &
                             "postcode, " &
                             "country, " &
                             "webadd, " &
                             "assign_to, " &
                             "dateupdate, " &
                             "updateby, " &
                             "sales_id, " &
                             "old_customer_id, " &
                             "old_agent_id, " &
                             " old_company, " &
                             "mrg, " &
                             "credit_limit, " &
                             "credit_balance, " &
                             "bill_add1, " &
                             " bill_add2, " &
                             "bill_add3, " &
                             "bill_city, " &
                             "bill_state, " &
                             "bill_postcode, " &
                             " bill_country, " &
                             "username, " &
                             "password, " &
                             "password_hint, " &
                             "email, " &
                             "office_no3, " &
                             " office_no2, " &
                             "office_no, " &
                             "fax_no, " &
                             "contact_person, " &
                             "[status], " &
                             "last_login, " &
                             " currency_code, " &
                             "finance_id, " &
                             "payment_term_id, " &
                             "customer_status_id, " &
                             " print_status_id, " &
                             "customer_status_id_date, " &
                             "sms_rate_id, " &
                             " enable_sms, " &
                             "sms_credit_limit, " &
                             "free_sms, " &
                             "invoice_page_break, " &
                             "business_type_id, " &
                             "custremark, " &
                             "potential, " &
                             "membership_category_id, " &
                             "membership_category_uuid, " &
                             "membership_anchor_leg1, " &
                             "membership_anchor_leg2, " &
                             "dob, " &
                             "sex, " &
                             "photo, " &
                             " photo1, " &
                             "datejoin, " &
                             "ic, " &
                             "nationality, " &
                             "placeofbirth, " &
                             "member_refno, " &
                             " active, " &
                             "dateresign, " &
                             "member_status, " &
                             "member_date_elected, " &
                             " job_position, " &
                             "job_company, " &
                             "full_address, " &
                             "job_field, " &
                             "company_no, " &
                             " photo_remark1, " &
                             "marital_status, " &
                             "race, " &
                             "bank_name, " &
                             "bank_acc_no, " &
                             " bank_branch, " &
                             "bank_acc_no2, " &
                             "bank_name2, " &
                             "bank_acc_no3, " &
                             "bank_name3, " &
                             " term, " &
                             "referral_name, " &
                             "referral_icno, " &
                             "referral_code, " &
                             "referral_id, " &
                             " beneficiary_name, " &
                             "beneficiary_icno, " &
                             "photo_remark2, " &
                             "beneficiary_relationship, " &
                             " passport, " &
                             "confirmed, " &
                             "bouncecount, " &
                             "htmlemail, " &
                             "subscribepage, " &
                             "rssfrequency, " &
                             " foreignkey, " &
                             "disabled, " &
                             "master_agent_commission, " &
                             "last_sales_order_date, " &
                             " last_sales_order_uuid, " &
                             "created_by, " &
                             "year_established, " &
                             "master_agent, " &
                             "total_employees, " &
                             " supply_ability, " &
                             "product_export, " &
                             "product_import, " &
                             "main_customer, " &
                             " minimum_order, " &
                             "shipping_fees, " &
                             "packaging_details, " &
                             "delivery_time, " &
                             "payment_terms, " &
                             " company_profile, " &
                             "business_profile, " &
                             "individual_networks, " &
                             "company_networks, " &
                             " business_type, " &
                             "tax, " &
                             "surcharge, " &
                             "discount, " &
                             "groupuuid, " &
                             "remark,offline,BMO_privilege_card_no, " &
                             " custom_member_no, " &
                             "credit_balance_decimal, " &
                             "customerbrn,gst_verified_on,gstno, " &
                             " outstanding_amt, " &
                             "promise_pay_date, " &
                             "next_call_date, " &
                             "credit_balance_company, " &
                             " credit_balance_reset_frequency, " &
                             "credit_balance_reset_value, " &
                             "disable_collect_redeem, " &
                             "branchuuid) " &
                             " values ( @customeruuid, " &
                             " @companyid, " &
                             "@datedelete, " &
                             "@insertby, " &
                             "@datecreation, " &
                             "@customerid, " &
                             "@comname, " &
                             "@admin_id, " &
                             "@categoryuuid, " &
                             "@glaccuuid, " &
                             "@salutation, " &
                             "@picname, " &
                             "@fname," &
                             "@mname, " &
                             "@lname, " &
                             "@add1," &
                             "@add2, " &
                             "@add3, " &
                             "@add4, " &
                             "@city, " &
                             "@state, " &
                             "@postcode, " &
                             "@country, " &
                             "@webadd, " &
                             "@assign_to, " &
                             "@dateupdate, " &
                             "@updateby, " &
                             "@sales_id, " &
                             "@old_customer_id, " &
                             "@old_agent_id, " &
                             " @old_company, " &
                             "@mrg, " &
                             "@credit_limit, " &
                             "@credit_balance, " &
                             "@bill_add1, " &
                             " @bill_add2, " &
                             "@bill_add3, " &
                             "@bill_city, " &
                             "@bill_state, " &
                             "@bill_postcode, " &
                             " @bill_country, " &
                             "@username, " &
                             "@password, " &
                             "@password_hint, " &
                             "@email, " &
                             "@office_no3, " &
                             " @office_no2, " &
                             "@office_no, " &
                             "@fax_no, " &
                             "@contact_person, " &
                             "@status, " &
                             "@last_login, " &
                             " @currency_code, " &
                             "@finance_id, " &
                             "@payment_term_id, " &
                             "@customer_status_id, " &
                             " @print_status_id, " &
                             "@customer_status_id_date, " &
                             "@sms_rate_id, " &
                             " @enable_sms, " &
                             "@sms_credit_limit, " &
                             "@free_sms, " &
                             "@invoice_page_break, " &
                             "@business_type_id, " &
                             "@custremark, " &
                             "@potential, " &
                             "@membership_category_id, " &
                             "@membership_category_uuid, " &
                             "@membership_anchor_leg1, " &
                             "@membership_anchor_leg2, " &
                             "@dob, " &
                             "@sex, " &
                             "@photo, " &
                             " @photo1, " &
                             "@datejoin, " &
                             "@ic, " &
                             "@nationality, " &
                             "@placeofbirth, " &
                             "@member_refno, " &
                             " @active, " &
                             "@dateresign, " &
                             "@member_status, " &
                             "@member_date_elected, " &
                             " @job_position, " &
                             "@job_company, " &
                             "@full_address, " &
                             "@job_field, " &
                             "@company_no, " &
                             " @photo_remark1, " &
                             "@marital_status, " &
                             "@race, " &
                             "@bank_name, " &
                             "@bank_acc_no, " &
                             " @bank_branch, " &
                             "@bank_acc_no2, " &
                             "@bank_name2, " &
                             "@bank_acc_no3, " &
                             "@bank_name3, " &
                             " @term, " &
                             "@referral_name, " &
                             "@referral_icno, " &
                             "@referral_code, " &
                             "@referral_id, " &
                             " @beneficiary_name, " &
                             "@beneficiary_icno, " &
                             "@photo_remark2, " &
                             "@beneficiary_relationship, " &
                             " @passport, " &
                             "@confirmed, " &
                             "@bouncecount, " &
                             "@htmlemail, " &
                             "@subscribepage, " &
                             "@rssfrequency, " &
                             " @foreignkey, " &
                             "@disabled, " &
                             "@master_agent_commission, " &
                             "@last_sales_order_date, " &
                             " @last_sales_order_uuid, " &
                             "@created_by, " &
                             "@year_established, " &
                             "@master_agent, " &
                             "@total_employees, " &
                             " @supply_ability, " &
                             "@product_export, " &
                             "@product_import, " &
                             "@main_customer, " &
                             " @minimum_order, " &
                             "@shipping_fees, " &
                             "@packaging_details, " &
                             "@delivery_time, " &
                             "@payment_terms, " &
                             " @company_profile, " &
                             "@business_profile, " &
                             "@individual_networks, " &
                             "@company_networks, " &
                             " @business_type, " &
                             "@tax, " &
                             "@surcharge, " &
                             "@discount, " &
                             "@groupuuid,@remark,0,@BMO_privilege_card_no, " &
                             " @custom_member_no, " &
                             "@credit_balance_decimal, " &
                             "@customerbrn,@gst_verified_on,@gstno, " &
                             " @outstanding_amt, " &
                             "@promise_pay_date, " &
                             "@next_call_date, " &
                             "@credit_balance_company, " &
                             " @credit_balance_reset_frequency, " &
                             "@credit_balance_reset_value, " &
                             "@disable_collect_redeem, " &
                             "@branchuuid)"

        ' The statement is passed through tsql_mysql.t_my_insert and its result replaces it. Any
        ' change to the column or value list has to be made in the text above, before this call.
        insertcmd.CommandText = tsql_mysql.t_my_insert(insertcmd.CommandText)

        ' After the clear, the collection holds exactly the parameters registered below. The
        ' record loop indexes them by name, so every name assigned there must appear in this list,
        ' or the indexer throws.
        insertcmd.Parameters.Clear()
        ' Each call passes a name, a SqlDbType and a size. Every NVarChar entry has a nonzero
        ' size, and fixed-width types such as Int, DateTime and Float pass 0. The DateTime
        ' parameters are later given formatted strings such as '1900-01-01 00:00:00', not Date
        ' values.
        tsql_mysql.t_my_param(insertcmd, "@customeruuid", SqlDbType.NVarChar, 40)
        tsql_mysql.t_my_param(insertcmd, "@companyid", SqlDbType.Int, 0)
        tsql_mysql.t_my_param(insertcmd, "@datedelete", SqlDbType.DateTime, 0)
        tsql_mysql.t_my_param(insertcmd, "@insertby", SqlDbType.Int, 0)
        tsql_mysql.t_my_param(insertcmd, "@datecreation", SqlDbType.DateTime, 0)
        tsql_mysql.t_my_param(insertcmd, "@customerid", SqlDbType.Int, 0)
        tsql_mysql.t_my_param(insertcmd, "@comname", SqlDbType.NVarChar, 200)
        tsql_mysql.t_my_param(insertcmd, "@admin_id", SqlDbType.Int, 0)
        tsql_mysql.t_my_param(insertcmd, "@categoryuuid", SqlDbType.NVarChar, 50)
        tsql_mysql.t_my_param(insertcmd, "@glaccuuid", SqlDbType.NVarChar, 40)
        tsql_mysql.t_my_param(insertcmd, "@salutation", SqlDbType.NVarChar, 200)
        tsql_mysql.t_my_param(insertcmd, "@picname", SqlDbType.NVarChar, 200)
        tsql_mysql.t_my_param(insertcmd, "@fname", SqlDbType.NVarChar, 200)
        tsql_mysql.t_my_param(insertcmd, "@mname", SqlDbType.NVarChar, 100)
        tsql_mysql.t_my_param(insertcmd, "@lname", SqlDbType.NVarChar, 200)
        tsql_mysql.t_my_param(insertcmd, "@add1", SqlDbType.NVarChar, 255)
        tsql_mysql.t_my_param(insertcmd, "@add2", SqlDbType.NVarChar, 200)
        tsql_mysql.t_my_param(insertcmd, "@add3", SqlDbType.NVarChar, 200)
        tsql_mysql.t_my_param(insertcmd, "@add4", SqlDbType.NVarChar, 255)
        tsql_mysql.t_my_param(insertcmd, "@city", SqlDbType.NVarChar, 200)
        tsql_mysql.t_my_param(insertcmd, "@state", SqlDbType.NVarChar, 200)
        tsql_mysql.t_my_param(insertcmd, "@postcode", SqlDbType.NVarChar, 200)
        tsql_mysql.t_my_param(insertcmd, "@country", SqlDbType.NVarChar, 200)
        tsql_mysql.t_my_param(insertcmd, "@webadd", SqlDbType.NVarChar, 200)
        tsql_mysql.t_my_param(insertcmd, "@assign_to", SqlDbType.Int, 0)
        tsql_mysql.t_my_param(insertcmd, "@dateupdate", SqlDbType.DateTime, 0)
        tsql_mysql.t_my_param(insertcmd, "@updateby", SqlDbType.Int, 0)
        tsql_mysql.t_my_param(insertcmd, "@sales_id", SqlDbType.Int, 0)
        tsql_mysql.t_my_param(insertcmd, "@old_customer_id", SqlDbType.Int, 0)
        tsql_mysql.t_my_param(insertcmd, "@old_agent_id", SqlDbType.Int, 0)
        tsql_mysql.t_my_param(insertcmd, "@old_company", SqlDbType.NVarChar, 200)
        tsql_mysql.t_my_param(insertcmd, "@mrg", SqlDbType.Int, 0)
        tsql_mysql.t_my_param(insertcmd, "@credit_limit", SqlDbType.Int, 0)
        tsql_mysql.t_my_param(insertcmd, "@credit_balance", SqlDbType.Int, 0)
        tsql_mysql.t_my_param(insertcmd, "@bill_add1", SqlDbType.NVarChar, 200)
        tsql_mysql.t_my_param(insertcmd, "@bill_add2", SqlDbType.NVarChar, 200)
        tsql_mysql.t_my_param(insertcmd, "@bill_add3", SqlDbType.NVarChar, 200)
        tsql_mysql.t_my_param(insertcmd, "@bill_city", SqlDbType.NVarChar, 200)
        tsql_mysql.t_my_param(insertcmd, "@bill_state", SqlDbType.NVarChar, 200)
        tsql_mysql.t_my_param(insertcmd, "@bill_postcode", SqlDbType.NVarChar, 200)
        tsql_mysql.t_my_param(insertcmd, "@bill_country", SqlDbType.NVarChar, 200)
        tsql_mysql.t_my_param(insertcmd, "@username", SqlDbType.NVarChar, 200)
        tsql_mysql.t_my_param(insertcmd, "@password", SqlDbType.NVarChar, 200)
        tsql_mysql.t_my_param(insertcmd, "@password_hint", SqlDbType.NVarChar, 200)
        tsql_mysql.t_my_param(insertcmd, "@email", SqlDbType.NVarChar, 200)
        tsql_mysql.t_my_param(insertcmd, "@office_no3", SqlDbType.NVarChar, 200)
        tsql_mysql.t_my_param(insertcmd, "@office_no2", SqlDbType.NVarChar, 200)
        tsql_mysql.t_my_param(insertcmd, "@office_no", SqlDbType.NVarChar, 200)
        tsql_mysql.t_my_param(insertcmd, "@fax_no", SqlDbType.NVarChar, 200)
        tsql_mysql.t_my_param(insertcmd, "@contact_person", SqlDbType.NVarChar, 200)
        tsql_mysql.t_my_param(insertcmd, "@status", SqlDbType.NVarChar, 200)
        tsql_mysql.t_my_param(insertcmd, "@last_login", SqlDbType.DateTime, 0)
        tsql_mysql.t_my_param(insertcmd, "@currency_code", SqlDbType.NVarChar, 200)
        tsql_mysql.t_my_param(insertcmd, "@finance_id", SqlDbType.Int, 0)
        tsql_mysql.t_my_param(insertcmd, "@payment_term_id", SqlDbType.Int, 0)
        tsql_mysql.t_my_param(insertcmd, "@customer_status_id", SqlDbType.Int, 0)
        tsql_mysql.t_my_param(insertcmd, "@print_status_id", SqlDbType.Int, 0)
        tsql_mysql.t_my_param(insertcmd, "@customer_status_id_date", SqlDbType.DateTime, 0)
        tsql_mysql.t_my_param(insertcmd, "@sms_rate_id", SqlDbType.Int, 0)
        tsql_mysql.t_my_param(insertcmd, "@enable_sms", SqlDbType.NVarChar, 200)
        tsql_mysql.t_my_param(insertcmd, "@sms_credit_limit", SqlDbType.Int, 0)
        tsql_mysql.t_my_param(insertcmd, "@free_sms", SqlDbType.Int, 0)
        tsql_mysql.t_my_param(insertcmd, "@invoice_page_break", SqlDbType.NVarChar, 200)
        tsql_mysql.t_my_param(insertcmd, "@business_type_id", SqlDbType.Int, 0)
        tsql_mysql.t_my_param(insertcmd, "@custremark", SqlDbType.NVarChar, 255)
        tsql_mysql.t_my_param(insertcmd, "@potential", SqlDbType.Int, 0)
        tsql_mysql.t_my_param(insertcmd, "@membership_category_id", SqlDbType.Int, 0)
        tsql_mysql.t_my_param(insertcmd, "@membership_category_uuid", SqlDbType.NVarChar, 255)
        tsql_mysql.t_my_param(insertcmd, "@membership_anchor_leg1", SqlDbType.Int, 0)
        tsql_mysql.t_my_param(insertcmd, "@membership_anchor_leg2", SqlDbType.Int, 0)
        tsql_mysql.t_my_param(insertcmd, "@dob", SqlDbType.DateTime, 0)
        tsql_mysql.t_my_param(insertcmd, "@sex", SqlDbType.NVarChar, 50)
        tsql_mysql.t_my_param(insertcmd, "@photo", SqlDbType.NVarChar, 255)
        tsql_mysql.t_my_param(insertcmd, "@photo1", SqlDbType.NVarChar, 255)
        tsql_mysql.t_my_param(insertcmd, "@datejoin", SqlDbType.DateTime, 0)
        tsql_mysql.t_my_param(insertcmd, "@ic", SqlDbType.NVarChar, 50)
        tsql_mysql.t_my_param(insertcmd, "@nationality", SqlDbType.NVarChar, 50)
        tsql_mysql.t_my_param(insertcmd, "@placeofbirth", SqlDbType.NVarChar, 50)
        tsql_mysql.t_my_param(insertcmd, "@member_refno", SqlDbType.NVarChar, 255)
        tsql_mysql.t_my_param(insertcmd, "@active", SqlDbType.NVarChar, 50)
        tsql_mysql.t_my_param(insertcmd, "@dateresign", SqlDbType.DateTime, 0)
        tsql_mysql.t_my_param(insertcmd, "@member_status", SqlDbType.Int, 0)
        tsql_mysql.t_my_param(insertcmd, "@member_date_elected", SqlDbType.DateTime, 0)
        tsql_mysql.t_my_param(insertcmd, "@job_position", SqlDbType.NVarChar, 255)
        tsql_mysql.t_my_param(insertcmd, "@job_company", SqlDbType.NVarChar, 255)
        tsql_mysql.t_my_param(insertcmd, "@full_address", SqlDbType.NVarChar, 255)
        tsql_mysql.t_my_param(insertcmd, "@job_field", SqlDbType.NVarChar, 255)
        tsql_mysql.t_my_param(insertcmd, "@company_no", SqlDbType.NVarChar, 255)
        tsql_mysql.t_my_param(insertcmd, "@photo_remark1", SqlDbType.NVarChar, 255)
        tsql_mysql.t_my_param(insertcmd, "@marital_status", SqlDbType.NVarChar, 255)
        tsql_mysql.t_my_param(insertcmd, "@race", SqlDbType.NVarChar, 255)
        tsql_mysql.t_my_param(insertcmd, "@bank_name", SqlDbType.NVarChar, 255)
        tsql_mysql.t_my_param(insertcmd, "@bank_acc_no", SqlDbType.NVarChar, 255)
        tsql_mysql.t_my_param(insertcmd, "@bank_branch", SqlDbType.NVarChar, 255)
        tsql_mysql.t_my_param(insertcmd, "@bank_acc_no2", SqlDbType.NVarChar, 255)
        tsql_mysql.t_my_param(insertcmd, "@bank_name2", SqlDbType.NVarChar, 255)
        tsql_mysql.t_my_param(insertcmd, "@bank_acc_no3", SqlDbType.NVarChar, 255)
        tsql_mysql.t_my_param(insertcmd, "@bank_name3", SqlDbType.NVarChar, 255)
        tsql_mysql.t_my_param(insertcmd, "@term", SqlDbType.NVarChar, 50)
        tsql_mysql.t_my_param(insertcmd, "@referral_name", SqlDbType.NVarChar, 255)
        tsql_mysql.t_my_param(insertcmd, "@referral_icno", SqlDbType.NVarChar, 255)
        tsql_mysql.t_my_param(insertcmd, "@referral_code", SqlDbType.NVarChar, 255)
        tsql_mysql.t_my_param(insertcmd, "@referral_id", SqlDbType.Int, 0)
        tsql_mysql.t_my_param(insertcmd, "@beneficiary_name", SqlDbType.NVarChar, 255)
        tsql_mysql.t_my_param(insertcmd, "@beneficiary_icno", SqlDbType.NVarChar, 255)
        tsql_mysql.t_my_param(insertcmd, "@photo_remark2", SqlDbType.NVarChar, 255)
        tsql_mysql.t_my_param(insertcmd, "@beneficiary_relationship", SqlDbType.NVarChar, 255)
        tsql_mysql.t_my_param(insertcmd, "@passport", SqlDbType.NVarChar, 255)
        tsql_mysql.t_my_param(insertcmd, "@confirmed", SqlDbType.Int, 0)
        tsql_mysql.t_my_param(insertcmd, "@bouncecount", SqlDbType.Int, 0)
        tsql_mysql.t_my_param(insertcmd, "@htmlemail", SqlDbType.Int, 0)
        tsql_mysql.t_my_param(insertcmd, "@subscribepage", SqlDbType.Int, 0)
        tsql_mysql.t_my_param(insertcmd, "@rssfrequency", SqlDbType.Int, 0)
        tsql_mysql.t_my_param(insertcmd, "@foreignkey", SqlDbType.Int, 0)
        tsql_mysql.t_my_param(insertcmd, "@disabled", SqlDbType.Int, 0)
        ' Float parameters such as commission, tax, surcharge, discount and the balances receive
        ' the field text unchanged. A value like '12.50' is left for the provider to convert to a
        ' double.
        tsql_mysql.t_my_param(insertcmd, "@master_agent_commission", SqlDbType.Float, 0)
        tsql_mysql.t_my_param(insertcmd, "@last_sales_order_date", SqlDbType.DateTime, 0)
        tsql_mysql.t_my_param(insertcmd, "@last_sales_order_uuid", SqlDbType.NVarChar, 40)
        tsql_mysql.t_my_param(insertcmd, "@created_by", SqlDbType.Int, 0)
        tsql_mysql.t_my_param(insertcmd, "@year_established", SqlDbType.NVarChar, 20)
        ' master_agent allows only five characters, far narrower than the 200 or 255 of most text
        ' fields. Longer field text has to fit that size.
        tsql_mysql.t_my_param(insertcmd, "@master_agent", SqlDbType.NVarChar, 5)
        tsql_mysql.t_my_param(insertcmd, "@total_employees", SqlDbType.NVarChar, 20)
        tsql_mysql.t_my_param(insertcmd, "@supply_ability", SqlDbType.NVarChar, 20)
        tsql_mysql.t_my_param(insertcmd, "@product_export", SqlDbType.NVarChar, 50)
        tsql_mysql.t_my_param(insertcmd, "@product_import", SqlDbType.NVarChar, 50)
        tsql_mysql.t_my_param(insertcmd, "@main_customer", SqlDbType.NVarChar, 50)
        tsql_mysql.t_my_param(insertcmd, "@minimum_order", SqlDbType.NVarChar, 50)
        tsql_mysql.t_my_param(insertcmd, "@shipping_fees", SqlDbType.NVarChar, 50)
        tsql_mysql.t_my_param(insertcmd, "@packaging_details", SqlDbType.NVarChar, 50)
        tsql_mysql.t_my_param(insertcmd, "@delivery_time", SqlDbType.NVarChar, 50)
        tsql_mysql.t_my_param(insertcmd, "@payment_terms", SqlDbType.NVarChar, 50)
        tsql_mysql.t_my_param(insertcmd, "@company_profile", SqlDbType.NVarChar, 50)
        tsql_mysql.t_my_param(insertcmd, "@business_profile", SqlDbType.NVarChar, 50)
        tsql_mysql.t_my_param(insertcmd, "@individual_networks", SqlDbType.NVarChar, 50)
        tsql_mysql.t_my_param(insertcmd, "@company_networks", SqlDbType.NVarChar, 50)
        tsql_mysql.t_my_param(insertcmd, "@business_type", SqlDbType.NVarChar, 50)
        tsql_mysql.t_my_param(insertcmd, "@tax", SqlDbType.Float, 0)
        tsql_mysql.t_my_param(insertcmd, "@surcharge", SqlDbType.Float, 0)
        tsql_mysql.t_my_param(insertcmd, "@discount", SqlDbType.Float, 0)
        tsql_mysql.t_my_param(insertcmd, "@groupuuid", SqlDbType.NVarChar, 40)
        tsql_mysql.t_my_param(insertcmd, "@remark", SqlDbType.NVarChar, 200)
        tsql_mysql.t_my_param(insertcmd, "@BMO_privilege_card_no", SqlDbType.Int, 0)
        tsql_mysql.t_my_param(insertcmd, "@custom_member_no", SqlDbType.NVarChar, 20)
        tsql_mysql.t_my_param(insertcmd, "@credit_balance_decimal", SqlDbType.Float, 0)
        tsql_mysql.t_my_param(insertcmd, "@customerbrn", SqlDbType.NVarChar, 50)
        tsql_mysql.t_my_param(insertcmd, "@gst_verified_on", SqlDbType.DateTime, 0)
        tsql_mysql.t_my_param(insertcmd, "@gstno", SqlDbType.NVarChar, 100)
        tsql_mysql.t_my_param(insertcmd, "@outstanding_amt", SqlDbType.Float, 0)
        tsql_mysql.t_my_param(insertcmd, "@promise_pay_date", SqlDbType.DateTime, 0)
        tsql_mysql.t_my_param(insertcmd, "@next_call_date", SqlDbType.DateTime, 0)
        tsql_mysql.t_my_param(insertcmd, "@credit_balance_company", SqlDbType.Float, 0)
        tsql_mysql.t_my_param(insertcmd, "@credit_balance_reset_frequency", SqlDbType.NVarChar, 50)
        tsql_mysql.t_my_param(insertcmd, "@credit_balance_reset_value", SqlDbType.Float, 0)
        tsql_mysql.t_my_param(insertcmd, "@disable_collect_redeem", SqlDbType.Int, 0)
        tsql_mysql.t_my_param(insertcmd, "@branchuuid", SqlDbType.NVarChar, 40)

        ' SqlCommand.Prepare needs an open connection and, for every variable-length parameter, a
        ' declared size. Both are in place at this point: the connection was opened above and
        ' every NVarChar entry has a size.
        insertcmd.Prepare()
        getcontactcursor = 1

        Dim cusStr As String
        cusStr = tLabel

        ' Both parameters are added once with empty values and then only reassigned in each pass.
        ' This lets cmd switch between its select, update and delete texts, which all share these
        ' names, without rebuilding the collection.
        cmd.Parameters.AddWithValue("@rowuuid", "")
        cmd.Parameters.AddWithValue("@credit_balance_decimal", "")

        ' Each non-empty record is split on '~~' into positional fields. Index 2 is the uuid, 27
        ' the update time and 35 the credit balance, and the insert path reads indexes up to 155.
        ' A record with too few fields raises IndexOutOfRangeException, and nothing in this loop
        ' catches it.
        For Each data As String In myContactWithSplitor
            If data = "" Then Continue For
            ' A record equal to the expiry text stops the loop. Changes already made for earlier
            ' records stay in place.
            If data = "Your account expired." Then Exit For
            Dim str() As String = Split(data, "~~")
            ' Apostrophes are stripped from almost every field before use. For example, a uuid
            ' field reading "ab'c" becomes "abc", and that value is the key for every lookup in
            ' this pass.
            cmd.Parameters("@rowuuid").Value = str(2).ToString.Replace("'", "")
            ' When the local table already held rows for the requested uuid, each record copies
            ' field 35 into credit_balance_decimal of the local row carrying that record's own
            ' uuid. This update applies regardless of that row's offline value.
            If contactcount > 0 Then
                cmd.Parameters("@credit_balance_decimal").Value = str(35).ToString.Replace("'", "")
                cmd.CommandText = "update customer set credit_balance_decimal = @credit_balance_decimal where customeruuid = @rowuuid"
                cmd.ExecuteNonQuery()
            Else
                ' In VB, a local declared inside a loop without an initializer keeps its value
                ' from the previous pass. When a parse below fails, the date variables still hold
                ' the values from the prior record.
                Dim customeruuidInLocal As String
                Dim customeruuidLastUpdate As String
                Dim syncLastUpdate As DateTime
                Dim customerLastUpdate As DateTime
                Dim NeedUpdateOnlineContact As Boolean  'flag to update online contact
                Dim sql_datedelete As String
                Dim sql_datecreation As String
                Dim sql_dateofbirth As String
                Dim sql_customer_status_id_date As String
                Dim sql_dateupdate As String
                Dim sql_dateresign As String
                Dim sql_member_date_elected As String
                Dim sql_gst_verified_on As String
                Dim sql_last_sales_order_date As String
                Dim sql_promise_pay_date As String
                Dim sql_next_call_date As String
                Dim sql_last_login As String
                Dim dDate As Date

                ' Looks for a local row with this record's uuid and offline 1 or 2. With no such
                ' row, ExecuteScalar returns Nothing. VB string comparison treats Nothing as equal
                ' to "", so the check below reads that case as absent.
                cmd.CommandText = "Select COALESCE(customeruuid,'') from customer where (offline = '1' or offline = '2') and customeruuid = @rowuuid"
                customeruuidInLocal = cmd.ExecuteScalar
                customeruuidLastUpdate = ""
                Try
                    ' Convert.ToString turns both Nothing and DBNull into "", and
                    ' DateTime.Parse("") throws. So when there is no local update time, the Catch
                    ' leaves syncLastUpdate as it was and customeruuidLastUpdate stays "".
                    cmd.CommandText = "Select dateupdate from customer where (offline = '1' or offline = '2') and customeruuid = @rowuuid"
                    customeruuidLastUpdate = Convert.ToString(cmd.ExecuteScalar)
                    syncLastUpdate = DateTime.Parse(customeruuidLastUpdate)
                Catch ex As Exception

                End Try
                Try
                    ' This is the server's update time from field 27. A value that cannot be
                    ' parsed is swallowed here, and customerLastUpdate keeps whatever it held
                    ' before.
                    customerLastUpdate = DateTime.Parse(str(27).ToString.Replace("'", ""))
                Catch ex As Exception

                End Try
                'change from only comparing update time to compare both customer and sync time
                NeedUpdateOnlineContact = False
                ' The two times are compared only when both texts are present. Example: a local
                ' offline row updated at 10:00 and a server record updated at 11:00 make
                ' customerLastUpdate the later one. The flag is then set, and the record takes the
                ' branch that fills the insert parameters instead of the credit-only update.
                If str(27).ToString.Replace("'", "") <> "" And customeruuidLastUpdate <> "" Then
                    'if customer last update time is greater than sync last update time, it means need to update online contact
                    If customerLastUpdate > syncLastUpdate Then
                        ' The delete text is placed in cmd and the flag marks the server copy as
                        ' newer. The per-record lookup at the top of the next pass replaces this
                        ' text.
                        cmd.CommandText = "delete from customer where (offline = '1' or offline = '2') and customeruuid = @rowuuid"
                        NeedUpdateOnlineContact = True
                    End If
                End If

                ' A local offline row that is not older than the server record keeps its own data.
                ' Only credit_balance_decimal is copied from field 35, and only onto rows with
                ' offline 1 or 2.
                If customeruuidInLocal <> "" And NeedUpdateOnlineContact = False Then ' Modify contact record
                    cmd.Parameters("@credit_balance_decimal").Value = str(35).ToString.Replace("'", "")
                    cmd.CommandText = "update customer set credit_balance_decimal = @credit_balance_decimal where (offline = '1' or offline = '2') and customeruuid = @rowuuid"

                    cmd.ExecuteNonQuery()
                Else

                    ' Every date field is normalized the same way. TryParse does not throw; on
                    ' failure it sets dDate to DateTime.MinValue, year 1, which is below 1900 and
                    ' so produces the 1900-01-01 fallback. The Catch runs only when the field
                    ' index is past the end of str.
                    Try
                        DateTime.TryParse(str(4).ToString.Replace("'", ""), dDate)
                        If dDate.Year < 1900 Then
                            sql_datedelete = "1900-01-01 00:00:00"
                        Else
                            ' In the custom format, '-' is copied literally but ':' is replaced by
                            ' the current culture's time separator. The text sent for these dates
                            ' therefore depends on the machine's regional settings.
                            sql_datedelete = dDate.ToString("yyyy-MM-dd HH:mm:ss")
                        End If
                    Catch ex As Exception
                        sql_datedelete = "1900-01-01 00:00:00"
                    End Try
                    Try
                        DateTime.TryParse(str(27).ToString.Replace("'", ""), dDate)
                        If dDate.Year < 1900 Then
                            sql_dateupdate = "1900-01-01 00:00:00"
                        Else
                            sql_dateupdate = dDate.ToString("yyyy-MM-dd HH:mm:ss")
                        End If
                    Catch ex As Exception
                        sql_dateupdate = "1900-01-01 00:00:00"
                    End Try
                    Try
                        DateTime.TryParse(str(53).ToString.Replace("'", ""), dDate)
                        If dDate.Year < 1900 Then
                            sql_last_login = "1900-01-01 00:00:00"
                        Else
                            sql_last_login = dDate.ToString("yyyy-MM-dd HH:mm:ss")
                        End If
                    Catch ex As Exception
                        sql_last_login = "1900-01-01 00:00:00"
                    End Try
                    Try
                        DateTime.TryParse(str(59).ToString.Replace("'", ""), dDate)
                        If dDate.Year < 1900 Then
                            sql_customer_status_id_date = "1900-01-01 00:00:00"
                        Else
                            sql_customer_status_id_date = dDate.ToString("yyyy-MM-dd HH:mm:ss")
                        End If
                    Catch ex As Exception
                        sql_customer_status_id_date = "1900-01-01 00:00:00"
                    End Try
                    ' The birth, join, resign and elected dates are formatted as 'yyyy-MM-dd' with
                    ' no time part. The other dates keep hours, minutes and seconds.
                    Try
                        DateTime.TryParse(str(72).ToString.Replace("'", ""), dDate)
                        If dDate.Year < 1900 Then
                            sql_dateofbirth = "1900-01-01"
                        Else
                            sql_dateofbirth = dDate.ToString("yyyy-MM-dd")
                        End If
                    Catch ex As Exception
                        sql_dateofbirth = "1900-01-01"
                    End Try
                    ' Field 76 is normalized into sql_datecreation, but further down that value
                    ' goes to @datejoin. @datecreation takes field 6 instead.
                    Try
                        DateTime.TryParse(str(76).ToString.Replace("'", ""), dDate)
                        If dDate.Year < 1900 Then
                            sql_datecreation = "1900-01-01"
                        Else
                            sql_datecreation = dDate.ToString("yyyy-MM-dd")
                        End If
                    Catch ex As Exception
                        sql_datecreation = "1900-01-01"
                    End Try
                    Try
                        DateTime.TryParse(str(82).ToString.Replace("'", ""), dDate)
                        If dDate.Year < 1900 Then
                            sql_dateresign = "1900-01-01"
                        Else
                            sql_dateresign = dDate.ToString("yyyy-MM-dd")
                        End If
                    Catch ex As Exception
                        sql_dateresign = "1900-01-01"
                    End Try
                    Try
                        DateTime.TryParse(str(84).ToString.Replace("'", ""), dDate)
                        If dDate.Year < 1900 Then
                            sql_member_date_elected = "1900-01-01"
                        Else
                            sql_member_date_elected = dDate.ToString("yyyy-MM-dd")
                        End If
                    Catch ex As Exception
                        sql_member_date_elected = "1900-01-01"
                    End Try
                    Try
                        DateTime.TryParse(str(118).ToString.Replace("'", ""), dDate)
                        If dDate.Year < 1900 Then
                            sql_last_sales_order_date = "1900-01-01 00:00:00"
                        Else
                            sql_last_sales_order_date = dDate.ToString("yyyy-MM-dd HH:mm:ss")
                        End If
                    Catch ex As Exception
                        sql_last_sales_order_date = "1900-01-01 00:00:00"
                    End Try
                    ' Fields 146, 149 and 150 fill the GST verification date and the two follow-up
                    ' dates. All three use the same 1900 floor with the time kept.
                    Try
                        DateTime.TryParse(str(146).ToString.Replace("'", ""), dDate)
                        If dDate.Year < 1900 Then
                            sql_gst_verified_on = "1900-01-01 00:00:00"
                        Else
                            sql_gst_verified_on = dDate.ToString("yyyy-MM-dd HH:mm:ss")
                        End If
                    Catch ex As Exception
                        sql_gst_verified_on = "1900-01-01 00:00:00"
                    End Try
                    Try
                        DateTime.TryParse(str(149).ToString.Replace("'", ""), dDate)
                        If dDate.Year < 1900 Then
                            sql_promise_pay_date = "1900-01-01 00:00:00"
                        Else
                            sql_promise_pay_date = dDate.ToString("yyyy-MM-dd HH:mm:ss")
                        End If
                    Catch ex As Exception
                        sql_promise_pay_date = "1900-01-01 00:00:00"
                    End Try
                    Try
                        DateTime.TryParse(str(150).ToString.Replace("'", ""), dDate)
                        If dDate.Year < 1900 Then
                            sql_next_call_date = "1900-01-01 00:00:00"
                        Else
                            sql_next_call_date = dDate.ToString("yyyy-MM-dd HH:mm:ss")
                        End If
                    Catch ex As Exception
                        sql_next_call_date = "1900-01-01 00:00:00"
                    End Try

                    ' From here, each insert parameter takes its field by fixed position. If the
                    ' server's field order shifts by one, every later value lands in the
                    ' neighbouring column. Values are assigned as strings and left to the provider
                    ' to convert to each declared SqlDbType.
                    insertcmd.Parameters("@customeruuid").Value = str(2).ToString.Replace("'", "")
                    insertcmd.Parameters("@companyid").Value = str(3).ToString.Replace("'", "")
                    insertcmd.Parameters("@datedelete").Value = sql_datedelete
                    insertcmd.Parameters("@insertby").Value = str(5).ToString.Replace("'", "")
                    ' @datecreation receives the raw field 6 text with only apostrophes removed.
                    ' It gets no 1900 floor or reformatting, unlike the dates prepared above.
                    insertcmd.Parameters("@datecreation").Value = str(6).ToString.Replace("'", "")
                    insertcmd.Parameters("@customerid").Value = str(7).ToString.Replace("'", "")
                    ' comname keeps its apostrophes, and so do add1, contact_person and remark
                    ' below. They are passed as parameter values, so the quotes do not alter the
                    ' SQL text.
                    insertcmd.Parameters("@comname").Value = str(8).ToString
                    insertcmd.Parameters("@admin_id").Value = str(9).ToString.Replace("'", "")
                    insertcmd.Parameters("@categoryuuid").Value = str(10).ToString.Replace("'", "")
                    insertcmd.Parameters("@glaccuuid").Value = str(11).ToString.Replace("'", "")
                    insertcmd.Parameters("@salutation").Value = str(12).ToString.Replace("'", "")
                    insertcmd.Parameters("@picname").Value = str(13).ToString.Replace("'", "")
                    insertcmd.Parameters("@fname").Value = str(14).ToString.Replace("'", "")
                    insertcmd.Parameters("@mname").Value = str(15).ToString.Replace("'", "")
                    insertcmd.Parameters("@lname").Value = str(16).ToString.Replace("'", "")
                    insertcmd.Parameters("@add1").Value = str(17).ToString
                    insertcmd.Parameters("@add2").Value = str(18).ToString.Replace("'", "")
                    insertcmd.Parameters("@add3").Value = str(19).ToString.Replace("'", "")
                    insertcmd.Parameters("@add4").Value = str(20).ToString.Replace("'", "")
                    insertcmd.Parameters("@city").Value = str(21).ToString.Replace("'", "")
                    insertcmd.Parameters("@state").Value = str(22).ToString.Replace("'", "")
                    insertcmd.Parameters("@postcode").Value = str(23).ToString.Replace("'", "")
                    insertcmd.Parameters("@country").Value = str(24).ToString.Replace("'", "")
                    insertcmd.Parameters("@webadd").Value = str(25).ToString.Replace("'", "")
                    insertcmd.Parameters("@assign_to").Value = str(26).ToString.Replace("'", "")
                    insertcmd.Parameters("@dateupdate").Value = sql_dateupdate
                    ' An empty field becomes 0 so the Int parameter receives a number. For
                    ' example, "" gives 0 and "15" stays "15". updateby and sales_id are the only
                    ' fields given this default.
                    insertcmd.Parameters("@updateby").Value = If(str(28).ToString.Replace("'", "") = "", 0, str(28).ToString.Replace("'", ""))
                    insertcmd.Parameters("@sales_id").Value = If(str(29).ToString.Replace("'", "") = "", 0, str(29).ToString.Replace("'", ""))
                    insertcmd.Parameters("@old_customer_id").Value = str(30).ToString.Replace("'", "")
                    insertcmd.Parameters("@old_agent_id").Value = str(31).ToString.Replace("'", "")
                    insertcmd.Parameters("@old_company").Value = str(32).ToString.Replace("'", "")
                    insertcmd.Parameters("@mrg").Value = str(33).ToString.Replace("'", "")
                    insertcmd.Parameters("@credit_limit").Value = str(34).ToString.Replace("'", "")
                    ' CInt converts field 35 with banker's rounding, so "12.5" gives 12 and "13.5"
                    ' gives 14. An empty or non-numeric value throws InvalidCastException, and no
                    ' handler here catches it.
                    insertcmd.Parameters("@credit_balance").Value = CInt(str(35).ToString.Replace("'", ""))
                    insertcmd.Parameters("@bill_add1").Value = str(36).ToString.Replace("'", "")
                    insertcmd.Parameters("@bill_add2").Value = str(37).ToString.Replace("'", "")
                    insertcmd.Parameters("@bill_add3").Value = str(38).ToString.Replace("'", "")
                    insertcmd.Parameters("@bill_city").Value = str(39).ToString.Replace("'", "")
                    insertcmd.Parameters("@bill_state").Value = str(40).ToString.Replace("'", "")
                    insertcmd.Parameters("@bill_postcode").Value = str(41).ToString.Replace("'", "")
                    insertcmd.Parameters("@bill_country").Value = str(42).ToString.Replace("'", "")
                    insertcmd.Parameters("@username").Value = str(43).ToString.Replace("'", "")
                    insertcmd.Parameters("@password").Value = str(44).ToString.Replace("'", "")
                    insertcmd.Parameters("@password_hint").Value = str(45).ToString.Replace("'", "")
                    insertcmd.Parameters("@email").Value = str(46).ToString.Replace("'", "")
                    insertcmd.Parameters("@office_no3").Value = str(47).ToString.Replace("'", "")
                    insertcmd.Parameters("@office_no2").Value = str(48).ToString.Replace("'", "")
                    insertcmd.Parameters("@office_no").Value = str(49).ToString.Replace("'", "")
                    insertcmd.Parameters("@fax_no").Value = str(50).ToString.Replace("'", "")
                    insertcmd.Parameters("@contact_person").Value = str(51).ToString
                    insertcmd.Parameters("@status").Value = str(52).ToString.Replace("'", "")
                    insertcmd.Parameters("@last_login").Value = sql_last_login
                    insertcmd.Parameters("@currency_code").Value = str(54).ToString.Replace("'", "")
                    insertcmd.Parameters("@finance_id").Value = str(55).ToString.Replace("'", "")
                    insertcmd.Parameters("@payment_term_id").Value = str(56).ToString.Replace("'", "")
                    insertcmd.Parameters("@customer_status_id").Value = str(57).ToString.Replace("'", "")
                    insertcmd.Parameters("@print_status_id").Value = str(58).ToString.Replace("'", "")
                    insertcmd.Parameters("@customer_status_id_date").Value = sql_customer_status_id_date
                    insertcmd.Parameters("@sms_rate_id").Value = str(60).ToString.Replace("'", "")
                    insertcmd.Parameters("@enable_sms").Value = str(61).ToString.Replace("'", "")
                    insertcmd.Parameters("@sms_credit_limit").Value = str(62).ToString.Replace("'", "")
                    insertcmd.Parameters("@free_sms").Value = str(63).ToString.Replace("'", "")
                    insertcmd.Parameters("@invoice_page_break").Value = str(64).ToString.Replace("'", "")
                    insertcmd.Parameters("@business_type_id").Value = str(65).ToString.Replace("'", "")
                    insertcmd.Parameters("@custremark").Value = str(66).ToString.Replace("'", "")
                    insertcmd.Parameters("@potential").Value = str(67).ToString.Replace("'", "")
                    insertcmd.Parameters("@membership_category_id").Value = str(68).ToString.Replace("'", "")
                    insertcmd.Parameters("@membership_category_uuid").Value = str(69).ToString.Replace("'", "")
                    insertcmd.Parameters("@membership_anchor_leg1").Value = str(70).ToString.Replace("'", "")
                    insertcmd.Parameters("@membership_anchor_leg2").Value = str(71).ToString.Replace("'", "")
                    insertcmd.Parameters("@dob").Value = sql_dateofbirth
                    insertcmd.Parameters("@sex").Value = str(73).ToString.Replace("'", "")
                    insertcmd.Parameters("@photo").Value = str(74).ToString.Replace("'", "")
                    insertcmd.Parameters("@photo1").Value = str(75).ToString.Replace("'", "")
                    ' @datejoin receives the normalized value from field 76, formatted as a date
                    ' without time.
                    insertcmd.Parameters("@datejoin").Value = sql_datecreation
                    insertcmd.Parameters("@ic").Value = str(77).ToString.Replace("'", "")
                    insertcmd.Parameters("@nationality").Value = str(78).ToString.Replace("'", "")
                    insertcmd.Parameters("@placeofbirth").Value = str(79).ToString.Replace("'", "")
                    insertcmd.Parameters("@member_refno").Value = str(80).ToString.Replace("'", "")
                    insertcmd.Parameters("@active").Value = str(81).ToString.Replace("'", "")
                    insertcmd.Parameters("@dateresign").Value = sql_dateresign
                    insertcmd.Parameters("@member_status").Value = str(83).ToString.Replace("'", "")
                    insertcmd.Parameters("@member_date_elected").Value = sql_member_date_elected
                    insertcmd.Parameters("@job_position").Value = str(85).ToString.Replace("'", "")
                    insertcmd.Parameters("@job_company").Value = str(86).ToString.Replace("'", "")
                    insertcmd.Parameters("@full_address").Value = str(87).ToString.Replace("'", "")
                    insertcmd.Parameters("@job_field").Value = str(88).ToString.Replace("'", "")
                    insertcmd.Parameters("@company_no").Value = str(89).ToString.Replace("'", "")
                    insertcmd.Parameters("@photo_remark1").Value = str(90).ToString.Replace("'", "")
                    insertcmd.Parameters("@marital_status").Value = str(91).ToString.Replace("'", "")
                    insertcmd.Parameters("@race").Value = str(92).ToString.Replace("'", "")
                    insertcmd.Parameters("@bank_name").Value = str(93).ToString.Replace("'", "")
                    insertcmd.Parameters("@bank_acc_no").Value = str(94).ToString.Replace("'", "")
                    insertcmd.Parameters("@bank_branch").Value = str(95).ToString.Replace("'", "")
                    insertcmd.Parameters("@bank_acc_no2").Value = str(96).ToString.Replace("'", "")
                    insertcmd.Parameters("@bank_name2").Value = str(97).ToString.Replace("'", "")
                    insertcmd.Parameters("@bank_acc_no3").Value = str(98).ToString.Replace("'", "")
                    insertcmd.Parameters("@bank_name3").Value = str(99).ToString.Replace("'", "")
                    insertcmd.Parameters("@term").Value = str(100).ToString.Replace("'", "")
                    insertcmd.Parameters("@referral_name").Value = str(101).ToString.Replace("'", "")
                    insertcmd.Parameters("@referral_icno").Value = str(102).ToString.Replace("'", "")
                    insertcmd.Parameters("@referral_code").Value = str(103).ToString.Replace("'", "")
                    insertcmd.Parameters("@referral_id").Value = str(104).ToString.Replace("'", "")
                    insertcmd.Parameters("@beneficiary_name").Value = str(105).ToString.Replace("'", "")
                    insertcmd.Parameters("@beneficiary_icno").Value = str(106).ToString.Replace("'", "")
                    insertcmd.Parameters("@photo_remark2").Value = str(107).ToString.Replace("'", "")
                    insertcmd.Parameters("@beneficiary_relationship").Value = str(108).ToString.Replace("'", "")
                    insertcmd.Parameters("@passport").Value = str(109).ToString.Replace("'", "")
                    insertcmd.Parameters("@confirmed").Value = str(110).ToString.Replace("'", "")
                    insertcmd.Parameters("@bouncecount").Value = str(111).ToString.Replace("'", "")
                    insertcmd.Parameters("@htmlemail").Value = str(112).ToString.Replace("'", "")
                    insertcmd.Parameters("@subscribepage").Value = str(113).ToString.Replace("'", "")
                    insertcmd.Parameters("@rssfrequency").Value = str(114).ToString.Replace("'", "")
                    insertcmd.Parameters("@foreignkey").Value = str(115).ToString.Replace("'", "")
                    insertcmd.Parameters("@disabled").Value = str(116).ToString.Replace("'", "")
                    insertcmd.Parameters("@master_agent_commission").Value = str(117).ToString.Replace("'", "")
                    insertcmd.Parameters("@last_sales_order_date").Value = sql_last_sales_order_date
                    insertcmd.Parameters("@last_sales_order_uuid").Value = str(119).ToString.Replace("'", "")
                    insertcmd.Parameters("@created_by").Value = str(120).ToString.Replace("'", "")
                    insertcmd.Parameters("@year_established").Value = str(121).ToString.Replace("'", "")
                    insertcmd.Parameters("@master_agent").Value = str(122).ToString.Replace("'", "")
                    insertcmd.Parameters("@total_employees").Value = str(123).ToString.Replace("'", "")
                    insertcmd.Parameters("@supply_ability").Value = str(124).ToString.Replace("'", "")
                    insertcmd.Parameters("@product_export").Value = str(125).ToString.Replace("'", "")
                    insertcmd.Parameters("@product_import").Value = str(126).ToString.Replace("'", "")
                    insertcmd.Parameters("@main_customer").Value = str(127).ToString.Replace("'", "")
                    insertcmd.Parameters("@minimum_order").Value = str(128).ToString.Replace("'", "")
                    insertcmd.Parameters("@shipping_fees").Value = str(129).ToString.Replace("'", "")
                    insertcmd.Parameters("@packaging_details").Value = str(130).ToString.Replace("'", "")
                    insertcmd.Parameters("@delivery_time").Value = str(131).ToString.Replace("'", "")
                    insertcmd.Parameters("@payment_terms").Value = str(132).ToString.Replace("'", "")
                    insertcmd.Parameters("@company_profile").Value = str(133).ToString.Replace("'", "")
                    insertcmd.Parameters("@business_profile").Value = str(134).ToString.Replace("'", "")
                    insertcmd.Parameters("@individual_networks").Value = str(135).ToString.Replace("'", "")
                    insertcmd.Parameters("@company_networks").Value = str(136).ToString.Replace("'", "")
                    insertcmd.Parameters("@business_type").Value = str(137).ToString.Replace("'", "")
                    insertcmd.Parameters("@tax").Value = str(138).ToString.Replace("'", "")
                    insertcmd.Parameters("@surcharge").Value = str(139).ToString.Replace("'", "")
                    insertcmd.Parameters("@discount").Value = str(140).ToString.Replace("'", "")
                    insertcmd.Parameters("@groupuuid").Value = str(141).ToString.Replace("'", "")
                    insertcmd.Parameters("@remark").Value = str(142).ToString
                    insertcmd.Parameters("@BMO_privilege_card_no").Value = str(143).ToString.Replace("'", "")
                    insertcmd.Parameters("@custom_member_no").Value = str(144).ToString.Replace("'", "")
                    ' Field 35 is used again, this time kept as text for the Float parameter. A
                    ' fractional balance such as "12.5" keeps its fraction here, while
                    ' @credit_balance holds the rounded integer.
                    insertcmd.Parameters("@credit_balance_decimal").Value = str(35).ToString.Replace("'", "")
                    insertcmd.Parameters("@customerbrn").Value = str(145).ToString.Replace("'", "")
                    insertcmd.Parameters("@gst_verified_on").Value = sql_gst_verified_on
                    insertcmd.Parameters("@gstno").Value = str(147).ToString.Replace("'", "")
                    insertcmd.Parameters("@outstanding_amt").Value = str(148).ToString.Replace("'", "")
                    insertcmd.Parameters("@promise_pay_date").Value = sql_promise_pay_date
                    insertcmd.Parameters("@next_call_date").Value = sql_next_call_date
                    insertcmd.Parameters("@credit_balance_company").Value = str(151).ToString.Replace("'", "")
                    insertcmd.Parameters("@credit_balance_reset_frequency").Value = str(152).ToString.Replace("'", "")
                    insertcmd.Parameters("@credit_balance_reset_value").Value = str(153).ToString.Replace("'", "")
                    insertcmd.Parameters("@disable_collect_redeem").Value = str(154).ToString.Replace("'", "")
                    insertcmd.Parameters("@branchuuid").Value = str(155).ToString.Replace("'", "")

                End If

            End If
        Next
        ' The insert parameters are dropped after the loop. Below, insertcmd is used only for the
        ' offline flag update, and that update adds its single parameter itself.
        insertcmd.Parameters.Clear()
        ' Only the upload pass sits inside this handler. Any exception from the reader, the web
        ' calls or the flag update ends the whole pass at the first failing row.
        Try
            ' Each connection is opened only if it is closed, because opening an SqlConnection
            ' that is already open throws InvalidOperationException.
            If cmd.Connection.State = ConnectionState.Closed Then cmd.Connection.Open()
            If insertcmd.Connection.State = ConnectionState.Closed Then insertcmd.Connection.Open()
            Dim tempDataReader As SqlClient.SqlDataReader

            ' Reads every local row for the requested uuid, using the @customeruuid value added
            ' before the loop. The reader stays open while the web calls and the flag update run
            ' for each row.
            cmd.CommandText = "Select * from customer where customeruuid = @customeruuid;"
            tempDataReader = cmd.ExecuteReader

            Do While tempDataReader.Read
                Dim request1 As WebRequest
                Dim response1 As WebResponse
                Dim reader1 As StreamReader
                Dim sReponseFromServer1 As String
                Dim stream1 As Stream
                Dim postData1 As String
                Dim byteArray1() As Byte
                ' isContactExists.php is asked about each row using only the key and the row's
                ' uuid. uri1 is kept so the confirmation request after an upload goes to the same
                ' address.
                Dim uri1 As New Uri(varBMOLink + "API/isContactExists.php")
                request1 = WebRequest.Create(uri1)
                request1.ContentType = "application/x-www-form-urlencoded"
                request1.Method = "POST"

                ' tempDataReader("customeruuid") equals the method's uuid for every row, because
                ' the reader filtered on it. Every pass therefore asks about the same uuid.
                postData1 = "key=" & apikey + "&cuuid=" + tempDataReader("customeruuid").ToString
                byteArray1 = Encoding.ASCII.GetBytes(postData1)
                request1.ContentLength = byteArray1.Length
                stream1 = request1.GetRequestStream()
                stream1.Write(byteArray1, 0, byteArray1.Length)
                Try
                    stream1.Close()
                Catch ex As Exception
                    MsgBox(ex.Message)
                End Try
                response1 = request1.GetResponse()
                reader1 = New StreamReader(response1.GetResponseStream())
                sReponseFromServer1 = string_func_cls.Strip(reader1.ReadToEnd().Trim()).Trim()

                Dim sql_dateofbirth As String
                Dim sql_datecreation As String
                Dim sql_dateupdate As String
                Dim sql_member_date_elected As String
                Dim sql_gst_verified_on As String
                Dim sql_promise_pay_date As String
                Dim sql_next_call_date As String
                Dim dDate As Date
                ' These two dates get no 1900 floor. A null column gives "" through ToString,
                ' TryParse then fails, and '0001-01-01 00:00:00' is sent.
                Try
                    DateTime.TryParse(tempDataReader("member_date_elected").ToString, dDate)
                    sql_member_date_elected = dDate.ToString("yyyy-MM-dd HH:mm:ss")
                Catch ex As Exception
                    sql_member_date_elected = ""
                End Try
                Try
                    DateTime.TryParse(tempDataReader("gst_verified_on").ToString, dDate)
                    sql_gst_verified_on = dDate.ToString("yyyy-MM-dd HH:mm:ss")
                Catch ex As Exception
                    sql_gst_verified_on = ""
                End Try
                ' The format copies the literal zeros, so the birth date always reads as midnight.
                ' A failed parse produces the year-one date rather than the fallback in the Catch.
                Try
                    DateTime.TryParse(tempDataReader("dob").ToString, dDate)
                    sql_dateofbirth = dDate.ToString("yyyy-MM-dd 00:00:00")
                Catch ex As Exception
                    sql_dateofbirth = "1900-01-01 00:00:00"
                End Try
                ' Creation, update and the two follow-up dates use the same 1900 floor as the
                ' download path. For example, an empty column becomes '1900-01-01 00:00:00'.
                Try
                    DateTime.TryParse(tempDataReader("datecreation").ToString, dDate)
                    If dDate.Year < 1900 Then sql_datecreation = "1900-01-01 00:00:00" Else sql_datecreation = dDate.ToString("yyyy-MM-dd HH:mm:ss")
                Catch ex As Exception
                    sql_datecreation = "1900-01-01 00:00:00"
                End Try
                Try
                    DateTime.TryParse(tempDataReader("dateupdate").ToString, dDate)
                    If dDate.Year < 1900 Then sql_dateupdate = "1900-01-01 00:00:00" Else sql_dateupdate = dDate.ToString("yyyy-MM-dd HH:mm:ss")
                Catch ex As Exception
                    sql_dateupdate = "1900-01-01 00:00:00"
                End Try
                Try
                    DateTime.TryParse(tempDataReader("promise_pay_date").ToString, dDate)
                    If dDate.Year < 1900 Then sql_promise_pay_date = "1900-01-01 00:00:00" Else sql_promise_pay_date = dDate.ToString("yyyy-MM-dd HH:mm:ss")
                Catch ex As Exception
                    sql_promise_pay_date = "1900-01-01 00:00:00"
                End Try
                Try
                    DateTime.TryParse(tempDataReader("next_call_date").ToString, dDate)
                    If dDate.Year < 1900 Then sql_next_call_date = "1900-01-01 00:00:00" Else sql_next_call_date = dDate.ToString("yyyy-MM-dd HH:mm:ss")
                Catch ex As Exception
                    sql_next_call_date = "1900-01-01 00:00:00"
                End Try

                ' Val reads only the leading number of the reply. '1' or '3 rows' counts as
                ' existing and the row is skipped, while '0', an empty reply or text starting with
                ' a letter gives 0 and the row is uploaded.
                If Val(sReponseFromServer1) > 0 Then
                Else

                    Dim request3 As WebRequest
                    Dim response3 As WebResponse
                    Dim reader3 As StreamReader
                    Dim sReponseFromServer As String
                    Dim stream As Stream
                    Dim postData As String
                    Dim byteArray() As Byte
                    Dim uri3 As New Uri(varBMOLink + "API/set_contact_unicode.php")
                    request3 = WebRequest.Create(uri3)
                    request3.ContentType = "application/x-www-form-urlencoded"
                    request3.Method = "POST"

                    Dim tmpcomname As String

                    ' comname goes through replaceSpecialChar and is then sent as Base64 of its
                    ' UTF-8 bytes. Base64 output is plain ASCII, so accented or other non-ASCII
                    ' characters survive the ASCII body encoding. The remaining fields lose such
                    ' characters to '?'.
                    tmpcomname = tempDataReader("comname").ToString
                    tmpcomname = replaceSpecialChar(tmpcomname)

                    ' Fields are read from the local row by column name, and dates use the strings
                    ' prepared above. The reader must expose every named column, including the
                    ' holder name and second branch columns that the insert never fills. A missing
                    ' column makes the indexer throw, which ends the pass in the handler.
                    postData = "key=" & apikey + "&customeruuid=" + tempDataReader("customeruuid").ToString +
                        "&comname=" + System.Convert.ToBase64String(System.Text.Encoding.UTF8.GetBytes(tmpcomname)) +
                        "&ic=" + tempDataReader("ic").ToString +
                        "&add1=" + tempDataReader("add1").ToString +
                        "&city=" + tempDataReader("city").ToString +
                        "&email=" + tempDataReader("email").ToString +
                        "&postcode=" + tempDataReader("postcode").ToString +
                        "&state=" + tempDataReader("state").ToString +
                        "&office_no=" + tempDataReader("office_no").ToString +
                        "&office_no2=" + tempDataReader("office_no2").ToString +
                        "&office_no3=" + tempDataReader("office_no3").ToString +
                        "&fax_no=" + tempDataReader("fax_no").ToString +
                        "&remark=" + tempDataReader("remark").ToString +
                        "&custom_member_no=" + tempDataReader("custom_member_no").ToString +
                        "&membership_category_uuid=" + tempDataReader("membership_category_uuid").ToString +
                        "&member_status=" + tempDataReader("member_status").ToString +
                        "&member_date_elected=" + sql_member_date_elected +
                        "&credit_balance=" + tempDataReader("credit_balance").ToString +
                        "&job_position=" + tempDataReader("job_position").ToString +
                        "&job_company=" + tempDataReader("job_company").ToString +
                        "&job_field=" + tempDataReader("job_field").ToString +
                        "&insertby=" + tempDataReader("insertby").ToString +
                        "&credit_limit=" + tempDataReader("credit_limit").ToString +
                        "&customerbrn=" + tempDataReader("customerbrn").ToString +
                        "&sex=" + tempDataReader("sex").ToString +
                        "&country=" + tempDataReader("country").ToString +
                        "&gst_verified_on=" + sql_gst_verified_on +
                        "&gstno=" + tempDataReader("gstno").ToString +
                        "&glaccuuid=" + tempDataReader("glaccuuid").ToString +
                        "&bank_name=" + tempDataReader("bank_name").ToString +
                        "&bank_acc_no=" + tempDataReader("bank_acc_no").ToString +
                        "&bank_branch=" + tempDataReader("bank_branch").ToString +
                        "&bank_acc_holder_name=" + tempDataReader("bank_acc_holder_name").ToString +
                        "&bank_acc2_holder_name=" + tempDataReader("bank_acc2_holder_name").ToString +
                        "&bank_acc_no2=" + tempDataReader("bank_acc_no2").ToString +
                        "&bank_name2=" + tempDataReader("bank_name2").ToString +
                                        "&bank_acc_no2=" + tempDataReader("bank_acc_no2").ToString +
                        "&bank_branch2=" + tempDataReader("bank_branch2").ToString +
                        "&dateupdate=" + sql_dateupdate +
                        "&dob=" + sql_dateofbirth +
                        "&datecreation=" + sql_datecreation +
                        "&term=" + tempDataReader("term").ToString +
                        "&salutation=" + tempDataReader("salutation").ToString +
                        "&outstanding_amt=" + tempDataReader("outstanding_amt").ToString +
                        "&promise_pay_date=" + sql_promise_pay_date +
                        "&next_call_date=" + sql_next_call_date +
                        "&race=" + tempDataReader("race").ToString +
                        "&nationality=" + tempDataReader("nationality").ToString +
                        "&credit_balance_company=" + tempDataReader("credit_balance_company").ToString +
                                        "&credit_balance_reset_frequency=" + tempDataReader("credit_balance_reset_frequency").ToString +
                                        "&credit_balance_reset_value=" + tempDataReader("credit_balance_reset_value").ToString +
                        "&disable_collect_redeem=" + tempDataReader("disable_collect_redeem").ToString +
                        "&contact_person=" + tempDataReader("contact_person").ToString +
                                        "&status=" + tempDataReader("status").ToString +
                                        "&branchuuid=" + tempDataReader("branchuuid").ToString


                    ' ContentLength is set from the encoded body before the request stream is
                    ' opened, as for the other two requests.
                    byteArray = Encoding.ASCII.GetBytes(postData)
                    request3.ContentLength = byteArray.Length
                    stream = request3.GetRequestStream()
                    stream.Write(byteArray, 0, byteArray.Length)
                    response3 = request3.GetResponse()
                    reader3 = New StreamReader(response3.GetResponseStream())
                    sReponseFromServer = string_func_cls.Strip(reader3.ReadToEnd().Trim()).Trim()
                    Try
                        stream.Close()
                    Catch ex As Exception
                        MsgBox(ex.Message)
                    End Try

                    ' The upload reply is not used to judge success. A second existence query
                    ' decides whether the local rows are marked as synced.
                    Dim request2 As WebRequest
                    Dim response2 As WebResponse
                    Dim reader2 As StreamReader
                    Dim sReponseFromServer2 As String
                    Dim stream2 As Stream
                    Dim postData2 As String
                    Dim byteArray2() As Byte

                    ' A WebRequest object can be sent only once, so a new request to the existence
                    ' endpoint is built from the saved uri1.
                    request2 = WebRequest.Create(uri1)
                    request2.ContentType = "application/x-www-form-urlencoded"
                    request2.Method = "POST"

                    postData2 = "key=" & apikey + "&cuuid=" + tempDataReader("customeruuid").ToString
                    byteArray2 = Encoding.ASCII.GetBytes(postData2)
                    request2.ContentLength = byteArray2.Length
                    stream2 = request2.GetRequestStream()
                    stream2.Write(byteArray2, 0, byteArray2.Length)
                    Try
                        stream2.Close()
                    Catch ex As Exception
                        MsgBox(ex.Message)
                    End Try
                    response2 = request2.GetResponse()
                    reader2 = New StreamReader(response2.GetResponseStream())

                    sReponseFromServer2 = string_func_cls.Strip(reader2.ReadToEnd().Trim()).Trim()
                    ' Only a positive leading number from the confirmation marks the rows. With
                    ' the same Val reading as before, '1' marks them, while '0' or an error text
                    ' leaves them unmarked, and the next sync checks and uploads them again.
                    If Val(sReponseFromServer2) > 0 Then
                        insertcmd.CommandText = "update customer set offline = '0' where customeruuid = @customeruuid;"
                        insertcmd.Parameters.Clear()
                        ' The update uses the method's uuid, not the reader column. It therefore
                        ' sets offline to 0 on every local row for that uuid at once, including
                        ' rows the reader has not reached yet.
                        insertcmd.Parameters.AddWithValue("@customeruuid", customeruuid)
                        insertcmd.ExecuteNonQuery()
                    End If
                    'Sync to Online Server and Mark Sync Status
                End If
            Loop
            ' The reader is closed before the connections so its result set is released. On the
            ' normal path, both connections are closed here.
            tempDataReader.Close()

            cmd.Connection.Close()
            insertcmd.Connection.Close()
        Catch ee As Exception
            ' The failure is written to the trace listeners with a fixed prefix. Both connections
            ' are then closed, and the message box blocks until the user dismisses it.
            Trace.Write("Contact sync failed. " + ee.Message)
            cmd.Connection.Close()
            insertcmd.Connection.Close()
            MsgBox(ee.Message)
        End Try

    End Sub

End Class
