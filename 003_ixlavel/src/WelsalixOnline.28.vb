' Keeps the local company record and item units in step with the Welsalix web API. Each exchange
' is a form-encoded HTTP POST that carries the shared apikey. syncCompanyInfo first pushes two
' configuration values and any company rows flagged offline = 2. It then marks every row as
' synced, pulls the server copy, rebuilds the companyinfo table from it, and saves an encrypted
' expiry date in a file beside adminFileLoc. uploadUnit pushes unit rows flagged offline = 1 or 2,
' then clears those flags, and reports progress through its ByRef label. Both methods open the
' connection from getCmd at the start and reuse that one command object for every statement.
Imports System.Data.SqlClient
Imports System.Net
Imports System.IO
Imports System.Text
Imports System.Runtime.Serialization.Formatters.Binary
Imports ixlavel.WelsalixOnline
Imports DevExpress.XtraEditors
Imports System.Web

Partial Public Class WelsalixOnline

    ''' <summary>
    ''' Runs in a fixed order: push config, push changed company rows, reset flags, then pull and
    ''' rebuild. The push comes first because the pull deletes the whole companyinfo table, so local
    ''' edits still flagged offline = 2 would otherwise be overwritten before reaching the server.
    ''' </summary>
    Public Sub syncCompanyInfo()
        Dim request2 As WebRequest
        Dim dataStream2 As Stream
        Dim byteArray2 As Byte()
        Dim dataResponse2 As WebResponse
        Dim reader2 As StreamReader
        Dim responseFromServer2 As String
        Dim tmpstring2() As String
        Dim responseFromServer3 As String
        ' The single command and its open connection serve the reader, the flag update, the delete
        ' and every insert below, so the connection stays open until the end of the method.
        Dim bcmd As SqlCommand = getCmd()
        bcmd.Connection.Open()

        Dim var_overall_tax As String = getConfigPara("overall_tax")
        Dim POS_enable_tax As String = getConfigPara("enable_tax")

        Dim REDEMPTION_ITEM As String = getConfigPara("REDEMPTION_ITEM")

        ' An empty config value skips the call entirely. The reply is read but never inspected, so
        ' a server-side rejection goes unnoticed.
        If REDEMPTION_ITEM <> "" Then
            ' The base link is joined by plain string concatenation, so varWELSALIXLink must end
            ' with a slash for the API path to sit under it.
            Dim Urirefreshitm As Uri = New Uri(varWELSALIXLink + "API/set_configuration.php")
            Dim req As WebRequest = WebRequest.Create(Urirefreshitm)
            req.ContentType = "application/x-www-form-urlencoded"
            req.Method = "POST"
            ' Encoding.ASCII turns any non-ASCII character into '?', and the value is sent without
            ' URL encoding; only single quotes are removed.
            Dim buffer As Byte() = Encoding.ASCII.GetBytes("key=" & apikey & "&redemption_item=" & REDEMPTION_ITEM.ToString.Replace("'", ""))
            ' ContentLength has to match the byte count written to the request stream, which is
            ' why it is set from the buffer before GetRequestStream.
            req.ContentLength = buffer.Length
            Dim stream As Stream = req.GetRequestStream()
            stream.Write(buffer, 0, buffer.Length)
            Dim resp As WebResponse = req.GetResponse()
            Dim read As StreamReader = New StreamReader(resp.GetResponseStream())
            Dim res As String = string_func_cls.Strip(read.ReadToEnd().Trim).Trim
            Try
                stream.Close()
            Catch ex As Exception
                MsgBox(ex.Message)
            End Try
        End If

        Dim PREPAID_ITEM As String = getConfigPara("PREPAID_ITEM")

        ' Same exchange as the redemption item, sent under the prepaid_item field.
        If PREPAID_ITEM <> "" Then
            Dim Urirefreshitm As Uri = New Uri(varWELSALIXLink + "API/set_configuration.php")
            Dim req As WebRequest = WebRequest.Create(Urirefreshitm)
            req.ContentType = "application/x-www-form-urlencoded"
            req.Method = "POST"
            Dim buffer As Byte() = Encoding.ASCII.GetBytes("key=" & apikey & "&prepaid_item=" & PREPAID_ITEM.ToString.Replace("'", ""))
            req.ContentLength = buffer.Length
            Dim stream As Stream = req.GetRequestStream()
            stream.Write(buffer, 0, buffer.Length)
            Dim resp As WebResponse = req.GetResponse()
            Dim read As StreamReader = New StreamReader(resp.GetResponseStream())
            Dim res As String = string_func_cls.Strip(read.ReadToEnd().Trim).Trim
            Try
                stream.Close()
            Catch ex As Exception
                MsgBox(ex.Message)
            End Try
        End If


        ' Only rows flagged offline = 2 are pushed. The coalesce turns a NULL tax_type into an
        ' empty string so the Replace below has a value to work on.
        bcmd.CommandText = "Select coalesce(tax_type,'') as tax_type, companyname, companyadd, companyadd2, companypostcode, companyfax, companycountry, companyphone, companyemail, companycity, companystate, comfiscalstart, comfiscalend From companyinfo where offline = 2;"

        Dim sfdreader As SqlDataReader = bcmd.ExecuteReader
        While sfdreader.Read

            ' A fresh request is created per row because a WebRequest cannot be sent again once
            ' GetResponse has been called.
            Dim req As WebRequest = WebRequest.Create(New Uri(varWELSALIXLink + "API/set_companyinfo.php"))
            req.ContentType = "application/x-www-form-urlencoded"
            req.Method = "POST"

            Dim tmp_fiscal As String
            Dim dtTmp As New DateTime
            Try
                ' TryParse does not throw on bad input. It returns False and sets dtTmp to
                ' DateTime.MinValue, so a NULL or unparsable start date is still formatted and
                ' sent, and the empty string in the Catch is not what such a value produces.
                DateTime.TryParse(sfdreader.Item("comfiscalstart").ToString, dtTmp)
                tmp_fiscal = dtTmp.ToString("yyyy-MM-dd HH:mm:ss")
            Catch ex As Exception
                tmp_fiscal = ""
            End Try
            Dim MtmpS As String
            Try
                ' dtTmp is reused, but TryParse always overwrites it, even on failure, so the
                ' start date cannot carry over into the end date.
                DateTime.TryParse(sfdreader.Item("comfiscalend").ToString, dtTmp)
                MtmpS = dtTmp.ToString("yyyy-MM-dd HH:mm:ss")
            Catch ex As Exception
                MtmpS = ""
            End Try

            ' Only tax_type has single quotes stripped; the other columns go out exactly as read,
            ' joined by & and = without URL encoding.
            Dim buffer As Byte() = Encoding.ASCII.GetBytes("key=" & apikey _
                                                 & "&tax_type=" & sfdreader.Item("tax_type").ToString.Replace("'", "") _
                                              & "&companyname=" & sfdreader.Item("companyname").ToString _
                                            & "&companyadd=" & sfdreader.Item("companyadd").ToString _
                                           & "&companyadd2=" & sfdreader.Item("companyadd2").ToString _
                                          & "&companypostcode=" & sfdreader.Item("companypostcode").ToString _
                                         & "&companyfax=" & sfdreader.Item("companyfax").ToString _
                                        & "&companycountry=" & sfdreader.Item("companycountry").ToString _
                                       & "&companyphone=" & sfdreader.Item("companyphone").ToString _
                                      & "&companyemail=" & sfdreader.Item("companyemail").ToString _
                                     & "&companycity=" & sfdreader.Item("companycity").ToString _
                                    & "&companystate=" & sfdreader.Item("companystate").ToString _
                                    & "&comfiscalstart=" & tmp_fiscal _
                                    & "&comfiscalend=" & MtmpS)
            req.ContentLength = buffer.Length
            dataStream2 = req.GetRequestStream()
            dataStream2.Write(buffer, 0, buffer.Length)
            dataResponse2 = req.GetResponse()

            reader2 = New StreamReader(dataResponse2.GetResponseStream())
            ' The server reply is read and discarded, so each row counts as pushed whether or not
            ' the server accepted it.
            responseFromServer2 = string_func_cls.Strip(reader2.ReadToEnd().Trim).Trim
            Try
                dataStream2.Close()
            Catch ex As Exception
                MsgBox(ex.Message)
            End Try


        End While
        ' SqlClient allows one open reader per connection unless multiple active result sets are
        ' enabled, so the reader must be closed before the same command runs the update.
        sfdreader.Close()
        ' There is no WHERE clause, so every company row is marked as synced, not only the ones
        ' just pushed.
        bcmd.CommandText = "update companyinfo set offline=0;"
        bcmd.ExecuteNonQuery()

        Dim uriother As Uri = New Uri(varWELSALIXLink + "API/get_companyinfo.php")
        request2 = WebRequest.Create(uriother)
        request2.ContentType = "application/x-www-form-urlencoded"
        request2.Method = "POST"
        ' The pull request carries only the key; the server decides which company record to
        ' return.
        byteArray2 = Encoding.ASCII.GetBytes("key=" & apikey)
        request2.ContentLength = byteArray2.Length
        dataStream2 = request2.GetRequestStream()
        dataStream2.Write(byteArray2, 0, byteArray2.Length)
        Try
            ' The request stream is closed before GetResponse, which completes the POST body
            ' before the reply is awaited.
            dataStream2.Close()
        Catch ex As Exception
            MsgBox(ex.Message)
        End Try
        dataResponse2 = request2.GetResponse()
        reader2 = New StreamReader(dataResponse2.GetResponseStream())
        responseFromServer3 = string_func_cls.Strip(reader2.ReadToEnd().Trim).Trim
        ' An empty reply or the expiry message returns before the Delete, so the existing local
        ' company rows stay in place.
        If responseFromServer3 = "" Then
            Exit Sub
        End If
        If responseFromServer3 = "Your account expired." Then
            Exit Sub
        End If
        ' From here the table is empty until the inserts run. The delete and inserts share no
        ' transaction, so an exception inside the loop leaves only the records inserted so far.
        bcmd.CommandText = "Delete from companyinfo"
        bcmd.ExecuteNonQuery()
        ' VB's Split treats the whole multi-character delimiter as literal text, not a pattern.
        ' For example, "A~~B(^|^)C~~D(^|^)" yields "A~~B", "C~~D" and a trailing empty element,
        ' which the check below skips.
        tmpstring2 = Split(responseFromServer3, "(^|^)")
        For Each element In tmpstring2
            If element = "" Then
                Continue For
            End If
            ' The expiry message appearing inside the list stops the loop. Records before it stay
            ' inserted and records after it are dropped.
            If element = "Your account expired." Then
                Exit For
            End If
            Dim ii As String()
            ' Fields are addressed by position and the highest index read is 120. Every record
            ' therefore needs at least 121 fields, or the indexing throws
            ' IndexOutOfRangeException.
            ii = Split(element, "~~")
            ' These three dates come from fields 28, 41 and 42. Further down they are bound to
            ' @comearliesttrans, @company_est_date and @company_opr_date respectively.
            Dim company_est_date As String = parseDate(ii(28).ToString.Replace("'", ""), "yyyy-MM-dd")
            Dim comfiscalstart As String = parseDate(ii(41).ToString.Replace("'", ""), "yyyy-MM-dd")
            Dim comearliesttrans As String = parseDate(ii(42).ToString.Replace("'", ""), "yyyy-MM-dd")
            Dim datedelete As String = parseDateTime(ii(47).ToString.Replace("'", ""), "1949-01-01 00:00:01")
            Dim mail_usage_dateupdate As String
            Dim dtmailusage As New DateTime
            Try
                DateTime.TryParse(ii(98).ToString.Replace("'", ""), dtmailusage)
                ' A failed parse leaves year 1, which is below 1900. For example, an empty field
                ' 98 is stored as the 1900 floor value rather than DateTime.MinValue.
                If dtmailusage.Year < 1900 Then
                    mail_usage_dateupdate = "1900-01-01 00:00:00"
                Else
                    mail_usage_dateupdate = dtmailusage.ToString("yyyy-MM-dd HH:mm:ss")
                End If
            Catch ex As Exception
                mail_usage_dateupdate = "1900-01-01 00:00:00"
            End Try
            Dim system_start_date As String
            Dim dtsystemstartdate As New DateTime
            Try
                DateTime.TryParse(ii(104).ToString.Replace("'", ""), dtsystemstartdate)
                ' Same floor rule for field 104: anything unparsable or earlier than 1900 is
                ' stored as the 1900 floor value.
                If dtsystemstartdate.Year < 1900 Then
                    system_start_date = "1900-01-01 00:00:00"
                Else
                    system_start_date = dtsystemstartdate.ToString("yyyy-MM-dd HH:mm:ss")
                End If
            Catch ex As Exception
                system_start_date = "1900-01-01 00:00:00"
            End Try
            ' The column list and the @ placeholder list are in the same order. Adding a column
            ' means adding it to both lists and binding a matching parameter below.
            bcmd.CommandText = "INSERT INTO companyinfo (companyid,companycode,companyname,expirydate,companyadd,companyadd2,companystate,companypostcode,companycountry,companyphone,companyfax,companycsphone,companycsicno,companyahphone,companyemail,companyarmail,companyordermail,companyapmail,companywebadd,companycity,companymailadd,companymailadd2,companymailstate,companymailpostcode,companymailcity,companymailcountry,comfiscalstart,comfiscalend,comearliesttrans,combankname,comaccname,combankaccount,combankname2,comaccname2,combankaccount2,combankname3,comaccname3,combankaccount3,combankname4,comaccname4,combankaccount4,company_est_date,company_opr_date,tax_no_ref,emp_no,datecreation,dateupdate,datedelete,deleteby,insertby,updateby,[status],company_reg_no,comlogo,letterhead,companyuuid,activationlink,acc_status,businesstype,companytype,module_id,parent_company_id,next_child_company_code,clinic_package_id,clinic_case_id,smtpserver,smtpusername,smtppassword,company_page_title,company_domain_name,company_eleave_faq_page,company_login_page,company_logout_url,company_mail_limit_send_per_month,mailbox_address,mailbox_password,mailbox_username,mailbox_host,mailbox_service,mailbox_service_port,mailbox_smtp_limit,upload_folder_name,cutoffdate,introducer_id,payment_status,generate_payroll_script,url_header,last_login,last_login_from,show_diagram,dashboard,ecomm,demoaccount,enabled_hrm_key,hrdf,branch_config,max_email_per_day,total_daily_mail_usage,mail_usage_dateupdate,sales_person_with_membership,deduct_qty_inv,deduct_qty_cs,do_based_on,inv_based_on,system_start_date,payment_page,branch_limit,secondary_top_menu,custom_label_group,commissionpool,emailAlertSMTP,upload_storage,api_daily_count,pos_terminal,stock_alert,round_up,tax_type,centralized_tax,pos_tcp,gst_no,vat_no,last_startup_ip,mobilescan) values(@companyid,@companycode,@companyname,@expirydate,@companyadd,@companyadd2,@companystate,@companypostcode,@companycountry,@companyphone,@companyfax,@companycsphone,@companycsicno,@companyahphone,@companyemail,@companyarmail,@companyordermail,@companyapmail,@companywebadd,@companycity,@companymailadd,@companymailadd2,@companymailstate,@companymailpostcode,@companymailcity,@companymailcountry,@comfiscalstart,@comfiscalend,@comearliesttrans,@combankname,@comaccname,@combankaccount,@combankname2,@comaccname2,@combankaccount2,@combankname3,@comaccname3,@combankaccount3,@combankname4,@comaccname4,@combankaccount4,@company_est_date,@company_opr_date,@tax_no_ref,@emp_no,@datecreation,@dateupdate,@datedelete,@deleteby,@insertby,@updateby,@status,@company_reg_no,@comlogo,@letterhead,@companyuuid,@activationlink,@acc_status,@businesstype,@companytype,@module_id,@parent_company_id,@next_child_company_code,@clinic_package_id,@clinic_case_id,@smtpserver,@smtpusername,@smtppassword,@company_page_title,@company_domain_name,@company_eleave_faq_page,@company_login_page,@company_logout_url,@company_mail_limit_send_per_month,@mailbox_address,@mailbox_password,@mailbox_username,@mailbox_host,@mailbox_service,@mailbox_service_port,@mailbox_smtp_limit,@upload_folder_name,@cutoffdate,@introducer_id,@payment_status,@generate_payroll_script,@url_header,@last_login,@last_login_from,@show_diagram,@dashboard,@ecomm,@demoaccount,@enabled_hrm_key,@hrdf,@branch_config,@max_email_per_day,@total_daily_mail_usage,@mail_usage_dateupdate,@sales_person_with_membership,@deduct_qty_inv,@deduct_qty_cs,@do_based_on,@inv_based_on,@system_start_date,@payment_page,@branch_limit,@secondary_top_menu,@custom_label_group,@commissionpool,@emailAlertSMTP,@upload_storage,@api_daily_count,@pos_terminal,@stock_alert,@round_up,@tax_type,@centralized_tax,@pos_tcp,@gst_no,@vat_no,@last_startup_ip,@mobilescan);"
            ' The statement is passed through tsql_mysql.t_my_insert before any parameters are
            ' bound.
            bcmd.CommandText = tsql_mysql.t_my_insert(bcmd.CommandText)
            ' bcmd is reused on every record, so the previous record's parameters must be removed
            ' before the new ones are added.
            bcmd.Parameters.Clear()

            ' Fields 26 and 27 feed @comfiscalstart and @comfiscalend, while fields 41 and 42 are
            ' parsed separately above.
            Dim fiscalstart As String = parseDateTime(ii(26).ToString, "1949-01-01 00:00:01")
            Dim fiscalend As String = parseDateTime(ii(27).ToString, "1949-01-01 00:00:01")
            Dim datecreation As String = parseDateTime(ii(45).ToString, "1949-01-01 00:00:01")
            Dim dateupdate As String = parseDateTime(ii(46).ToString, "1949-01-01 00:00:01")
            Dim last_login As String = parseDateTime(ii(87).ToString, "1949-01-01 00:00:01")
            ' The parsed expiry is used only for the encrypted file at the end of the loop;
            ' @expirydate below receives the raw text of field 3.
            Dim expirydate As String = parseDateTime(ii(3).ToString, "1949-01-01 00:00:01")

            ' companyid is the class member, not field 0, so the record's own first field is never
            ' stored.
            bcmd.Parameters.AddWithValue("@companyid", companyid)
            bcmd.Parameters.AddWithValue("@companycode", ii(1).ToString)
            bcmd.Parameters.AddWithValue("@companyname", ii(2).ToString)
            bcmd.Parameters.AddWithValue("@expirydate", ii(3).ToString)
            bcmd.Parameters.AddWithValue("@companyadd", ii(4).ToString)
            bcmd.Parameters.AddWithValue("@companyadd2", ii(5).ToString)
            bcmd.Parameters.AddWithValue("@companystate", ii(6).ToString)
            bcmd.Parameters.AddWithValue("@companypostcode", ii(7).ToString)
            bcmd.Parameters.AddWithValue("@companycountry", ii(8).ToString)
            bcmd.Parameters.AddWithValue("@companyphone", ii(9).ToString)
            bcmd.Parameters.AddWithValue("@companyfax", ii(10).ToString)
            bcmd.Parameters.AddWithValue("@companycsphone", ii(11).ToString)
            bcmd.Parameters.AddWithValue("@companycsicno", ii(12).ToString)
            bcmd.Parameters.AddWithValue("@companyahphone", ii(13).ToString)
            bcmd.Parameters.AddWithValue("@companyemail", ii(14).ToString)
            bcmd.Parameters.AddWithValue("@companyarmail", ii(15).ToString)
            bcmd.Parameters.AddWithValue("@companyordermail", ii(16).ToString)
            bcmd.Parameters.AddWithValue("@companyapmail", ii(17).ToString)
            bcmd.Parameters.AddWithValue("@companywebadd", ii(18).ToString)
            bcmd.Parameters.AddWithValue("@companycity", ii(19).ToString)
            bcmd.Parameters.AddWithValue("@companymailadd", ii(20).ToString)
            bcmd.Parameters.AddWithValue("@companymailadd2", ii(21).ToString)
            bcmd.Parameters.AddWithValue("@companymailstate", ii(22).ToString)
            bcmd.Parameters.AddWithValue("@companymailpostcode", ii(23).ToString)
            bcmd.Parameters.AddWithValue("@companymailcity", ii(24).ToString)
            bcmd.Parameters.AddWithValue("@companymailcountry", ii(25).ToString)

            bcmd.Parameters.AddWithValue("@comfiscalstart", fiscalstart)
            bcmd.Parameters.AddWithValue("@comfiscalend", fiscalend)
            bcmd.Parameters.AddWithValue("@comearliesttrans", company_est_date)
            bcmd.Parameters.AddWithValue("@combankname", ii(29).ToString)
            bcmd.Parameters.AddWithValue("@comaccname", ii(30).ToString)
            bcmd.Parameters.AddWithValue("@combankaccount", ii(31).ToString)
            bcmd.Parameters.AddWithValue("@combankname2", ii(32).ToString)
            bcmd.Parameters.AddWithValue("@comaccname2", ii(33).ToString)
            bcmd.Parameters.AddWithValue("@combankaccount2", ii(34).ToString)
            bcmd.Parameters.AddWithValue("@combankname3", ii(35).ToString)
            bcmd.Parameters.AddWithValue("@comaccname3", ii(36).ToString)
            bcmd.Parameters.AddWithValue("@combankaccount3", ii(37).ToString)
            bcmd.Parameters.AddWithValue("@combankname4", ii(38).ToString)
            bcmd.Parameters.AddWithValue("@comaccname4", ii(39).ToString)
            bcmd.Parameters.AddWithValue("@combankaccount4", ii(40).ToString)

            bcmd.Parameters.AddWithValue("@company_est_date", comfiscalstart)
            bcmd.Parameters.AddWithValue("@company_opr_date", comearliesttrans)
            bcmd.Parameters.AddWithValue("@tax_no_ref", ii(43).ToString)
            bcmd.Parameters.AddWithValue("@emp_no", ii(44).ToString)
            bcmd.Parameters.AddWithValue("@datecreation", datecreation)
            bcmd.Parameters.AddWithValue("@dateupdate", dateupdate)
            bcmd.Parameters.AddWithValue("@datedelete", datedelete)
            ' An empty field becomes 0; otherwise the field text with single quotes removed is
            ' bound. The same rule applies to hrdf, emailAlertSMTP, pos_terminal, stock_alert and
            ' round_up.
            bcmd.Parameters.AddWithValue("@deleteby", If(ii(48).ToString.Replace("'", "") = "", 0, ii(48).ToString.Replace("'", "")))
            bcmd.Parameters.AddWithValue("@insertby", If(ii(49).ToString.Replace("'", "") = "", 0, ii(49).ToString.Replace("'", "")))
            bcmd.Parameters.AddWithValue("@updateby", If(ii(50).ToString.Replace("'", "") = "", 0, ii(50).ToString.Replace("'", "")))
            bcmd.Parameters.AddWithValue("@status", ii(51).ToString)
            bcmd.Parameters.AddWithValue("@company_reg_no", ii(52).ToString)
            bcmd.Parameters.AddWithValue("@comlogo", ii(53).ToString)
            bcmd.Parameters.AddWithValue("@letterhead", ii(54).ToString)
            bcmd.Parameters.AddWithValue("@companyuuid", ii(55).ToString)
            bcmd.Parameters.AddWithValue("@activationlink", ii(56).ToString)
            bcmd.Parameters.AddWithValue("@acc_status", ii(57).ToString)
            bcmd.Parameters.AddWithValue("@businesstype", ii(58).ToString)
            bcmd.Parameters.AddWithValue("@companytype", ii(59).ToString)
            bcmd.Parameters.AddWithValue("@module_id", ii(60).ToString)
            bcmd.Parameters.AddWithValue("@parent_company_id", ii(61).ToString)
            bcmd.Parameters.AddWithValue("@next_child_company_code", ii(62).ToString)
            bcmd.Parameters.AddWithValue("@clinic_package_id", ii(63).ToString)
            bcmd.Parameters.AddWithValue("@clinic_case_id", ii(64).ToString)
            bcmd.Parameters.AddWithValue("@smtpserver", ii(65).ToString)
            bcmd.Parameters.AddWithValue("@smtpusername", ii(66).ToString)
            bcmd.Parameters.AddWithValue("@smtppassword", ii(67).ToString)
            bcmd.Parameters.AddWithValue("@company_page_title", ii(68).ToString)
            bcmd.Parameters.AddWithValue("@company_domain_name", ii(69).ToString)
            bcmd.Parameters.AddWithValue("@company_eleave_faq_page", ii(70).ToString)
            bcmd.Parameters.AddWithValue("@company_login_page", ii(71).ToString)
            bcmd.Parameters.AddWithValue("@company_logout_url", ii(72).ToString)
            bcmd.Parameters.AddWithValue("@company_mail_limit_send_per_month", ii(73).ToString)
            bcmd.Parameters.AddWithValue("@mailbox_address", ii(74).ToString)
            bcmd.Parameters.AddWithValue("@mailbox_password", ii(75).ToString)
            bcmd.Parameters.AddWithValue("@mailbox_username", ii(76).ToString)
            bcmd.Parameters.AddWithValue("@mailbox_host", ii(77).ToString)
            bcmd.Parameters.AddWithValue("@mailbox_service", ii(78).ToString)
            bcmd.Parameters.AddWithValue("@mailbox_service_port", ii(79).ToString)
            bcmd.Parameters.AddWithValue("@mailbox_smtp_limit", ii(80).ToString)
            bcmd.Parameters.AddWithValue("@upload_folder_name", ii(81).ToString)
            bcmd.Parameters.AddWithValue("@cutoffdate", ii(82).ToString)
            bcmd.Parameters.AddWithValue("@introducer_id", ii(83).ToString)
            bcmd.Parameters.AddWithValue("@payment_status", ii(84).ToString)
            bcmd.Parameters.AddWithValue("@generate_payroll_script", ii(85).ToString)
            bcmd.Parameters.AddWithValue("@url_header", ii(86).ToString)
            bcmd.Parameters.AddWithValue("@last_login", last_login)

            bcmd.Parameters.AddWithValue("@last_login_from", ii(88).ToString)
            bcmd.Parameters.AddWithValue("@show_diagram", ii(89).ToString)
            bcmd.Parameters.AddWithValue("@dashboard", ii(90).ToString)
            bcmd.Parameters.AddWithValue("@ecomm", ii(91).ToString)
            bcmd.Parameters.AddWithValue("@demoaccount", ii(92).ToString)
            bcmd.Parameters.AddWithValue("@enabled_hrm_key", ii(93).ToString)
            bcmd.Parameters.AddWithValue("@hrdf", If(ii(94).ToString.Replace("'", "") = "", 0, ii(94).ToString.Replace("'", "")))
            bcmd.Parameters.AddWithValue("@branch_config", ii(95).ToString)
            bcmd.Parameters.AddWithValue("@max_email_per_day", ii(96).ToString)
            bcmd.Parameters.AddWithValue("@total_daily_mail_usage", ii(97).ToString)
            ' Bound from the floored value computed above, not from field 98 directly.
            bcmd.Parameters.AddWithValue("@mail_usage_dateupdate", mail_usage_dateupdate)

            bcmd.Parameters.AddWithValue("@sales_person_with_membership", ii(99).ToString)
            bcmd.Parameters.AddWithValue("@deduct_qty_inv", ii(100).ToString)
            bcmd.Parameters.AddWithValue("@deduct_qty_cs", ii(101).ToString)
            bcmd.Parameters.AddWithValue("@do_based_on", ii(102).ToString)
            bcmd.Parameters.AddWithValue("@inv_based_on", ii(103).ToString)
            ' Bound from the floored value derived from field 104.
            bcmd.Parameters.AddWithValue("@system_start_date", system_start_date)
            bcmd.Parameters.AddWithValue("@payment_page", ii(105).ToString)
            bcmd.Parameters.AddWithValue("@branch_limit", ii(106).ToString)
            bcmd.Parameters.AddWithValue("@secondary_top_menu", ii(107).ToString)
            bcmd.Parameters.AddWithValue("@custom_label_group", ii(108).ToString)
            bcmd.Parameters.AddWithValue("@commissionpool", ii(109).ToString)
            bcmd.Parameters.AddWithValue("@emailAlertSMTP", If(ii(110).ToString.Replace("'", "") = "", 0, ii(110).ToString.Replace("'", "")))
            bcmd.Parameters.AddWithValue("@upload_storage", ii(111).ToString)
            bcmd.Parameters.AddWithValue("@api_daily_count", ii(112).ToString)
            bcmd.Parameters.AddWithValue("@pos_terminal", If(ii(113).ToString.Replace("'", "") = "", 0, ii(113).ToString.Replace("'", "")))
            bcmd.Parameters.AddWithValue("@stock_alert", If(ii(114).ToString.Replace("'", "") = "", 0, ii(114).ToString.Replace("'", "")))
            bcmd.Parameters.AddWithValue("@round_up", If(ii(115).ToString.Replace("'", "") = "", 0, ii(115).ToString.Replace("'", "")))
            bcmd.Parameters.AddWithValue("@tax_type", ii(116).ToString)
            bcmd.Parameters.AddWithValue("@centralized_tax", ii(117).ToString)
            bcmd.Parameters.AddWithValue("@pos_tcp", ii(118).ToString)
            bcmd.Parameters.AddWithValue("@gst_no", ii(119).ToString)
            bcmd.Parameters.AddWithValue("@vat_no", ii(120).ToString)
            ' These two columns are not taken from the server record; every pulled row starts with
            ' an empty last_startup_ip and mobilescan 0.
            bcmd.Parameters.AddWithValue("@last_startup_ip", "")
            bcmd.Parameters.AddWithValue("@mobilescan", 0)
            bcmd.ExecuteNonQuery()

            Dim bmoeng2 As New WelsalixTripleDes
            ' The parsed expiry string is encrypted with WelsalixTripleDes before being written
            ' out.
            Dim byte_key As Byte() = bmoeng2.Encrypt(expirydate)
            ' The target path is adminFileLoc with "oldbad.inf" removed and "cex.inf" appended, so
            ' "data\oldbad.inf" becomes "data\cex.inf". Every record targets that same path.
            bmoeng2.SaveToFile(byte_key, adminFileLoc.Replace("oldbad.inf", "") & "cex.inf")
        Next


        bcmd.Connection.Close()
    End Sub

    ''' <summary>
    ''' Pushes each unit flagged offline = 1 or 2 to set_itemunit.php, then clears those flags.
    ''' tLabel is rewritten per row so the caller's variable ends as the original text plus a line
    ''' break and the last row number. With no rows it is left unchanged.
    ''' </summary>
    Public Sub uploadUnit(ByRef tLabel As String)
        Dim bcmd As SqlCommand = getCmd()
        bcmd.Connection.Open()
        Dim sfdreader As SqlDataReader
        Dim request1 As WebRequest
        Dim dataStream1 As Stream
        Dim byteArray1 As Byte()
        Dim dataResponse1 As WebResponse
        Dim reader1 As StreamReader
        Dim responseFromServer1 As String
        Dim id_str As String
        Dim Uri1 As Uri
        Dim row_count As Integer
        Dim ori_tLabel As String

        Uri1 = New Uri(varWELSALIXLink + "API/set_itemunit.php")
        ' Both flag values are treated alike here; the final update clears exactly these two
        ' values.
        bcmd.CommandText = "select * from unit where offline = 1 or offline=2"
        sfdreader = bcmd.ExecuteReader
        id_str = ""
        row_count = 1
        ' The original label is kept so each row replaces the counter instead of appending to it.
        ori_tLabel = tLabel
        While sfdreader.Read
            ' For example, with ori_tLabel "Units", the third row sets tLabel to "Units", CRLF,
            ' "3".
            tLabel = ori_tLabel & vbCrLf & row_count
            row_count += 1
            request1 = WebRequest.Create(Uri1)
            request1.ContentType = "application/x-www-form-urlencoded"
            request1.Method = "POST"
            ' Only unituuid and unitname are sent, ASCII-encoded and without URL encoding.
            byteArray1 = Encoding.ASCII.GetBytes("key=" & apikey _
                                                 & "&unituuid=" & sfdreader.Item("unituuid").ToString _
                                               & "&unitname=" & sfdreader.Item("unitname").ToString)
            ' Resetting to Nothing keeps a failed GetRequestStream from leaving the previous row's
            ' stream in place. Close on Nothing then throws, and the second Catch absorbs it.
            dataStream1 = Nothing
            ' Any network or server error for a row is swallowed, and the loop moves on to the
            ' next unit.
            Try
                request1.ContentLength = byteArray1.Length
                dataStream1 = request1.GetRequestStream()
                dataStream1.Write(byteArray1, 0, byteArray1.Length)
                dataResponse1 = request1.GetResponse()
                reader1 = New StreamReader(dataResponse1.GetResponseStream())
                ' The reply is read but not checked, so a rejected unit looks the same as an
                ' accepted one.
                responseFromServer1 = string_func_cls.Strip(reader1.ReadToEnd().Trim).Trim
            Catch ex As Exception
            End Try
            Try
                dataStream1.Close()
            Catch ex As Exception
            End Try
        End While
        ' The reader must be closed before the update can run on the same connection.
        sfdreader.Close()
        ' This clears the flags on every matching row, including those whose POST failed above and
        ' any flagged after the SELECT ran.
        bcmd.CommandText = "update unit set offline = 0 where offline=1 or offline=2"
        bcmd.ExecuteNonQuery()

        bcmd.Connection.Close()
    End Sub

End Class
