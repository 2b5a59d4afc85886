' Stands in for the program's web service (the *.php calls under the web link setting): an HTTP server on 127.0.0.1
' that answers the calls the start, the login and the sync make (the sync's downloads built from the program's database in
' the form each importer reads; its uploads are already in that database). The company's data (admins, permissions) is read from the
' database the program uses; every licence, registration, activation, deactivation or expiry call is refused.
' Item pictures uploaded for an item are kept and handed back.
' Usage: mono WebService.exe PORT ["SQL Server connection string of the program's catalog"] [FILESDIR]
Imports System.Data.SqlClient
Imports System.Net
Imports System.Text
Imports System.Web

Module Program
    Private connStr As String = ""
    ''' <summary>Where the uploaded item pictures are kept (the third argument, else a folder under the temp folder).</summary>
    Private filesDir As String = IO.Path.Combine(IO.Path.GetTempPath(), "jalverio-web-files")

    ''' <summary>The calls that would register, activate, pay for, deactivate or extend a licence: always refused.</summary>
    Private ReadOnly licenceCalls As String() = {"offlinepos_register.php", "offlinepos_register_company.php", "offlinepos_chkpayment_reseller.php",
        "offlinepos_deactivation.php", "offlinepos_bex.php", "offlinepos_access_v24.php"}

    ''' <summary>
    ''' What the sync downloads, by call: the table and its columns in the order in which the program's importer
    ''' (importMenuFunction, importLocation, importPettyCashNotesPreset, importTaxCode, importAccType, importAccTypeSpecial,
    ''' importConfSetting, syncGLAcc, importEmployeeType, importAdmin_full, syncCompanyInfo) reads a row's fields; an empty
    ''' name is a field the importer does not read.
    ''' </summary>
    Private ReadOnly downloads As New Dictionary(Of String, String) From {
        {"get_admin_menu_function.php", "admin_menu_function|menu_function_id,functionid,menu_id,function_name,exist_menu"},
        {"get_inv_loc.php", "inventorylocation|branchid,locname,locuuid,companyid,locid,branchuuid,pettycashgluuid,ccgluuid,orgluuid,locadd,locadd2,city,state,postcode,country,webadd,datecreation,datedelete,dateupdate,insertby,updateby,csgluuid"},
        {"get_petty_cash_notes_preset.php", "petty_cash_notes_preset|petty_cash_notes_preset_id,petty_cash_notes_preset_uuid,petty_cash_notes_preset_name,petty_cash_notes_preset_active,company_id,petty_cash_notes_preset_value,currencies_code"},
        {"get_taxcode.php", "taxcode|taxcodeid,listing_type,countrycode,taxcodeuuid,taxtype,desc,taxcode,taxpercentage,taxcodedesc,default_glacc,claimable,active,default"},
        {"get_acctype.php", "acctype|acctypeid,acctypename,acctypecode,companyid,acctypedesc,acctypeuuid"},
        {"get_acctype_special.php", "acctype_special|accspecialuuid,description,shortdesc,acctypeid,acctype_desc"},
        {"get_configuration.php", "configuration|configuration_value,configuration_key,companyid,branchuuid,defaultPTCashAcc"},
        {"get_glacc.php", "glacc|glaccid,glaccuuid,companyid,parent_code,GLacc,accdesc,acctypeid,remark,GLcostcenter,begining_dr,begining_cr,datecreation,datedelete,status,ledgerfor,deleted,deleteby,insertby,dateupdate,updateby,msic,acctypeuuid,industrial_code,industrial_code_desc,taxcodeuuid,taxratepcs,accspecialuuid"},
        {"get_employee_type.php", "employee_type|employee_type_id,companyid,employee_type_uuid,employee_type,probation_period,workdays,workpattern_id,default_income_type,default_tax_deduct_type,status,contract_period_by_month,claim_mc_limit,claim_mc_limit_dependant,claim_mc_lv,claim_mc_lv_dependant,claim_npmc_limit,claim_npmc_limit_dependant,claim_npmc_lv,claim_npmc_lv_dependant,claim_op_limit,claim_op_limit_dependant,claim_op_lv,claim_op_lv_dependant,claim_dt_limit,claim_dt_limit_dependant,claim_dt_lv,claim_dt_lv_dependant,claim_sp_limit,claim_sp_limit_dependant,claim_sp_lv,claim_sp_lv_dependant,claim_mvs_limit,claim_mvs_limit_dependant,claim_mvs_lv,claim_mvs_lv_dependant,claim_ot_limit,claim_ot_limit_dependant,claim_ot_lv,claim_ot_lv_dependant,created_by,created_on,updated_by,updated_on,temp,emp_work_pttrn_uuid"},
        {"get_admin_table.php", "admin|admin_id,company_id,usertype,usercode,title,username,fullname,othername,business_name,password,last_comm_period,user_level,email,glaccuuid,privilege,grouppermissionid,orgchart_units_id_1,orgchart_units_id_2,orgchart_units_id_3,editable,lastlogin,branch,department_id,section_id,employee_type_id,leave_approval_type_id,membership_category_id,address,mobile_no,home_no,office_no,fax_no,ic,remark,active,datejoin,dateresign,reason_resign,dateconfirm,dateretire,contract_start_date,contract_expired_date,leaveadjustment,annualleave,sickleave,created_on,created_by,updated_on,updated_by,no_of_child,sex,blood,physician,physician_cont,weight,height,dob,photo,photo2,photo3,photo4,photo5,music_id,city,state,zip,country,bank_name,bank_acc_no,international_gateway,international_gateway_accno,emer_name1,emer_address1,emer_phone1,emer_mphone1,emer_relation1,emer_name2,emer_phone2,emer_mphone2,emer_relation2,iprovider,ipolicy,igroup,iaccno,iphone,ifax,comment,mobile_no2,terminate_date,companyuuid,marital,jobtype,jobtitle,jobdesc,cantravel,canrelocate,transport,edu_qualification,studyfield,studymajor,school,grade,skills,languages,customeruuid,nationality,placeofbirth,race,religion,passportno,epfno,socsono,incometaxno,accommodation_address,companycar_provided_date,companycar_type,companycar_model,companycar_year,sp_name,sp_icno,sp_incometaxno,sp_occupation,sp_employer,sp_employer_add,sp_employer_city,sp_employer_state,sp_employer_postcode,sp_employer_phone,name_child1,sex_child1,dob_child1,name_child2,sex_child2,dob_child2,name_child3,sex_child3,dob_child3,isms_username,isms_password,isms_header,isms_footer,add1,add2,add3,website,smtpserver,smtpusername,smtppassword,fromname,out_mail_port,out_mail_host,out_mail_secure_prefix,mail_port,mail_service,mail_service_option,mail_footer,mail_invoice,mail_commission,mail_sleeptime,mail_delaytime,use_defsmtp,default_replyto,prop_comm_ini_value,property_commissin_type_id,sms_balance,hub_exclude_own_commission,badge_no,user_notes,pay_from,pay_check_memo,pay_frequency,last_payroll_id,working_pattern_id,login_from_url,last_pay_raise,qualification,created_by_commission,agent_commission,isms_company_use,is_employee,google_uname,google_password,sales_target,login_worktime,adminuuid,allow_max_give_disc,allow_max_give_disc_type,employee_type_uuid,leave_approval_type_uuid,departmentuuid,sectionuuid,working_pattern_uuid,agent_commission_target,allow_max_extra_disc,agreement_date,re_confirm_agree,agreement_ip,re_agree_ip"},
        {"get_companyinfo.php", "companyinfo|companyid,companycode,companyname,expirydate,companyadd,companyadd2,companystate,companypostcode,companycountry,companyphone,companyfax,companycsphone,companycsicno,companyahphone,companyemail,companyarmail,companyordermail,companyapmail,companywebadd,companycity,companymailadd,companymailadd2,companymailstate,companymailpostcode,companymailcity,companymailcountry,comfiscalstart,comfiscalend,comearliesttrans,combankname,comaccname,combankaccount,combankname2,comaccname2,combankaccount2,combankname3,comaccname3,combankaccount3,combankname4,comaccname4,combankaccount4,company_est_date,company_opr_date,tax_no_ref,emp_no,datecreation,dateupdate,datedelete,deleteby,insertby,updateby,status,company_reg_no,comlogo,letterhead,companyuuid,activationlink,acc_status,businesstype,companytype,module_id,parent_company_id,next_child_company_code,clinic_package_id,clinic_case_id,smtpserver,smtpusername,smtppassword,company_page_title,company_domain_name,company_eleave_faq_page,company_login_page,company_logout_url,company_mail_limit_send_per_month,mailbox_address,mailbox_password,mailbox_username,mailbox_host,mailbox_service,mailbox_service_port,mailbox_smtp_limit,upload_folder_name,cutoffdate,introducer_id,payment_status,generate_payroll_script,url_header,last_login,last_login_from,show_diagram,dashboard,ecomm,demoaccount,enabled_hrm_key,hrdf,branch_config,max_email_per_day,total_daily_mail_usage,mail_usage_dateupdate,sales_person_with_membership,deduct_qty_inv,deduct_qty_cs,do_based_on,inv_based_on,system_start_date,payment_page,branch_limit,secondary_top_menu,custom_label_group,commissionpool,emailAlertSMTP,upload_storage,api_daily_count,pos_terminal,stock_alert,round_up,tax_type,centralized_tax,pos_tcp,gst_no,vat_no"}
    }

    Sub Main(ByVal args As String())
        Dim port As Integer = If(args.Length > 0, CInt(args(0)), 8080)
        If args.Length > 1 Then connStr = args(1)
        If args.Length > 2 Then filesDir = args(2)
        Dim listener As New HttpListener()
        listener.Prefixes.Add("http://127.0.0.1:" & port & "/")
        listener.Start()
        Console.WriteLine("Web service stand-in listening on http://127.0.0.1:" & port & "/")
        Do
            Dim ctx As HttpListenerContext = listener.GetContext()
            Threading.ThreadPool.QueueUserWorkItem(Sub() Serve(ctx))
        Loop
    End Sub

    Private Sub Serve(ByVal ctx As HttpListenerContext)
        Dim status As Integer = 200
        Dim body As String
        Dim name As String = IO.Path.GetFileName(ctx.Request.Url.AbsolutePath).ToLowerInvariant()
        Try
            Dim form As Specialized.NameValueCollection = HttpUtility.ParseQueryString(ctx.Request.Url.Query)
            Dim posted As Byte() = {}
            If ctx.Request.HasEntityBody Then
                Using m As New IO.MemoryStream()
                    ctx.Request.InputStream.CopyTo(m)
                    posted = m.ToArray()
                End Using
                If Not ctx.Request.ContentType Like "multipart/*" Then form.Add(HttpUtility.ParseQueryString(Encoding.ASCII.GetString(posted)))
            End If
            If licenceCalls.Contains(name) Then
                status = 403
                body = "refused"
            Else
                Select Case name
                    Case "get_internet.php"
                        body = "success"
                    Case "set_pos_terminal.php"
                        ' The terminal is told the address its request came from.
                        body = "remote_addr=" & ctx.Request.RemoteEndPoint.Address.ToString()
                    Case "get_admin.php"
                        body = If(form("key") = "", "Authentication failed", Admins())
                    Case "get_permission.php"
                        body = If(form("key") = "", "Authentication failed", Permissions())
                    Case "get_group_permission.php"
                        body = If(form("key") = "", "Authentication failed", GroupPermissions())
                    Case "set_permission.php"
                        ' The permissions live in the same database the stand-in reads, so they are already stored.
                        body = If(form("key") = "", "Authentication failed", "success")
                    Case "upload_file.php"
                        ' The item's picture, the one file of the multipart form: kept under the item's uuid.
                        Dim text As String = Encoding.GetEncoding(28591).GetString(posted)
                        Dim start As Integer = text.IndexOf(vbCrLf & vbCrLf) + 4
                        Dim boundary As String = vbCrLf & "--" & ctx.Request.ContentType.Split("="c)(1)
                        IO.Directory.CreateDirectory(filesDir)
                        IO.File.WriteAllBytes(IO.Path.Combine(filesDir, IO.Path.GetFileName(form("itemuuid"))), posted.Skip(start).Take(text.LastIndexOf(boundary) - start).ToArray())
                        body = "success"
                    Case "download_inv_file.php"
                        Dim file As String = IO.Path.Combine(filesDir, IO.Path.GetFileName(form("itemuuid")))
                        If IO.File.Exists(file) Then
                            Reply(ctx, 200, IO.File.ReadAllBytes(file))
                            Exit Sub
                        End If
                        status = 404
                        body = "no picture for this item"
                    Case "get_item_serialuuid_via_dtluuid.php"
                        ' The serials a receipt line sold (the till reads them when it opens a receipt): serial~~serialuuid records.
                        body = If(form("key") = "", "Authentication failed", SerialsOfLine(form("dtluuid")))
                    Case "set_admin.php"
                        ' An admin the copy made is kept under the id it has here: that id is the answer.
                        body = If(form("key") = "", "Authentication failed", form("admin_id"))
                    Case Else
                        If downloads.ContainsKey(name) Then
                            body = If(form("key") = "", "Authentication failed", Download(name))
                        ElseIf name.StartsWith("get_") AndAlso TableExists(name.Substring(4, name.Length - 8)) Then
                            ' The program's importTable: a table's rows in its own column order.
                            body = If(form("key") = "", "Authentication failed", Rows("select * from [" & name.Substring(4, name.Length - 8) & "]", True))
                        ElseIf name.StartsWith("set_") Then
                            ' An upload: what it sends is the program's database, which this stand-in reads, so it is kept;
                            ' nothing comes back to download.
                            body = If(form("key") = "", "Authentication failed", "")
                        Else
                            status = 404
                            body = "not served by the stand-in"
                        End If
                End Select
            End If
        Catch ex As Exception
            status = 500
            body = ex.Message
        End Try
        Console.WriteLine(status & " " & ctx.Request.HttpMethod & " " & ctx.Request.Url.AbsolutePath)
        Reply(ctx, status, Encoding.UTF8.GetBytes(body))
    End Sub

    Private Sub Reply(ByVal ctx As HttpListenerContext, ByVal status As Integer, ByVal bytes As Byte())
        Try
            ctx.Response.StatusCode = status
            ctx.Response.ContentType = "text/plain; charset=utf-8"
            ctx.Response.ContentLength64 = bytes.Length
            ctx.Response.OutputStream.Write(bytes, 0, bytes.Length)
            ctx.Response.OutputStream.Close()
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' The active admins, one a line with their fields joined by "~~" in the order WelsalixOnline.ImportAdmin
    ''' stores them: 0 user code, 1 password, 5 branches, 7 admin id, 18 the company's branch setting, 19 group permission
    ''' id, 21 user type.
    ''' </summary>
    Private Function Admins() As String
        Dim sb As New StringBuilder()
        Using c As New SqlConnection(connStr)
            c.Open()
            Dim cmd As New SqlCommand("select coalesce(a.usercode, '') as usercode, coalesce(a.password, '') as password, coalesce(a.branch, '') as branch, " &
                                      "coalesce(a.admin_id, 0) as admin_id, coalesce(a.grouppermissionid, 0) as grouppermissionid, coalesce(a.usertype, '') as usertype, " &
                                      "coalesce(c.branch_config, 0) as branch_config from admin a left join companyinfo c on c.companyid = a.company_id " &
                                      "where a.active = 'ACTIVE' and coalesce(a.usercode, '') <> ''", c)
            Using rd As SqlDataReader = cmd.ExecuteReader()
                While rd.Read()
                    Dim f(22) As String
                    For i As Integer = 0 To 22
                        f(i) = ""
                    Next
                    f(0) = rd("usercode").ToString()
                    f(1) = rd("password").ToString()
                    f(5) = rd("branch").ToString()
                    f(7) = rd("admin_id").ToString()
                    f(18) = rd("branch_config").ToString()
                    f(19) = rd("grouppermissionid").ToString()
                    f(21) = rd("usertype").ToString()
                    sb.Append(String.Join("~~", f)).Append(vbLf)
                End While
            End Using
        End Using
        Return sb.ToString()
    End Function

    ''' <summary>The serials of inventory_barcode given to a receipt line (its dtluuid), as "serial~~serialuuid" records joined by "(^|^)".</summary>
    Private Function SerialsOfLine(ByVal dtluuid As String) As String
        Dim records As New List(Of String)
        Using c As New SqlConnection(connStr)
            c.Open()
            Dim cmd As New SqlCommand("select coalesce(serial, '') as serial, coalesce(serialuuid, '') as serialuuid from inventory_barcode where dtluuid = @dtluuid", c)
            cmd.Parameters.AddWithValue("@dtluuid", If(dtluuid, ""))
            Using rd As SqlDataReader = cmd.ExecuteReader()
                While rd.Read()
                    records.Add(rd("serial").ToString() & "~~" & rd("serialuuid").ToString())
                End While
            End Using
        End Using
        Return String.Join("(^|^)", records)
    End Function

    ''' <summary>The permission groups as importGroupPerm reads them: the table's rows in its insert's column order.</summary>
    Private Function GroupPermissions() As String
        Return Rows("select grouppermissionid, companyid, grouptitle, groupprivilege, allow_edit, description, gp_uuid, group_level, view_all_record, " &
            "claim_mc_limit, claim_mc_limit_dependant, claim_mc_lv, claim_mc_lv_dependant, claim_npmc_limit, claim_npmc_limit_dependant, claim_npmc_lv, claim_npmc_lv_dependant, " &
            "claim_op_limit, claim_op_limit_dependant, claim_op_lv, claim_op_lv_dependant, claim_dt_limit, claim_dt_limit_dependant, claim_dt_lv, claim_dt_lv_dependant, " &
            "claim_sp_limit, claim_sp_limit_dependant, claim_sp_lv, claim_sp_lv_dependant, claim_mvs_limit, claim_mvs_limit_dependant, claim_mvs_lv, claim_mvs_lv_dependant, " &
            "claim_mt_limit, claim_mt_limit_dependant, claim_mt_lv, claim_mt_lv_dependant, datecreated, dateupdate, grpPermUUID from grouppermission", True)
    End Function

    ''' <summary>A download of the sync (see downloads): the table's rows, their fields in the importer's order.</summary>
    Private Function Download(ByVal name As String) As String
        Dim tbl As String = downloads(name).Split("|"c)(0)
        Dim cols As String() = downloads(name).Split("|"c)(1).Split(","c)
        ' syncCompanyInfo reads its reply as it comes; the other importers unzip theirs.
        Return Rows("select " & String.Join(", ", cols.Select(Function(c) If(c = "", "''", "[" & c & "]"))) & " from " & tbl, name <> "get_companyinfo.php")
    End Function

    Private Function TableExists(ByVal table As String) As Boolean
        Using c As New SqlConnection(connStr)
            c.Open()
            Dim cmd As New SqlCommand("select count(*) from INFORMATION_SCHEMA.TABLES where TABLE_NAME = @t", c)
            cmd.Parameters.AddWithValue("@t", table)
            Return CInt(cmd.ExecuteScalar()) > 0
        End Using
    End Function

    ''' <summary>
    ''' The rows a query gives, fields joined by "~~" and rows by "(^|^)", dates as "yyyy-MM-dd HH:mm:ss" (an empty date
    ''' as the importers' own floor, 1900-01-01, an empty number as 0, as the importers' typed parameters take them), gzipped and in base64 as gUnZip_php opens them when zipped; nothing when
    ''' there is none.
    ''' </summary>
    Private Function Rows(ByVal sql As String, ByVal zipped As Boolean) As String
        Dim recs As New List(Of String)
        Using c As New SqlConnection(connStr)
            c.Open()
            Using rd As SqlDataReader = New SqlCommand(sql, c).ExecuteReader()
                While rd.Read()
                    Dim f(rd.FieldCount - 1) As String
                    For i As Integer = 0 To rd.FieldCount - 1
                        Dim t As Type = rd.GetFieldType(i)
                        If rd.IsDBNull(i) Then
                            f(i) = If(t Is GetType(Date), "1900-01-01 00:00:00", If(t.IsPrimitive OrElse t Is GetType(Decimal), "0", ""))
                        Else
                            f(i) = If(TypeOf rd(i) Is Date, CDate(rd(i)).ToString("yyyy-MM-dd HH:mm:ss"), rd(i).ToString())
                        End If
                    Next
                    recs.Add(String.Join("~~", f))
                End While
            End Using
        End Using
        If recs.Count = 0 Then Return ""
        If Not zipped Then Return String.Join("(^|^)", recs)
        Using m As New IO.MemoryStream()
            Using gz As New IO.Compression.GZipStream(m, IO.Compression.CompressionMode.Compress)
                Dim b As Byte() = Encoding.UTF8.GetBytes(String.Join("(^|^)", recs))
                gz.Write(b, 0, b.Length)
            End Using
            Return Convert.ToBase64String(m.ToArray())
        End Using
    End Function

    ''' <summary>The group permissions as syncPermission reads them: records joined by "(^|^)", fields group~~function~~~~allow.</summary>
    Private Function Permissions() As String
        Dim recs As New List(Of String)
        Using c As New SqlConnection(connStr)
            c.Open()
            Dim cmd As New SqlCommand("select grouppermissionid, functionid, coalesce(function_allow, 0) as function_allow from grouppermission_function where (offline is null or offline <> '3')", c)
            Using rd As SqlDataReader = cmd.ExecuteReader()
                While rd.Read()
                    recs.Add(rd("grouppermissionid").ToString() & "~~" & rd("functionid").ToString() & "~~~~" & rd("function_allow").ToString())
                End While
            End Using
        End Using
        Return String.Join("(^|^)", recs)
    End Function
End Module
