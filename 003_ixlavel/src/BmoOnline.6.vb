' Mirrors customer records from the remote service into the local customer table, fetching them
' page by page over HTTP POST and inserting each one through a single prepared INSERT.
' get_contact_from_online opens two commands before paging starts. One holds the prepared INSERT,
' whose parameters are declared once and refilled for each record; the other runs one-off lookups
' and deletes so the prepared text is never disturbed. Each reply is decoded, split into records
' on "(^|^)" and into fields on "~~", and every field has a fixed position. After a row is
' inserted, its photo is fetched only when IsInsideFolder confirms the file name stays under the
' customer image folder.
Imports System.IO
Imports System.Net
Imports System.Text

Partial Public Class WelsalixOnline

    ''' <summary>
    ''' Pulls every customer, or only one when customeruuid is non-empty, and writes them into the
    ''' local table. updaterecord decides what happens to a key that already exists locally: False
    ''' keeps the existing row and skips the download, True deletes it and inserts the downloaded
    ''' copy. tLabel is ByRef so the caller can show progress. For each record it is rewritten as
    ''' the text it had on entry, a line break and a running count.
    ''' </summary>
    Sub get_contact_from_online(ByVal customeruuid As String, ByVal updaterecord As Boolean, ByRef tLabel As String)

        ' Used only for lookups and deletes. Because it is separate from cmdSc, changing its
        ' CommandText never replaces the prepared INSERT. Each command opens its own connection,
        ' and both are closed after paging ends.
        Dim cmdToSC As SqlClient.SqlCommand = getCmd()
        cmdToSC.Connection.Open()
        Dim tmpstr1 As String = ""
        ' A non-empty key adds a customeruuid filter to every POST body and, further down, stops
        ' paging after the first page.
        If Not customeruuid = "" Then
            ' The filter text already starts with "&", so it can be appended straight after
            ' limitRows in the body.
            tmpstr1 = "&customeruuid=" & customeruuid
        End If

        ' Running record counter shown in tLabel. It starts at 1 and counts every non-empty record
        ' that reaches the inner loop, including records that are then skipped.
        Dim i As Integer
        ' cmdSc carries only the INSERT. It is built, given its parameters and prepared once
        ' before paging, then reused for every record.
        Dim cmdSc As SqlClient.SqlCommand = getCmd()
        cmdSc.Connection.Open()

        Dim isql As String
        ' The column list and the value list must stay in the same order and match one to one.
        ' offline is the only column given a literal (0), so every row written here differs from
        ' the rows flagged 1 or 2 that the lookups below look for.
        isql = "INSERT INTO customer (customeruuid, companyid, datedelete, insertby, datecreation, customerid, comname, admin_id, categoryuuid, glaccuuid, salutation, picname, fname,mname, lname, add1,add2, add3, add4, city, state, postcode, country, webadd, assign_to, dateupdate, updateby, sales_id, old_customer_id, old_agent_id, " & _
            " old_company, mrg, credit_limit, credit_balance, bill_add1, " & _
            " bill_add2, bill_add3, bill_city, bill_state, bill_postcode, " & _
            " bill_country, username, password, password_hint, email, office_no3, " & _
            " office_no2, office_no, fax_no, contact_person, [status], last_login, " & _
            " currency_code, finance_id, payment_term_id, customer_status_id, " & _
            " print_status_id, customer_status_id_date, sms_rate_id, " & _
            " enable_sms, sms_credit_limit, free_sms, invoice_page_break, business_type_id, custremark, potential, membership_category_id, membership_category_uuid, membership_anchor_leg1, membership_anchor_leg2, dob, sex, photo, " & _
            " photo1, datejoin, ic, nationality, placeofbirth, member_refno, " & _
            " active, dateresign, member_status, member_date_elected, " & _
            " job_position, job_company, full_address, job_field, company_no, " & _
            " photo_remark1, marital_status, race, bank_name, bank_acc_no, " & _
            " bank_branch, bank_acc_no2, bank_name2, bank_acc_no3, bank_name3, " & _
            " term, referral_name, referral_icno, referral_code, referral_id, " & _
            " beneficiary_name, beneficiary_icno, photo_remark2, beneficiary_relationship, " & _
            " passport, confirmed, bouncecount, htmlemail, subscribepage, rssfrequency, " & _
            " foreignkey, disabled, master_agent_commission, last_sales_order_date, " & _
            " last_sales_order_uuid, created_by, year_established, master_agent, total_employees, " & _
            " supply_ability, product_export, product_import, main_customer, " & _
            " minimum_order, shipping_fees, packaging_details, delivery_time, payment_terms, " & _
            " company_profile, business_profile, individual_networks, company_networks, " & _
            " business_type, tax, surcharge, discount, groupuuid, remark,offline,BMO_privilege_card_no, " & _
            " custom_member_no, credit_balance_decimal, customerbrn,gst_verified_on,gstno, " & _
            " outstanding_amt, promise_pay_date, next_call_date, credit_balance_company, " & _
            " credit_balance_reset_frequency, credit_balance_reset_value, disable_collect_redeem, " & _
            " branchuuid, recommenderuuid, sponsoruuid, ibo) " & _
            " values ( @customeruuid, " & _
            " @companyid, @datedelete, @insertby, @datecreation, @customerid, @comname, @admin_id, @categoryuuid, @glaccuuid, @salutation, @picname, @fname,@mname, @lname, @add1,@add2, @add3, @add4, @city, @state, @postcode, @country, @webadd, @assign_to, @dateupdate, @updateby, @sales_id, @old_customer_id, @old_agent_id, " & _
            " @old_company, @mrg, @credit_limit, @credit_balance, @bill_add1, " & _
            " @bill_add2, @bill_add3, @bill_city, @bill_state, @bill_postcode, " & _
            " @bill_country, @username, @password, @password_hint, @email, @office_no3, " & _
            " @office_no2, @office_no, @fax_no, @contact_person, @status, @last_login, " & _
            " @currency_code, @finance_id, @payment_term_id, @customer_status_id, " & _
            " @print_status_id, @customer_status_id_date, @sms_rate_id, " & _
            " @enable_sms, @sms_credit_limit, @free_sms, @invoice_page_break, @business_type_id, @custremark, @potential, @membership_category_id, @membership_category_uuid, @membership_anchor_leg1, @membership_anchor_leg2, @dob, @sex, @photo, " & _
            " @photo1, @datejoin, @ic, @nationality, @placeofbirth, @member_refno, " & _
            " @active, @dateresign, @member_status, @member_date_elected, " & _
            " @job_position, @job_company, @full_address, @job_field, @company_no, " & _
            " @photo_remark1, @marital_status, @race, @bank_name, @bank_acc_no, " & _
            " @bank_branch, @bank_acc_no2, @bank_name2, @bank_acc_no3, @bank_name3, " & _
            " @term, @referral_name, @referral_icno, @referral_code, @referral_id, " & _
            " @beneficiary_name, @beneficiary_icno, @photo_remark2, @beneficiary_relationship, " & _
            " @passport, @confirmed, @bouncecount, @htmlemail, @subscribepage, @rssfrequency, " & _
            " @foreignkey, @disabled, @master_agent_commission, @last_sales_order_date, " & _
            " @last_sales_order_uuid, @created_by, @year_established, @master_agent, @total_employees, " & _
            " @supply_ability, @product_export, @product_import, @main_customer, " & _
            " @minimum_order, @shipping_fees, @packaging_details, @delivery_time, @payment_terms, " & _
            " @company_profile, @business_profile, @individual_networks, @company_networks, " & _
            " @business_type, @tax, @surcharge, @discount, @groupuuid,@remark,0,@BMO_privilege_card_no, " & _
            " @custom_member_no, @credit_balance_decimal, @customerbrn,@gst_verified_on,@gstno, " & _
            " @outstanding_amt, @promise_pay_date, @next_call_date, @credit_balance_company, " & _
            " @credit_balance_reset_frequency, @credit_balance_reset_value, @disable_collect_redeem, " & _
            " @branchuuid, @recommenderuuid, @sponsoruuid, @ibo)"

        cmdSc.CommandText = isql
        ' The statement is rewritten by tsql_mysql.t_my_insert before any parameter is declared,
        ' so the parameter names used below must survive that rewrite.
        cmdSc.CommandText = tsql_mysql.t_my_insert(cmdSc.CommandText)

        ' Clearing first makes sure the command holds only the parameters declared below, each one
        ' once.
        cmdSc.Parameters.Clear()

        ' Each call declares a named parameter with its database type and size. The loop later
        ' looks them up by name, so a column added to the INSERT text needs a matching declaration
        ' here and a value assignment inside the loop. A size of 0 is used only for the fixed-size
        ' types Int, DateTime and Float.
        tsql_mysql.t_my_param(cmdSc, "@customeruuid", SqlDbType.NVarChar, 40)
        tsql_mysql.t_my_param(cmdSc, "@companyid", SqlDbType.Int, 0)
        tsql_mysql.t_my_param(cmdSc, "@datedelete", SqlDbType.DateTime, 0)
        tsql_mysql.t_my_param(cmdSc, "@insertby", SqlDbType.Int, 0)
        tsql_mysql.t_my_param(cmdSc, "@datecreation", SqlDbType.DateTime, 0)
        tsql_mysql.t_my_param(cmdSc, "@customerid", SqlDbType.Int, 0)
        tsql_mysql.t_my_param(cmdSc, "@comname", SqlDbType.NVarChar, 200)
        tsql_mysql.t_my_param(cmdSc, "@admin_id", SqlDbType.Int, 0)
        tsql_mysql.t_my_param(cmdSc, "@categoryuuid", SqlDbType.NVarChar, 50)
        tsql_mysql.t_my_param(cmdSc, "@glaccuuid", SqlDbType.NVarChar, 40)
        tsql_mysql.t_my_param(cmdSc, "@salutation", SqlDbType.NVarChar, 200)
        tsql_mysql.t_my_param(cmdSc, "@picname", SqlDbType.NVarChar, 200)
        tsql_mysql.t_my_param(cmdSc, "@fname", SqlDbType.NVarChar, 200)
        tsql_mysql.t_my_param(cmdSc, "@mname", SqlDbType.NVarChar, 100)
        tsql_mysql.t_my_param(cmdSc, "@lname", SqlDbType.NVarChar, 200)
        tsql_mysql.t_my_param(cmdSc, "@add1", SqlDbType.NVarChar, 255)
        tsql_mysql.t_my_param(cmdSc, "@add2", SqlDbType.NVarChar, 200)
        tsql_mysql.t_my_param(cmdSc, "@add3", SqlDbType.NVarChar, 200)
        tsql_mysql.t_my_param(cmdSc, "@add4", SqlDbType.NVarChar, 255)
        tsql_mysql.t_my_param(cmdSc, "@city", SqlDbType.NVarChar, 200)
        tsql_mysql.t_my_param(cmdSc, "@state", SqlDbType.NVarChar, 200)
        tsql_mysql.t_my_param(cmdSc, "@postcode", SqlDbType.NVarChar, 200)
        tsql_mysql.t_my_param(cmdSc, "@country", SqlDbType.NVarChar, 200)
        tsql_mysql.t_my_param(cmdSc, "@webadd", SqlDbType.NVarChar, 200)
        tsql_mysql.t_my_param(cmdSc, "@assign_to", SqlDbType.Int, 0)
        tsql_mysql.t_my_param(cmdSc, "@dateupdate", SqlDbType.DateTime, 0)
        tsql_mysql.t_my_param(cmdSc, "@updateby", SqlDbType.Int, 0)
        tsql_mysql.t_my_param(cmdSc, "@sales_id", SqlDbType.Int, 0)
        tsql_mysql.t_my_param(cmdSc, "@old_customer_id", SqlDbType.Int, 0)
        tsql_mysql.t_my_param(cmdSc, "@old_agent_id", SqlDbType.Int, 0)
        tsql_mysql.t_my_param(cmdSc, "@old_company", SqlDbType.NVarChar, 200)
        tsql_mysql.t_my_param(cmdSc, "@mrg", SqlDbType.Int, 0)
        tsql_mysql.t_my_param(cmdSc, "@credit_limit", SqlDbType.Int, 0)
        tsql_mysql.t_my_param(cmdSc, "@credit_balance", SqlDbType.Int, 0)
        tsql_mysql.t_my_param(cmdSc, "@bill_add1", SqlDbType.NVarChar, 200)
        tsql_mysql.t_my_param(cmdSc, "@bill_add2", SqlDbType.NVarChar, 200)
        tsql_mysql.t_my_param(cmdSc, "@bill_add3", SqlDbType.NVarChar, 200)
        tsql_mysql.t_my_param(cmdSc, "@bill_city", SqlDbType.NVarChar, 200)
        tsql_mysql.t_my_param(cmdSc, "@bill_state", SqlDbType.NVarChar, 200)
        tsql_mysql.t_my_param(cmdSc, "@bill_postcode", SqlDbType.NVarChar, 200)
        tsql_mysql.t_my_param(cmdSc, "@bill_country", SqlDbType.NVarChar, 200)
        tsql_mysql.t_my_param(cmdSc, "@username", SqlDbType.NVarChar, 200)
        tsql_mysql.t_my_param(cmdSc, "@password", SqlDbType.NVarChar, 200)
        tsql_mysql.t_my_param(cmdSc, "@password_hint", SqlDbType.NVarChar, 200)
        tsql_mysql.t_my_param(cmdSc, "@email", SqlDbType.NVarChar, 200)
        tsql_mysql.t_my_param(cmdSc, "@office_no3", SqlDbType.NVarChar, 200)
        tsql_mysql.t_my_param(cmdSc, "@office_no2", SqlDbType.NVarChar, 200)
        tsql_mysql.t_my_param(cmdSc, "@office_no", SqlDbType.NVarChar, 200)
        tsql_mysql.t_my_param(cmdSc, "@fax_no", SqlDbType.NVarChar, 200)
        tsql_mysql.t_my_param(cmdSc, "@contact_person", SqlDbType.NVarChar, 200)
        tsql_mysql.t_my_param(cmdSc, "@status", SqlDbType.NVarChar, 200)
        tsql_mysql.t_my_param(cmdSc, "@last_login", SqlDbType.DateTime, 0)
        tsql_mysql.t_my_param(cmdSc, "@currency_code", SqlDbType.NVarChar, 200)
        tsql_mysql.t_my_param(cmdSc, "@finance_id", SqlDbType.Int, 0)
        tsql_mysql.t_my_param(cmdSc, "@payment_term_id", SqlDbType.Int, 0)
        tsql_mysql.t_my_param(cmdSc, "@customer_status_id", SqlDbType.Int, 0)
        tsql_mysql.t_my_param(cmdSc, "@print_status_id", SqlDbType.Int, 0)
        tsql_mysql.t_my_param(cmdSc, "@customer_status_id_date", SqlDbType.DateTime, 0)
        tsql_mysql.t_my_param(cmdSc, "@sms_rate_id", SqlDbType.Int, 0)
        tsql_mysql.t_my_param(cmdSc, "@enable_sms", SqlDbType.NVarChar, 200)
        tsql_mysql.t_my_param(cmdSc, "@sms_credit_limit", SqlDbType.Int, 0)
        tsql_mysql.t_my_param(cmdSc, "@free_sms", SqlDbType.Int, 0)
        tsql_mysql.t_my_param(cmdSc, "@invoice_page_break", SqlDbType.NVarChar, 200)
        tsql_mysql.t_my_param(cmdSc, "@business_type_id", SqlDbType.Int, 0)
        tsql_mysql.t_my_param(cmdSc, "@custremark", SqlDbType.NVarChar, 255)
        tsql_mysql.t_my_param(cmdSc, "@potential", SqlDbType.Int, 0)
        tsql_mysql.t_my_param(cmdSc, "@membership_category_id", SqlDbType.Int, 0)
        tsql_mysql.t_my_param(cmdSc, "@membership_category_uuid", SqlDbType.NVarChar, 255)
        tsql_mysql.t_my_param(cmdSc, "@membership_anchor_leg1", SqlDbType.Int, 0)
        tsql_mysql.t_my_param(cmdSc, "@membership_anchor_leg2", SqlDbType.Int, 0)
        tsql_mysql.t_my_param(cmdSc, "@dob", SqlDbType.DateTime, 0)
        tsql_mysql.t_my_param(cmdSc, "@sex", SqlDbType.NVarChar, 50)
        tsql_mysql.t_my_param(cmdSc, "@photo", SqlDbType.NVarChar, 255)
        tsql_mysql.t_my_param(cmdSc, "@photo1", SqlDbType.NVarChar, 255)
        tsql_mysql.t_my_param(cmdSc, "@datejoin", SqlDbType.DateTime, 0)
        tsql_mysql.t_my_param(cmdSc, "@ic", SqlDbType.NVarChar, 50)
        tsql_mysql.t_my_param(cmdSc, "@nationality", SqlDbType.NVarChar, 50)
        tsql_mysql.t_my_param(cmdSc, "@placeofbirth", SqlDbType.NVarChar, 50)
        tsql_mysql.t_my_param(cmdSc, "@member_refno", SqlDbType.NVarChar, 255)
        tsql_mysql.t_my_param(cmdSc, "@active", SqlDbType.NVarChar, 50)
        tsql_mysql.t_my_param(cmdSc, "@dateresign", SqlDbType.DateTime, 0)
        tsql_mysql.t_my_param(cmdSc, "@member_status", SqlDbType.Int, 0)
        tsql_mysql.t_my_param(cmdSc, "@member_date_elected", SqlDbType.DateTime, 0)
        tsql_mysql.t_my_param(cmdSc, "@job_position", SqlDbType.NVarChar, 255)
        tsql_mysql.t_my_param(cmdSc, "@job_company", SqlDbType.NVarChar, 255)
        tsql_mysql.t_my_param(cmdSc, "@full_address", SqlDbType.NVarChar, 255)
        tsql_mysql.t_my_param(cmdSc, "@job_field", SqlDbType.NVarChar, 255)
        tsql_mysql.t_my_param(cmdSc, "@company_no", SqlDbType.NVarChar, 255)
        tsql_mysql.t_my_param(cmdSc, "@photo_remark1", SqlDbType.NVarChar, 255)
        tsql_mysql.t_my_param(cmdSc, "@marital_status", SqlDbType.NVarChar, 255)
        tsql_mysql.t_my_param(cmdSc, "@race", SqlDbType.NVarChar, 255)
        tsql_mysql.t_my_param(cmdSc, "@bank_name", SqlDbType.NVarChar, 255)
        tsql_mysql.t_my_param(cmdSc, "@bank_acc_no", SqlDbType.NVarChar, 255)
        tsql_mysql.t_my_param(cmdSc, "@bank_branch", SqlDbType.NVarChar, 255)
        tsql_mysql.t_my_param(cmdSc, "@bank_acc_no2", SqlDbType.NVarChar, 255)
        tsql_mysql.t_my_param(cmdSc, "@bank_name2", SqlDbType.NVarChar, 255)
        tsql_mysql.t_my_param(cmdSc, "@bank_acc_no3", SqlDbType.NVarChar, 255)
        tsql_mysql.t_my_param(cmdSc, "@bank_name3", SqlDbType.NVarChar, 255)
        tsql_mysql.t_my_param(cmdSc, "@term", SqlDbType.NVarChar, 50)
        tsql_mysql.t_my_param(cmdSc, "@referral_name", SqlDbType.NVarChar, 255)
        tsql_mysql.t_my_param(cmdSc, "@referral_icno", SqlDbType.NVarChar, 255)
        tsql_mysql.t_my_param(cmdSc, "@referral_code", SqlDbType.NVarChar, 255)
        tsql_mysql.t_my_param(cmdSc, "@referral_id", SqlDbType.Int, 0)
        tsql_mysql.t_my_param(cmdSc, "@beneficiary_name", SqlDbType.NVarChar, 255)
        tsql_mysql.t_my_param(cmdSc, "@beneficiary_icno", SqlDbType.NVarChar, 255)
        tsql_mysql.t_my_param(cmdSc, "@photo_remark2", SqlDbType.NVarChar, 255)
        tsql_mysql.t_my_param(cmdSc, "@beneficiary_relationship", SqlDbType.NVarChar, 255)
        tsql_mysql.t_my_param(cmdSc, "@passport", SqlDbType.NVarChar, 255)
        tsql_mysql.t_my_param(cmdSc, "@confirmed", SqlDbType.Int, 0)
        tsql_mysql.t_my_param(cmdSc, "@bouncecount", SqlDbType.Int, 0)
        tsql_mysql.t_my_param(cmdSc, "@htmlemail", SqlDbType.Int, 0)
        tsql_mysql.t_my_param(cmdSc, "@subscribepage", SqlDbType.Int, 0)
        tsql_mysql.t_my_param(cmdSc, "@rssfrequency", SqlDbType.Int, 0)
        tsql_mysql.t_my_param(cmdSc, "@foreignkey", SqlDbType.Int, 0)
        tsql_mysql.t_my_param(cmdSc, "@disabled", SqlDbType.Int, 0)
        ' Float parameters such as this one, tax, surcharge, discount and the balance fields take
        ' the server's decimal text with its fraction intact.
        tsql_mysql.t_my_param(cmdSc, "@master_agent_commission", SqlDbType.Float, 0)
        tsql_mysql.t_my_param(cmdSc, "@last_sales_order_date", SqlDbType.DateTime, 0)
        tsql_mysql.t_my_param(cmdSc, "@last_sales_order_uuid", SqlDbType.NVarChar, 40)
        tsql_mysql.t_my_param(cmdSc, "@created_by", SqlDbType.Int, 0)
        tsql_mysql.t_my_param(cmdSc, "@year_established", SqlDbType.NVarChar, 20)
        tsql_mysql.t_my_param(cmdSc, "@master_agent", SqlDbType.NVarChar, 5)
        tsql_mysql.t_my_param(cmdSc, "@total_employees", SqlDbType.NVarChar, 20)
        tsql_mysql.t_my_param(cmdSc, "@supply_ability", SqlDbType.NVarChar, 20)
        tsql_mysql.t_my_param(cmdSc, "@product_export", SqlDbType.NVarChar, 50)
        tsql_mysql.t_my_param(cmdSc, "@product_import", SqlDbType.NVarChar, 50)
        tsql_mysql.t_my_param(cmdSc, "@main_customer", SqlDbType.NVarChar, 50)
        tsql_mysql.t_my_param(cmdSc, "@minimum_order", SqlDbType.NVarChar, 50)
        tsql_mysql.t_my_param(cmdSc, "@shipping_fees", SqlDbType.NVarChar, 50)
        tsql_mysql.t_my_param(cmdSc, "@packaging_details", SqlDbType.NVarChar, 50)
        tsql_mysql.t_my_param(cmdSc, "@delivery_time", SqlDbType.NVarChar, 50)
        tsql_mysql.t_my_param(cmdSc, "@payment_terms", SqlDbType.NVarChar, 50)
        tsql_mysql.t_my_param(cmdSc, "@company_profile", SqlDbType.NVarChar, 50)
        tsql_mysql.t_my_param(cmdSc, "@business_profile", SqlDbType.NVarChar, 50)
        tsql_mysql.t_my_param(cmdSc, "@individual_networks", SqlDbType.NVarChar, 50)
        tsql_mysql.t_my_param(cmdSc, "@company_networks", SqlDbType.NVarChar, 50)
        tsql_mysql.t_my_param(cmdSc, "@business_type", SqlDbType.NVarChar, 50)
        tsql_mysql.t_my_param(cmdSc, "@tax", SqlDbType.Float, 0)
        tsql_mysql.t_my_param(cmdSc, "@surcharge", SqlDbType.Float, 0)
        tsql_mysql.t_my_param(cmdSc, "@discount", SqlDbType.Float, 0)
        tsql_mysql.t_my_param(cmdSc, "@groupuuid", SqlDbType.NVarChar, 40)
        tsql_mysql.t_my_param(cmdSc, "@remark", SqlDbType.NVarChar, 200)
        ' Declared Int, so text such as "00123" is stored as 123 and non-numeric text makes the
        ' insert fail.
        tsql_mysql.t_my_param(cmdSc, "@BMO_privilege_card_no", SqlDbType.Int, 0)
        tsql_mysql.t_my_param(cmdSc, "@custom_member_no", SqlDbType.NVarChar, 20)
        tsql_mysql.t_my_param(cmdSc, "@credit_balance_decimal", SqlDbType.Float, 0)
        tsql_mysql.t_my_param(cmdSc, "@customerbrn", SqlDbType.NVarChar, 50)
        tsql_mysql.t_my_param(cmdSc, "@gst_verified_on", SqlDbType.DateTime, 0)
        tsql_mysql.t_my_param(cmdSc, "@gstno", SqlDbType.NVarChar, 100)
        tsql_mysql.t_my_param(cmdSc, "@outstanding_amt", SqlDbType.Float, 0)
        tsql_mysql.t_my_param(cmdSc, "@promise_pay_date", SqlDbType.DateTime, 0)
        tsql_mysql.t_my_param(cmdSc, "@next_call_date", SqlDbType.DateTime, 0)
        tsql_mysql.t_my_param(cmdSc, "@credit_balance_company", SqlDbType.Float, 0)
        tsql_mysql.t_my_param(cmdSc, "@credit_balance_reset_frequency", SqlDbType.NVarChar, 50)
        tsql_mysql.t_my_param(cmdSc, "@credit_balance_reset_value", SqlDbType.Float, 0)
        tsql_mysql.t_my_param(cmdSc, "@disable_collect_redeem", SqlDbType.Int, 0)
        tsql_mysql.t_my_param(cmdSc, "@branchuuid", SqlDbType.NVarChar, 40)
        tsql_mysql.t_my_param(cmdSc, "@recommenderuuid", SqlDbType.NVarChar, 40)
        tsql_mysql.t_my_param(cmdSc, "@sponsoruuid", SqlDbType.NVarChar, 40)
        tsql_mysql.t_my_param(cmdSc, "@ibo", SqlDbType.NVarChar, 40)

        ' Preparing once lets the same statement run for every record with only the values
        ' changing. SqlCommand.Prepare needs an explicit size on every variable-length parameter,
        ' which is why each NVarChar above carries one.
        cmdSc.Prepare()

        ' Paging state: frrow is the offset of the first row requested and sh is the page size.
        ' With sh = 10000, pass r = 0 asks from offset 0 and r = 3 asks from offset 30000. The
        ' loop leaves as soon as a page comes back empty.
        Dim frrow As Integer = 0
        Dim sh As Integer = 10000
        i = 1
        ' The label text on entry is kept so each progress update replaces the count instead of
        ' appending to it.
        Dim lbls As String = tLabel
        ' The bound of 10000 caps a run at 10001 pages. The real exits are an empty raw or decoded
        ' reply, the expired-account reply, or a single-customer request finishing its first page.
        For r As Integer = 0 To 10000
            frrow = r * sh
            ' varBMOLink is concatenated with a relative script path to form the request address.
            ' The same base is used later for the photo download address.
            Dim getContacts As System.Uri = New System.Uri(varBMOLink & "APIv2/get_contacts_splited.php")
            Dim req As WebRequest
            req = WebRequest.Create(getContacts)

            ' Form-encoded POST. The body is built by plain concatenation with no URL encoding, so
            ' apikey, currentAdminID and customeruuid must not contain "&" or "=". Encoding.ASCII
            ' turns any non-ASCII character into "?".
            req.ContentType = "application/x-www-form-urlencoded"
            req.Method = "POST"
            Dim enc As Encoding = Encoding.ASCII
            Dim postdata() As Byte
            postdata = enc.GetBytes("key=" & apikey & "&currentAdminID=" & currentAdminID & "&limitFr=" & frrow.ToString & "&limitRows=" & sh.ToString & tmpstr1)
            ' ContentLength has to be set before GetRequestStream and must equal the number of
            ' bytes written. Otherwise the request fails when the stream is closed or the response
            ' is read.
            req.ContentLength = postdata.Length
            Dim pstrm As Stream = req.GetRequestStream()
            pstrm.Write(postdata, 0, postdata.Length)
            ' Closing the request stream completes the upload. An error raised by the close is
            ' ignored, and the code goes straight on to read the response.
            Try
                pstrm.Close()
            Catch ex As Exception
            End Try

            ' GetResponse throws on a network failure or an HTTP error status. Nothing here
            ' catches it, so the whole sync stops at that page.
            Dim result As WebResponse = req.GetResponse()
            Dim reader As StreamReader = New StreamReader(result.GetResponseStream())
            ' The raw body is trimmed, passed through string_func_cls.Strip and trimmed again,
            ' then handed to gUnZip_php. The split into records happens before the emptiness
            ' checks, but an empty result leaves the loop before any record is used.
            Dim strResponse As String = string_func_cls.Strip(reader.ReadToEnd().Trim).Trim
            Dim sout As String = gUnZip_php(strResponse)
            Dim strArrRes() As String = Split(sout, "(^|^)")

            ' An empty raw reply or an empty decoded reply ends paging. This is how the loop
            ' learns that the offset has gone past the last row.
            If strResponse = "" Or sout = "" Then
                Exit For
            End If

            ' The expired-account text is compared with the raw reply, before decoding. The same
            ' text is checked again for each record in the inner loop.
            If strResponse = "Your account expired." Then
                Exit For
            End If


            ' Empty pieces come from leading, trailing or doubled separators and are skipped
            ' without touching the counter. An expired-account record leaves only this inner loop,
            ' so the outer loop still requests the next page.
            For Each strRes As String In strArrRes
                If strRes = "" Then
                    Continue For
                ElseIf strRes = "Your account expired." Then
                    Exit For
                End If
                ' Example: if tLabel held "Customers" on entry, after the third counted record it
                ' holds "Customers", a line break, then "3".
                tLabel = lbls & vbCrLf & CStr(i)
                i = i + 1
                Dim strArr() As String
                ' Fields are positional: 2 is the customer key, 27 the update time and 74 the
                ' photo file name. The code reads indexes up to 158, so a record needs at least
                ' 159 fields; otherwise an index outside a Try block throws and ends the method.
                ' Apostrophes are removed from the key before it is placed inside the quoted
                ' lookup and delete statements.
                strArr = Split(strRes, "~~")
                ' First check: does a row flagged offline 1 or 2 already exist for this key?
                cmdToSC.CommandText = "Select COALESCE(customeruuid,'') from customer where (offline = '1' or offline = '2') and customeruuid='" & strArr(2).ToString.Replace("'", "") & "'"


                ' ExecuteScalar returns Nothing when no row matches. VB string comparison treats
                ' Nothing as "", so chkid <> "" is False in that case.
                Dim chkid As String = cmdToSC.ExecuteScalar
                Dim frSqLiteVal As String = ""
                Dim pdate As DateTime
                Dim frdbdate As DateTime

                ' The flagged row's own update time is fetched as text through getSQLiteDateTime
                ' and parsed. If there is no row, or the text does not parse, the exception is
                ' swallowed and frdbdate keeps its default, DateTime.MinValue.
                Try
                    frSqLiteVal = getSQLiteDateTime("Select dateupdate from customer where (offline = '1' or offline = '2') and customeruuid='" & strArr(2).ToString.Replace("'", "") & "'")
                    frdbdate = DateTime.Parse(frSqLiteVal)
                Catch ex As Exception
                End Try
                ' The server's update time is parsed the same way. An unparsable value leaves
                ' pdate at DateTime.MinValue, so it can never count as newer than a local date.
                Try
                    pdate = DateTime.Parse(strArr(27).ToString.Replace("'", ""))
                Catch ex As Exception
                End Try
                ' A flagged local row is replaced only when both times are present and the server
                ' copy is strictly newer. Example: local 10:00 and server 10:05 on the same day
                ' deletes the flagged row and sets updrec to True. Equal times leave the row
                ' untouched.
                Dim updrec As Boolean = False
                If strArr(27).ToString.Replace("'", "") <> "" And frSqLiteVal <> "" Then
                    If pdate > frdbdate Then
                        cmdToSC.CommandText = "delete from customer where (offline = '1' or offline = '2') and customeruuid='" & strArr(2).ToString.Replace("'", "") & "'"
                        ' The delete runs at once on the lookup command, before this record's
                        ' other fields are read. If a later step for this record throws, the old
                        ' row is already gone.
                        cmdToSC.ExecuteNonQuery()
                        updrec = True
                    End If
                End If

                ' A flagged local row that was not just deleted is kept as it is, and this record
                ' is skipped. Local changes that the server copy has not overtaken therefore
                ' survive the sync.
                If chkid <> "" And updrec = False Then
                    Continue For
                End If



                ' Every date field below follows the same rule. If TryParse fails, the Date keeps
                ' its default year of 1, and any year before 1900 becomes the floor value starting
                ' "1900-01-01". Otherwise the date is reformatted as text. The Catch covers a
                ' record too short to reach the field and gives the same floor.
                Dim datedelete As String
                Try
                    Dim datedeleteD As Date
                    DateTime.TryParse(strArr(4).ToString.Replace("'", ""), datedeleteD)
                    If datedeleteD.Year < 1900 Then
                        datedelete = "1900-01-01 00:00:00"
                    Else
                        ' HH gives a 24-hour clock, so an afternoon time is written as 14:30:00
                        ' rather than 2:30.
                        datedelete = datedeleteD.ToString("yyyy-MM-dd HH:mm:ss")
                    End If
                Catch ex As Exception
                    datedelete = "1900-01-01 00:00:00"
                End Try
                ' dateupdate comes from field 27, the same value used in the freshness test above,
                ' so the stored time is the one that comparison was made against.
                Dim dateupdate As String
                Try
                    Dim dateupdateD As Date
                    DateTime.TryParse(strArr(27).ToString.Replace("'", ""), dateupdateD)
                    If dateupdateD.Year < 1900 Then
                        dateupdate = "1900-01-01 00:00:00"
                    Else
                        dateupdate = dateupdateD.ToString("yyyy-MM-dd HH:mm:ss")
                    End If
                Catch ex As Exception
                    dateupdate = "1900-01-01 00:00:00"
                End Try


                Dim last_login As String
                Try
                    Dim last_loginD As Date
                    DateTime.TryParse(strArr(53).ToString.Replace("'", ""), last_loginD)
                    If last_loginD.Year < 1900 Then
                        last_login = "1900-01-01 00:00:00"
                    Else
                        last_login = last_loginD.ToString("yyyy-MM-dd HH:mm:ss")
                    End If
                Catch ex As Exception
                    last_login = "1900-01-01 00:00:00"
                End Try


                Dim customer_status_id_date As String
                Try
                    Dim customer_status_id_dateD As Date
                    DateTime.TryParse(strArr(59).ToString.Replace("'", ""), customer_status_id_dateD)
                    If customer_status_id_dateD.Year < 1900 Then
                        customer_status_id_date = "1900-01-01 00:00:00"
                    Else
                        customer_status_id_date = customer_status_id_dateD.ToString("yyyy-MM-dd HH:mm:ss")
                    End If
                Catch ex As Exception
                    customer_status_id_date = "1900-01-01 00:00:00"
                End Try


                ' Birth, join, resign and election dates are written date-only as yyyy-MM-dd, with
                ' a floor of "1900-01-01", unlike the date-time fields around them.
                Dim dob As String
                Try
                    Dim dobD As Date
                    DateTime.TryParse(strArr(72).ToString.Replace("'", ""), dobD)
                    If dobD.Year < 1900 Then
                        dob = "1900-01-01"
                    Else
                        dob = dobD.ToString("yyyy-MM-dd")
                    End If
                Catch ex As Exception
                    dob = "1900-01-01"
                End Try


                Dim datejoin As String
                Try
                    Dim datejoinD As Date
                    DateTime.TryParse(strArr(76).ToString.Replace("'", ""), datejoinD)
                    If datejoinD.Year < 1900 Then
                        datejoin = "1900-01-01"
                    Else
                        datejoin = datejoinD.ToString("yyyy-MM-dd")
                    End If
                Catch ex As Exception
                    datejoin = "1900-01-01"
                End Try


                Dim dateresign As String
                Try
                    Dim dateresignD As Date
                    DateTime.TryParse(strArr(82).ToString.Replace("'", ""), dateresignD)
                    If dateresignD.Year < 1900 Then
                        dateresign = "1900-01-01"
                    Else
                        dateresign = dateresignD.ToString("yyyy-MM-dd")
                    End If
                Catch ex As Exception
                    dateresign = "1900-01-01"
                End Try


                Dim member_date_elected As String
                Try
                    Dim member_date_electedD As Date
                    DateTime.TryParse(strArr(84).ToString.Replace("'", ""), member_date_electedD)
                    If member_date_electedD.Year < 1900 Then
                        member_date_elected = "1900-01-01"
                    Else
                        member_date_elected = member_date_electedD.ToString("yyyy-MM-dd")
                    End If
                Catch ex As Exception
                    member_date_elected = "1900-01-01"
                End Try


                ' Field 118 and the following fields 146, 149 and 150 are normalized as
                ' date-times, with a floor of "1900-01-01 00:00:00".
                Dim last_sales_order_date As String
                Try
                    Dim last_sales_order_dateD As Date
                    DateTime.TryParse(strArr(118).ToString.Replace("'", ""), last_sales_order_dateD)
                    If last_sales_order_dateD.Year < 1900 Then
                        last_sales_order_date = "1900-01-01 00:00:00"
                    Else
                        last_sales_order_date = last_sales_order_dateD.ToString("yyyy-MM-dd HH:mm:ss")
                    End If
                Catch ex As Exception
                    last_sales_order_date = "1900-01-01 00:00:00"
                End Try

                Dim gst_verified_on As String
                Try
                    Dim gst_verified_onD As Date
                    DateTime.TryParse(strArr(146).ToString.Replace("'", ""), gst_verified_onD)
                    If gst_verified_onD.Year < 1900 Then
                        gst_verified_on = "1900-01-01 00:00:00"
                    Else
                        gst_verified_on = gst_verified_onD.ToString("yyyy-MM-dd HH:mm:ss")
                    End If
                Catch ex As Exception
                    gst_verified_on = "1900-01-01 00:00:00"
                End Try


                Dim promise_pay_date As String
                Try
                    Dim promise_pay_dateD As Date
                    DateTime.TryParse(strArr(149).ToString.Replace("'", ""), promise_pay_dateD)
                    If promise_pay_dateD.Year < 1900 Then
                        promise_pay_date = "1900-01-01 00:00:00"
                    Else
                        promise_pay_date = promise_pay_dateD.ToString("yyyy-MM-dd HH:mm:ss")
                    End If
                Catch ex As Exception
                    promise_pay_date = "1900-01-01 00:00:00"
                End Try

                Dim next_call_date As String
                Try
                    Dim next_call_dateD As Date
                    DateTime.TryParse(strArr(150).ToString.Replace("'", ""), next_call_dateD)
                    If next_call_dateD.Year < 1900 Then
                        next_call_date = "1900-01-01 00:00:00"
                    Else
                        next_call_date = next_call_dateD.ToString("yyyy-MM-dd HH:mm:ss")
                    End If
                Catch ex As Exception
                    next_call_date = "1900-01-01 00:00:00"
                End Try

                ' Second check, ignoring the offline flag: any row with this key. When updrec was
                ' True the flagged row is already gone, so only an unflagged row can match here.
                ' With updaterecord False a match skips the record; with True the local row is
                ' deleted so the insert below is the only row for this key.
                cmdToSC.CommandText = "Select COALESCE(customeruuid,'') from customer where customeruuid='" & strArr(2).ToString.Replace("'", "") & "'"
                Dim json_chkid As String = cmdToSC.ExecuteScalar
                If json_chkid <> "" Then
                    If updaterecord = False Then
                        Continue For
                    Else
                        cmdToSC.CommandText = "delete from customer where customeruuid='" & strArr(2).ToString.Replace("'", "") & "'"
                        cmdToSC.ExecuteNonQuery()
                    End If
                End If

                ' Values are assigned as text and converted to each parameter's declared type when
                ' the command runs. Non-numeric text in an Int or Float parameter makes
                ' ExecuteNonQuery throw, and nothing in this loop catches that.
                cmdSc.Parameters("@customeruuid").Value = strArr(2).ToString.Replace("'", "")
                cmdSc.Parameters("@companyid").Value = strArr(3).ToString.Replace("'", "")
                cmdSc.Parameters("@datedelete").Value = datedelete
                cmdSc.Parameters("@insertby").Value = strArr(5).ToString.Replace("'", "")
                ' datecreation is passed as raw text, without the floor applied to the other
                ' dates, so the provider must be able to read the server's format directly.
                cmdSc.Parameters("@datecreation").Value = strArr(6).ToString.Replace("'", "")
                cmdSc.Parameters("@customerid").Value = strArr(7).ToString.Replace("'", "")
                ' comname, add1, contact_person and remark keep their apostrophes. These values
                ' travel only as parameters and never appear in concatenated SQL.
                cmdSc.Parameters("@comname").Value = strArr(8).ToString
                cmdSc.Parameters("@admin_id").Value = strArr(9).ToString.Replace("'", "")
                cmdSc.Parameters("@categoryuuid").Value = strArr(10).ToString.Replace("'", "")
                cmdSc.Parameters("@glaccuuid").Value = strArr(11).ToString.Replace("'", "")
                cmdSc.Parameters("@salutation").Value = strArr(12).ToString.Replace("'", "")
                cmdSc.Parameters("@picname").Value = strArr(13).ToString.Replace("'", "")
                cmdSc.Parameters("@fname").Value = strArr(14).ToString.Replace("'", "")
                cmdSc.Parameters("@mname").Value = strArr(15).ToString.Replace("'", "")
                cmdSc.Parameters("@lname").Value = strArr(16).ToString.Replace("'", "")
                cmdSc.Parameters("@add1").Value = strArr(17).ToString
                cmdSc.Parameters("@add2").Value = strArr(18).ToString.Replace("'", "")
                cmdSc.Parameters("@add3").Value = strArr(19).ToString.Replace("'", "")
                cmdSc.Parameters("@add4").Value = strArr(20).ToString.Replace("'", "")
                cmdSc.Parameters("@city").Value = strArr(21).ToString.Replace("'", "")
                cmdSc.Parameters("@state").Value = strArr(22).ToString.Replace("'", "")
                cmdSc.Parameters("@postcode").Value = strArr(23).ToString.Replace("'", "")
                cmdSc.Parameters("@country").Value = strArr(24).ToString.Replace("'", "")
                cmdSc.Parameters("@webadd").Value = strArr(25).ToString.Replace("'", "")
                cmdSc.Parameters("@assign_to").Value = strArr(26).ToString.Replace("'", "")
                cmdSc.Parameters("@dateupdate").Value = dateupdate
                ' updateby and sales_id are the only fields defaulted here. An empty value becomes
                ' 0 rather than empty text, which an Int parameter could not convert.
                cmdSc.Parameters("@updateby").Value = If(strArr(28).ToString.Replace("'", "") = "", 0, strArr(28).ToString.Replace("'", ""))
                cmdSc.Parameters("@sales_id").Value = If(strArr(29).ToString.Replace("'", "") = "", 0, strArr(29).ToString.Replace("'", ""))
                cmdSc.Parameters("@old_customer_id").Value = strArr(30).ToString.Replace("'", "")
                cmdSc.Parameters("@old_agent_id").Value = strArr(31).ToString.Replace("'", "")
                cmdSc.Parameters("@old_company").Value = strArr(32).ToString.Replace("'", "")
                cmdSc.Parameters("@mrg").Value = strArr(33).ToString.Replace("'", "")
                cmdSc.Parameters("@credit_limit").Value = strArr(34).ToString.Replace("'", "")
                ' CInt converts on this line rather than at execution, rounding to the nearest
                ' even integer on a .5 tie: "12.5" becomes 12 and "13.5" becomes 14. Empty or
                ' non-numeric text throws here.
                cmdSc.Parameters("@credit_balance").Value = CInt(strArr(35).ToString.Replace("'", ""))
                cmdSc.Parameters("@bill_add1").Value = strArr(36).ToString.Replace("'", "")
                cmdSc.Parameters("@bill_add2").Value = strArr(37).ToString.Replace("'", "")
                cmdSc.Parameters("@bill_add3").Value = strArr(38).ToString.Replace("'", "")
                cmdSc.Parameters("@bill_city").Value = strArr(39).ToString.Replace("'", "")
                cmdSc.Parameters("@bill_state").Value = strArr(40).ToString.Replace("'", "")
                cmdSc.Parameters("@bill_postcode").Value = strArr(41).ToString.Replace("'", "")
                cmdSc.Parameters("@bill_country").Value = strArr(42).ToString.Replace("'", "")
                cmdSc.Parameters("@username").Value = strArr(43).ToString.Replace("'", "")
                cmdSc.Parameters("@password").Value = strArr(44).ToString.Replace("'", "")
                cmdSc.Parameters("@password_hint").Value = strArr(45).ToString.Replace("'", "")
                cmdSc.Parameters("@email").Value = strArr(46).ToString.Replace("'", "")
                cmdSc.Parameters("@office_no3").Value = strArr(47).ToString.Replace("'", "")
                cmdSc.Parameters("@office_no2").Value = strArr(48).ToString.Replace("'", "")
                cmdSc.Parameters("@office_no").Value = strArr(49).ToString.Replace("'", "")
                cmdSc.Parameters("@fax_no").Value = strArr(50).ToString.Replace("'", "")
                cmdSc.Parameters("@contact_person").Value = strArr(51).ToString
                cmdSc.Parameters("@status").Value = strArr(52).ToString.Replace("'", "")
                cmdSc.Parameters("@last_login").Value = last_login
                cmdSc.Parameters("@currency_code").Value = strArr(54).ToString.Replace("'", "")
                cmdSc.Parameters("@finance_id").Value = strArr(55).ToString.Replace("'", "")
                cmdSc.Parameters("@payment_term_id").Value = strArr(56).ToString.Replace("'", "")
                cmdSc.Parameters("@customer_status_id").Value = strArr(57).ToString.Replace("'", "")
                cmdSc.Parameters("@print_status_id").Value = strArr(58).ToString.Replace("'", "")
                cmdSc.Parameters("@customer_status_id_date").Value = customer_status_id_date
                cmdSc.Parameters("@sms_rate_id").Value = strArr(60).ToString.Replace("'", "")
                cmdSc.Parameters("@enable_sms").Value = strArr(61).ToString.Replace("'", "")
                cmdSc.Parameters("@sms_credit_limit").Value = strArr(62).ToString.Replace("'", "")
                cmdSc.Parameters("@free_sms").Value = strArr(63).ToString.Replace("'", "")
                cmdSc.Parameters("@invoice_page_break").Value = strArr(64).ToString.Replace("'", "")
                cmdSc.Parameters("@business_type_id").Value = strArr(65).ToString.Replace("'", "")
                cmdSc.Parameters("@custremark").Value = strArr(66).ToString.Replace("'", "")
                cmdSc.Parameters("@potential").Value = strArr(67).ToString.Replace("'", "")
                cmdSc.Parameters("@membership_category_id").Value = strArr(68).ToString.Replace("'", "")
                cmdSc.Parameters("@membership_category_uuid").Value = strArr(69).ToString.Replace("'", "")
                cmdSc.Parameters("@membership_anchor_leg1").Value = strArr(70).ToString.Replace("'", "")
                cmdSc.Parameters("@membership_anchor_leg2").Value = strArr(71).ToString.Replace("'", "")
                cmdSc.Parameters("@dob").Value = dob
                cmdSc.Parameters("@sex").Value = strArr(73).ToString.Replace("'", "")
                cmdSc.Parameters("@photo").Value = strArr(74).ToString.Replace("'", "")
                cmdSc.Parameters("@photo1").Value = strArr(75).ToString.Replace("'", "")
                cmdSc.Parameters("@datejoin").Value = datejoin
                cmdSc.Parameters("@ic").Value = strArr(77).ToString.Replace("'", "")
                cmdSc.Parameters("@nationality").Value = strArr(78).ToString.Replace("'", "")
                cmdSc.Parameters("@placeofbirth").Value = strArr(79).ToString.Replace("'", "")
                cmdSc.Parameters("@member_refno").Value = strArr(80).ToString.Replace("'", "")
                cmdSc.Parameters("@active").Value = strArr(81).ToString.Replace("'", "")
                cmdSc.Parameters("@dateresign").Value = dateresign
                cmdSc.Parameters("@member_status").Value = strArr(83).ToString.Replace("'", "")
                cmdSc.Parameters("@member_date_elected").Value = member_date_elected
                cmdSc.Parameters("@job_position").Value = strArr(85).ToString.Replace("'", "")
                cmdSc.Parameters("@job_company").Value = strArr(86).ToString.Replace("'", "")
                cmdSc.Parameters("@full_address").Value = strArr(87).ToString.Replace("'", "")
                cmdSc.Parameters("@job_field").Value = strArr(88).ToString.Replace("'", "")
                cmdSc.Parameters("@company_no").Value = strArr(89).ToString.Replace("'", "")
                cmdSc.Parameters("@photo_remark1").Value = strArr(90).ToString.Replace("'", "")
                cmdSc.Parameters("@marital_status").Value = strArr(91).ToString.Replace("'", "")
                cmdSc.Parameters("@race").Value = strArr(92).ToString.Replace("'", "")
                cmdSc.Parameters("@bank_name").Value = strArr(93).ToString.Replace("'", "")
                cmdSc.Parameters("@bank_acc_no").Value = strArr(94).ToString.Replace("'", "")
                cmdSc.Parameters("@bank_branch").Value = strArr(95).ToString.Replace("'", "")
                cmdSc.Parameters("@bank_acc_no2").Value = strArr(96).ToString.Replace("'", "")
                cmdSc.Parameters("@bank_name2").Value = strArr(97).ToString.Replace("'", "")
                cmdSc.Parameters("@bank_acc_no3").Value = strArr(98).ToString.Replace("'", "")
                cmdSc.Parameters("@bank_name3").Value = strArr(99).ToString.Replace("'", "")
                cmdSc.Parameters("@term").Value = strArr(100).ToString.Replace("'", "")
                cmdSc.Parameters("@referral_name").Value = strArr(101).ToString.Replace("'", "")
                cmdSc.Parameters("@referral_icno").Value = strArr(102).ToString.Replace("'", "")
                cmdSc.Parameters("@referral_code").Value = strArr(103).ToString.Replace("'", "")
                cmdSc.Parameters("@referral_id").Value = strArr(104).ToString.Replace("'", "")
                cmdSc.Parameters("@beneficiary_name").Value = strArr(105).ToString.Replace("'", "")
                cmdSc.Parameters("@beneficiary_icno").Value = strArr(106).ToString.Replace("'", "")
                cmdSc.Parameters("@photo_remark2").Value = strArr(107).ToString.Replace("'", "")
                cmdSc.Parameters("@beneficiary_relationship").Value = strArr(108).ToString.Replace("'", "")
                cmdSc.Parameters("@passport").Value = strArr(109).ToString.Replace("'", "")
                cmdSc.Parameters("@confirmed").Value = strArr(110).ToString.Replace("'", "")
                cmdSc.Parameters("@bouncecount").Value = strArr(111).ToString.Replace("'", "")
                cmdSc.Parameters("@htmlemail").Value = strArr(112).ToString.Replace("'", "")
                cmdSc.Parameters("@subscribepage").Value = strArr(113).ToString.Replace("'", "")
                cmdSc.Parameters("@rssfrequency").Value = strArr(114).ToString.Replace("'", "")
                cmdSc.Parameters("@foreignkey").Value = strArr(115).ToString.Replace("'", "")
                cmdSc.Parameters("@disabled").Value = strArr(116).ToString.Replace("'", "")
                cmdSc.Parameters("@master_agent_commission").Value = strArr(117).ToString.Replace("'", "")
                cmdSc.Parameters("@last_sales_order_date").Value = last_sales_order_date
                cmdSc.Parameters("@last_sales_order_uuid").Value = strArr(119).ToString.Replace("'", "")
                cmdSc.Parameters("@created_by").Value = strArr(120).ToString.Replace("'", "")
                cmdSc.Parameters("@year_established").Value = strArr(121).ToString.Replace("'", "")
                cmdSc.Parameters("@master_agent").Value = strArr(122).ToString.Replace("'", "")
                cmdSc.Parameters("@total_employees").Value = strArr(123).ToString.Replace("'", "")
                cmdSc.Parameters("@supply_ability").Value = strArr(124).ToString.Replace("'", "")
                cmdSc.Parameters("@product_export").Value = strArr(125).ToString.Replace("'", "")
                cmdSc.Parameters("@product_import").Value = strArr(126).ToString.Replace("'", "")
                cmdSc.Parameters("@main_customer").Value = strArr(127).ToString.Replace("'", "")
                cmdSc.Parameters("@minimum_order").Value = strArr(128).ToString.Replace("'", "")
                cmdSc.Parameters("@shipping_fees").Value = strArr(129).ToString.Replace("'", "")
                cmdSc.Parameters("@packaging_details").Value = strArr(130).ToString.Replace("'", "")
                cmdSc.Parameters("@delivery_time").Value = strArr(131).ToString.Replace("'", "")
                cmdSc.Parameters("@payment_terms").Value = strArr(132).ToString.Replace("'", "")
                cmdSc.Parameters("@company_profile").Value = strArr(133).ToString.Replace("'", "")
                cmdSc.Parameters("@business_profile").Value = strArr(134).ToString.Replace("'", "")
                cmdSc.Parameters("@individual_networks").Value = strArr(135).ToString.Replace("'", "")
                cmdSc.Parameters("@company_networks").Value = strArr(136).ToString.Replace("'", "")
                cmdSc.Parameters("@business_type").Value = strArr(137).ToString.Replace("'", "")
                cmdSc.Parameters("@tax").Value = strArr(138).ToString.Replace("'", "")
                cmdSc.Parameters("@surcharge").Value = strArr(139).ToString.Replace("'", "")
                cmdSc.Parameters("@discount").Value = strArr(140).ToString.Replace("'", "")
                cmdSc.Parameters("@groupuuid").Value = strArr(141).ToString.Replace("'", "")
                cmdSc.Parameters("@remark").Value = strArr(142).ToString
                cmdSc.Parameters("@BMO_privilege_card_no").Value = strArr(143).ToString.Replace("'", "")
                cmdSc.Parameters("@custom_member_no").Value = strArr(144).ToString.Replace("'", "")
                ' This reuses field 35, the same source as credit_balance, but as a Float it keeps
                ' the fraction. For example, "12.75" is stored as 12.75 here and as 13 in
                ' credit_balance.
                cmdSc.Parameters("@credit_balance_decimal").Value = strArr(35).ToString.Replace("'", "")
                cmdSc.Parameters("@customerbrn").Value = strArr(145).ToString.Replace("'", "")
                cmdSc.Parameters("@gst_verified_on").Value = gst_verified_on
                cmdSc.Parameters("@gstno").Value = strArr(147).ToString.Replace("'", "")
                cmdSc.Parameters("@outstanding_amt").Value = strArr(148).ToString.Replace("'", "")
                cmdSc.Parameters("@promise_pay_date").Value = promise_pay_date
                cmdSc.Parameters("@next_call_date").Value = next_call_date
                cmdSc.Parameters("@credit_balance_company").Value = strArr(151).ToString.Replace("'", "")
                cmdSc.Parameters("@credit_balance_reset_frequency").Value = strArr(152).ToString.Replace("'", "")
                cmdSc.Parameters("@credit_balance_reset_value").Value = strArr(153).ToString.Replace("'", "")
                cmdSc.Parameters("@disable_collect_redeem").Value = strArr(154).ToString.Replace("'", "")
                cmdSc.Parameters("@branchuuid").Value = strArr(155).ToString.Replace("'", "")
                cmdSc.Parameters("@recommenderuuid").Value = strArr(156).ToString.Replace("'", "")
                cmdSc.Parameters("@sponsoruuid").Value = strArr(157).ToString.Replace("'", "")
                cmdSc.Parameters("@ibo").Value = strArr(158).ToString.Replace("'", "")


                ' Runs the prepared INSERT with the values just set. The row is written before the
                ' photo download, so a failed download never keeps the record from being stored.
                cmdSc.ExecuteNonQuery()

                'get file and save locally
                Try
                    ' The photo is fetched only when its file name is non-empty and resolves
                    ' inside the customer image folder. The download address carries the key, the
                    ' api key and the file name as query values. Any exception from the check or
                    ' the download is ignored, so one bad photo does not stop the sync.
                    If strArr(74).ToString.Replace("'", "") <> "" AndAlso IsInsideFolder(generalImgPath & "\customer", strArr(74).ToString.Replace("'", "")) Then
                        download_file(varBMOLink & "API/download_file_contact.php?customeruuid=" & strArr(2).ToString.Replace("'", "") & "&key=" & apikey & "&pic=" & strArr(74).ToString.Replace("'", ""), strArr(74).ToString.Replace("'", ""), generalImgPath & "\customer", True)
                    End If
                Catch ex As Exception
                End Try


            Next
            ' A single-customer request stops after its first page; a full sync moves on to the
            ' next offset.
            If tmpstr1 <> "" Then
                Exit For
            End If
        Next
        ' Both connections opened before paging are closed here once the outer loop ends.
        cmdSc.Connection.Close()
        cmdToSC.Connection.Close()

    End Sub

    ''' <summary>
    ''' Reports whether fileName, combined with baseFolder, resolves to a location under that
    ''' folder. Both paths go through Path.GetFullPath, so ".." segments are resolved before the
    ''' comparison. A rooted fileName replaces the base in Path.Combine and is then tested as is.
    ''' Example: base C:\img\customer with "a.jpg" gives C:\img\customer\a.jpg, which passes;
    ''' "..\a.jpg" gives C:\img\a.jpg, which fails.
    ''' </summary>
    Private Shared Function IsInsideFolder(ByVal baseFolder As String, ByVal fileName As String) As Boolean
        Try
            ' The base gets exactly one trailing separator, so a sibling such as C:\img\customer2
            ' cannot pass a prefix test against C:\img\customer.
            Dim basePath As String = Path.GetFullPath(baseFolder).TrimEnd(Path.DirectorySeparatorChar, Path.AltDirectorySeparatorChar) & Path.DirectorySeparatorChar
            Dim target As String = Path.GetFullPath(Path.Combine(baseFolder, fileName))
            ' The prefix test ignores case, so C:\IMG\Customer\a.jpg passes against a base of
            ' C:\img\customer.
            Return target.StartsWith(basePath, StringComparison.OrdinalIgnoreCase)
        Catch ex As Exception
            ' Any path error, such as invalid characters or an over-long path, is reported as
            ' outside the folder.
            Return False
        End Try
    End Function


End Class
