' Downloads the full admin table from a remote API and rebuilds the local admin table from it. A
' POST carrying the API key goes to the get_admin_table.php endpoint, and the reply is trimmed,
' stripped and decoded, then checked for an empty body or account-error text. Only after those
' checks pass is every existing admin row deleted. The decoded text is split into records on
' "(^|^)" and each record into fields on "~~". Field positions 0 to 197 fill one prepared INSERT
' whose parameters are declared once and refilled per record, with date fields rewritten into
' fixed text layouts first and the ByRef label argument carrying a running record count back to
' the caller.
Imports System.Data.SqlClient
Imports System.IO
Imports System.Net

Partial Public Class WelsalixOnline
    ''' <summary>
    ''' tLabel is both input and output: its incoming text is kept as a prefix, and because it is
    ''' passed ByRef each progress update made in the loop is written back to the caller's variable.
    ''' The method returns nothing. Its effect is the replaced contents of the admin table, or an
    ''' early return that leaves the table untouched when the reply is empty or reports an account
    ''' error.
    ''' </summary>
    Sub importAdmin_full(ByRef tLabel As String)

        ' One command object and its connection serve the DELETE and every INSERT below. Its text
        ' and parameters are replaced step by step, so the order DELETE, then INSERT text, then
        ' parameters, then Prepare must be kept.
        Dim tcmd As SqlClient.SqlCommand = getCmd()
        ' The connection is opened before any network traffic, so it stays open for the whole
        ' request and download as well as the import itself.
        tcmd.Connection.Open()

        '-------------------------------------------------------------------
        Dim myUri As New Uri(varWELSALIXLink & "APIv2/get_admin_table.php")
        'Create a new WebRequest object to the mentioned URL.
        Dim myWebRequest As WebRequest = HttpWebRequest.Create(myUri)
        'Set the Method property of the request to POST.
        myWebRequest.ContentType = "application/x-www-form-urlencoded"
        ' The form-urlencoded content type together with POST makes the server read the body as
        ' form fields, so the key arrives as an ordinary posted field named key.
        myWebRequest.Method = "POST"
        'Create POST data and convert it to a byte array.
        Dim myData As String = "key=" + apikey
        ' ASCII gives exactly one byte per character and turns anything outside 7-bit ASCII into a
        ' question mark, so ContentLength always equals the key length plus the four characters of
        ' "key="; a 32-character key gives 36 bytes. The key is sent as it stands, without URL
        ' encoding, so it must not contain & or = characters.
        Dim byteArray As Byte() = System.Text.Encoding.ASCII.GetBytes(myData)
        'Set the ContentLength property of the WebRequest.
        myWebRequest.ContentLength = byteArray.Length
        'Get the request stream.
        Dim dataStream As Stream = myWebRequest.GetRequestStream()
        'Write the data to the request stream.
        dataStream.Write(byteArray, 0, byteArray.Length)
        'Close the Stream object.
        Try
            ' Closing the request stream completes the body that GetResponse then sends. A failure
            ' here is only shown in a message box, and the method still goes on to request and
            ' read the response.
            dataStream.Close()
        Catch ex As Exception
            MsgBox(ex.Message)
        End Try


        'Get the response.
        Dim myWebResponse As WebResponse = myWebRequest.GetResponse()
        'Get the stream containing content returned by the server.
        Dim dataStream2 As Stream = myWebResponse.GetResponseStream()
        'Open the stream using a StreamReader for easy access.
        Dim reader2 As New StreamReader(dataStream2)
        'Read the content.
        Dim responseFromServer As String = string_func_cls.Strip(reader2.ReadToEnd().Trim).Trim
        ' The decoded text in result is what gets split into records below. The raw reply is kept
        ' alongside it so the checks that follow can catch error text in either form.
        Dim result As String = gUnZip_php(responseFromServer)

        '----------------------------------------
        'test empty/err msg
        If responseFromServer = "" Then
            ' An empty raw reply returns before the DELETE, so the local admin table keeps its
            ' previous rows.
            Exit Sub
        ElseIf responseFromServer = "Your account expired." Or responseFromServer = "Authentication failed" Then
            ' The two account messages are matched exactly, including the full stop at the end of
            ' the first one, so any other wording falls through to the import.
            Exit Sub
        ElseIf result = "Your account expired." Or result = "Authentication failed" Then
            ' Error text can also appear only after decoding, so the decoded form is checked too.
            ' All three early returns happen before any change to the table.
            Exit Sub
        End If

        '----------------------------------------
        'fresh import
        Try
            ' Every row of the admin table is removed so that the import is a full replacement
            ' rather than a merge.
            tcmd.CommandText = "DELETE FROM admin"
            ' The delete runs at once and outside any transaction, so once it succeeds the old
            ' rows are gone even if a later record fails to insert.
            tcmd.ExecuteNonQuery()
        Catch ex As Exception
            ' A failed delete is only reported; the inserts below still run against whatever rows
            ' remain.
            MsgBox(ex.Message)
        End Try

        '------------------------------------
        Dim rows() As String
        ' Split from the VisualBasic library treats the whole five-character string "(^|^)" as one
        ' separator. For example, "A(^|^)B(^|^)" gives three pieces: A, B and an empty one. Empty
        ' pieces are skipped in the loop.
        rows = Split(result, "(^|^)")
        '------------------------------------

        tcmd.CommandText = "INSERT INTO admin " &
                "(admin_id, company_id, usertype, usercode, title, username, fullname, othername, business_name, password, last_comm_period, user_level, email, glaccuuid, privilege, grouppermissionid, orgchart_units_id_1, orgchart_units_id_2, orgchart_units_id_3, editable, lastlogin, branch, department_id, section_id, employee_type_id, leave_approval_type_id, membership_category_id, address, mobile_no, home_no, office_no, fax_no, ic, remark, active, datejoin, dateresign, reason_resign, dateconfirm, dateretire, contract_start_date, contract_expired_date, leaveadjustment, annualleave, sickleave, created_on, created_by, updated_on, updated_by, no_of_child, sex, blood, physician, physician_cont, weight, height, dob, photo, photo2, photo3, photo4, photo5, music_id, city, state, zip, country, bank_name, bank_acc_no, international_gateway, international_gateway_accno, emer_name1, emer_address1, emer_phone1, emer_mphone1, emer_relation1, emer_name2, emer_phone2, emer_mphone2, emer_relation2, iprovider, ipolicy, igroup, iaccno, iphone, ifax, comment, mobile_no2, terminate_date, companyuuid, marital, jobtype, jobtitle, jobdesc, cantravel, canrelocate, transport, edu_qualification, studyfield, studymajor, school, grade, skills, languages, customeruuid, nationality, placeofbirth, race, religion, passportno, epfno, socsono, incometaxno, accommodation_address, companycar_provided_date, companycar_type, companycar_model, companycar_year, sp_name, sp_icno, sp_incometaxno, sp_occupation, sp_employer, sp_employer_add, sp_employer_city, sp_employer_state, sp_employer_postcode, sp_employer_phone, name_child1, sex_child1, dob_child1, name_child2, sex_child2, dob_child2, name_child3, sex_child3, dob_child3, isms_username, isms_password, isms_header, isms_footer, add1, add2, add3, website, smtpserver, smtpusername, smtppassword, fromname, out_mail_port, out_mail_host, out_mail_secure_prefix, mail_port, mail_service, mail_service_option, mail_footer, mail_invoice, mail_commission, mail_sleeptime, mail_delaytime, use_defsmtp, default_replyto, prop_comm_ini_value, property_commissin_type_id, sms_balance, hub_exclude_own_commission, badge_no, user_notes, pay_from, pay_check_memo, pay_frequency, last_payroll_id, working_pattern_id, login_from_url, last_pay_raise, qualification, created_by_commission, agent_commission, isms_company_use, allow_max_give_disc, allow_max_give_disc_type, is_employee, google_uname, google_password, sales_target, login_worktime," &
                "adminuuid, employee_type_uuid, leave_approval_type_uuid, departmentuuid, sectionuuid, working_pattern_uuid, agent_commission_target, allow_max_extra_disc, agreement_date, re_confirm_agree, agreement_ip, re_agree_ip) " &
                "values (@admin_id, @company_id, @usertype, @usercode, @title, @username, @fullname, @othername, @business_name, @password, @last_comm_period, @user_level, @email, @glaccuuid, @privilege, @grouppermissionid, @orgchart_units_id_1, @orgchart_units_id_2, @orgchart_units_id_3, @editable, @lastlogin, @branch, @department_id, @section_id, @employee_type_id, @leave_approval_type_id, @membership_category_id, @address, @mobile_no, @home_no, @office_no, @fax_no, @ic, @remark, @active, @datejoin, @dateresign, @reason_resign, @dateconfirm, @dateretire, @contract_start_date, @contract_expired_date, @leaveadjustment, @annualleave, @sickleave, @created_on, @created_by, @updated_on, @updated_by, @no_of_child, @sex, @blood, @physician, @physician_cont, @weight, @height, @dob, @photo, @photo2, @photo3, @photo4, @photo5, @music_id, @city, @state, @zip, @country, @bank_name, @bank_acc_no, @international_gateway, @international_gateway_accno, @emer_name1, @emer_address1, @emer_phone1, @emer_mphone1, @emer_relation1, @emer_name2, @emer_phone2, @emer_mphone2, @emer_relation2, @iprovider, @ipolicy, @igroup, @iaccno, @iphone, @ifax, @comment, @mobile_no2, @terminate_date, @companyuuid, @marital, @jobtype, @jobtitle, @jobdesc, @cantravel, @canrelocate, @transport, @edu_qualification, @studyfield, @studymajor, @school, @grade, @skills, @languages, @customeruuid, @nationality, @placeofbirth, @race, @religion, @passportno, @epfno, @socsono, @incometaxno, @accommodation_address, @companycar_provided_date, @companycar_type, @companycar_model, @companycar_year, @sp_name, @sp_icno, @sp_incometaxno, @sp_occupation, @sp_employer, @sp_employer_add, @sp_employer_city, @sp_employer_state, @sp_employer_postcode, @sp_employer_phone, @name_child1, @sex_child1, @dob_child1, @name_child2, @sex_child2, @dob_child2, @name_child3, @sex_child3, @dob_child3, @isms_username, @isms_password, @isms_header, @isms_footer, @add1, @add2, @add3, @website, @smtpserver, @smtpusername, @smtppassword, @fromname, @out_mail_port, @out_mail_host, @out_mail_secure_prefix, @mail_port, @mail_service, @mail_service_option, @mail_footer, @mail_invoice, @mail_commission, @mail_sleeptime, @mail_delaytime, @use_defsmtp, @default_replyto, @prop_comm_ini_value, @property_commissin_type_id, @sms_balance, @hub_exclude_own_commission, @badge_no, @user_notes, @pay_from, @pay_check_memo, @pay_frequency, @last_payroll_id, @working_pattern_id, @login_from_url, @last_pay_raise, @qualification, @created_by_commission, @agent_commission, @isms_company_use, @allow_max_give_disc, @allow_max_give_disc_type, @is_employee, @google_uname, @google_password, @sales_target, @login_worktime, @adminuuid, @employee_type_uuid, @leave_approval_type_uuid, @departmentuuid, @sectionuuid, @working_pattern_uuid, @agent_commission_target, @allow_max_extra_disc, @agreement_date, @re_confirm_agree, @agreement_ip, @re_agree_ip);"

        ' Clearing first means the command carries only the parameters declared here, whatever an
        ' earlier use of the same command left behind. Each t_my_param call must leave its named
        ' parameter in tcmd.Parameters, because the loop looks every value up by that name.
        tcmd.Parameters.Clear()
        ' Fixed-size types such as Int, DateTime and Float are given a size of 0, while every
        ' NVarChar and the NText parameter gets an explicit length.
        tsql_mysql.t_my_param(tcmd, "@admin_id", SqlDbType.Int, 0)
        tsql_mysql.t_my_param(tcmd, "@company_id", SqlDbType.Int, 0)
        ' Int parameters such as these receive raw strings in the loop. The string is converted
        ' when the command runs, so a field holding non-numeric text makes that record's
        ' ExecuteNonQuery throw.
        tsql_mysql.t_my_param(tcmd, "@usertype", SqlDbType.NVarChar, 50)
        tsql_mysql.t_my_param(tcmd, "@usercode", SqlDbType.NVarChar, 50)
        tsql_mysql.t_my_param(tcmd, "@title", SqlDbType.NVarChar, 20)
        tsql_mysql.t_my_param(tcmd, "@username", SqlDbType.NVarChar, 200)
        tsql_mysql.t_my_param(tcmd, "@fullname", SqlDbType.NVarChar, 255)
        tsql_mysql.t_my_param(tcmd, "@othername", SqlDbType.NVarChar, 255)
        tsql_mysql.t_my_param(tcmd, "@business_name", SqlDbType.NVarChar, 200)
        tsql_mysql.t_my_param(tcmd, "@password", SqlDbType.NVarChar, 200)
        tsql_mysql.t_my_param(tcmd, "@last_comm_period", SqlDbType.Int, 0)
        tsql_mysql.t_my_param(tcmd, "@user_level", SqlDbType.Int, 0)
        tsql_mysql.t_my_param(tcmd, "@email", SqlDbType.NVarChar, 200)
        tsql_mysql.t_my_param(tcmd, "@glaccuuid", SqlDbType.NVarChar, 200)
        ' privilege is the only NText parameter, and at 3000 it has the largest declared size of
        ' all the parameters.
        tsql_mysql.t_my_param(tcmd, "@privilege", SqlDbType.NText, 3000)
        tsql_mysql.t_my_param(tcmd, "@grouppermissionid", SqlDbType.Int, 0)
        tsql_mysql.t_my_param(tcmd, "@orgchart_units_id_1", SqlDbType.Int, 0)
        tsql_mysql.t_my_param(tcmd, "@orgchart_units_id_2", SqlDbType.Int, 0)
        tsql_mysql.t_my_param(tcmd, "@orgchart_units_id_3", SqlDbType.Int, 0)
        tsql_mysql.t_my_param(tcmd, "@editable", SqlDbType.NVarChar, 3)
        ' DateTime parameters receive text built in the loop, either year-month-day or
        ' year-month-day hour:minute:second, and the text is converted to a date when the command
        ' runs.
        tsql_mysql.t_my_param(tcmd, "@lastlogin", SqlDbType.DateTime, 0)
        tsql_mysql.t_my_param(tcmd, "@branch", SqlDbType.NVarChar, 50)
        tsql_mysql.t_my_param(tcmd, "@department_id", SqlDbType.Int, 0)
        tsql_mysql.t_my_param(tcmd, "@section_id", SqlDbType.Int, 0)
        tsql_mysql.t_my_param(tcmd, "@employee_type_id", SqlDbType.Int, 0)
        tsql_mysql.t_my_param(tcmd, "@leave_approval_type_id", SqlDbType.Int, 0)
        tsql_mysql.t_my_param(tcmd, "@membership_category_id", SqlDbType.Int, 0)
        tsql_mysql.t_my_param(tcmd, "@address", SqlDbType.NVarChar, 50)
        tsql_mysql.t_my_param(tcmd, "@mobile_no", SqlDbType.NVarChar, 50)
        tsql_mysql.t_my_param(tcmd, "@home_no", SqlDbType.NVarChar, 50)
        tsql_mysql.t_my_param(tcmd, "@office_no", SqlDbType.NVarChar, 50)
        tsql_mysql.t_my_param(tcmd, "@fax_no", SqlDbType.NVarChar, 50)
        tsql_mysql.t_my_param(tcmd, "@ic", SqlDbType.NVarChar, 50)
        tsql_mysql.t_my_param(tcmd, "@remark", SqlDbType.NVarChar, 255)
        ' active is declared as text of up to 50 characters, not as a number, so whatever text the
        ' server sends for it is bound unchanged.
        tsql_mysql.t_my_param(tcmd, "@active", SqlDbType.NVarChar, 50)
        tsql_mysql.t_my_param(tcmd, "@datejoin", SqlDbType.DateTime, 0)
        tsql_mysql.t_my_param(tcmd, "@dateresign", SqlDbType.DateTime, 0)
        tsql_mysql.t_my_param(tcmd, "@reason_resign", SqlDbType.NVarChar, 255)
        tsql_mysql.t_my_param(tcmd, "@dateconfirm", SqlDbType.DateTime, 0)
        tsql_mysql.t_my_param(tcmd, "@dateretire", SqlDbType.DateTime, 0)
        tsql_mysql.t_my_param(tcmd, "@contract_start_date", SqlDbType.DateTime, 0)
        tsql_mysql.t_my_param(tcmd, "@contract_expired_date", SqlDbType.DateTime, 0)
        ' These Float parameters, like the other Float ones further down, take raw strings that
        ' are converted on execution, so a blank or non-numeric field makes the insert throw.
        tsql_mysql.t_my_param(tcmd, "@leaveadjustment", SqlDbType.Float, 0)
        tsql_mysql.t_my_param(tcmd, "@annualleave", SqlDbType.Float, 0)
        tsql_mysql.t_my_param(tcmd, "@sickleave", SqlDbType.Float, 0)
        tsql_mysql.t_my_param(tcmd, "@created_on", SqlDbType.DateTime, 0)
        tsql_mysql.t_my_param(tcmd, "@created_by", SqlDbType.NVarChar, 50)
        tsql_mysql.t_my_param(tcmd, "@updated_on", SqlDbType.DateTime, 0)
        tsql_mysql.t_my_param(tcmd, "@updated_by", SqlDbType.NVarChar, 50)
        tsql_mysql.t_my_param(tcmd, "@no_of_child", SqlDbType.Int, 0)
        tsql_mysql.t_my_param(tcmd, "@sex", SqlDbType.NVarChar, 10)
        tsql_mysql.t_my_param(tcmd, "@blood", SqlDbType.NVarChar, 10)
        tsql_mysql.t_my_param(tcmd, "@physician", SqlDbType.NVarChar, 50)
        tsql_mysql.t_my_param(tcmd, "@physician_cont", SqlDbType.NVarChar, 25)
        tsql_mysql.t_my_param(tcmd, "@weight", SqlDbType.NVarChar, 10)
        tsql_mysql.t_my_param(tcmd, "@height", SqlDbType.NVarChar, 10)
        tsql_mysql.t_my_param(tcmd, "@dob", SqlDbType.DateTime, 0)
        tsql_mysql.t_my_param(tcmd, "@photo", SqlDbType.NVarChar, 100)
        tsql_mysql.t_my_param(tcmd, "@photo2", SqlDbType.NVarChar, 100)
        tsql_mysql.t_my_param(tcmd, "@photo3", SqlDbType.NVarChar, 100)
        tsql_mysql.t_my_param(tcmd, "@photo4", SqlDbType.NVarChar, 100)
        tsql_mysql.t_my_param(tcmd, "@photo5", SqlDbType.NVarChar, 100)
        tsql_mysql.t_my_param(tcmd, "@music_id", SqlDbType.Int, 0)
        tsql_mysql.t_my_param(tcmd, "@city", SqlDbType.NVarChar, 50)
        tsql_mysql.t_my_param(tcmd, "@state", SqlDbType.NVarChar, 50)
        tsql_mysql.t_my_param(tcmd, "@zip", SqlDbType.NVarChar, 50)
        tsql_mysql.t_my_param(tcmd, "@country", SqlDbType.NVarChar, 50)
        tsql_mysql.t_my_param(tcmd, "@bank_name", SqlDbType.NVarChar, 255)
        tsql_mysql.t_my_param(tcmd, "@bank_acc_no", SqlDbType.NVarChar, 255)
        tsql_mysql.t_my_param(tcmd, "@international_gateway", SqlDbType.NVarChar, 255)
        tsql_mysql.t_my_param(tcmd, "@international_gateway_accno", SqlDbType.NVarChar, 255)
        tsql_mysql.t_my_param(tcmd, "@emer_name1", SqlDbType.NVarChar, 50)
        tsql_mysql.t_my_param(tcmd, "@emer_address1", SqlDbType.NVarChar, 255)
        tsql_mysql.t_my_param(tcmd, "@emer_phone1", SqlDbType.NVarChar, 50)
        tsql_mysql.t_my_param(tcmd, "@emer_mphone1", SqlDbType.NVarChar, 50)
        tsql_mysql.t_my_param(tcmd, "@emer_relation1", SqlDbType.NVarChar, 50)
        tsql_mysql.t_my_param(tcmd, "@emer_name2", SqlDbType.NVarChar, 50)
        tsql_mysql.t_my_param(tcmd, "@emer_phone2", SqlDbType.NVarChar, 50)
        tsql_mysql.t_my_param(tcmd, "@emer_mphone2", SqlDbType.NVarChar, 50)
        tsql_mysql.t_my_param(tcmd, "@emer_relation2", SqlDbType.NVarChar, 50)
        tsql_mysql.t_my_param(tcmd, "@iprovider", SqlDbType.NVarChar, 50)
        tsql_mysql.t_my_param(tcmd, "@ipolicy", SqlDbType.NVarChar, 50)
        tsql_mysql.t_my_param(tcmd, "@igroup", SqlDbType.NVarChar, 50)
        tsql_mysql.t_my_param(tcmd, "@iaccno", SqlDbType.NVarChar, 50)
        tsql_mysql.t_my_param(tcmd, "@iphone", SqlDbType.NVarChar, 50)
        tsql_mysql.t_my_param(tcmd, "@ifax", SqlDbType.NVarChar, 50)
        tsql_mysql.t_my_param(tcmd, "@comment", SqlDbType.NVarChar, 50)
        tsql_mysql.t_my_param(tcmd, "@mobile_no2", SqlDbType.NVarChar, 50)
        tsql_mysql.t_my_param(tcmd, "@terminate_date", SqlDbType.DateTime, 0)
        tsql_mysql.t_my_param(tcmd, "@companyuuid", SqlDbType.NVarChar, 255)
        tsql_mysql.t_my_param(tcmd, "@marital", SqlDbType.NVarChar, 255)
        tsql_mysql.t_my_param(tcmd, "@jobtype", SqlDbType.NVarChar, 50)
        tsql_mysql.t_my_param(tcmd, "@jobtitle", SqlDbType.NVarChar, 255)
        tsql_mysql.t_my_param(tcmd, "@jobdesc", SqlDbType.NVarChar, 50)
        tsql_mysql.t_my_param(tcmd, "@cantravel", SqlDbType.NVarChar, 50)
        tsql_mysql.t_my_param(tcmd, "@canrelocate", SqlDbType.NVarChar, 10)
        tsql_mysql.t_my_param(tcmd, "@transport", SqlDbType.NVarChar, 50)
        tsql_mysql.t_my_param(tcmd, "@edu_qualification", SqlDbType.NVarChar, 25)
        tsql_mysql.t_my_param(tcmd, "@studyfield", SqlDbType.NVarChar, 50)
        tsql_mysql.t_my_param(tcmd, "@studymajor", SqlDbType.NVarChar, 50)
        tsql_mysql.t_my_param(tcmd, "@school", SqlDbType.NVarChar, 50)
        tsql_mysql.t_my_param(tcmd, "@grade", SqlDbType.NVarChar, 10)
        tsql_mysql.t_my_param(tcmd, "@skills", SqlDbType.NVarChar, 255)
        tsql_mysql.t_my_param(tcmd, "@languages", SqlDbType.NVarChar, 255)
        tsql_mysql.t_my_param(tcmd, "@customeruuid", SqlDbType.NVarChar, 255)
        tsql_mysql.t_my_param(tcmd, "@nationality", SqlDbType.NVarChar, 11)
        tsql_mysql.t_my_param(tcmd, "@placeofbirth", SqlDbType.NVarChar, 50)
        tsql_mysql.t_my_param(tcmd, "@race", SqlDbType.NVarChar, 50)
        tsql_mysql.t_my_param(tcmd, "@religion", SqlDbType.NVarChar, 50)
        tsql_mysql.t_my_param(tcmd, "@passportno", SqlDbType.NVarChar, 255)
        tsql_mysql.t_my_param(tcmd, "@epfno", SqlDbType.NVarChar, 50)
        tsql_mysql.t_my_param(tcmd, "@socsono", SqlDbType.NVarChar, 50)
        tsql_mysql.t_my_param(tcmd, "@incometaxno", SqlDbType.NVarChar, 50)
        tsql_mysql.t_my_param(tcmd, "@accommodation_address", SqlDbType.NVarChar, 255)
        tsql_mysql.t_my_param(tcmd, "@companycar_provided_date", SqlDbType.DateTime, 0)
        tsql_mysql.t_my_param(tcmd, "@companycar_type", SqlDbType.NVarChar, 255)
        tsql_mysql.t_my_param(tcmd, "@companycar_model", SqlDbType.NVarChar, 255)
        tsql_mysql.t_my_param(tcmd, "@companycar_year", SqlDbType.NVarChar, 255)
        tsql_mysql.t_my_param(tcmd, "@sp_name", SqlDbType.NVarChar, 50)
        tsql_mysql.t_my_param(tcmd, "@sp_icno", SqlDbType.NVarChar, 50)
        tsql_mysql.t_my_param(tcmd, "@sp_incometaxno", SqlDbType.NVarChar, 50)
        tsql_mysql.t_my_param(tcmd, "@sp_occupation", SqlDbType.NVarChar, 50)
        tsql_mysql.t_my_param(tcmd, "@sp_employer", SqlDbType.NVarChar, 50)
        tsql_mysql.t_my_param(tcmd, "@sp_employer_add", SqlDbType.NVarChar, 50)
        tsql_mysql.t_my_param(tcmd, "@sp_employer_city", SqlDbType.NVarChar, 50)
        tsql_mysql.t_my_param(tcmd, "@sp_employer_state", SqlDbType.NVarChar, 50)
        tsql_mysql.t_my_param(tcmd, "@sp_employer_postcode", SqlDbType.NVarChar, 50)
        tsql_mysql.t_my_param(tcmd, "@sp_employer_phone", SqlDbType.NVarChar, 50)
        tsql_mysql.t_my_param(tcmd, "@name_child1", SqlDbType.NVarChar, 50)
        tsql_mysql.t_my_param(tcmd, "@sex_child1", SqlDbType.NVarChar, 50)
        tsql_mysql.t_my_param(tcmd, "@dob_child1", SqlDbType.DateTime, 0)
        tsql_mysql.t_my_param(tcmd, "@name_child2", SqlDbType.NVarChar, 50)
        tsql_mysql.t_my_param(tcmd, "@sex_child2", SqlDbType.NVarChar, 50)
        tsql_mysql.t_my_param(tcmd, "@dob_child2", SqlDbType.DateTime, 0)
        tsql_mysql.t_my_param(tcmd, "@name_child3", SqlDbType.NVarChar, 50)
        tsql_mysql.t_my_param(tcmd, "@sex_child3", SqlDbType.NVarChar, 50)
        tsql_mysql.t_my_param(tcmd, "@dob_child3", SqlDbType.DateTime, 0)
        tsql_mysql.t_my_param(tcmd, "@isms_username", SqlDbType.NVarChar, 50)
        tsql_mysql.t_my_param(tcmd, "@isms_password", SqlDbType.NVarChar, 50)
        tsql_mysql.t_my_param(tcmd, "@isms_header", SqlDbType.NVarChar, 255)
        tsql_mysql.t_my_param(tcmd, "@isms_footer", SqlDbType.NVarChar, 255)
        tsql_mysql.t_my_param(tcmd, "@add1", SqlDbType.NVarChar, 255)
        tsql_mysql.t_my_param(tcmd, "@add2", SqlDbType.NVarChar, 255)
        tsql_mysql.t_my_param(tcmd, "@add3", SqlDbType.NVarChar, 255)
        tsql_mysql.t_my_param(tcmd, "@website", SqlDbType.NVarChar, 255)
        tsql_mysql.t_my_param(tcmd, "@smtpserver", SqlDbType.NVarChar, 255)
        tsql_mysql.t_my_param(tcmd, "@smtpusername", SqlDbType.NVarChar, 255)
        tsql_mysql.t_my_param(tcmd, "@smtppassword", SqlDbType.NVarChar, 255)
        tsql_mysql.t_my_param(tcmd, "@fromname", SqlDbType.NVarChar, 255)
        tsql_mysql.t_my_param(tcmd, "@out_mail_port", SqlDbType.NVarChar, 255)
        tsql_mysql.t_my_param(tcmd, "@out_mail_host", SqlDbType.NVarChar, 255)
        tsql_mysql.t_my_param(tcmd, "@out_mail_secure_prefix", SqlDbType.NVarChar, 255)
        tsql_mysql.t_my_param(tcmd, "@mail_port", SqlDbType.NVarChar, 50)
        tsql_mysql.t_my_param(tcmd, "@mail_service", SqlDbType.NVarChar, 50)
        tsql_mysql.t_my_param(tcmd, "@mail_service_option", SqlDbType.NVarChar, 50)
        tsql_mysql.t_my_param(tcmd, "@mail_footer", SqlDbType.NVarChar, 255)
        tsql_mysql.t_my_param(tcmd, "@mail_invoice", SqlDbType.NVarChar, 255)
        tsql_mysql.t_my_param(tcmd, "@mail_commission", SqlDbType.NVarChar, 255)
        ' mail_sleeptime and mail_delaytime are Int parameters whose values pass through Val in
        ' the loop, so blank fields there become 0 instead of failing conversion.
        tsql_mysql.t_my_param(tcmd, "@mail_sleeptime", SqlDbType.Int, 0)
        tsql_mysql.t_my_param(tcmd, "@mail_delaytime", SqlDbType.Int, 0)
        tsql_mysql.t_my_param(tcmd, "@use_defsmtp", SqlDbType.Int, 0)
        tsql_mysql.t_my_param(tcmd, "@default_replyto", SqlDbType.NVarChar, 255)
        tsql_mysql.t_my_param(tcmd, "@prop_comm_ini_value", SqlDbType.Float, 0)
        tsql_mysql.t_my_param(tcmd, "@property_commissin_type_id", SqlDbType.Int, 0)
        tsql_mysql.t_my_param(tcmd, "@sms_balance", SqlDbType.Int, 0)
        ' hub_exclude_own_commission is declared with a length of a single character.
        tsql_mysql.t_my_param(tcmd, "@hub_exclude_own_commission", SqlDbType.NVarChar, 1)
        tsql_mysql.t_my_param(tcmd, "@badge_no", SqlDbType.NVarChar, 50)
        tsql_mysql.t_my_param(tcmd, "@user_notes", SqlDbType.NVarChar, 255)
        tsql_mysql.t_my_param(tcmd, "@pay_from", SqlDbType.NVarChar, 80)
        tsql_mysql.t_my_param(tcmd, "@pay_check_memo", SqlDbType.NVarChar, 80)
        tsql_mysql.t_my_param(tcmd, "@pay_frequency", SqlDbType.NVarChar, 5)
        tsql_mysql.t_my_param(tcmd, "@last_payroll_id", SqlDbType.Int, 0)
        tsql_mysql.t_my_param(tcmd, "@working_pattern_id", SqlDbType.Int, 0)
        tsql_mysql.t_my_param(tcmd, "@login_from_url", SqlDbType.NVarChar, 255)
        tsql_mysql.t_my_param(tcmd, "@last_pay_raise", SqlDbType.DateTime, 0)
        tsql_mysql.t_my_param(tcmd, "@qualification", SqlDbType.NVarChar, 255)
        tsql_mysql.t_my_param(tcmd, "@created_by_commission", SqlDbType.Int, 0)
        tsql_mysql.t_my_param(tcmd, "@agent_commission", SqlDbType.Float, 0)
        tsql_mysql.t_my_param(tcmd, "@isms_company_use", SqlDbType.Int, 0)
        tsql_mysql.t_my_param(tcmd, "@allow_max_give_disc", SqlDbType.Float, 0)
        tsql_mysql.t_my_param(tcmd, "@allow_max_give_disc_type", SqlDbType.NVarChar, 100)
        tsql_mysql.t_my_param(tcmd, "@is_employee", SqlDbType.Int, 0)
        tsql_mysql.t_my_param(tcmd, "@google_uname", SqlDbType.NVarChar, 100)
        tsql_mysql.t_my_param(tcmd, "@google_password", SqlDbType.NVarChar, 50)
        tsql_mysql.t_my_param(tcmd, "@sales_target", SqlDbType.Float, 0)
        tsql_mysql.t_my_param(tcmd, "@login_worktime", SqlDbType.Int, 0)

        ' This group matches the final line of the column list and the values list. The uuid
        ' parameters are NVarChar of 40.
        tsql_mysql.t_my_param(tcmd, "@adminuuid", SqlDbType.NVarChar, 40)
        tsql_mysql.t_my_param(tcmd, "@employee_type_uuid", SqlDbType.NVarChar, 40)
        tsql_mysql.t_my_param(tcmd, "@leave_approval_type_uuid", SqlDbType.NVarChar, 40)
        tsql_mysql.t_my_param(tcmd, "@departmentuuid", SqlDbType.NVarChar, 40)
        tsql_mysql.t_my_param(tcmd, "@sectionuuid", SqlDbType.NVarChar, 40)
        tsql_mysql.t_my_param(tcmd, "@working_pattern_uuid", SqlDbType.NVarChar, 40)
        ' agent_commission_target and allow_max_extra_disc also go through Val in the loop, so
        ' blank fields become 0.
        tsql_mysql.t_my_param(tcmd, "@agent_commission_target", SqlDbType.Int, 0)
        tsql_mysql.t_my_param(tcmd, "@allow_max_extra_disc", SqlDbType.Float, 0)
        tsql_mysql.t_my_param(tcmd, "@agreement_date", SqlDbType.DateTime, 0)
        tsql_mysql.t_my_param(tcmd, "@re_confirm_agree", SqlDbType.DateTime, 0)
        tsql_mysql.t_my_param(tcmd, "@agreement_ip", SqlDbType.NVarChar, 50)
        tsql_mysql.t_my_param(tcmd, "@re_agree_ip", SqlDbType.NVarChar, 50)

        ' Prepare readies the INSERT once for the whole loop. SqlCommand.Prepare requires every
        ' variable-length parameter to have a size above 0, so the explicit NVarChar and NText
        ' lengths above must stay.
        tcmd.Prepare()

        '00()  admin_id, 01()  company_id, 02()  usertype, 03()  usercode, 04()  title,
        '05()  username, 06()  fullname, 07()  othername, 08()  business_name, 09()  password
        '10()  last_comm_period, 11()  user_level, 12()  email, 13()  glaccuuid, 14()  privilege,
        '15()  grouppermissionid, 16()  orgchart_units_id_1, 17()  orgchart_units_id_2, 18()  orgchart_units_id_3,
        '19()  editable, 20()  lastlogin, 21()  branch, 22()  department_id, 23()  section_id,
        '24()  employee_type_id, 25()  leave_approval_type_id, 26()  membership_category_id,
        '27()  address, 28()  mobile_no, 29()  home_no, 30()  office_no, 31()  fax_no,
        '32()  ic , 33()  remark , 34()  active , 35()  datejoin , 36()  dateresign ,
        '37()  reason_resign , 38()  dateconfirm , 39()  dateretire , 40()  contract_start_date , 41()  contract_expired_date ,
        '42()  leaveadjustment , 43()  annualleave , 44()  sickleave , 45()  created_on , 46()  created_by ,
        '47()  updated_on , 48()  updated_by , 49()  no_of_child , 50()  sex , 51()  blood ,
        '52()  physician , 53()  physician_cont , 54()  weight , 55()  height , 56()  dob ,
        '57()  photo , 58()  photo2 , 59()  photo3 , 60()  photo4 , 61()  photo5 ,
        '62()  music_id , 63()  city , 64()  state , 65()  zip , 66()  country ,
        '67()  bank_name , 68()  bank_acc_no , 69()  international_gateway , 70()  international_gateway_accno , 71()  emer_name1 ,
        '72()  emer_address1 , 73()  emer_phone1 , 74()  emer_mphone1 , 75()  emer_relation1 , 76()  emer_name2 ,
        '77()  emer_phone2 , 78()  emer_mphone2 , 79()  emer_relation2 , 80()  iprovider , 81()  ipolicy ,
        '82()  igroup , 83()  iaccno , 84()  iphone , 85()  ifax , 86()  comment , 87()  mobile_no2 , 88()  terminate_date , 89()  companyuuid , 90()  marital , 91()  jobtype , 92()  jobtitle , 93()  jobdesc , 94()  cantravel , 95()  canrelocate , 96()  transport , 97()  edu_qualification , 98()  studyfield , 99()  studymajor , 100()  school , 101()  grade , 102()  skills , 103()  languages , 104()  customeruuid , 105()  nationality , 106()  placeofbirth , 107()  race , 108()  religion , 109()  passportno , 110()  epfno , 111()  socsono , 112()  incometaxno , 113()  accommodation_address , 114()  companycar_provided_date , 115()  companycar_type , 116()  companycar_model , 117()  companycar_year , 118()  sp_name , 119()  sp_icno , 120()  sp_incometaxno , 121()  sp_occupation , 122()  sp_employer , 123()  sp_employer_add , 124()  sp_employer_city , 125()  sp_employer_state , 126()  sp_employer_postcode , 127()  sp_employer_phone ,
        '128()  name_child1 , 129()  sex_child1 , 130()  dob_child1 , 131()  name_child2 , 132()  sex_child2 , 133()  dob_child2 , 134()  name_child3 , 135()  sex_child3 , 136()  dob_child3 ,
        '137()  isms_username , 138()  isms_password , 139()  isms_header , 140()  isms_footer , 141()  add1 , 142()  add2 , 143()  add3 , 144()  website , 145()  smtpserver , 146()  smtpusername , 147()  smtppassword , 148()  fromname , 149()  out_mail_port , 150()  out_mail_host , 151()  out_mail_secure_prefix , 152()  mail_port , 153()  mail_service , 154()  mail_service_option , 155()  mail_footer , 156()  mail_invoice , 157()  mail_commission , 158()  mail_sleeptime , 159()  mail_delaytime , 160()  use_defsmtp , 161()  default_replyto , 162()  prop_comm_ini_value , 163()  property_commissin_type_id , 164()  sms_balance , 165()  hub_exclude_own_commission , 166()  badge_no , 167()  user_notes , 168()  pay_from , 169()  pay_check_memo , 170()  pay_frequency , 171()  last_payroll_id , 172()  working_pattern_id , 173()  login_from_url , 174()  last_pay_raise , 175()  qualification , 176()  created_by_commission , 177()  agent_commission , 178()  isms_company_use , 185()  allow_max_give_disc , 186()  allow_max_give_disc_type , 179()  is_employee , 180()  google_uname , 181()  google_password , 182()  sales_target , 183()  login_worktime
        '184()  adminuuid , 187()  employee_type_uuid , 188()  leave_approval_type_uuid , 189()  departmentuuid , 190()  sectionuuid , 191()  working_pattern_uuid , 192()  agent_commission_target , 193()  allow_max_extra_disc , 194()  agreement_date , 195()  re_confirm_agree , 196()  agreement_ip , 197()  re_agree_ip


        '================================================================
        'proc data into db
        Dim row_idx As Integer = 1
        ' oLabel keeps the caller's original text so each update rebuilds the label from it.
        ' Without it the counts would pile up: the base, then 1, then 2, then 3 on successive
        ' lines, instead of the base and only the latest count.
        Dim oLabel As String = tLabel
        ' Records are processed in the order the server sent them, each inserted by its own
        ' ExecuteNonQuery with no transaction, so stopping partway leaves the records inserted so
        ' far in the table.
        For Each r As String In rows
            ' Empty pieces come from leading, trailing or doubled separators. They are skipped
            ' without advancing the count.
            If r = "" Then
                Continue For
            ElseIf r = "Your account expired." Then
                ' An expiry message inside the record list stops the import after a message box.
                ' The DELETE has already run and rows inserted before this point stay.
                MsgBox("Your online account expired")
                Exit For
            ElseIf r = "Authentication failed" Then
                ' An authentication message inside the record list ends the loop without any
                ' message, with the same partial result.
                Exit For
            End If
            ' With an incoming label "Importing", the first processed record sets it to
            ' "Importing", a newline and 1; the second record sets it to "Importing", a newline
            ' and 2.
            tLabel = oLabel & vbNewLine & row_idx
            ' row_idx counts only records that reach this point, so for the pieces "", A and B the
            ' label shows 1 and then 2.
            row_idx += 1
            ' Each record must hold at least 198 fields, positions 0 to 197, in the order of the
            ' index list above. A shorter record makes one of the index accesses below throw.
            Dim f() As String = Split(r, "~~")
            ' These two locals hold the converted values of fields 194 and 195. They are bound to
            ' @agreement_date and @re_confirm_agree near the end of the loop.
            Dim _companycar_provided_date As String
            Dim _created_on As String
            ' v is shared by every date block below. Date.TryParse always overwrites it, and sets
            ' it to Date.MinValue when parsing fails, so one field's date never leaks into the
            ' next.
            Dim v As Date
            ' Each block has the same shape: strip quotes, parse, then replace the field in f with
            ' either a formatted date or the 1900 fallback. The parameters below read the field
            ' only after it has been replaced.
            Try
                ' Single quotes are removed before parsing, so a date sent inside quotes reads the
                ' same as one sent without them. This TryParse overload uses the current culture,
                ' so the order of day and month follows the machine's settings.
                Date.TryParse(f(35).ToString.Replace("'", ""), v)
                ' A failed parse leaves v at Date.MinValue, whose year is 1. Text such as
                ' "0000-00-00" or an empty field therefore lands here and becomes the fallback,
                ' and so does any real date before 1900.
                If v.Year < 1900 Then
                    f(35) = "1900-01-01" 'need real date for mysql
                Else
                    ' A parsed date is rewritten as year-month-day with no time part, so the value
                    ' reaching the DateTime parameter has one fixed layout whatever format the
                    ' server used.
                    f(35) = v.ToString("yyyy-MM-dd")
                End If
            Catch ex As Exception
                ' If anything in the parse step throws, the catch gives the same fallback.
                f(35) = "1900-01-01" 'need real date for mysql
            End Try
            Try
                ' dateresign, field 36, follows the same rule, and fields 38 to 41 below are
                ' handled the same way.
                Date.TryParse(f(36).ToString.Replace("'", ""), v)
                If v.Year < 1900 Then
                    f(36) = "1900-01-01" 'need real date for mysql
                Else
                    f(36) = v.ToString("yyyy-MM-dd")
                End If
            Catch ex As Exception
                f(36) = "1900-01-01" 'need real date for mysql
            End Try
            Try
                Date.TryParse(f(38).ToString.Replace("'", ""), v)
                If v.Year < 1900 Then
                    f(38) = "1900-01-01" 'need real date for mysql
                Else
                    f(38) = v.ToString("yyyy-MM-dd")
                End If
            Catch ex As Exception
                f(38) = "1900-01-01" 'need real date for mysql
            End Try
            Try
                Date.TryParse(f(39).ToString.Replace("'", ""), v)
                If v.Year < 1900 Then
                    f(39) = "1900-01-01" 'need real date for mysql
                Else
                    f(39) = v.ToString("yyyy-MM-dd")
                End If
            Catch ex As Exception
                f(39) = "1900-01-01" 'need real date for mysql
            End Try
            Try
                Date.TryParse(f(40).ToString.Replace("'", ""), v)
                If v.Year < 1900 Then
                    f(40) = "1900-01-01" 'need real date for mysql
                Else
                    f(40) = v.ToString("yyyy-MM-dd")
                End If
            Catch ex As Exception
                f(40) = "1900-01-01" 'need real date for mysql
            End Try
            Try
                Date.TryParse(f(41).ToString.Replace("'", ""), v)
                If v.Year < 1900 Then
                    f(41) = "1900-01-01" 'need real date for mysql
                Else
                    f(41) = v.ToString("yyyy-MM-dd")
                End If
            Catch ex As Exception
                f(41) = "1900-01-01" 'need real date for mysql
            End Try
            Try
                ' Field 56, dob, uses the same date-only rule.
                Date.TryParse(f(56).ToString.Replace("'", ""), v)
                If v.Year < 1900 Then
                    f(56) = "1900-01-01" 'need real date for mysql
                Else
                    f(56) = v.ToString("yyyy-MM-dd")
                End If
            Catch ex As Exception
                f(56) = "1900-01-01" 'need real date for mysql
            End Try
            Try
                ' Field 88, terminate_date, keeps the time of day. Both the fallback and the
                ' formatted value use year-month-day hour:minute:second, and HH gives a 24-hour
                ' clock.
                Date.TryParse(f(88).ToString.Replace("'", ""), v)
                If v.Year < 1900 Then
                    f(88) = "1900-01-01 00:00:00" 'need real date for mysql
                Else
                    f(88) = v.ToString("yyyy-MM-dd HH:mm:ss")
                End If
            Catch ex As Exception
                f(88) = "1900-01-01 00:00:00" 'need real date for mysql
            End Try
            Try
                ' Field 114, companycar_provided_date, is date-only.
                Date.TryParse(f(114).ToString.Replace("'", ""), v)
                If v.Year < 1900 Then
                    f(114) = "1900-01-01" 'need real date for mysql
                Else
                    f(114) = v.ToString("yyyy-MM-dd")
                End If
            Catch ex As Exception
                f(114) = "1900-01-01" 'need real date for mysql
            End Try
            Try
                ' Fields 130, 133 and 136 are the three child date-of-birth fields, each handled
                ' as date-only.
                Date.TryParse(f(130).ToString.Replace("'", ""), v)
                If v.Year < 1900 Then
                    f(130) = "1900-01-01" 'need real date for mysql
                Else
                    f(130) = v.ToString("yyyy-MM-dd")
                End If
            Catch ex As Exception
                f(130) = "1900-01-01" 'need real date for mysql
            End Try
            Try
                Date.TryParse(f(133).ToString.Replace("'", ""), v)
                If v.Year < 1900 Then
                    f(133) = "1900-01-01" 'need real date for mysql
                Else
                    f(133) = v.ToString("yyyy-MM-dd")
                End If
            Catch ex As Exception
                f(133) = "1900-01-01" 'need real date for mysql
            End Try
            Try
                Date.TryParse(f(136).ToString.Replace("'", ""), v)
                If v.Year < 1900 Then
                    f(136) = "1900-01-01" 'need real date for mysql
                Else
                    f(136) = v.ToString("yyyy-MM-dd")
                End If
            Catch ex As Exception
                f(136) = "1900-01-01" 'need real date for mysql
            End Try
            Try
                ' Field 174, last_pay_raise, is date-only.
                Date.TryParse(f(174).ToString.Replace("'", ""), v)
                If v.Year < 1900 Then
                    f(174) = "1900-01-01" 'need real date for mysql
                Else
                    f(174) = v.ToString("yyyy-MM-dd")
                End If
            Catch ex As Exception
                f(174) = "1900-01-01" 'need real date for mysql
            End Try

            Try
                ' Fields 47, 20 and 45 (updated_on, lastlogin and created_on) use the
                ' date-and-time layout like field 88, so an afternoon time such as 2:05 pm becomes
                ' 14:05:00.
                Date.TryParse(f(47).ToString.Replace("'", ""), v)
                If v.Year < 1900 Then
                    f(47) = "1900-01-01 00:00:00" 'need real date for mysql
                Else
                    f(47) = v.ToString("yyyy-MM-dd HH:mm:ss")
                End If
            Catch ex As Exception
                f(47) = "1900-01-01 00:00:00" 'need real date for mysql
            End Try
            Try
                Date.TryParse(f(20).ToString.Replace("'", ""), v)
                If v.Year < 1900 Then
                    f(20) = "1900-01-01 00:00:00" 'need real date for mysql
                Else
                    f(20) = v.ToString("yyyy-MM-dd HH:mm:ss")
                End If
            Catch ex As Exception
                f(20) = "1900-01-01 00:00:00" 'need real date for mysql
            End Try
            Try
                Date.TryParse(f(45).ToString.Replace("'", ""), v)
                If v.Year < 1900 Then
                    f(45) = "1900-01-01 00:00:00" 'need real date for mysql
                Else
                    f(45) = v.ToString("yyyy-MM-dd HH:mm:ss")
                End If
            Catch ex As Exception
                f(45) = "1900-01-01 00:00:00" 'need real date for mysql
            End Try

            ' Fields 194 and 195 go through CDate and parseDatetime2 with no Try around them. An
            ' empty or unreadable value there raises an exception that leaves the method, keeping
            ' the records inserted so far. CDate also reads the text by the current culture.
            _companycar_provided_date = parseDatetime2(CDate(f(194).ToString.Replace("'", "")))
            _created_on = parseDatetime2(CDate(f(195).ToString.Replace("'", "")))

            ' Each field position matches the index list above. Most values are bound as raw
            ' strings and converted to the parameter's declared type only when the command runs.
            tcmd.Parameters("@admin_id").Value = f(00)
            tcmd.Parameters("@company_id").Value = f(01)
            tcmd.Parameters("@usertype").Value = f(02)
            tcmd.Parameters("@usercode").Value = f(03)
            tcmd.Parameters("@title").Value = f(04)
            tcmd.Parameters("@username").Value = f(05)
            tcmd.Parameters("@fullname").Value = f(06)
            tcmd.Parameters("@othername").Value = f(07)
            tcmd.Parameters("@business_name").Value = f(08)
            tcmd.Parameters("@password").Value = f(09)
            tcmd.Parameters("@last_comm_period").Value = f(10)
            tcmd.Parameters("@user_level").Value = f(11)
            tcmd.Parameters("@email").Value = f(12)
            tcmd.Parameters("@glaccuuid").Value = f(13)
            tcmd.Parameters("@privilege").Value = f(14)
            ' Val reads the leading number and ignores the rest. For example, "12" gives 12,
            ' "12abc" gives 12 and an empty field gives 0, so this field cannot fail conversion
            ' the way the raw Int fields can.
            tcmd.Parameters("@grouppermissionid").Value = Val(f(15).ToString)
            tcmd.Parameters("@orgchart_units_id_1").Value = f(16)
            tcmd.Parameters("@orgchart_units_id_2").Value = f(17)
            tcmd.Parameters("@orgchart_units_id_3").Value = f(18)
            tcmd.Parameters("@editable").Value = f(19)
            ' f(20), like every date field used here, already holds the normalised text from the
            ' blocks above rather than what the server sent.
            tcmd.Parameters("@lastlogin").Value = f(20)
            tcmd.Parameters("@branch").Value = f(21)
            tcmd.Parameters("@department_id").Value = f(22)
            tcmd.Parameters("@section_id").Value = f(23)
            tcmd.Parameters("@employee_type_id").Value = f(24)
            tcmd.Parameters("@leave_approval_type_id").Value = f(25)
            tcmd.Parameters("@membership_category_id").Value = f(26)
            tcmd.Parameters("@address").Value = f(27)
            tcmd.Parameters("@mobile_no").Value = f(28)
            tcmd.Parameters("@home_no").Value = f(29)
            tcmd.Parameters("@office_no").Value = f(30)
            tcmd.Parameters("@fax_no").Value = f(31)
            tcmd.Parameters("@ic").Value = f(32)
            tcmd.Parameters("@remark").Value = f(33)
            tcmd.Parameters("@active").Value = f(34)
            ' datejoin and the date fields through 41 hold year-month-day text or the 1900
            ' fallback.
            tcmd.Parameters("@datejoin").Value = f(35)
            tcmd.Parameters("@dateresign").Value = f(36)
            tcmd.Parameters("@reason_resign").Value = f(37)
            tcmd.Parameters("@dateconfirm").Value = f(38)
            tcmd.Parameters("@dateretire").Value = f(39)
            tcmd.Parameters("@contract_start_date").Value = f(40)
            tcmd.Parameters("@contract_expired_date").Value = f(41)
            tcmd.Parameters("@leaveadjustment").Value = f(42)
            tcmd.Parameters("@annualleave").Value = f(43)
            tcmd.Parameters("@sickleave").Value = f(44)
            ' created_on and updated_on hold the date-and-time text built from fields 45 and 47.
            tcmd.Parameters("@created_on").Value = f(45)
            tcmd.Parameters("@created_by").Value = f(46)
            tcmd.Parameters("@updated_on").Value = f(47)
            tcmd.Parameters("@updated_by").Value = f(48)
            tcmd.Parameters("@no_of_child").Value = f(49)
            tcmd.Parameters("@sex").Value = f(50)
            tcmd.Parameters("@blood").Value = f(51)
            tcmd.Parameters("@physician").Value = f(52)
            tcmd.Parameters("@physician_cont").Value = f(53)
            tcmd.Parameters("@weight").Value = f(54)
            tcmd.Parameters("@height").Value = f(55)
            tcmd.Parameters("@dob").Value = f(56)
            tcmd.Parameters("@photo").Value = f(57)
            tcmd.Parameters("@photo2").Value = f(58)
            tcmd.Parameters("@photo3").Value = f(59)
            tcmd.Parameters("@photo4").Value = f(60)
            tcmd.Parameters("@photo5").Value = f(61)
            tcmd.Parameters("@music_id").Value = f(62)
            tcmd.Parameters("@city").Value = f(63)
            tcmd.Parameters("@state").Value = f(64)
            tcmd.Parameters("@zip").Value = f(65)
            tcmd.Parameters("@country").Value = f(66)
            tcmd.Parameters("@bank_name").Value = f(67)
            tcmd.Parameters("@bank_acc_no").Value = f(68)
            tcmd.Parameters("@international_gateway").Value = f(69)
            tcmd.Parameters("@international_gateway_accno").Value = f(70)
            tcmd.Parameters("@emer_name1").Value = f(71)
            tcmd.Parameters("@emer_address1").Value = f(72)
            tcmd.Parameters("@emer_phone1").Value = f(73)
            tcmd.Parameters("@emer_mphone1").Value = f(74)
            tcmd.Parameters("@emer_relation1").Value = f(75)
            tcmd.Parameters("@emer_name2").Value = f(76)
            tcmd.Parameters("@emer_phone2").Value = f(77)
            tcmd.Parameters("@emer_mphone2").Value = f(78)
            tcmd.Parameters("@emer_relation2").Value = f(79)
            tcmd.Parameters("@iprovider").Value = f(80)
            tcmd.Parameters("@ipolicy").Value = f(81)
            tcmd.Parameters("@igroup").Value = f(82)
            tcmd.Parameters("@iaccno").Value = f(83)
            tcmd.Parameters("@iphone").Value = f(84)
            tcmd.Parameters("@ifax").Value = f(85)
            tcmd.Parameters("@comment").Value = f(86)
            tcmd.Parameters("@mobile_no2").Value = f(87)
            ' terminate_date gets the date-and-time text built from field 88.
            tcmd.Parameters("@terminate_date").Value = f(88)
            tcmd.Parameters("@companyuuid").Value = f(89)
            tcmd.Parameters("@marital").Value = f(90)
            tcmd.Parameters("@jobtype").Value = f(91)
            tcmd.Parameters("@jobtitle").Value = f(92)
            tcmd.Parameters("@jobdesc").Value = f(93)
            tcmd.Parameters("@cantravel").Value = f(94)
            tcmd.Parameters("@canrelocate").Value = f(95)
            tcmd.Parameters("@transport").Value = f(96)
            tcmd.Parameters("@edu_qualification").Value = f(97)
            tcmd.Parameters("@studyfield").Value = f(98)
            tcmd.Parameters("@studymajor").Value = f(99)
            tcmd.Parameters("@school").Value = f(100)
            tcmd.Parameters("@grade").Value = f(101)
            tcmd.Parameters("@skills").Value = f(102)
            tcmd.Parameters("@languages").Value = f(103)
            tcmd.Parameters("@customeruuid").Value = f(104)
            tcmd.Parameters("@nationality").Value = f(105)
            tcmd.Parameters("@placeofbirth").Value = f(106)
            tcmd.Parameters("@race").Value = f(107)
            tcmd.Parameters("@religion").Value = f(108)
            tcmd.Parameters("@passportno").Value = f(109)
            tcmd.Parameters("@epfno").Value = f(110)
            tcmd.Parameters("@socsono").Value = f(111)
            tcmd.Parameters("@incometaxno").Value = f(112)
            tcmd.Parameters("@accommodation_address").Value = f(113)
            ' companycar_provided_date is bound from field 114 after the date-only normalisation.
            ' It is separate from the local with a similar name, which holds field 194.
            tcmd.Parameters("@companycar_provided_date").Value = f(114)
            tcmd.Parameters("@companycar_type").Value = f(115)
            tcmd.Parameters("@companycar_model").Value = f(116)
            tcmd.Parameters("@companycar_year").Value = f(117)
            tcmd.Parameters("@sp_name").Value = f(118)
            tcmd.Parameters("@sp_icno").Value = f(119)
            tcmd.Parameters("@sp_incometaxno").Value = f(120)
            tcmd.Parameters("@sp_occupation").Value = f(121)
            tcmd.Parameters("@sp_employer").Value = f(122)
            tcmd.Parameters("@sp_employer_add").Value = f(123)
            tcmd.Parameters("@sp_employer_city").Value = f(124)
            tcmd.Parameters("@sp_employer_state").Value = f(125)
            tcmd.Parameters("@sp_employer_postcode").Value = f(126)
            tcmd.Parameters("@sp_employer_phone").Value = f(127)
            tcmd.Parameters("@name_child1").Value = f(128)
            tcmd.Parameters("@sex_child1").Value = f(129)
            tcmd.Parameters("@dob_child1").Value = f(130)
            tcmd.Parameters("@name_child2").Value = f(131)
            tcmd.Parameters("@sex_child2").Value = f(132)
            tcmd.Parameters("@dob_child2").Value = f(133)
            tcmd.Parameters("@name_child3").Value = f(134)
            tcmd.Parameters("@sex_child3").Value = f(135)
            tcmd.Parameters("@dob_child3").Value = f(136)
            tcmd.Parameters("@isms_username").Value = f(137)
            tcmd.Parameters("@isms_password").Value = f(138)
            tcmd.Parameters("@isms_header").Value = f(139)
            tcmd.Parameters("@isms_footer").Value = f(140)
            tcmd.Parameters("@add1").Value = f(141)
            tcmd.Parameters("@add2").Value = f(142)
            tcmd.Parameters("@add3").Value = f(143)
            tcmd.Parameters("@website").Value = f(144)
            tcmd.Parameters("@smtpserver").Value = f(145)
            tcmd.Parameters("@smtpusername").Value = f(146)
            tcmd.Parameters("@smtppassword").Value = f(147)
            tcmd.Parameters("@fromname").Value = f(148)
            tcmd.Parameters("@out_mail_port").Value = f(149)
            tcmd.Parameters("@out_mail_host").Value = f(150)
            tcmd.Parameters("@out_mail_secure_prefix").Value = f(151)
            tcmd.Parameters("@mail_port").Value = f(152)
            tcmd.Parameters("@mail_service").Value = f(153)
            tcmd.Parameters("@mail_service_option").Value = f(154)
            tcmd.Parameters("@mail_footer").Value = f(155)
            tcmd.Parameters("@mail_invoice").Value = f(156)
            tcmd.Parameters("@mail_commission").Value = f(157)
            ' Val turns blank or non-numeric sleep and delay fields into 0. Val returns a Double,
            ' which the Int parameter converts when the command runs.
            tcmd.Parameters("@mail_sleeptime").Value = Val(f(158))
            tcmd.Parameters("@mail_delaytime").Value = Val(f(159))
            tcmd.Parameters("@use_defsmtp").Value = f(160)
            tcmd.Parameters("@default_replyto").Value = f(161)
            tcmd.Parameters("@prop_comm_ini_value").Value = f(162)
            tcmd.Parameters("@property_commissin_type_id").Value = f(163)
            tcmd.Parameters("@sms_balance").Value = f(164)
            tcmd.Parameters("@hub_exclude_own_commission").Value = f(165)
            tcmd.Parameters("@badge_no").Value = f(166)
            tcmd.Parameters("@user_notes").Value = f(167)
            tcmd.Parameters("@pay_from").Value = f(168)
            tcmd.Parameters("@pay_check_memo").Value = f(169)
            tcmd.Parameters("@pay_frequency").Value = f(170)
            tcmd.Parameters("@last_payroll_id").Value = f(171)
            tcmd.Parameters("@working_pattern_id").Value = f(172)
            tcmd.Parameters("@login_from_url").Value = f(173)
            tcmd.Parameters("@last_pay_raise").Value = f(174)
            tcmd.Parameters("@qualification").Value = f(175)
            tcmd.Parameters("@created_by_commission").Value = f(176)
            tcmd.Parameters("@agent_commission").Value = f(177)
            tcmd.Parameters("@isms_company_use").Value = f(178)
            ' allow_max_give_disc takes field 185 rather than 179. The index list places 185 and
            ' 186 between 178 and 179, and is_employee through login_worktime take positions 179
            ' to 183.
            tcmd.Parameters("@allow_max_give_disc").Value = f(185)
            tcmd.Parameters("@is_employee").Value = f(179)
            tcmd.Parameters("@google_uname").Value = f(180)
            tcmd.Parameters("@google_password").Value = f(181)
            tcmd.Parameters("@sales_target").Value = f(182)
            tcmd.Parameters("@login_worktime").Value = f(183)

            ' adminuuid is field 184, which sits between login_worktime at 183 and
            ' allow_max_give_disc at 185 in each record.
            tcmd.Parameters("@adminuuid").Value = f(184)
            ' allow_max_give_disc_type is field 186. It is assigned here, after adminuuid,
            ' although its parameter was declared earlier. Assignment order does not matter,
            ' because parameters are looked up by name.
            tcmd.Parameters("@allow_max_give_disc_type").Value = f(186)
            tcmd.Parameters("@employee_type_uuid").Value = f(187)
            tcmd.Parameters("@leave_approval_type_uuid").Value = f(188)
            tcmd.Parameters("@departmentuuid").Value = f(189)
            tcmd.Parameters("@sectionuuid").Value = f(190)
            tcmd.Parameters("@working_pattern_uuid").Value = f(191)
            ' These two values pass through Val, so blanks become 0 and trailing text after a
            ' number is ignored.
            tcmd.Parameters("@agent_commission_target").Value = Val(f(192))
            tcmd.Parameters("@allow_max_extra_disc").Value = Val(f(193))
            ' agreement_date and re_confirm_agree receive the results prepared from fields 194 and
            ' 195 before the parameter assignments began.
            tcmd.Parameters("@agreement_date").Value = _companycar_provided_date
            tcmd.Parameters("@re_confirm_agree").Value = _created_on
            ' Fields 196 and 197 are the highest positions read, which is what sets the minimum of
            ' 198 fields per record.
            tcmd.Parameters("@agreement_ip").Value = f(196)
            tcmd.Parameters("@re_agree_ip").Value = f(197)

            ' The same prepared command runs once per record with its parameter values overwritten
            ' in place. A conversion failure or database error here is not caught and ends the
            ' method with the earlier records kept.
            tcmd.ExecuteNonQuery()

        Next

        ' The connection opened at the start is closed here, after the loop runs to the end or is
        ' left by Exit For.
        tcmd.Connection.Close()
    End Sub

End Class
