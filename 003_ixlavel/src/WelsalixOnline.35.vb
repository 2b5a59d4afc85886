' Pushes every locally flagged admin row to a remote web API and, when the API answers with a
' positive number, renumbers that admin's id in all matching columns of the local database.
' uploadAdmin reads the admin table through one open reader and builds one form-encoded POST per
' row. It normalises the date columns to a fixed text format before sending. A positive reply is
' treated as the server-side id, and an INFORMATION_SCHEMA scan finds every int or bigint column
' that looks like a user reference, each of which is rewritten from the old id to the new one.
' Three separate connections are used because the parent and column readers stay open while other
' commands run.
Imports System.Data.SqlClient
Imports System.IO
Imports System.Net

Partial Public Class WelsalixOnline

    ''' <summary>
    ''' tLabel is ByRef so the caller's string carries the progress text. It ends as the original
    ''' text, a line break, then the count of the last row sent. If no row qualifies it comes back
    ''' unchanged.
    ''' </summary>
    Public Sub uploadAdmin(ByRef tLabel As String)
        Dim cmd_child, cmd_ctrl As SqlCommand
        Dim dr_parent As SqlDataReader
        Dim dt_created, dt_updated, dt_dob As String
        Dim dt_datejoin, dt_dateresign, dt_datecon, dt_dateretire, dt_contract_start_date, dt_contract_expired_date As String
        Dim dt_companycar_provided_date, dt_dob_child1, dt_dob_child2, dt_dob_child3, dt_last_pay_raise, dt_agreement_date As String
        Dim dt_terminate_date, dt_re_confirm_agree As String
        ' This connection stays busy for the whole loop, because the reader opened on it is read
        ' row by row until the end. Every other query in the method therefore needs its own
        ' command and connection from getCmd.
        Dim cmd_parent As SqlCommand = getCmd()
        cmd_parent.Connection.Open()
        ' varWELSALIXLink is joined directly to "APIv2/set_admin.php", so it must end with "/".
        Dim wbaddress As New System.Uri(varWELSALIXLink & "APIv2/set_admin.php")
        ' Only rows whose offline flag is '1' or '2' are uploaded. The flag is compared as text.
        ' Its own value is also forwarded as the last field of the POST body.
        cmd_parent.CommandText = "select * from admin where offline= '1' or offline= '2';"
        dr_parent = cmd_parent.ExecuteReader()
        ' dt is shared by all the date conversions below. This is harmless because Date.TryParse
        ' overwrites it on every call, whether the parse succeeds or fails.
        Dim dt As Date, respID As String = ""
        ' One-based row counter used only for the progress text. The third row read sets tLabel to
        ' the original text, a new line, then "3".
        Dim iDoneIt As Integer = 1
        Dim realLabeltxt As String
        ' The caller's starting text is kept here so that each iteration replaces the counter
        ' instead of appending another one to tLabel.
        realLabeltxt = tLabel
        While dr_parent.Read()
            tLabel = realLabeltxt & vbNewLine & iDoneIt
            iDoneIt = iDoneIt + 1

            ' In VB a local declared inside a loop keeps its value from the previous pass, so this
            ' stream is cleared explicitly before use further down.
            Dim reqStream As Stream

            ' A WebRequest can be sent only once, so a fresh request to the same address is built
            ' for every admin row.
            Dim wbList As WebRequest = WebRequest.Create(wbaddress)
            wbList.ContentType = "application/x-www-form-urlencoded"
            wbList.Method = "POST"
            Try
                ' When the value does not parse, TryParse returns False and sets dt to
                ' Date.MinValue, so a null or blank column is sent as "0001-01-01 00:00:00". The
                ' Catch branch runs only if reading the column itself throws, for example when the
                ' table has no such column.
                Date.TryParse(dr_parent("datejoin").ToString, dt)
                dt_datejoin = dt.ToString("yyyy-MM-dd HH:mm:ss")
            Catch ex As Exception
                ' An empty string here produces "datejoin=" with no value in the body, unlike the
                ' MinValue text produced by a failed parse.
                dt_datejoin = ""
            End Try
            Try
                Date.TryParse(dr_parent("dateresign").ToString, dt)
                dt_dateresign = dt.ToString("yyyy-MM-dd HH:mm:ss")
            Catch ex As Exception
                dt_dateresign = ""
            End Try
            Try
                Date.TryParse(dr_parent("dateconfirm").ToString, dt)
                dt_datecon = dt.ToString("yyyy-MM-dd HH:mm:ss")
            Catch ex As Exception
                dt_datecon = ""
            End Try
            Try
                Date.TryParse(dr_parent("dateretire").ToString, dt)
                dt_dateretire = dt.ToString("yyyy-MM-dd HH:mm:ss")
            Catch ex As Exception
                dt_dateretire = ""
            End Try
            Try
                Date.TryParse(dr_parent("contract_start_date").ToString, dt)
                dt_contract_start_date = dt.ToString("yyyy-MM-dd HH:mm:ss")
            Catch ex As Exception
                dt_contract_start_date = ""
            End Try
            Try
                Date.TryParse(dr_parent("contract_expired_date").ToString, dt)
                dt_contract_expired_date = dt.ToString("yyyy-MM-dd HH:mm:ss")
            Catch ex As Exception
                dt_contract_expired_date = ""
            End Try
            Try
                Date.TryParse(dr_parent("created_on").ToString, dt)
                dt_created = dt.ToString("yyyy-MM-dd HH:mm:ss")
            Catch ex As Exception
                dt_created = ""
            End Try
            Try
                Date.TryParse(dr_parent("updated_on").ToString, dt)
                dt_updated = dt.ToString("yyyy-MM-dd HH:mm:ss")
            Catch ex As Exception
                dt_updated = ""
            End Try
            Try
                Date.TryParse(dr_parent("dob").ToString, dt)
                dt_dob = dt.ToString("yyyy-MM-dd HH:mm:ss")
            Catch ex As Exception
                dt_dob = ""
            End Try

            ' Every date field below follows the same pattern. Each becomes a "yyyy-MM-dd
            ' HH:mm:ss" string, or "" only when reading the column throws.
            Try
                Date.TryParse(dr_parent("terminate_date").ToString, dt)
                dt_terminate_date = dt.ToString("yyyy-MM-dd HH:mm:ss")
            Catch ex As Exception
                dt_terminate_date = ""
            End Try
            Try
                Date.TryParse(dr_parent("companycar_provided_date").ToString, dt)
                dt_companycar_provided_date = dt.ToString("yyyy-MM-dd HH:mm:ss")
            Catch ex As Exception
                dt_companycar_provided_date = ""
            End Try
            Try
                Date.TryParse(dr_parent("dob_child1").ToString, dt)
                dt_dob_child1 = dt.ToString("yyyy-MM-dd HH:mm:ss")
            Catch ex As Exception
                dt_dob_child1 = ""
            End Try
            Try
                Date.TryParse(dr_parent("dob_child2").ToString, dt)
                dt_dob_child2 = dt.ToString("yyyy-MM-dd HH:mm:ss")
            Catch ex As Exception
                dt_dob_child2 = ""
            End Try
            Try
                Date.TryParse(dr_parent("dob_child3").ToString, dt)
                dt_dob_child3 = dt.ToString("yyyy-MM-dd HH:mm:ss")
            Catch ex As Exception
                dt_dob_child3 = ""
            End Try
            Try
                Date.TryParse(dr_parent("last_pay_raise").ToString, dt)
                dt_last_pay_raise = dt.ToString("yyyy-MM-dd HH:mm:ss")
            Catch ex As Exception
                dt_last_pay_raise = ""
            End Try
            Try
                Date.TryParse(dr_parent("agreement_date").ToString, dt)
                dt_agreement_date = dt.ToString("yyyy-MM-dd HH:mm:ss")
            Catch ex As Exception
                dt_agreement_date = ""
            End Try
            Try
                Date.TryParse(dr_parent("re_confirm_agree").ToString, dt)
                dt_re_confirm_agree = dt.ToString("yyyy-MM-dd HH:mm:ss")
            Catch ex As Exception
                dt_re_confirm_agree = ""
            End Try

            ' The body is one application/x-www-form-urlencoded string whose values are
            ' concatenated as read. Only the free-text fields wrapped in replaceSpecialChar are
            ' altered first, and the date fields use the strings built above. Encoding.ASCII
            ' replaces any character outside ASCII with "?", so names or addresses in other
            ' scripts arrive altered. Field order follows the concatenation and does not depend on
            ' the column order of the select.
            Dim byteArray1 As Byte() = System.Text.Encoding.ASCII.GetBytes(
                          "key=" & apikey &
                          "&admin_id=" & dr_parent("admin_id").ToString &
                          "&company_id=" & dr_parent("company_id").ToString &
                          "&usertype=" & dr_parent("usertype").ToString &
                          "&usercode=" & dr_parent("usercode").ToString &
                          "&title=" & replaceSpecialChar(dr_parent("title").ToString) &
                          "&username=" & dr_parent("username").ToString &
                          "&fullname=" & replaceSpecialChar(dr_parent("fullname").ToString) &
                          "&othername=" & replaceSpecialChar(dr_parent("othername").ToString) &
                          "&business_name=" & dr_parent("business_name").ToString &
                          "&password=" & dr_parent("password").ToString &
                          "&last_comm_period=" & dr_parent("last_comm_period").ToString &
                          "&user_level=" & dr_parent("user_level").ToString &
                          "&email=" & dr_parent("email").ToString &
                          "&glaccuuid=" & dr_parent("glaccuuid").ToString &
                          "&privilege=" & dr_parent("privilege").ToString &
                          "&grouppermissionid=" & dr_parent("grouppermissionid").ToString &
                          "&orgchart_units_id_1=" & dr_parent("orgchart_units_id_1").ToString &
                          "&orgchart_units_id_2=" & dr_parent("orgchart_units_id_2").ToString &
                          "&orgchart_units_id_3=" & dr_parent("orgchart_units_id_3").ToString &
                          "&editable=" & dr_parent("editable").ToString &
                          "&lastlogin=" & dr_parent("lastlogin").ToString &
                          "&branch=" & dr_parent("branch").ToString &
                          "&department_id=" & dr_parent("department_id").ToString &
                          "&departmentuuid=" & dr_parent("departmentuuid").ToString &
                          "&section_id=" & dr_parent("section_id").ToString &
                          "&employee_type_id=" & dr_parent("employee_type_id").ToString &
                          "&leave_approval_type_id=" & dr_parent("leave_approval_type_id").ToString &
                          "&membership_category_id=" & dr_parent("membership_category_id").ToString &
                          "&address=" & replaceSpecialChar(dr_parent("address").ToString) &
                          "&mobile_no=" & dr_parent("mobile_no").ToString &
                          "&home_no=" & dr_parent("home_no").ToString &
                          "&office_no=" & dr_parent("office_no").ToString &
                          "&fax_no=" & dr_parent("fax_no").ToString &
                          "&ic=" & dr_parent("ic").ToString &
                          "&remark=" & replaceSpecialChar(dr_parent("remark").ToString) &
                          "&active=" & dr_parent("active").ToString &
                          "&datejoin=" & dt_datejoin &
                          "&dateresign=" & dt_dateresign &
                          "&reason_resign=" & dr_parent("reason_resign").ToString &
                          "&dateconfirm=" & dt_datecon &
                          "&dateretire=" & dt_dateretire &
                          "&contract_start_date=" & dt_contract_start_date &
                          "&contract_expired_date=" & dt_contract_expired_date &
                          "&leaveadjustment=" & dr_parent("leaveadjustment").ToString &
                          "&annualleave=" & dr_parent("annualleave").ToString &
                          "&sickleave=" & dr_parent("sickleave").ToString &
                          "&created_on=" & dt_created &
                          "&created_by=" & dr_parent("created_by").ToString &
                          "&updated_on=" & dt_updated &
                          "&updated_by=" & dr_parent("updated_by").ToString &
                          "&no_of_child=" & dr_parent("no_of_child").ToString &
                          "&sex=" & dr_parent("sex").ToString &
                          "&blood=" & dr_parent("blood").ToString &
                          "&physician=" & dr_parent("physician").ToString &
                          "&physician_cont=" & dr_parent("physician_cont").ToString &
                          "&weight=" & dr_parent("weight").ToString &
                          "&height=" & dr_parent("height").ToString &
                          "&dob=" & dt_dob &
                          "&photo=" & dr_parent("photo").ToString &
                          "&photo2=" & dr_parent("photo2").ToString &
                          "&photo3=" & dr_parent("photo3").ToString &
                          "&photo4=" & dr_parent("photo4").ToString &
                          "&photo5=" & dr_parent("photo5").ToString &
                          "&music_id=" & dr_parent("music_id").ToString &
                          "&city=" & dr_parent("city").ToString &
                          "&state=" & dr_parent("state").ToString &
                          "&zip=" & dr_parent("zip").ToString &
                          "&country=" & dr_parent("country").ToString &
                          "&bank_name=" & replaceSpecialChar(dr_parent("bank_name").ToString) &
                          "&bank_acc_no=" & dr_parent("bank_acc_no").ToString &
                          "&international_gateway=" & dr_parent("international_gateway").ToString &
                          "&international_gateway_accno=" & dr_parent("international_gateway_accno").ToString &
                          "&emer_name1=" & replaceSpecialChar(dr_parent("emer_name1").ToString) &
                          "&emer_address1=" & replaceSpecialChar(dr_parent("emer_address1").ToString) &
                          "&emer_phone1=" & dr_parent("emer_phone1").ToString &
                          "&emer_mphone1=" & dr_parent("emer_mphone1").ToString &
                          "&emer_relation1=" & dr_parent("emer_relation1").ToString &
                          "&emer_name2=" & replaceSpecialChar(dr_parent("emer_name2").ToString) &
                          "&emer_phone2=" & dr_parent("emer_phone2").ToString &
                          "&emer_mphone2=" & dr_parent("emer_mphone2").ToString &
                          "&emer_relation2=" & dr_parent("emer_relation2").ToString &
                          "&iprovider=" & dr_parent("iprovider").ToString &
                          "&ipolicy=" & dr_parent("ipolicy").ToString &
                          "&igroup=" & dr_parent("igroup").ToString &
                          "&iaccno=" & dr_parent("iaccno").ToString &
                          "&iphone=" & dr_parent("iphone").ToString &
                          "&ifax=" & dr_parent("ifax").ToString &
                          "&comment=" & dr_parent("comment").ToString &
                          "&mobile_no2=" & dr_parent("mobile_no2").ToString &
                          "&terminate_date=" & dt_terminate_date &
                          "&companyuuid=" & dr_parent("companyuuid").ToString &
                          "&marital=" & dr_parent("marital").ToString &
                          "&jobtype=" & dr_parent("jobtype").ToString &
                          "&jobtitle=" & dr_parent("jobtitle").ToString &
                          "&jobdesc=" & dr_parent("jobdesc").ToString &
                          "&cantravel=" & dr_parent("cantravel").ToString &
                          "&canrelocate=" & dr_parent("canrelocate").ToString &
                          "&transport=" & dr_parent("transport").ToString &
                          "&edu_qualification=" & dr_parent("edu_qualification").ToString &
                          "&studyfield=" & dr_parent("studyfield").ToString &
                          "&studymajor=" & dr_parent("studymajor").ToString &
                          "&school=" & dr_parent("school").ToString &
                          "&grade=" & dr_parent("grade").ToString &
                          "&skills=" & dr_parent("skills").ToString &
                          "&languages=" & dr_parent("languages").ToString &
                          "&customeruuid=" & dr_parent("customeruuid").ToString &
                          "&nationality=" & dr_parent("nationality").ToString &
                          "&placeofbirth=" & dr_parent("placeofbirth").ToString &
                          "&race=" & dr_parent("race").ToString &
                          "&religion=" & dr_parent("religion").ToString &
                          "&passportno=" & dr_parent("passportno").ToString &
                          "&epfno=" & dr_parent("epfno").ToString &
                          "&socsono=" & dr_parent("socsono").ToString &
                          "&incometaxno=" & dr_parent("incometaxno").ToString &
                          "&accommodation_address=" & dr_parent("accommodation_address").ToString &
                          "&companycar_provided_date=" & dt_companycar_provided_date &
                          "&companycar_type=" & dr_parent("companycar_type").ToString &
                          "&companycar_model=" & dr_parent("companycar_model").ToString &
                          "&companycar_year=" & dr_parent("companycar_year").ToString &
                          "&sp_name=" & dr_parent("sp_name").ToString &
                          "&sp_icno=" & dr_parent("sp_icno").ToString &
                          "&sp_incometaxno=" & dr_parent("sp_incometaxno").ToString &
                          "&sp_occupation=" & dr_parent("sp_occupation").ToString &
                          "&sp_employer=" & dr_parent("sp_employer").ToString &
                          "&sp_employer_add=" & dr_parent("sp_employer_add").ToString &
                          "&sp_employer_city=" & dr_parent("sp_employer_city").ToString &
                          "&sp_employer_state=" & dr_parent("sp_employer_state").ToString &
                          "&sp_employer_postcode=" & dr_parent("sp_employer_postcode").ToString &
                          "&sp_employer_phone=" & dr_parent("sp_employer_phone").ToString &
                          "&name_child1=" & dr_parent("name_child1").ToString &
                          "&sex_child1=" & dr_parent("sex_child1").ToString &
                          "&dob_child1=" & dt_dob_child1 &
                          "&name_child2=" & dr_parent("name_child2").ToString &
                          "&sex_child2=" & dr_parent("sex_child2").ToString &
                          "&dob_child2=" & dt_dob_child2 &
                          "&name_child3=" & dr_parent("name_child3").ToString &
                          "&sex_child3=" & dr_parent("sex_child3").ToString &
                          "&dob_child3=" & dt_dob_child3 &
                          "&isms_username=" & dr_parent("isms_username").ToString &
                          "&isms_password=" & dr_parent("isms_password").ToString &
                          "&isms_header=" & dr_parent("isms_header").ToString &
                          "&isms_footer=" & dr_parent("isms_footer").ToString &
                          "&add1=" & dr_parent("add1").ToString &
                          "&add2=" & dr_parent("add2").ToString &
                          "&add3=" & dr_parent("add3").ToString &
                          "&website=" & dr_parent("website").ToString &
                          "&smtpserver=" & dr_parent("smtpserver").ToString &
                          "&smtpusername=" & dr_parent("smtpusername").ToString &
                          "&smtppassword=" & dr_parent("smtppassword").ToString &
                          "&fromname=" & dr_parent("fromname").ToString &
                          "&out_mail_port=" & dr_parent("out_mail_port").ToString &
                          "&out_mail_host=" & dr_parent("out_mail_host").ToString &
                          "&out_mail_secure_prefix=" & dr_parent("out_mail_secure_prefix").ToString &
                          "&mail_port=" & dr_parent("mail_port").ToString &
                          "&mail_service=" & dr_parent("mail_service").ToString &
                          "&mail_service_option=" & dr_parent("mail_service_option").ToString &
                          "&mail_footer=" & dr_parent("mail_footer").ToString &
                          "&mail_invoice=" & dr_parent("mail_invoice").ToString &
                          "&mail_commission=" & dr_parent("mail_commission").ToString &
                          "&mail_sleeptime=" & dr_parent("mail_sleeptime").ToString &
                          "&mail_delaytime=" & dr_parent("mail_delaytime").ToString &
                          "&use_defsmtp=" & dr_parent("use_defsmtp").ToString &
                          "&default_replyto=" & dr_parent("default_replyto").ToString &
                          "&prop_comm_ini_value=" & dr_parent("prop_comm_ini_value").ToString &
                          "&property_commissin_type_id=" & dr_parent("property_commissin_type_id").ToString &
                          "&sms_balance=" & dr_parent("sms_balance").ToString &
                          "&hub_exclude_own_commission=" & dr_parent("hub_exclude_own_commission").ToString &
                          "&badge_no=" & dr_parent("badge_no").ToString &
                          "&user_notes=" & dr_parent("user_notes").ToString &
                          "&pay_from=" & dr_parent("pay_from").ToString &
                          "&pay_check_memo=" & dr_parent("pay_check_memo").ToString &
                          "&pay_frequency=" & dr_parent("pay_frequency").ToString &
                          "&last_payroll_id=" & dr_parent("last_payroll_id").ToString &
                          "&working_pattern_id=" & dr_parent("working_pattern_id").ToString &
                          "&login_from_url=" & dr_parent("login_from_url").ToString &
                          "&last_pay_raise=" & dt_last_pay_raise &
                          "&qualification=" & dr_parent("qualification").ToString &
                          "&created_by_commission=" & dr_parent("created_by_commission").ToString &
                          "&agent_commission=" & dr_parent("agent_commission").ToString &
                          "&isms_company_use=" & dr_parent("isms_company_use").ToString &
                          "&allow_max_give_disc=" & dr_parent("allow_max_give_disc").ToString &
                          "&allow_max_give_disc_type=" & dr_parent("allow_max_give_disc_type").ToString &
                          "&is_employee=" & dr_parent("is_employee").ToString &
                          "&google_uname=" & dr_parent("google_uname").ToString &
                          "&google_password=" & dr_parent("google_password").ToString &
                          "&sales_target=" & dr_parent("sales_target").ToString &
                          "&login_worktime=" & dr_parent("login_worktime").ToString &
                          "&adminuuid=" & dr_parent("adminuuid").ToString &
                          "&employee_type_uuid=" & dr_parent("employee_type_uuid").ToString &
                          "&leave_approval_type_uuid=" & dr_parent("leave_approval_type_uuid").ToString &
                          "&sectionuuid=" & dr_parent("sectionuuid").ToString &
                          "&working_pattern_uuid=" & dr_parent("working_pattern_uuid").ToString &
                          "&agent_commission_target=" & dr_parent("agent_commission_target").ToString &
                          "&allow_max_extra_disc=" & dr_parent("allow_max_extra_disc").ToString &
                          "&agreement_date=" & dt_agreement_date &
                          "&agreement_ip=" & dr_parent("agreement_ip").ToString &
                          "&re_confirm_agree=" & dt_re_confirm_agree &
                          "&re_agree_ip=" & dr_parent("re_agree_ip").ToString &
                          "&offline=" & dr_parent("offline").ToString)

            ' Without this reset, a failure before GetRequestStream would leave the previous row's
            ' stream in reqStream, and the Close call below would act on that stale stream.
            reqStream = Nothing
            Try
                Dim resp As WebResponse
                ' ContentLength must be set before GetRequestStream is called, because the request
                ' headers are fixed once the stream is opened. It equals the ASCII byte count,
                ' which is one byte per character.
                wbList.ContentLength = byteArray1.Length
                reqStream = wbList.GetRequestStream()
                reqStream.Write(byteArray1, 0, byteArray1.Length)
                ' GetResponse sends the request and waits for the reply. A failure here, or an
                ' HTTP error status, raises an exception that the empty Catch below swallows. That
                ' row is then skipped without renumbering and the loop moves on.
                resp = wbList.GetResponse()
                Dim srList As New StreamReader(resp.GetResponseStream)
                Dim respStr As String
                ' The reply body is trimmed, passed through string_func_cls.Strip, and trimmed
                ' again. The result is then treated as the new id assigned by the server.
                respStr = string_func_cls.Strip(srList.ReadToEnd.Trim).Trim()

                ' Val reads the leading numeric part of the text, so "1532" gives 1532 and "1532
                ' ok" also passes. A reply such as "error" gives 0 and is ignored. Both tests are
                ' evaluated because And does not short-circuit, but Val("") is 0, so this does no
                ' harm.
                If respStr <> "" And Val(respStr) > 0 Then
                    ' The local id is captured before any renumbering. From here, respID is the
                    ' old value and respStr is the new value for every column update below.
                    respID = dr_parent("admin_id").ToString
                    ' This connection will hold the open INFORMATION_SCHEMA reader while updates
                    ' run, so it cannot be shared with the parent reader's connection.
                    cmd_child = getCmd()
                    cmd_child.Connection.Open()
                    ' Updates run on a third connection, because neither the parent reader's
                    ' connection nor the column reader's connection can execute another command
                    ' while its reader is open.
                    cmd_ctrl = getCmd()
                    cmd_ctrl.Connection.Open()

                    Dim chldCommand, chldTable, chldFiled As String
                    Dim chldDr_parent As SqlDataReader

                    chldCommand = ""
                    ' Builds one union of column lookups, restricted to int and bigint columns.
                    ' Names matching '%adminid%' or '%admin_id%' anywhere, or ending in user_id or
                    ' userid, are selected as references to an admin.
                    chldCommand = chldCommand + "SELECT table_name, column_name FROM INFORMATION_SCHEMA.COLUMNS where column_name like '%adminid%' and (data_type = 'int' or data_type = 'bigint') "
                    chldCommand = chldCommand + " union "
                    chldCommand = chldCommand + " SELECT table_name, column_name FROM INFORMATION_SCHEMA.COLUMNS where column_name like '%admin_id%' and (data_type = 'int' or data_type = 'bigint') "
                    chldCommand = chldCommand + " union "
                    chldCommand = chldCommand + " SELECT table_name, column_name FROM INFORMATION_SCHEMA.COLUMNS where column_name like '%user_id'  and (data_type = 'int' or data_type = 'bigint') "
                    chldCommand = chldCommand + " union "
                    chldCommand = chldCommand + " SELECT table_name, column_name FROM INFORMATION_SCHEMA.COLUMNS where column_name like '%userid'  and (data_type = 'int' or data_type = 'bigint') "
                    chldCommand = chldCommand + " union "
                    ' Exact names cover audit columns that hold the id of whoever inserted,
                    ' deleted or updated a row, in both underscore and non-underscore spellings.
                    chldCommand = chldCommand + " SELECT table_name, column_name FROM INFORMATION_SCHEMA.COLUMNS where column_name = 'insertby' and (data_type = 'int' or data_type = 'bigint') "
                    chldCommand = chldCommand + " union "
                    chldCommand = chldCommand + " SELECT table_name, column_name FROM INFORMATION_SCHEMA.COLUMNS where column_name = 'insert_by' and (data_type = 'int' or data_type = 'bigint') "
                    chldCommand = chldCommand + " union "
                    chldCommand = chldCommand + " SELECT table_name, column_name FROM INFORMATION_SCHEMA.COLUMNS where column_name = 'deleteby' and (data_type = 'int' or data_type = 'bigint') "
                    chldCommand = chldCommand + " union "
                    chldCommand = chldCommand + " SELECT table_name, column_name FROM INFORMATION_SCHEMA.COLUMNS where column_name = 'delete_by' and (data_type = 'int' or data_type = 'bigint') "
                    chldCommand = chldCommand + " union "
                    chldCommand = chldCommand + " SELECT table_name, column_name FROM INFORMATION_SCHEMA.COLUMNS where column_name = 'updateby' and (data_type = 'int' or data_type = 'bigint') "
                    chldCommand = chldCommand + " union "
                    chldCommand = chldCommand + " SELECT table_name, column_name FROM INFORMATION_SCHEMA.COLUMNS where column_name = 'update_by' and (data_type = 'int' or data_type = 'bigint') "
                    chldCommand = chldCommand + " union "
                    ' These substring patterns are broad. Any integer column containing "creat",
                    ' "added" or "deleted" anywhere in its name, such as created_by, is included
                    ' and renumbered.
                    chldCommand = chldCommand + " SELECT table_name, column_name FROM INFORMATION_SCHEMA.COLUMNS where column_name like '%creat%'  and (data_type = 'int' or data_type = 'bigint') "
                    chldCommand = chldCommand + " union "
                    chldCommand = chldCommand + " SELECT table_name, column_name FROM INFORMATION_SCHEMA.COLUMNS where column_name like '%added%'  and (data_type = 'int' or data_type = 'bigint') "
                    chldCommand = chldCommand + " union "
                    chldCommand = chldCommand + " SELECT table_name, column_name FROM INFORMATION_SCHEMA.COLUMNS where column_name like '%deleted%'  and (data_type = 'int' or data_type = 'bigint') "
                    chldCommand = chldCommand + " union "
                    chldCommand = chldCommand + " SELECT table_name, column_name FROM INFORMATION_SCHEMA.COLUMNS where column_name = 'appointment_assign_by' and (data_type = 'int' or data_type = 'bigint') "
                    chldCommand = chldCommand + " union "
                    chldCommand = chldCommand + " SELECT table_name, column_name FROM INFORMATION_SCHEMA.COLUMNS where column_name = 'receiveperson' and (data_type = 'int' or data_type = 'bigint') "
                    chldCommand = chldCommand + " union "
                    chldCommand = chldCommand + " SELECT table_name, column_name FROM INFORMATION_SCHEMA.COLUMNS where column_name = 'personid' and (data_type = 'int' or data_type = 'bigint') "
                    cmd_child.CommandText = chldCommand
                    ' UNION removes duplicate (table, column) pairs. A column that matches several
                    ' patterns, like created_by_admin_id, is therefore updated only once.
                    chldDr_parent = cmd_child.ExecuteReader
                    Dim cmndText As String
                    cmndText = ""
                    chldFiled = ""
                    chldTable = ""
                    While chldDr_parent.Read
                        chldTable = chldDr_parent.Item("Table_name").ToString
                        chldFiled = chldDr_parent.Item("column_name").ToString

                        ' Table and column names come from the schema query and are spliced into
                        ' the statement text, while the two ids are passed as parameters. For
                        ' example, a local admin_id of 7 and a reply of "1532" turn every 7 in
                        ' that column into 1532. If the admin table's own admin_id column is int
                        ' or bigint, it matches '%admin_id%', so the admin row itself is
                        ' renumbered as well.
                        cmndText = "update " & chldTable & " set " & chldFiled & " = @newid where " & chldFiled & " = @oldid"
                        cmd_ctrl.CommandText = cmndText
                        ' The same command object is reused for every column, so the parameters
                        ' from the previous statement must be cleared before they are added again.
                        cmd_ctrl.Parameters.Clear()
                        ' Both ids are added as strings, so SQL Server converts them to the
                        ' column's int or bigint type when the statement runs. An id too large for
                        ' an int column makes that update fail, and the Catch then abandons the
                        ' remaining columns for this row.
                        cmd_ctrl.Parameters.AddWithValue("@newid", respStr)
                        cmd_ctrl.Parameters.AddWithValue("@oldid", respID)
                        ' The row count returned is ignored. A column holding no rows with the old
                        ' id is simply left unchanged.
                        cmd_ctrl.ExecuteNonQuery()

                    End While
                    ' Both extra connections are closed after each uploaded row and reopened by
                    ' new getCmd calls for the next one.
                    cmd_child.Connection.Close()
                    cmd_ctrl.Connection.Close()

                End If

            Catch ex As Exception

            End Try
            ' The stream is closed in its own Try because reqStream stays Nothing when the request
            ' failed before GetRequestStream. Calling Close on Nothing would throw, and the empty
            ' Catch absorbs that.
            Try
                reqStream.Close()
            Catch ex As Exception
            End Try
        End While
        ' The parent reader must be closed before its connection. Nothing here changes the offline
        ' flag of uploaded rows, so a later call selects the same rows again.
        dr_parent.Close()
        cmd_parent.Connection.Close()
    End Sub
End Class
