Imports System.Data.SqlClient
Imports System.Data.SqlServerCe
Imports MySql.Data.MySqlClient

Partial Public Class clsSQLceUpdate

    ''' <summary>
    ''' Builds one table of the main catalog from tableColumns. Each flag and command pair picks a
    ''' connection as in CREATEINDEX (SQL Server, Compact, MySQL; none set means db.getCmd); the
    ''' connection must come closed and is closed again. The tables named in tablesWith are built
    ''' (or checked) with it. A new a_ver gets the row with this program's version, a new country its
    ''' rows from insertCountry and a new syncdb its steps from insertSyncDB.
    ''' </summary>
    Sub createTable(ByVal tableName As sqltable, ByRef db_counter As Integer, Optional newDB As Boolean = False, Optional ByVal scDB As SqlClient.SqlCommand = Nothing, Optional newDBCE As Boolean = False, Optional ByVal scDBCE As SqlCeCommand = Nothing, Optional newDBMY As Boolean = False, Optional ByVal scDBMY As MySqlCommand = Nothing)
        Dim cmd
        If newDB = True Then
            cmd = scDB
        ElseIf newDBCE = True Then
            cmd = scDBCE
        ElseIf newDBMY = True Then
            cmd = scDBMY
        Else
            cmd = db.getCmd
        End If
        Dim tname As String = tableName.ToString
        Dim created As Boolean = False
        cmd.Connection.Open()
        Try
            db_counter += 1
            ' A table of tablesWith may already have been built with its partner in this run.
            created = ensureTable(cmd, tname, db_counter)
            checkTablesWith(cmd, tname, db_counter)

            If created And tableName = sqltable.a_ver Then
                cmd.CommandText = "insert into a_ver (version) values (@version)"
                cmd.Parameters.AddWithValue("@version", varDatabaseVersion)
                cmd.ExecuteNonQuery()
                cmd.Parameters.Clear()
            ElseIf created And tableName = sqltable.country Then
                ' insertCountry holds one "VALUES (...)" group per country, its values in the order
                ' of the country line of tableColumns.
                Dim countryColumns As New List(Of String)
                For Each col As String() In getTableColumns()("country")
                    countryColumns.Add("[" & col(0) & "]")
                Next
                For Each countryRow As String In insertCountry.Split(New String() {"VALUES "}, StringSplitOptions.RemoveEmptyEntries)
                    cmd.CommandText = "INSERT INTO [country] (" & String.Join(", ", countryColumns.ToArray) & ") VALUES " & countryRow.Trim.TrimEnd(","c, ";"c)
                    cmd.CommandText = tsql_mysql.t_my_insert(cmd.CommandText)
                    cmd.ExecuteNonQuery()
                Next
            End If
        Catch ex As Exception
            MsgBox(ex.Message)
        End Try
        cmd.Connection.Close()
        ' A copy to another catalog runs CREATEINDEX for every member itself.
        If newDB = False And newDBCE = False And newDBMY = False Then
            indexTablesWith(tname)
        End If

        ' A new syncdb has no step yet, so updateSyncDBList adds every step of insertSyncDB. It works
        ' through db, so only the program's own catalog gets them.
        If created And tableName = sqltable.syncdb And newDB = False And newDBCE = False And newDBMY = False Then
            Try
                updateSyncDBList(db_counter, "uploadEmployeeWorkdayPattern", insertSyncDB)
            Catch ex As Exception
                MsgBox(ex.Message)
            End Try
        End If
    End Sub

    ''' <summary>
    ''' Adds every column of tableColumns that the table lacks (read from INFORMATION_SCHEMA.COLUMNS)
    ''' and checks the tables named in tablesWith. Columns are only added, never changed or dropped.
    ''' </summary>
    Sub isTableStructureIntact(ByVal tableName As sqltable, ByRef db_counter As Integer)
        Dim cmd As SqlClient.SqlCommand = db.getCmd
        Dim tname As String = tableName.ToString
        cmd.Connection.Open()
        Try
            db_counter += 1
            addMissingColumns(cmd, tname, db_counter)
            checkTablesWith(cmd, tname, db_counter)
        Catch ex As Exception
            MsgBox(ex.Message)
        End Try
        cmd.Connection.Close()
        indexTablesWith(tname)
    End Sub

    ''' <summary>
    ''' Table name to its columns, made once from tableColumns. A column written without a type is
    ''' nvarchar(255).
    ''' </summary>
    Private Shared tableColumnsDic As Dictionary(Of String, List(Of String()))

    Private Shared Function getTableColumns() As Dictionary(Of String, List(Of String()))
        If tableColumnsDic Is Nothing Then
            Dim dic As New Dictionary(Of String, List(Of String()))(StringComparer.OrdinalIgnoreCase)
            For Each tableLine As String In tableColumns
                Dim parts() As String = tableLine.Split("|"c)
                Dim columnList As New List(Of String())
                For i As Integer = 1 To parts.Length - 1
                    Dim sp As Integer = parts(i).IndexOf(" "c)
                    If sp < 0 Then
                        columnList.Add(New String() {parts(i), "nvarchar(255)"})
                    Else
                        columnList.Add(New String() {parts(i).Substring(0, sp), parts(i).Substring(sp + 1)})
                    End If
                Next
                dic.Add(parts(0), columnList)
            Next
            tableColumnsDic = dic
        End If
        Return tableColumnsDic
    End Function

    Private Sub createTableFrom(ByVal cmd As Object, ByVal tname As String)
        Dim columnSql As New List(Of String)
        For Each col As String() In getTableColumns()(tname)
            columnSql.Add("[" & col(0) & "] " & col(1))
        Next
        cmd.CommandText = "CREATE TABLE [" & tname & "] (" & String.Join(", ", columnSql.ToArray) & ")"
        cmd.CommandText = tsql_mysql.t_my(cmd.CommandText)
        cmd.ExecuteNonQuery()
    End Sub

    Private Sub addMissingColumns(ByVal cmd As Object, ByVal tname As String, ByRef db_counter As Integer)
        If getTableColumns().ContainsKey(tname) = False Then
            Exit Sub
        End If
        Dim existing As New HashSet(Of String)(StringComparer.OrdinalIgnoreCase)
        cmd.CommandText = "SELECT COLUMN_NAME FROM INFORMATION_SCHEMA.COLUMNS WHERE TABLE_NAME = @table_name"
        cmd.Parameters.AddWithValue("@table_name", tname)
        Dim reader = cmd.ExecuteReader()
        While reader.Read()
            existing.Add(reader(0).ToString)
        End While
        reader.Close()
        cmd.Parameters.Clear()
        For Each col As String() In getTableColumns()(tname)
            If existing.Contains(col(0)) = False Then
                db_counter += 1
                ' A key written in tableColumns is left to CREATEINDEX; only the type is added here.
                cmd.CommandText = "ALTER TABLE [" & tname & "] ADD [" & col(0) & "] " & col(1).Replace(" NOT NULL PRIMARY KEY", "")
                cmd.CommandText = tsql_mysql.t_my(cmd.CommandText)
                cmd.ExecuteNonQuery()
            End If
        Next
    End Sub

    ''' <summary>
    ''' Builds the tables that go with tname, or adds their missing columns when they exist.
    ''' </summary>
    Private Sub checkTablesWith(ByVal cmd As Object, ByVal tname As String, ByRef db_counter As Integer)
        If tablesWith.ContainsKey(tname) = False Then
            Exit Sub
        End If
        For Each other As String In tablesWith(tname)
            db_counter += 1
            ensureTable(cmd, other, db_counter)
        Next
    End Sub

    ''' <summary>
    ''' Builds the table when the catalog lacks it (True), else adds the columns it lacks (False).
    ''' </summary>
    Private Function ensureTable(ByVal cmd As Object, ByVal tname As String, ByRef db_counter As Integer) As Boolean
        If getTableColumns().ContainsKey(tname) = False Then
            Return False
        End If
        cmd.CommandText = "SELECT COUNT(*) FROM INFORMATION_SCHEMA.TABLES WHERE TABLE_NAME = @table_name"
        cmd.Parameters.AddWithValue("@table_name", tname)
        Dim found As Integer = CInt(cmd.ExecuteScalar())
        cmd.Parameters.Clear()
        If found = 0 Then
            createTableFrom(cmd, tname)
            Return True
        End If
        addMissingColumns(cmd, tname, db_counter)
        Return False
    End Function

    ''' <summary>
    ''' Runs CREATEINDEX for the tables of tablesWith that are members of sqltable themselves. Their
    ''' index names go into sqlceIndexes before and after, so that neither this call nor a later
    ''' check of that member builds an index twice.
    ''' </summary>
    Private Sub indexTablesWith(ByVal tname As String)
        If tablesWith.ContainsKey(tname) = False Then
            Exit Sub
        End If
        Dim member As sqltable
        Try
            For Each other As String In tablesWith(tname)
                If [Enum].TryParse(other, True, member) Then
                    cacheIndexesOf(other)
                    CREATEINDEX(member)
                    cacheIndexesOf(other)
                End If
            Next
        Catch ex As Exception
            MsgBox(ex.Message)
        End Try
    End Sub

    Private Sub cacheIndexesOf(ByVal tname As String)
        Dim cmd As SqlClient.SqlCommand = db.getCmd
        cmd.Connection.Open()
        cmd.CommandText = "select name from sys.INDEXES where name is not null and object_id = OBJECT_ID(@table_name);"
        cmd.Parameters.AddWithValue("@table_name", tname)
        Dim reader As SqlClient.SqlDataReader = cmd.ExecuteReader()
        While reader.Read()
            If sqlceIndexes.ContainsKey(reader("name").ToString.ToLower) = False Then
                sqlceIndexes.Add(reader("name").ToString.ToLower, "1")
            End If
        End While
        reader.Close()
        cmd.Connection.Close()
    End Sub

    ''' <summary>
    ''' Tables built and checked together with a member of sqltable. The first six members name a
    ''' table of another name (the label frmUpdateDatabase shows for them); the others are tables
    ''' the code reads or writes that no caller checks by their own member.
    ''' </summary>
    Private Shared ReadOnly tablesWith As New Dictionary(Of String, String())(StringComparer.OrdinalIgnoreCase) From {
        {"contact_member_role", {"contact_assignto"}},
        {"cust_credit_trans_companyID", {"cust_credit_trans_company"}},
        {"customer_group_fp", {"customer_fp"}},
        {"employee_workday_pattern_Time", {"employee_workdays_pattern_time"}},
        {"tnttsetup", {"tntt_setup"}},
        {"tnttPrintedHistory", {"tntt_printed_history"}},
        {"attendance_location", {"attendance_loc_type_default"}},
        {"crm_call_hist_temp", {"crm_call_history_temp"}},
        {"crm_call_temp", {"crm_call_temp2", "rate_voip"}},
        {"deliveryorder", {"deliveryorderservice"}},
        {"generalledger", {"generalledger_temp"}},
        {"inventoryitem_transaction", {"inventoryitem_transaction_temp"}},
        {"invreceive", {"invreceive2"}},
        {"itemcategory", {"itemcategory_branch"}},
        {"jobsheet_opto", {"jobsheet_opto_ext"}},
        {"led_program", {"led_schedule", "led_schedule_matrix"}},
        {"petty_cash_custom_type", {"expense_item_type", "expense_item"}},
        {"po", {"po_temp"}},
        {"pos_payment_type", {"pos_payment_mem_card"}}
    }

    ''' <summary>
    ''' The main catalog, one line a table: "table|column type|column type|…", written from the
    ''' columns the program's INSERT, UPDATE and SELECT statements, typed parameters and CREATEINDEX
    ''' use. A column without a type is nvarchar(255). Members of sqltable that no statement of the
    ''' code queries (catalog, easy_reload, leave_apply, sqlce, Printer, …) have no line, and
    ''' createTable builds nothing for them.
    ''' </summary>
    Private Shared ReadOnly tableColumns As String() = {
        "a_barcode_setting|barcode_set_name|barcodeid int|barcodeuuid nvarchar(40)|companyid int|dateinsert datetime|days_expiry|decimal|" &
            "mfgcode_end|mfgcode_start|offline int|price_end|price_start|qty_decimal|qty_end|qty_start",
        "a_convertion|companyid int|convid int|qty1|qty2|unitname1|unitname2",
        "a_ver|version int",
        "acctype|acctypecode nvarchar(3)|acctypedesc nvarchar(max)|acctypeid int|acctypename nvarchar(50)|acctypeuuid nvarchar(40)|" &
            "companyid int|offline int",
        "acctype_special|accspecialuuid nvarchar(40)|acctype_desc nvarchar(50)|acctypeid int|description|offline int|shortdesc nvarchar(10)",
        "admin|accommodation_address|active nvarchar(50)|add1|add2 nvarchar(200)|add3 nvarchar(200)|address nvarchar(50)|admin_id int|" &
            "adminuuid nvarchar(40)|agent_commission float|agent_commission_target int|agreement_date datetime|agreement_ip nvarchar(50)|" &
            "allow_max_extra_disc float|allow_max_give_disc float|allow_max_give_disc_type nvarchar(100)|annualleave float|" &
            "badge_no nvarchar(50)|bank_acc_no|bank_name|blood nvarchar(10)|branch nvarchar(40)|business_name|canrelocate nvarchar(10)|" &
            "cantravel nvarchar(50)|city nvarchar(50)|comment nvarchar(50)|company_id int|companycar_model|companycar_provided_date datetime|" &
            "companycar_type|companycar_year|companyuuid nvarchar(40)|contract_expired_date datetime|contract_start_date datetime|" &
            "country nvarchar(50)|created_by int|created_by_commission int|created_on datetime|customeruuid nvarchar(40)|dateconfirm datetime|" &
            "datejoin datetime|dateresign datetime|dateretire datetime|default_replyto|department_id int|departmentuuid nvarchar(40)|" &
            "dob datetime|dob_child1 datetime|dob_child2 datetime|dob_child3 datetime|editable int|edu_qualification nvarchar(25)|" &
            "email nvarchar(200)|emer_address1|emer_mphone1 nvarchar(50)|emer_mphone2 nvarchar(50)|emer_name1 nvarchar(50)|" &
            "emer_name2 nvarchar(50)|emer_phone1 nvarchar(50)|emer_phone2 nvarchar(50)|emer_relation1 nvarchar(50)|emer_relation2 nvarchar(50)|" &
            "employee_type_id int|employee_type_uuid nvarchar(40)|epfno nvarchar(50)|fax_no nvarchar(200)|fromname|fullname|" &
            "glaccuuid nvarchar(40)|google_password nvarchar(50)|google_uname nvarchar(100)|grade nvarchar(10)|grouppermissionid int|" &
            "height nvarchar(max)|home_no nvarchar(50)|hub_exclude_own_commission nvarchar(1)|iaccno nvarchar(50)|ic nvarchar(50)|" &
            "ifax nvarchar(50)|igroup nvarchar(50)|incometaxno nvarchar(50)|international_gateway|international_gateway_accno|" &
            "iphone nvarchar(50)|ipolicy nvarchar(50)|iprovider nvarchar(50)|is_employee int|isms_company_use int|isms_footer|isms_header|" &
            "isms_password nvarchar(50)|isms_username nvarchar(50)|jobdesc nvarchar(50)|jobtitle|jobtype nvarchar(50)|languages|" &
            "last_comm_period int|last_pay_raise datetime|last_payroll_id int|lastlogin datetime|leave_approval_type_id int|" &
            "leave_approval_type_uuid nvarchar(40)|leaveadjustment float|login_from_url|login_worktime int|mail_commission|mail_delaytime int|" &
            "mail_footer|mail_invoice|mail_port nvarchar(50)|mail_service nvarchar(50)|mail_service_option nvarchar(50)|mail_sleeptime int|" &
            "marital|membership_category_id int|mobile_no nvarchar(50)|mobile_no2 nvarchar(50)|music_id int|name_child1 nvarchar(50)|" &
            "name_child2 nvarchar(50)|name_child3 nvarchar(50)|nationality nvarchar(50)|no_of_child int|office_no nvarchar(200)|offline int|" &
            "orgchart_units_id_1 int|orgchart_units_id_2 int|orgchart_units_id_3 int|othername|out_mail_host|out_mail_port|" &
            "out_mail_secure_prefix|passportno|password nvarchar(200)|pay_check_memo nvarchar(80)|pay_frequency nvarchar(5)|" &
            "pay_from nvarchar(80)|photo|photo2|photo3|photo4|photo5|physician nvarchar(50)|physician_cont nvarchar(25)|" &
            "placeofbirth nvarchar(50)|privilege nvarchar(max)|prop_comm_ini_value float|property_commissin_type_id int|qualification|race|" &
            "re_agree_ip nvarchar(50)|re_confirm_agree datetime|reason_resign|religion nvarchar(50)|remark|sales_target float|" &
            "school nvarchar(50)|section_id int|sectionuuid nvarchar(40)|sex nvarchar(10)|sex_child1 nvarchar(50)|sex_child2 nvarchar(50)|" &
            "sex_child3 nvarchar(50)|sickleave float|skills|sms_balance int|smtppassword|smtpserver|smtpusername|socsono nvarchar(50)|" &
            "sp_employer nvarchar(50)|sp_employer_add nvarchar(50)|sp_employer_city nvarchar(50)|sp_employer_phone nvarchar(50)|" &
            "sp_employer_postcode nvarchar(50)|sp_employer_state nvarchar(50)|sp_icno nvarchar(50)|sp_incometaxno nvarchar(50)|" &
            "sp_name nvarchar(50)|sp_occupation nvarchar(50)|state nvarchar(50)|studyfield nvarchar(50)|studymajor nvarchar(50)|" &
            "terminate_date datetime|title nvarchar(32)|transport nvarchar(50)|updated_by int|updated_on datetime|use_defsmtp int|" &
            "user_level int|user_notes|usercode nvarchar(50)|username nvarchar(200)|usertype nvarchar(50)|website|weight nvarchar(max)|" &
            "working_pattern_id int|working_pattern_uuid nvarchar(40)|zip nvarchar(50)",
        "admin_credit|admin_credit_id int|adminid int|companyid int|created_date datetime|currency_code nvarchar(5)|currency_rate float|" &
            "customeruuid nvarchar(40)|offline int|prepaid int|usageqty float",
        "admin_credit_trans|adminid int|companyid int|cost float|created_date datetime|currency_code nvarchar(5)|currency_rate float|" &
            "customeruuid nvarchar(40)|dt datetime|itemuuid nvarchar(40)|offline int|referenceid nvarchar(50)|refuuid nvarchar(40)|" &
            "transaction_id int|type nvarchar(40)|usageqty float",
        "admin_group|companyid int|groupid int|groupname|groupuuid nvarchar(40)|offline int",
        "admin_group_matrix|admin_id int|admin_uuid nvarchar(40)|agid int|aguuid nvarchar(40)|companyid int|created_by int|" &
            "created_on datetime|groupuuid nvarchar(40)|offline int",
        "admin_menu|description|display nvarchar(max)|isload nvarchar(10)|menu_id int|module_id int|name nvarchar(50)|" &
            "page_link nvarchar(max)|parent_id int|sequence int|target nvarchar(20)",
        "admin_menu_function|exist_menu int|function_name nvarchar(50)|functionid bigint|menu_function_id int|menu_id int",
        "affiliate_comm_request|affreqid int|affreqno|affrequuid nvarchar(40)|commission_type|companyid int|created_by int|" &
            "created_on datetime|itemqty float|itemuuid nvarchar(40)|offline int|Paid|qty float|receiver_admin_id int|" &
            "request_release_date datetime|Status nvarchar(50)|updated_by int|updated_on datetime",
        "affiliate_commission_history|affcommuuid nvarchar(40)|affiliate_history_id int|amount_given|amt float|calc|comm_source|" &
            "commission float|commission_category|commission_type|companyid int|currency_id int|currency_rate float|date_obtain datetime|giver|" &
            "giver_uuid nvarchar(40)|invoiceuuid nvarchar(40)|itemuuid nvarchar(40)|level int|offline int|oruuid nvarchar(40)|paidamount float|" &
            "price float|pvuuid nvarchar(40)|quantity float|receiver|receiver_uuid nvarchar(40)|refuuid nvarchar(40)|refuuid2 nvarchar(40)|" &
            "remark|status nvarchar(50)|voucheruuid nvarchar(40)",
        "affiliate_model|commission_type|companyid int|condition_id int|conditional|created_by int|created_on datetime|description|" &
            "insert_pool|matching_bonus|matching_bonus_depth|max_comm_by_cat|minWidth|model_name|model_uuid nvarchar(40)|offline int|" &
            "payable_limit|rebounce|recursive|startpoint|updated_by int|updated_on datetime",
        "affiliate_model_detail|commission float|model_uuid nvarchar(40)",
        "affiliate_upline|affiliate_upline_id bigint|affiliate_upline_uuid nvarchar(40)|agentid bigint|commission_amount float|" &
            "commission_receive float|companyid int|customeruuid nvarchar(40)|date_join datetime|offline int|parentid bigint|" &
            "refereruuid nvarchar(40)|refuuid nvarchar(40)|status nvarchar(50)|upline nvarchar(4000)|uplineuuid nvarchar(40)",
        "ac_notice|adminid int|by_adminuuid nvarchar(40)|companyid int|created_by int|created_on datetime|customeruuid nvarchar(40)|" &
            "no_target|notice_id int|notice_read int|notice_read_date datetime|notice_text|notice_type nvarchar(50)|notice_uuid nvarchar(40)|" &
            "offline int|reftable nvarchar(50)|refuuid nvarchar(40)|status nvarchar(50)|target_adminuuid nvarchar(40)",
        "apdebitnote|branchuuid nvarchar(40)|companyid int|currency_id int|currency_rate float|currencyuuid nvarchar(40)|" &
            "datecreation datetime|datedelete datetime|dateupdate datetime|dndate datetime|dnid int|dnno nvarchar(100)|dntype nvarchar(20)|" &
            "dnuuid nvarchar(40)|duedate datetime|insertby int|offline int|paidamount float|remark|salesperson int|termid int|" &
            "totalamount float|updateby int|vendoruuid nvarchar(40)",
        "ardebitnote|add1|add2 nvarchar(200)|add3 nvarchar(200)|attn|billdate datetime|branchuuid nvarchar(40)|companyid int|" &
            "currency_id int|currency_rate float|currencyuuid nvarchar(40)|customeruuid nvarchar(40)|datecreation datetime|datedelete datetime|" &
            "dateupdate datetime|dndate datetime|dnid int|dnno nvarchar(100)|dntype nvarchar(20)|dnuuid nvarchar(40)|duedate datetime|" &
            "insertby int|invoiceuuid nvarchar(40)|offline int|paidamount float|remark|rounding_enable nvarchar(10)|rounding_value float|" &
            "salesperson int|termcon nvarchar(4000)|termid int|totalamount float|updateby int",
        "attendance|adminuuid nvarchar(40)|amount float|attendance_id int|attendanceuuid nvarchar(40)|attn_type_uuid nvarchar(40)|" &
            "branchuuid nvarchar(40)|branchuuid_punch_in|branchuuid_punch_out|companyid int|created_by int|dateinsert datetime|" &
            "dateupdated datetime|income_type|locuuid nvarchar(40)|offline int|punch_in|punch_in_out|punch_out|rate nvarchar(max)|reason|" &
            "time_type|user_id int|work_pttn_uuid nvarchar(40)",
        "attendance_type|attn_color nvarchar(50)|attn_default int|attn_group nvarchar(50)|attn_hide int|attn_id int|attn_order int|" &
            "attn_type nvarchar(100)|attn_type_uuid nvarchar(40)|companyid int|created_on datetime|departmentuuid nvarchar(40)|offline int",
        "attendance_location|attendance_locid int|branchuuid nvarchar(40)|companyid int|createdby bigint|current_location_flag|" &
            "datecreation datetime|locname|locuuid nvarchar(40)|offline int|station|status nvarchar(50)|updatedby|updatedon datetime",
        "attendance_loc_type_default|attendance_loc_type_default_uuid nvarchar(40)|attn_type_uuid nvarchar(40)|companyid int|" &
            "location_device|locuuid nvarchar(40)|offline int",
        "bank_reconciliation|account_amount float|actual_amount float|companyid int|datecreation datetime|dateupdate datetime|" &
            "fromdate datetime|glaccuuid nvarchar(40)|insertby int|offline int|reconid int|reconuuid nvarchar(40)|statement_date datetime|" &
            "system_amount float|todate datetime|updateby int",
        "bank_recondetail|bankrecondtlid int|bankrecondtluuid nvarchar(40)|companyid int|cr float|description|dr float|" &
            "glaccuuid nvarchar(40)|glid int|insertby int|inserton datetime|offline int|reconcile int|reconcileon datetime|" &
            "reconuuid nvarchar(40)|refdate datetime|refno|refno2|refuuid nvarchar(40)|remark|updateby int|updateon datetime",
        "barcode_printer_setting|barcodetype|company_name|extratext1|extratext1_font|extratext2|extratext2_font|oneperpaper|" &
            "page_margin_left|page_margin_right|page_margin_top|setting_bar_width float|setting_barcode|setting_column|setting_company_name|" &
            "setting_company_name_font|setting_copy|setting_currency|setting_currency_pos|setting_currency_text|setting_custom_design|" &
            "setting_desc|setting_desc_font|setting_font|setting_gap|setting_height float|setting_item_code|setting_item_code_font|" &
            "setting_left|setting_logo|setting_logo_height float|setting_mfg|setting_mfg_font|setting_name|setting_nickname|" &
            "setting_nickname_font|setting_paper_size|setting_price float|setting_price_font|setting_pricebarcode|setting_pricecode|" &
            "setting_pricecode_font|setting_rec|setting_right|setting_row|setting_tax float|setting_tax_font|setting_tax_value|setting_top|" &
            "setting_uuid nvarchar(40)",
        "bulk_payment|bulk_paygroupuuid nvarchar(40)|bulk_payuuid nvarchar(40)|companyid int|create_date datetime|offline int|" &
            "pos_paymentuuid nvarchar(40)|posuuid nvarchar(40)",
        "cashsales|addr1|addr2|addr3|addr4|attn|bank_charge float|bank_charge_acc nvarchar(40)|bank_name|bankacc nvarchar(20)|" &
            "branchuuid nvarchar(40)|card_type nvarchar(20)|chequeno|city nvarchar(50)|companyid int|country nvarchar(50)|cs_lock int|" &
            "csdate datetime|csid int|csno nvarchar(100)|csuuid nvarchar(40)|currency_id int|currency_rate float|customeruuid nvarchar(40)|" &
            "datecreation datetime|datedelete datetime|dateupdate datetime|discount_by nvarchar(100)|fax nvarchar(50)|insertby int|offline int|" &
            "payment_type int|pono nvarchar(100)|postcode nvarchar(50)|refundamount float|remark|rounding_enable nvarchar(10)|" &
            "rounding_value float|salesperson int|state nvarchar(50)|status nvarchar(50)|surcharge float|surcharge_percent float|" &
            "surcharge_tax_rate float|tax float|tel nvarchar(50)|termcon nvarchar(4000)|totalamount float|totalpayamount float|" &
            "unappliedamount float|updateby int",
        "cashsalesdetail|balancename nvarchar(100)|balanceuuid nvarchar(40)|companyid int|cost float|csdetail_parentid int|csdtlid int|" &
            "csdtluuid nvarchar(40)|csuuid nvarchar(40)|datecreation datetime|discount float|discount1 float|discount2 float|" &
            "discounttype nvarchar(100)|dono|douuid nvarchar(40)|glacc nvarchar(40)|headerid int|insertby int|itemcost float|itemdesc|" &
            "itemuuid nvarchar(40)|locuuid nvarchar(40)|nextrecurrdate datetime|offline int|onhand_quantity float|orderno int|price float|" &
            "priceuuid nvarchar(40)|quantity float|recurref nvarchar(40)|remark|serial_id int|status nvarchar(50)|subtotal float|" &
            "tax_adjust float|tax_amount nvarchar(50)|tax_code nvarchar(50)|tax_gluuid nvarchar(40)|tax_type nvarchar(50)|tax_value float|" &
            "total float|unituuid nvarchar(40)|up_net float",
        "category_display|category_desc|category_uuid nvarchar(40)|companyid int|offline int|uuid_all",
        "country|country_id int|country_iso nvarchar(2)|country_iso3 nvarchar(3)|country_numcode int|country_name nvarchar(100)|" &
            "country_capital nvarchar(100)|country_region nvarchar(100)|currency_name nvarchar(100)|currency_code nvarchar(3)|" &
            "currency_rate decimal(18,4)|population bigint|date_created datetime|date_updated datetime|created_by int|updated_by int",
        "currencies|code nvarchar(3)|companyid int|currencies_id int|currencies_uuid nvarchar(40)|decimal_allowed int|default_currency int|" &
            "glgainuuid nvarchar(40)|gllossuuid nvarchar(40)|offline int|rate nvarchar(max)|title nvarchar(32)",
        "cust_credit_trans|company_transactionuuid nvarchar(40)|companyid int|credit float|currency_code nvarchar(5)|currency_rate float|" &
            "customeruuid nvarchar(40)|giver_uuid nvarchar(40)|insertdate datetime|itemuuid nvarchar(40)|offline int|price float|" &
            "priceuuid nvarchar(40)|refuuid nvarchar(40)|remark|transaction_id int|transactionuuid nvarchar(40)|transtype",
        "cust_credit_trans_company|companyid int|credit float|customeruuid nvarchar(40)|insertdate datetime|offline int|" &
            "posuuid nvarchar(40)|transaction_id int|transactionuuid nvarchar(40)",
        "customer|active nvarchar(50)|add1|add2 nvarchar(200)|add3 nvarchar(200)|add4|admin_id int|adminuuid nvarchar(40)|annual_revenue|" &
            "assign_to int|bank_acc2_holder_name|bank_acc3_holder_name|bank_acc_holder_name|bank_acc_no|bank_acc_no2|bank_acc_no3|bank_branch|" &
            "bank_branch2|bank_branch3|bank_name|bank_name2|bank_name3|beneficiary_icno|beneficiary_name|beneficiary_relationship|" &
            "bill_add1 nvarchar(200)|bill_add2 nvarchar(200)|bill_add3 nvarchar(200)|bill_city nvarchar(200)|bill_country nvarchar(200)|" &
            "bill_postcode nvarchar(200)|bill_state nvarchar(200)|bmo_privilege_card_no int|bounce_updateon datetime|bouncecount int|" &
            "branchuuid nvarchar(40)|business_profile nvarchar(50)|business_type nvarchar(50)|business_type_id int|categoryuuid|" &
            "city nvarchar(50)|comname nvarchar(200)|company_networks nvarchar(50)|company_no|company_profile nvarchar(50)|companyid int|" &
            "confirmed int|contact_person nvarchar(200)|country nvarchar(50)|created_by int|credit_balance int|credit_balance_company float|" &
            "credit_balance_decimal float|credit_balance_reset_frequency nvarchar(50)|credit_balance_reset_value float|credit_limit int|" &
            "currency_code nvarchar(5)|cust_type|custom_member_no nvarchar(20)|customer_source_id int|customer_status_id int|" &
            "customer_status_id_date datetime|customerbrn nvarchar(50)|customerid int|customeruuid nvarchar(40)|custremark|" &
            "datecreation datetime|datedelete datetime|datejoin datetime|dateresign datetime|dateupdate datetime|delivery_time nvarchar(50)|" &
            "disable_collect_redeem int|disabled int|discount float|dob datetime|email nvarchar(200)|email_bounced|email_confirmed|" &
            "email_unsubcribe|enable_sms nvarchar(200)|fax_no nvarchar(200)|finance_id int|fname nvarchar(200)|foreignkey int|free_sms int|" &
            "full_address|glaccuuid nvarchar(40)|groupuuid nvarchar(40)|gst_verified_on datetime|gstno nvarchar(100)|htmlemail int|" &
            "ibo nvarchar(40)|ic nvarchar(50)|individual_networks nvarchar(50)|insertby int|invoice_page_break nvarchar(200)|job_company|" &
            "job_field|job_position|language|last_login datetime|last_sales_order_date datetime|last_sales_order_uuid nvarchar(40)|" &
            "last_support_comment|last_support_date datetime|lname nvarchar(200)|main_customer nvarchar(50)|marital_status|" &
            "master_agent nvarchar(5)|master_agent_commission float|member_date_elected datetime|member_refno|member_status int|" &
            "membership_anchor_leg1 int|membership_anchor_leg2 int|membership_category_id int|membership_category_uuid|membership_end|" &
            "membership_leg_no|membership_start|minimum_order nvarchar(50)|mname nvarchar(100)|mrg int|nationality nvarchar(50)|" &
            "next_call_date datetime|office_no nvarchar(200)|office_no2 nvarchar(200)|office_no3 nvarchar(200)|offline int|old_agent_id int|" &
            "old_company nvarchar(200)|old_customer_id int|outstanding_amt float|packaging_details nvarchar(50)|passport|" &
            "password nvarchar(200)|password_hint nvarchar(200)|payment_term_id int|payment_terms nvarchar(50)|photo|photo1|photo_remark1|" &
            "photo_remark2|picname nvarchar(200)|placeofbirth nvarchar(50)|postcode nvarchar(50)|potential int|print_status_id int|" &
            "product_export nvarchar(50)|product_import nvarchar(50)|promise_pay_date datetime|race|raceid int|ranking|rate_percent float|" &
            "recommenderuuid nvarchar(40)|recur_custuuid nvarchar(40)|referral_code|referral_icno|referral_id int|referral_name|remark|" &
            "rssfrequency int|sales_agent_comm|sales_agent_comm_type|sales_id int|salutation nvarchar(200)|sex nvarchar(10)|" &
            "shipping_fees nvarchar(50)|sms_credit_limit int|sms_rate_id int|sourceuuid nvarchar(40)|sponsoruuid nvarchar(40)|" &
            "state nvarchar(50)|status nvarchar(50)|subscribepage int|supply_ability nvarchar(20)|surcharge float|tax float|term nvarchar(50)|" &
            "total_employees nvarchar(20)|turnover|updateby int|username nvarchar(200)|webadd nvarchar(200)|WELSALIX_privilege_card_no|" &
            "year_established nvarchar(20)",
        "customer_address|address1|address2|address3|address_type|addressname nvarchar(30)|companyid int|custaddid bigint|" &
            "custaddruuid nvarchar(40)|customeruuid nvarchar(40)|email nvarchar(200)|fax nvarchar(50)|offline int|phone",
        "customer_credit|admin_credit_id int|adminid int|adminuuid nvarchar(40)|companyid int|created_date datetime|credit_limit int|" &
            "currency_code nvarchar(5)|currency_rate float|customeruuid nvarchar(40)|offline int|prepaid_credit float",
        "customer_custom|companyid int|cus_custom_uuid nvarchar(40)|customeruuid nvarchar(40)|offline int|string1|string2|string3|string4|" &
            "string5",
        "customer_detail|agent_commission float|agent_commission_target int|allow_max_extra_disc float|companyid int|" &
            "customeruuid nvarchar(40)|edu_date_attend int|edu_date_left int|edu_degree_plan nvarchar(80)|edu_eng_training nvarchar(80)|" &
            "edu_eng_year int|edu_graduated_date datetime|edu_hs_graduate|edu_hs_major nvarchar(80)|edu_hs_result nvarchar(80)|" &
            "edu_intend_major1 nvarchar(80)|edu_intend_major2 nvarchar(80)|edu_plan nvarchar(80)|edu_school_name nvarchar(80)|offline int",
        "customer_education|certification|companyid int|customeruuid nvarchar(40)|education_id bigint|education_uuid nvarchar(40)|" &
            "grade nvarchar(10)|institute_name|offline int|updated_on datetime|year_end datetime|year_start datetime",
        "customer_fp|companyid int|create_date datetime|cust_fp varbinary(max)|cust_fp_id int|customeruuid nvarchar(40)|offline int",
        "customer_group|adminfee float|companyid int|created_on datetime|groupid int|groupname|groupuuid nvarchar(40)|" &
            "itemuuid nvarchar(40)|offline int|otherfee float|processingfee float|recurrence_times_yearly int|recurrencefee float|" &
            "registrationfee float|start_on datetime|status nvarchar(50)",
        "customer_group_matrix|cgid int|cguuid nvarchar(40)|companyid int|created_by int|created_on datetime|customeruuid nvarchar(40)|" &
            "groupuuid nvarchar(40)|joindate datetime|offline int|recurrencefee float|stopdate datetime",
        "customer_group_matrix_payment|billuuid nvarchar(40)|cgid int|cgpaymentuuid nvarchar(40)|cguuid nvarchar(40)|companyid int|" &
            "created_by int|created_on datetime|customeruuid nvarchar(40)|groupuuid nvarchar(40)|offline int|payment_amount float|" &
            "payment_date datetime|payment_name nvarchar(40)|schedule_amount float|schedule_date datetime",
        "customer_locker|adminuuid nvarchar(40)|amount float|companyid int|customeruuid nvarchar(40)|date_created datetime|" &
            "date_end datetime|date_expiry datetime|date_start datetime|imgpath|insert_by int|itemuuid nvarchar(40)|locker_no|lockerid int|" &
            "lockeruuid nvarchar(40)|offline int|qty float|refuuid nvarchar(40)|remark|serialno nvarchar(50)|serialuuid nvarchar(40)",
        "customer_locker_trans|adminuuid nvarchar(40)|amount float|companyid int|date_created datetime|locker_trans_id int|" &
            "lockertransuuid nvarchar(40)|lockeruuid nvarchar(40)|offline int|qty float|remark",
        "customerterms|companyid int|custtermuuid nvarchar(40)|datecreation datetime|datedelete datetime|dateupdate datetime|disday int|" &
            "disdaymonth int|dispercent float|insertby int|maxdebt int|netdueday int|offline int|termid int|updateby int|verbal nvarchar(200)",
        "customer_family|companyid int|created_by int|created_on datetime|customer_parentuuid nvarchar(40)|customer_uuid nvarchar(40)|" &
            "family_address nvarchar(max)|family_contactno nvarchar(100)|family_dob datetime|family_gender nvarchar(20)|" &
            "family_hospital_address nvarchar(max)|family_id int|family_name nvarchar(200)|family_relation nvarchar(40)|" &
            "family_remark nvarchar(max)|family_uuid nvarchar(40)|offline int|relation_uuid nvarchar(40)",
        "customer_family_relation|companyid int|offline int|relation_id int|relation_name nvarchar(200)|relation_uuid nvarchar(40)",
        "customer_item|companyid int|custitemuuid nvarchar(40)|customeruuid nvarchar(40)|insertdate datetime|itemuuid nvarchar(40)|" &
            "offline int|qty float|refno|refuuid nvarchar(40)|remark|used|usedate datetime",
        "customer_kiosk|grouping|kioskid int|kioskname|kioskno|printerfile|printername|printernick|qnoid int|template",
        "customer_spent|companyid int|customer_spent_amount float|customer_spent_date datetime|customer_spent_outlet|" &
            "customer_spent_payment_type|customer_spent_town|customerspentuuid nvarchar(40)|customeruuid nvarchar(40)|offline int",
        "customer_voucher|companyid int|create_date datetime|customeruuid nvarchar(40)|cvoucher_from bigint|cvoucher_to bigint|" &
            "cvoucherid int|cvoucheruuid nvarchar(40)|expiry_date datetime|offline int|value float|valuetype nvarchar(50)",
        "customer_vehicle|buyfrom nvarchar(200)|buyingdate datetime|buyingprice float|companyid int|created_byuuid nvarchar(40)|" &
            "createddate datetime|customeruuid nvarchar(40)|custvhcid int|custvhcuuid nvarchar(40)|lastworkshop|mileage int|offline int|remark|" &
            "sellingdate datetime|sellingprice float|sellto nvarchar(200)|status nvarchar(50)|vhcuuid nvarchar(40)",
        "companyinfo|acc_status|activationlink|api_daily_count|branch_config|branch_limit|businesstype|centralized_tax float|" &
            "clinic_case_id int|clinic_package_id int|comaccname|comaccname2|comaccname3|comaccname4|combankaccount|combankaccount2|" &
            "combankaccount3|combankaccount4|combankname|combankname2|combankname3|combankname4|comearliesttrans|comfiscalend|comfiscalstart|" &
            "comlogo|commissionpool|company_domain_name|company_eleave_faq_page|company_est_date datetime|company_login_page|" &
            "company_logout_url|company_mail_limit_send_per_month|company_opr_date datetime|company_page_title|company_reg_no|companyadd|" &
            "companyadd2|companyahphone|companyapmail|companyarmail|companycity|companycode|companycountry|companycsicno|companycsphone|" &
            "companyemail|companyfax|companyid int|companymailadd|companymailadd2|companymailcity|companymailcountry|companymailpostcode|" &
            "companymailstate|companyname|companyordermail|companyphone|companypostcode|companystate|companytype|companyuuid nvarchar(40)|" &
            "companywebadd|custom_label_group|cutoffdate datetime|dashboard|datecreation datetime|datedelete datetime|dateupdate datetime|" &
            "deduct_qty_cs int|deduct_qty_inv int|deleteby int|demoaccount|do_based_on|ecomm|emailalertsmtp|emp_no|enabled_hrm_key|" &
            "expirydate datetime|generate_payroll_script|gst_no|hrdf|insertby int|introducer_id int|inv_based_on|last_login datetime|" &
            "last_login_from|last_startup_ip|letterhead|mail_usage_dateupdate datetime|mailbox_address|mailbox_host|mailbox_password|" &
            "mailbox_service|mailbox_service_port|mailbox_smtp_limit|mailbox_username|max_email_per_day|mobilescan int|module_id int|" &
            "next_child_company_code|offline int|parent_company_id int|payment_page|payment_status|pos_tcp|pos_terminal|round_up|" &
            "sales_person_with_membership|secondary_top_menu|show_diagram|smtppassword|smtpserver|smtpusername|status nvarchar(50)|stock_alert|" &
            "system_start_date datetime|tax_no_ref|tax_type nvarchar(50)|total_daily_mail_usage float|updateby int|upload_folder_name|" &
            "upload_storage|url_header|vat_no",
        "company_branch|adminid int|branch_name|branch_reg_no nvarchar(40)|branchid int|branchuuid nvarchar(40)|company_addr1|" &
            "company_addr2|company_addr_city|company_addr_country|company_addr_datecreated datetime|company_addr_fax|" &
            "company_addr_header nvarchar(1)|company_addr_phone|company_addr_postcode|company_addr_state|companyid int|credit float|" &
            "customeruuid nvarchar(40)|default_vendor nvarchar(1)|description|email nvarchar(200)|expirydate datetime|letter_head|" &
            "locuuid nvarchar(40)|offline int|reg_no2 nvarchar(40)|reg_no3 nvarchar(40)|status nvarchar(50)|vendor_uuid nvarchar(40)|website",
        "company_prop|comp_prop_id int|companyid int|typeid int",
        "configuration|branchuuid nvarchar(40)|companyid int|configuration_key|configuration_value|date_added datetime|defaultptcashacc|" &
            "last_modified|offline int",
        "configuration_branch|branchuuid nvarchar(40)|companyid int|configuration_key|configuration_value|defaultPTCashAcc|offline int",
        "contacthistory|account_no nvarchar(100)|aging nvarchar(100)|appointment nvarchar(10)|calendar_display nvarchar(40)|" &
            "card_no nvarchar(100)|cheque_amount float|cheque_currency bigint|cheque_currency_rate bigint|cheque_currency_uuid nvarchar(40)|" &
            "cheque_detail|cheque_other nvarchar(max)|client_ref nvarchar(100)|clientuuid nvarchar(40)|collectoruuid nvarchar(40)|" &
            "companyid int|contact_hist_id bigint|cp_amt float|cp_date datetime|created_by int|created_byuuid nvarchar(40)|createdate datetime|" &
            "current float|customeruuid nvarchar(40)|description|groupuuid nvarchar(40)|header_notify int|history_date datetime|" &
            "histuuid nvarchar(40)|itemuuid nvarchar(40)|last_pay_amt float|last_pay_date datetime|location nvarchar(max)|" &
            "next_call_date datetime|offline int|order int|outstanding_amt float|petuuid nvarchar(40)|principle_amt float|" &
            "promise_pay_date datetime|ptp_amt float|remind_admin nvarchar(40)|remind_by_email nvarchar(40)|remind_by_sms nvarchar(40)|" &
            "remind_calendar_display nvarchar(40)|remind_cust nvarchar(40)|reminder_date datetime|service_by int|service_no nvarchar(100)|" &
            "statusid int|statusuuid nvarchar(40)|taskuuid nvarchar(40)|time_in datetime|time_out datetime|transit nvarchar(40)|updated_by int|" &
            "updated_byuuid nvarchar(40)|updated_on datetime|upload_path nvarchar(max)|x_30_days float|x_60_days float|x_90_days float",
        "contacthistory_client|companyid int|contacthistory_client_name nvarchar(100)|contacthistory_clientid int|" &
            "contacthistory_clientuuid nvarchar(40)|offline int",
        "contacthistory_collector|companyid int|contacthistory_collector_name nvarchar(100)|contacthistory_collectorid int|" &
            "contacthistory_collectoruuid nvarchar(40)|offline int",
        "contacthistory_doc|companyid int|contacthist_docuuid nvarchar(40)|create_date datetime|filename|filepath|histuuid nvarchar(40)|" &
            "refuuid nvarchar(40)|type nvarchar(40)|update_date datetime",
        "contacthistory_status|companyid int|offline int|status_name nvarchar(50)|statusid int|statusuuid nvarchar(40)",
        "contacthistory_task|alert_cust int|appointment nvarchar(10)|branchuuid nvarchar(40)|calendar int|companyid int|created_by int|" &
            "created_byuuid nvarchar(40)|created_on datetime|customeruuid nvarchar(40)|department_id int|due_date datetime|duedate datetime|" &
            "end_date datetime|eventuuid nvarchar(40)|file_path nvarchar(500)|file_path1 nvarchar(500)|file_path2 nvarchar(500)|" &
            "file_remark nvarchar(500)|file_remark1 nvarchar(500)|file_remark2 nvarchar(500)|invoiceuuid nvarchar(40)|mileage int|offline int|" &
            "priority nvarchar(40)|refuuid nvarchar(40)|refuuid1 nvarchar(40)|refuuid2 nvarchar(40)|reminded int|reminder2_chk int|" &
            "reminder3_chk int|reminder_chk int|reminder_date datetime|reminder_date2 datetime|reminder_date3 datetime|reminder_email int|" &
            "reminder_sms int|section_id int|start_date datetime|status nvarchar(50)|subject|task_date datetime|task_desc nvarchar(max)|" &
            "task_id bigint|task_location nvarchar(max)|task_no nvarchar(40)|task_transport|task_type_uuid nvarchar(40)|task_uuid nvarchar(40)|" &
            "update_by bigint|update_byuuid nvarchar(40)|update_on datetime",
        "contacthistory_task_member|adminid int|adminuuid nvarchar(40)|companyid int|memid bigint|memuuid nvarchar(40)|offline int|" &
            "taskuuid nvarchar(40)",
        "contacthistory_temp|contacthistory_id_temp bigint|histuuid nvarchar(40)|updated_on datetime",
        "contacthistory_serviceby|companyid int|createdby bigint|createdbyuuid nvarchar(40)|createdon datetime|histuuid nvarchar(40)|" &
            "offline int|service_id bigint|serviceby bigint|servicebyuuid nvarchar(40)|serviceuuid nvarchar(40)",
        "contact_assignto|admin_id int|adminuuid nvarchar(40)|companyid int|contactuuid nvarchar(40)|customerid int|" &
            "customeruuid nvarchar(40)|id int|insertby int|insertdate datetime|offline int|updateby int|updateon datetime",
        "contact_relation|companyid int|cr_uuid nvarchar(40)|customeruuid nvarchar(40)|delete_date datetime|insert_by int|" &
            "insert_date datetime|offline int|parent_customeruuid nvarchar(40)|relation nvarchar(50)|remark|update_date datetime",
        "contact_group_changelog|action|admin_id int|adminuuid nvarchar(40)|companyid int|customeruuid nvarchar(40)|groupuuid nvarchar(40)|" &
            "insert_on datetime|log_uuid nvarchar(40)|offline int",
        "creditmemo|attn|branchuuid nvarchar(40)|cncategory nvarchar(40)|cndate datetime|cnno nvarchar(100)|cntype|cnuuid nvarchar(40)|" &
            "companyid int|creditmemoid int|currency_id int|currencyrate float|currencyuuid nvarchar(40)|customeruuid nvarchar(40)|" &
            "datecreation datetime|datedelete datetime|dateupdate datetime|insertby int|invoiceno nvarchar(50)|invoiceuuid nvarchar(40)|" &
            "itemqty float|itemuuid nvarchar(40)|note nvarchar(3000)|offline int|refdtluuid nvarchar(40)|refund float|salesperson int|" &
            "termid int|totalamount float|updateby int",
        "creditmemo_ap|attn|billuuid nvarchar(40)|branchuuid nvarchar(40)|cncategory nvarchar(40)|cndate datetime|cnno nvarchar(100)|" &
            "cntype|cnuuid nvarchar(40)|companyid int|creditmemoapuuid nvarchar(40)|creditmemoid int|currency_id int|currency_rate float|" &
            "currencyuuid nvarchar(40)|datecreation datetime|datedelete datetime|dateupdate datetime|insertby int|note nvarchar(3000)|" &
            "offline int|salesperson int|termid int|totalamount float|updateby int|vendoruuid nvarchar(40)",
        "creditmemodtl|cnuuid nvarchar(40)|companyid int|creditmemodetailid int|creditmemodetailuuid nvarchar(40)|datecreation datetime|" &
            "description|glacc nvarchar(40)|gluuid nvarchar(40)|insertby int|itemcode|itemqty float|itemuuid nvarchar(40)|locuuid nvarchar(40)|" &
            "offline int|refdtluuid nvarchar(40)|refno|subtotal float|tax float|tax_adjust float|tax_amount nvarchar(50)|tax_code nvarchar(50)|" &
            "tax_gluuid nvarchar(40)|tax_type nvarchar(50)|tax_uuid nvarchar(40)|tax_value float|total float|unituuid nvarchar(40)|uprice float",
        "creditmemodtl_serial|cndtl_serial_cndtluuid nvarchar(40)|cndtl_serial_id int|cndtl_serial_itemuuid nvarchar(40)|" &
            "cndtl_serial_serialid nvarchar(40)|cndtl_serial_uuid nvarchar(40)|companyid int|created_by int|created_on datetime|offline int",
        "creditmemoinv|amount float|cninvuuid nvarchar(40)|cnno nvarchar(100)|cnuuid nvarchar(40)|companyid int|creditmemoinvid int|" &
            "datecreation datetime|insertby int|invoiceuuid nvarchar(40)|offline int|remark",
        "creditmemoinv_ap|amount float|cninv_apuuid nvarchar(40)|cnno nvarchar(100)|cnuuid nvarchar(40)|companyid int|creditmemoinvid int|" &
            "datecreation datetime|insertby int|invoiceuuid nvarchar(40)|offline int|remark",
        "creditmemoinvitem_ap|ap_cnitemid int|ap_cnitemuuid nvarchar(40)|ap_cnuuid nvarchar(40)|companyid int|datecreation datetime|" &
            "insertby int|itemqty float|itemuuid nvarchar(40)|locuuid nvarchar(40)|offline int|refdtluuid nvarchar(40)|unituuid nvarchar(40)",
        "crm_case|agent_ref nvarchar(100)|alert_customer int|appointment_date datetime|assign_to int|branch_id nvarchar(40)|calendar int|" &
            "case_date datetime|case_location nvarchar(max)|case_no|case_type|case_type_id int|client_ref nvarchar(100)|company_id int|" &
            "completion_date datetime|contact_custuuid nvarchar(40)|country_id nvarchar(5)|cpid int|created_by int|created_on datetime|" &
            "crm_cases_id int|crmuuid nvarchar(40)|customer_id int|customeruuid nvarchar(40)|department_id int|description|" &
            "file_path nvarchar(500)|file_path2 nvarchar(500)|file_path3|file_path4|file_path5|file_remark nvarchar(500)|itemuuid nvarchar(40)|" &
            "offline int|order_no|other_status_id int|priority nvarchar(40)|properties int|propertyid int|reminder datetime|reminder2 datetime|" &
            "reminder2_chk int|reminder3 datetime|reminder3_chk int|reminder_chk int|reminder_email int|reminder_sms int|" &
            "resolution nvarchar(max)|section_id int|show_in_portal|souuid nvarchar(40)|status nvarchar(50)|sub_agent_ref nvarchar(100)|" &
            "subject|updated_by int|updated_on datetime",
        "crm_case_history|case_hist_date datetime|case_hist_id int|caseuuid nvarchar(40)|companyid int|created_by int|created_on datetime|" &
            "description|histuuid nvarchar(40)|offline int",
        "crm_case_member|adminid int|adminuuid nvarchar(40)|case_memid int|case_memuuid nvarchar(40)|companyid int|crm_caseid int|" &
            "crm_caseuuid nvarchar(40)|offline int",
        "crm_case_pic|case_hist_date datetime|companyid int|created_on datetime|crm_case_caseuuid nvarchar(40)|crm_case_picid int|" &
            "crm_case_picuuid nvarchar(40)|offline int",
        "crm_call_hist|admin_id int|adminuuid nvarchar(40)|avoip_account nvarchar(50)|call_date datetime|call_duration float|" &
            "call_end datetime|call_start datetime|call_status nvarchar(50)|call_type nvarchar(50)|call_uuid nvarchar(40)|companyid int|" &
            "created_on datetime|custom_remark nvarchar(max)|customeruuid nvarchar(40)|dest_no nvarchar(50)|dialled_no nvarchar(50)|" &
            "histuuid nvarchar(40)|offline int|remark|src_no nvarchar(50)|status nvarchar(50)|updated_on datetime",
        "crm_call_hist_remark|call_remark_uuid nvarchar(40)|companyid int|custom_remark nvarchar(max)|offline int",
        "crm_call_temp2|called|comname nvarchar(200)|customeruuid nvarchar(40)|gender nvarchar(1)|id int|mobile_no nvarchar(50)|" &
            "status nvarchar(50)|terminal",
        "crm_my_calls_detail|assign_to int|call_date datetime|companyid int|created_by int|crm_mycall_detail_uuid nvarchar(40)|" &
            "customer_uuid nvarchar(40)|related_to_id bigint|related_to_type nvarchar(50)|related_to_uuid nvarchar(40)",
        "crm_my_calls_source|companyid int|crm_mycall_source_id bigint|mycall_source nvarchar(100)|offline int|sourceuuid nvarchar(40)",
        "debtorbillvoucher|attn|bank_charge float|bank_charge_tax_amount float|bank_charge_tax_gluuid nvarchar(40)|" &
            "bank_charge_tax_value float|bankcode|branchuuid nvarchar(40)|chequedate datetime|chequeno|companyid int|currency_rate float|" &
            "currencyuuid nvarchar(40)|customeruuid nvarchar(40)|datecreation datetime|dateupdate datetime|description|glaccuuid nvarchar(40)|" &
            "glchargeuuid nvarchar(40)|insertby int|is_rchq nvarchar(5)|offline int|payment_type int|paymentperson bigint|remark|" &
            "totalamount float|unappliedamount float|updateby int|voucherdate datetime|voucherno|voucheruuid nvarchar(40)",
        "debtorbillvoucher_detail|amount float|companyid int|datecreation datetime|insertby int|offline int|refno|reftype nvarchar(40)|" &
            "refuuid nvarchar(40)|voucherdtluuid nvarchar(40)|voucheruuid nvarchar(40)",
        "deliveryorder|add1|add2 nvarchar(200)|add3 nvarchar(200)|attn|branchuuid nvarchar(40)|comname nvarchar(200)|companyid int|" &
            "csno nvarchar(100)|csuuid nvarchar(40)|currency_id int|custaddruuid nvarchar(40)|customeruuid nvarchar(40)|datecreation datetime|" &
            "datedelete datetime|dateupdate datetime|deliverby1 nvarchar(40)|deliverby2 nvarchar(40)|deliverby3 nvarchar(40)|" &
            "deliverdate datetime|dodate datetime|doid int|dono|dotype|douuid nvarchar(40)|hidden_remark nvarchar(4000)|insertby int|" &
            "invoiceno nvarchar(50)|invoiceuuid nvarchar(40)|offline int|personid int|purchaseorder nvarchar(100)|quoteno|" &
            "quoteuuid nvarchar(40)|remark|sono|souuid nvarchar(40)|status nvarchar(50)|surcharge float|tax float|tax_jvuuid nvarchar(40)|" &
            "termcon nvarchar(4000)|termid int|updateby int",
        "deliveryorderdetail|companyid int|datecreation datetime|discount float|discount1 float|discount2 float|discounttype nvarchar(100)|" &
            "documentno nvarchar(30)|documenttype nvarchar(40)|documentuuid nvarchar(40)|dodetail_parentid int|dodetailid int|" &
            "dodtluuid nvarchar(40)|doid int|douuid nvarchar(40)|insertby int|itemdesc|itemid int|itemprice float|itemqty float|" &
            "itemuuid nvarchar(40)|locid int|locuuid nvarchar(40)|offline int|orderno int|pono nvarchar(100)|priceuuid nvarchar(40)|remark|" &
            "salesperson int|serial_id int|tax_adjust float|tax_amount nvarchar(50)|tax_code nvarchar(50)|tax_gluuid nvarchar(40)|" &
            "tax_type nvarchar(50)|tax_value float|unitname nvarchar(50)|unituuid nvarchar(40)|up_net float",
        "department|companyid int|created_by int|created_on datetime|department_desc|department_head|department_head_uuid nvarchar(40)|" &
            "department_id int|departmentuuid nvarchar(40)|offline int|status nvarchar(50)|updated_by int|updated_on datetime",
        "doc_goods_exchange|amount float|balanceuuid nvarchar(40)|companyid int|doc_ge_id bigint|docgeuuid nvarchar(40)|itemqty float|" &
            "offline int|posdetailuuid nvarchar(40)|posuuid nvarchar(40)|refposdetailuuid nvarchar(40)|return_onhand int|" &
            "serialuuid nvarchar(40)",
        "doc_option|companyid int|doc_op_id int|doc_op_uuid nvarchar(40)|docuuid nvarchar(40)|itemgroupuuid nvarchar(50)|offline int|" &
            "option_name|option_price float",
        "doc_option_dummy|companyid int|doc_op_id int|doc_op_uuid nvarchar(40)|docuuid nvarchar(40)|itemgroupuuid nvarchar(50)|offline int|" &
            "option_name|option_price float",
        "doc_event|companyid int|doc_event_id int|doc_event_uuid nvarchar(40)|event_uuid nvarchar(40)|event_uuid_count|offline int|" &
            "refuuid nvarchar(40)",
        "doc_pim|age-group nvarchar(50)|companyid int|custuuid nvarchar(40)|doc_uuid nvarchar(40)|education|offline int|pimid int|" &
            "pimuuid nvarchar(40)|race|sex nvarchar(10)|transport nvarchar(50)",
        "doc_service_by|adminuuid nvarchar(40)|commission float|companyid int|doc_service_by_id int|docsrvcbyuuid nvarchar(40)|offline int|" &
            "posdtluuid nvarchar(40)",
        "doc_service_by_dummy|adminuuid nvarchar(40)|commission float|companyid int|doc_service_by_id int|docsrvcbyuuid nvarchar(40)|" &
            "offline int|posdtluuid nvarchar(40)",
        "employee_bank_info|adminuuid nvarchar(40)|bank_account_name nvarchar(50)|bank_account_no nvarchar(50)|" &
            "bank_account_type nvarchar(100)|bank_name|bankinfouuid nvarchar(40)|company_id int|created_by int|dob_child1 datetime|" &
            "dob_child2 datetime|dob_child3 datetime|emer_address1|emer_name1 nvarchar(50)|emer_phone1 nvarchar(50)|" &
            "emer_relation1 nvarchar(50)|name_child1 nvarchar(50)|name_child2 nvarchar(50)|name_child3 nvarchar(50)|offline int|" &
            "sex_child1 nvarchar(50)|sex_child2 nvarchar(50)|sex_child3 nvarchar(50)|sp_employer nvarchar(50)|sp_employer_add nvarchar(50)|" &
            "sp_employer_city nvarchar(50)|sp_employer_phone nvarchar(50)|sp_employer_postcode nvarchar(50)|sp_employer_state nvarchar(50)|" &
            "sp_icno nvarchar(50)|sp_incometaxno nvarchar(50)|sp_name nvarchar(50)|sp_occupation nvarchar(50)",
        "employee_type|claim_dt_limit float|claim_dt_limit_dependant float|claim_dt_lv float|claim_dt_lv_dependant float|" &
            "claim_mc_limit float|claim_mc_limit_dependant float|claim_mc_lv float|claim_mc_lv_dependant float|claim_mvs_limit float|" &
            "claim_mvs_limit_dependant float|claim_mvs_lv float|claim_mvs_lv_dependant float|claim_npmc_limit float|" &
            "claim_npmc_limit_dependant float|claim_npmc_lv float|claim_npmc_lv_dependant float|claim_op_limit float|" &
            "claim_op_limit_dependant float|claim_op_lv float|claim_op_lv_dependant float|claim_ot_limit float|claim_ot_limit_dependant float|" &
            "claim_ot_lv float|claim_ot_lv_dependant float|claim_sp_limit float|claim_sp_limit_dependant float|claim_sp_lv float|" &
            "claim_sp_lv_dependant float|companyid int|contract_period_by_month int|created_by int|created_on datetime|default_income_type|" &
            "default_tax_deduct_type|emp_work_pttrn_uuid nvarchar(40)|employee_type nvarchar(50)|employee_type_id int|" &
            "employee_type_uuid nvarchar(40)|offline int|probation_period int|status nvarchar(50)|temp|updated_by int|updated_on datetime|" &
            "workdays nvarchar(30)|workpattern_id int",
        "employee_workday_pattern|company_id int|dateadded datetime|emp_work_pttrn_uuid nvarchar(40)|employee_workday_pattern_id int|" &
            "offline int|recurrence_type nvarchar(50)|title nvarchar(32)",
        "employee_workdays_pattern_time|attn_group nvarchar(50)|attn_type_uuid nvarchar(40)|company_id int|dateadded datetime|" &
            "duration float|emp_work_pttrn_time_uuid nvarchar(40)|emp_work_pttrn_uuid nvarchar(40)|employee_workday_pattern_id int|" &
            "employee_workdays_pattern_time_id int|end_time datetime|login_enable int|offline int|row_no int|start_time datetime|" &
            "type_time nvarchar(50)|workday int",
        "events|additional_description nvarchar(max)|additional_info|appointment_assign_by|appointment_close_reason|appointment_customer|" &
            "branch_id nvarchar(40)|branchuuid nvarchar(40)|color nvarchar(80)|company_id int|cost_event|cpid int|created_by int|" &
            "created_date datetime|crm_mycall_detail_id int|customerid int|customeruuid nvarchar(40)|date_apply datetime|department_id int|" &
            "e_reminder2|e_reminder3|e_reminder_chk|e_reminder_chk2|e_reminder_chk3|emergency_contact nvarchar(50)|employee_type_id int|" &
            "employee_type_uuid nvarchar(40)|event_category_id int|event_catuuid nvarchar(40)|event_confirm|event_date_desc|event_day|" &
            "event_description nvarchar(max)|event_eb|event_entrance_fee float|event_ep|event_fp|event_http_link|event_image|event_location|" &
            "event_organizer|event_pf|event_resume_date datetime|event_type_id int|event_video_link|event_vm|events_body nvarchar(max)|" &
            "events_date datetime|events_heading|events_icon|events_id int|events_publish|events_reminder_date datetime|events_status|" &
            "events_time|events_time_to|events_uuid nvarchar(40)|events_venue|events_venue_remark nvarchar(max)|from_date datetime|" &
            "group_event int|isappointment|isevent|isholiday|isreplacement|leave_approval_type_id int|leave_no_of_day float|leave_type_id int|" &
            "max_attend|max_owner int|needapproved|numeric_date int|offline int|reason_reject|related_to_id bigint|" &
            "related_to_name nvarchar(200)|related_to_type nvarchar(50)|relief_person nvarchar(50)|reminder_email int|reminder_sms int|" &
            "reserve_desc|reserve_status|reserve_table_no|section_id int|show_apply|show_create|show_join|source|subject|subject_id int|" &
            "to_date datetime|updated_by int|updated_date datetime|user_id int",
        "event_apply|adminuuid nvarchar(40)|apply_id int|companyid int|created_on datetime|event_apply_uuid nvarchar(40)|events_id int|" &
            "events_uuid nvarchar(40)|offline int|remark|status nvarchar(50)|user_id int",
        "events_attendance|att_uuid nvarchar(40)|attenddate datetime|companyid int|created_by int|created_on datetime|" &
            "customeruuid nvarchar(40)|events_attid int|events_id int|events_uuid nvarchar(40)|is_attend|office_no nvarchar(200)|offline int|" &
            "remark|reservation|reservationdate datetime|status nvarchar(50)",
        "event_category|bgcolor|category_desc|company_id int|created_by int|created_on datetime|event_category_id int|" &
            "event_catuuid nvarchar(40)|offline int|updated_by int|updated_on datetime",
        "event_calendar_type|display nvarchar(max)|event_type_desc nvarchar(50)|event_type_id int",
        "event_status|background_color nvarchar(10)|event_status_desc nvarchar(20)|event_status_id int",
        "file_document|active nvarchar(50)|adminuuid nvarchar(40)|companyid int|created_on datetime|customeruuid nvarchar(40)|" &
            "employeeuuid nvarchar(40)|file_ext|file_name|file_size|file_type|fileuuid nvarchar(40)|offline int|remark|upload_date datetime",
        "file_document_excerpt|companyid int|created_date datetime|excerpt|filename|fileuuid nvarchar(40)|offline int|ori_path",
        "fingerprint|admin_id int|adminuuid nvarchar(40)|companyid int|fingerprint varbinary(max)|fingerprint2 varbinary(max)|" &
            "fingerprintstr nvarchar(3000)|fingerprintstr2 nvarchar(3000)|offline int|username nvarchar(200)",
        "fiscal_year|companyid int|fiscal_date_end datetime|fiscal_date_start datetime|fiscal_uuid nvarchar(40)|fiscal_year int",
        "generalledger|balance float|cashbook nvarchar(10)|close_status nvarchar(10)|closedate datetime|companyid int|cr float|" &
            "custom_type nvarchar(100)|customeruuid nvarchar(40)|datedue datetime|description|dr float|glaccuuid nvarchar(40)|glid int|" &
            "gluuid nvarchar(40)|insertby int|inserton datetime|ispaid nvarchar(10)|itemuuid nvarchar(40)|journaltype|offline int|" &
            "paidamount float|parent_glid nvarchar(40)|parent_gluuid nvarchar(40)|qty float|reconcile int|reconcileby int|reconcileon datetime|" &
            "reconuuid nvarchar(40)|refdate datetime|refno|refno2|reftype nvarchar(40)|refuuid nvarchar(40)|refuuid2 nvarchar(40)|" &
            "refuuid3 nvarchar(40)|specialid int|updateby int|updateon datetime|uprice float|vendoruuid nvarchar(40)",
        "generalledger_deleted|balance float|cashbook nvarchar(10)|close_status nvarchar(10)|closedate datetime|companyid int|cr float|" &
            "custom_type nvarchar(100)|customeruuid nvarchar(40)|datedue datetime|description|dr float|glaccuuid nvarchar(40)|glid int|" &
            "gluuid nvarchar(40)|insertby int|inserton datetime|ispaid nvarchar(10)|itemuuid nvarchar(40)|journaltype|offline int|" &
            "paidamount float|parent_glid nvarchar(40)|parent_gluuid nvarchar(40)|qty float|reconcile int|reconcileby int|reconcileon datetime|" &
            "reconuuid nvarchar(40)|refdate datetime|refno|refno2|reftype nvarchar(40)|refuuid nvarchar(40)|refuuid2 nvarchar(40)|" &
            "refuuid3 nvarchar(40)|specialid int|updateby int|updateon datetime|uprice float|vendoruuid nvarchar(40)",
        "generalledger_temp|glid int|gluuid nvarchar(40)|reconcileon datetime|updateon datetime",
        "generalledger_taxdtl|bill_number_gst|business_name|business_register_number|companyid int|gldocuuid nvarchar(40)|" &
            "glrefuuid nvarchar(40)|gltaxadjust float|gltaxamount nvarchar(40)|gltaxcodeuuid nvarchar(40)|gltaxglaccuuid nvarchar(40)|" &
            "gltaxid int|gltaxtype nvarchar(40)|gltaxuuid nvarchar(40)|gltaxvalue float|insertby int|inserton datetime|offline int|" &
            "updateby int|updateon datetime",
        "glacc|accdesc nvarchar(200)|accspecialuuid nvarchar(40)|acctypeid int|acctypeuuid nvarchar(40)|begining_cr float|" &
            "begining_dr float|companyid int|datecreation datetime|datedelete datetime|dateupdate datetime|deleteby int|deleted int|" &
            "glacc nvarchar(40)|glaccid int|glaccuuid nvarchar(40)|glcostcenter nvarchar(50)|industrial_code nvarchar(40)|" &
            "industrial_code_desc nvarchar(200)|insertby int|ledgerfor|msic nvarchar(40)|offline int|parent_code nvarchar(40)|remark|" &
            "status nvarchar(50)|taxcodeuuid nvarchar(40)|taxratepcs float|updateby int",
        "grouppermission|allow_edit int|claim_dt_limit float|claim_dt_limit_dependant float|claim_dt_lv float|claim_dt_lv_dependant float|" &
            "claim_mc_limit float|claim_mc_limit_dependant float|claim_mc_lv float|claim_mc_lv_dependant float|claim_mt_limit float|" &
            "claim_mt_limit_dependant float|claim_mt_lv float|claim_mt_lv_dependant float|claim_mvs_limit float|" &
            "claim_mvs_limit_dependant float|claim_mvs_lv float|claim_mvs_lv_dependant float|claim_npmc_limit float|" &
            "claim_npmc_limit_dependant float|claim_npmc_lv float|claim_npmc_lv_dependant float|claim_op_limit float|" &
            "claim_op_limit_dependant float|claim_op_lv float|claim_op_lv_dependant float|claim_sp_limit float|claim_sp_limit_dependant float|" &
            "claim_sp_lv float|claim_sp_lv_dependant float|companyid int|datecreated datetime|dateupdate datetime|description|" &
            "gp_uuid nvarchar(50)|group_level int|grouppermissionid int|groupprivilege nvarchar(max)|grouptitle|grppermuuid nvarchar(40)|" &
            "view_all_record nvarchar(1)",
        "grouppermission_function|companyid int|function_allow|functionid bigint|grouppermissionid int|offline int",
        "hrm_income_list|calculation nvarchar(50)|companyid int|dateadded datetime|default_column int|editable int|include_into_tax int|" &
            "income_list|income_list_id int|rate nvarchar(max)|sequence int",
        "hrm_payroll|begin_date datetime|check_number|companyid int|currency nvarchar(25)|currency_rate float|dateadded datetime|" &
            "employeeid bigint|end_date datetime|frequency nvarchar(40)|offline int|pay_period|payroll_id bigint|payroll_uuid nvarchar(40)|" &
            "this_pay_company_deduct|this_pay_income|this_pay_nett|this_pay_tax_deduction|total_amount|weeks_worked bigint|" &
            "year_to_date_company_deduction|year_to_date_income|year_to_date_nett|year_to_date_tax_deduction",
        "hrm_payroll_detail|amount float|companyid int|currency nvarchar(25)|currency_rate float|dateadded datetime|employeeid bigint|" &
            "leave_balance float|leave_used float|offline int|payroll_detail_id bigint|payroll_id bigint|payroll_type nvarchar(50)|" &
            "quantity float|rate nvarchar(max)|ref_uuid nvarchar(40)|type_id bigint",
        "img_local|companyid int|date_created datetime|date_updated datetime|img_desc nvarchar(1000)|img_name nvarchar(254)|loc_img_id int|" &
            "loc_img_path nvarchar(254)|loc_img_uuid nvarchar(40)|offline int",
        "img_local_attch|companyid int|date_created datetime|date_updated datetime|doc_uuid nvarchar(40)|img_attch_id int|" &
            "img_attch_uuid nvarchar(40)|loc_img_uuid nvarchar(40)|offline int",
        "ingre|companyid int|ingrename|ingreuuid nvarchar(40)|offline int|remark|unitname nvarchar(50)|unituuid nvarchar(40)|usage float",
        "ingredtl|companyid int|ingredtluuid nvarchar(40)|ingreuuid nvarchar(40)|itemuuid nvarchar(40)|offline int|remark|" &
            "unitname nvarchar(50)|unituuid nvarchar(40)|usage float",
        "inventoryProperties|typeid int|typename nvarchar(20)",
        "inventoryitem|activate_member int|add_to_locker int|add_to_locker_days int|affiliate_model nvarchar(40)|api|asset int|" &
            "auto_add_serv_by int|auto_get_weight int|auto_hide int|auto_pettycash_out int|batch nvarchar(40)|block_prepaid int|" &
            "category nvarchar(100)|categoryuuid|cogsgl nvarchar(40)|companyid int|consignment int|custom_expiry_ctrl int|customer_check int|" &
            "daily_qty float|datecreation datetime|datedelete datetime|dateupdate datetime|disc_qty_limit float|display nvarchar(max)|" &
            "force_remark int|force_serial_cs int|force_serial_inv int|height_m float|input_tax_amount nvarchar(50)|" &
            "input_tax_code nvarchar(50)|input_tax_enabled int|input_tax_gluuid nvarchar(50)|input_tax_type nvarchar(50)|insertby int|" &
            "inv_imagepath|inv_imagepath2|inv_imagepath3|inv_imagepath4|inventory nvarchar(40)|inventoryitem_list_pos_ordered|" &
            "inventoryitem_list_sorted|item_btn_colour nvarchar(50)|itemcode|itemdesc|itemid int|itemuuid nvarchar(40)|length_m float|" &
            "life_time_qty float|max_commission float|max_commission_type nvarchar(50)|membership_cat_uuid nvarchar(40)|mfg_expiry_ctrl int|" &
            "mfgcode nvarchar(100)|min_price float|must_change_price int|must_change_qty int|must_change_remark int|must_service_by int|" &
            "nickname|non_profit int|offline int|on_demand int|options_limit int|partial_delivery int|physicalcheck int|pos_sequence int|" &
            "price float|price_type nvarchar(50)|price_type_amount float|propertiesid int|purchasediscountgl|purchasegl nvarchar(40)|" &
            "qty_by_time int|qty_limit float|realtimepack|redeemable int|reorderlevel int|salesdiscountgl|salesgl nvarchar(40)|sellable|" &
            "serial_ctrl int|serial_ctrl_online int|service_charge float|service_charge_by|service_charge_enable|shelf_life int|" &
            "standard_price float|status nvarchar(50)|tax_amount nvarchar(50)|tax_code nvarchar(50)|tax_enabled int|tax_gluuid nvarchar(40)|" &
            "tax_type nvarchar(50)|tourism_tax_amount float|tourism_tax_enabled int|tourism_tax_gluuid nvarchar(40)|" &
            "tourism_tax_type nvarchar(50)|typenote|unpack|usage5unituuid nvarchar(100)|usageqty float|usageqty3|usageqty4|usageqty5|" &
            "usageunituuid nvarchar(40)|uselater int|video_duration int|video_link|website|weight_kg float|width_m float|workmanship float",
        "inventory_barcode|active nvarchar(50)|activedate datetime|balanceuuid nvarchar(40)|companyid int|customeruuid nvarchar(40)|" &
            "date_issue datetime|dateupdate datetime|dtluuid nvarchar(40)|expirydate datetime|function_allow|functionid bigint|" &
            "grouppermissionid int|imei nvarchar(50)|insert_by int|insertion_date datetime|itemuuid nvarchar(40)|mfg_activedate datetime|" &
            "mfg_expirydate datetime|mfgcode nvarchar(100)|offline int|parent_serialuuid nvarchar(40)|pin int|recvuuid nvarchar(40)|remark|" &
            "serial nvarchar(50)|serial_id int|serialuuid nvarchar(40)|status nvarchar(50)|status_2 nvarchar(25)|type nvarchar(40)|" &
            "updated_date datetime|waranty_expirydate datetime",
        "inventoryitem_balance|balance float|balance_usage float|balanceid int|balanceuuid nvarchar(40)|companyid int|" &
            "creation_date datetime|datereceive datetime|expiry_date datetime|initialqty float|itemcost float|itemid int|itemqty float|" &
            "itemuuid nvarchar(40)|locid int|locuuid nvarchar(40)|mfg_expiry_date datetime|offline int|priceuuid nvarchar(40)|" &
            "receive_tax float|receiveuuid nvarchar(40)|track|vendoruuid nvarchar(40)",
        "inventoryitem_component|companyid int|componentid int|componentuuid nvarchar(40)|element_group int|element_unituuid nvarchar(40)|" &
            "elementid int|elementqty float|elementuuid|itemid int|itemuuid nvarchar(40)|priceid int",
        "inventoryitem_unit|companyid int|itemunitid int|itemunituuid nvarchar(40)|itemuuid nvarchar(40)|qtyunit int|qtyunit_convert float|" &
            "unituuid nvarchar(40)|unituuid_convert nvarchar(40)",
        "inventoryitem_onhand|companyid int|inserton datetime|itemuuid nvarchar(40)|locuuid nvarchar(40)|onhand float|onhandid int|" &
            "updateon datetime",
        "inventoryitem_onhand_cache|inserton datetime|itemuuid nvarchar(40)|locuuid nvarchar(40)|onhand float|updateon datetime",
        "inventoryitem_adjust|adjustuuid nvarchar(40)|approval1_date datetime|approval2_date datetime|description|itemuuid nvarchar(40)|" &
            "offline int",
        "inventoryitem_transaction|balanceuuid nvarchar(40)|companyid int|currency nvarchar(25)|currentqty nvarchar(40)|" &
            "customeruuid nvarchar(40)|datecreation datetime|description|itemid int|itemprice float|itemqty float|itemuuid nvarchar(40)|" &
            "locid int|locuuid nvarchar(40)|my_month|my_week|my_year|offline int|priceuuid nvarchar(40)|refuuid nvarchar(40)|" &
            "refuuid1 nvarchar(40)|refuuid2 nvarchar(40)|refuuid3 nvarchar(40)|transactiondate datetime|transactionid bigint|" &
            "transactionuuid nvarchar(40)|transuuid nvarchar(40)|vendoruuid nvarchar(40)",
        "inventoryitem_transaction_temp|transactionid bigint|transactionuuid nvarchar(40)",
        "inventory_adjustreason|atedelete datetime|companyid int|datecreation datetime|description|reason|reasonid int|" &
            "reasonuuid nvarchar(40)",
        "inventorylocation|branchid int|branchuuid nvarchar(40)|ccgluuid nvarchar(40)|city nvarchar(50)|companyid int|country nvarchar(50)|" &
            "csgluuid nvarchar(40)|datecreation datetime|datedelete datetime|dateupdate datetime|insertby int|locadd|locadd2|locid int|locname|" &
            "locuuid nvarchar(40)|offline int|orgluuid nvarchar(40)|pettycashgluuid nvarchar(40)|postcode nvarchar(50)|state nvarchar(50)|" &
            "updateby int|webadd nvarchar(200)",
        "inventorylocation_groupperm|companyid int|date_created datetime|direction|grppermuuid nvarchar(40)|locuuid nvarchar(40)|" &
            "offline int",
        "inventorylocation_timeslot|companyid int|locuuid nvarchar(40)|offline int|timeslot_desc|timeslot_from datetime|" &
            "timeslot_to datetime|timeslotid int|timeslotuuid nvarchar(40)",
        "inventoryproperties_book|(ENM)Language|(HOR)Line1|(NOR)Author|(NOR)Co_Author|(NOR)Co_Author2|(NOR)Desc nvarchar(max)|" &
            "(NOR)Excerpt nvarchar(max)|(NOR)Year|(NUM)Year|(UID)Publisher nvarchar(40)|companyid int|created_by int|created_on datetime|" &
            "crmuuid nvarchar(40)|itemuuid nvarchar(40)|offline int|property_id int",
        "item_cost|companyid int|cost_price float|costtypeuuid nvarchar(40)|created_by int|datecreation datetime|description|" &
            "item_cost_id bigint|item_cost_uuid nvarchar(40)|itemuuid nvarchar(40)|offline int|ref nvarchar(40)|refuuid1 nvarchar(40)|" &
            "refuuid2 nvarchar(40)",
        "item_cost_type|companyid int|cost_type_id int|cost_value float|costtypedesc nvarchar(100)|costtypeuuid nvarchar(40)|" &
            "created_by int|datecreated datetime|offline int",
        "itemprice|allbranch|allcategory|average_cost float|companyid int|cost float|costtype|currency nvarchar(25)|datecreation datetime|" &
            "dateupdate datetime|discount float|discount1 float|discount2 float|discounttype nvarchar(100)|effective_fr|effective_to|" &
            "effective_weekdays|insertby int|itemid int|itemuuid nvarchar(40)|locid int|locuuid nvarchar(40)|max_level|" &
            "membership_category_uuid|membership_fixprice float default 0|membership_fixprice_enable int default 0|min_price float|min_qty float|offline int|" &
            "parent_priceuuid nvarchar(40)|pay_alert|payment_type_id int|price float|price_agent|price_title nvarchar(50)|pricechangeable|" &
            "pricecode|priceid int|priceuuid nvarchar(40)|promo_time_type|qty float|qty_change int default 0|qtyto|reorder_level|sales_agent_comm_entitle|" &
            "selling_unit|time_from|time_to|unit_price float|up_net float|updateby int|vendoruuid nvarchar(40)",
        "invoice|activity_id int|assign_to int|attn|attn_id int|billdate datetime|branchuuid nvarchar(40)|caseuuid nvarchar(40)|" &
            "companyid int|currency_id int|currency_rate float|currencyuuid nvarchar(40)|custaddruuid nvarchar(40)|customerbillcode|" &
            "customerid int|customeruuid nvarchar(40)|datecreation datetime|datedelete datetime|dateupdate datetime|discount float|" &
            "discount_by nvarchar(100)|dono|douuid nvarchar(40)|duedate datetime|extra_disc float|headeruuid nvarchar(40)|" &
            "hidden_remark nvarchar(4000)|insertby int|invoice_lock|invoicedate datetime|invoiceid int|invoiceno nvarchar(50)|" &
            "invoiceuuid nvarchar(40)|items|mileage int|offline int|order_by|paidamount float|passenger_contact|passenger_name|" &
            "purchaseorder nvarchar(100)|quoteno|quoteuuid nvarchar(40)|remark|rounding_enable nvarchar(10)|rounding_value float|" &
            "s_charge_amount float|s_charge_type nvarchar(15)|salesperson int|salespersonuuid nvarchar(40)|serial_insert|" &
            "servpersonuuid nvarchar(40)|shippingmethod|shippingmethoduuid nvarchar(40)|sono|souuid nvarchar(40)|status nvarchar(50)|" &
            "surcharge float|surchargetype|tax float|termcon nvarchar(4000)|termid int|termuuid nvarchar(40)|these|totalamount float|uom_show|" &
            "updateby int|vhcuuid nvarchar(40)|void_reason",
        "invoicedetail|balanceuuid nvarchar(40)|companyid int|cost float|datecreation datetime|discount float|discount1 float|" &
            "discount2 float|discounttype nvarchar(100)|dono|douuid nvarchar(40)|glacc nvarchar(40)|headerid int|insertby int|" &
            "invdtluuid nvarchar(40)|invoice_title|invoicedate datetime|invoicedetail_parentid nvarchar(40)|" &
            "invoicedetail_parentuuid nvarchar(40)|invoicedetailid int|invoiceid int|invoiceno nvarchar(50)|invoiceuuid nvarchar(40)|itemcode|" &
            "itemcost float|itemdesc|itemid int|itemuuid nvarchar(40)|locid int|locuuid nvarchar(40)|nextrecurrdate datetime|offline int|" &
            "orderno int|posdtluuid nvarchar(40)|posuuid nvarchar(40)|price float|priceunit int|priceuuid nvarchar(40)|qtyprice float|" &
            "qtyunit int|quantity float|recurref nvarchar(40)|refid int|refuuid nvarchar(40)|remark|serial nvarchar(50)|serial_id int|" &
            "subtotal float|tax_adjust float|tax_amount nvarchar(50)|tax_code nvarchar(50)|tax_gluuid nvarchar(40)|tax_type nvarchar(50)|" &
            "tax_value float|unituuid nvarchar(40)|up_net float",
        "invpodetail|companyid int|conversion float|datecreation datetime|id int|input_tax_amount nvarchar(50)|input_tax_code nvarchar(50)|" &
            "input_tax_gluuid nvarchar(50)|input_tax_type nvarchar(50)|insertby int|invglacct nvarchar(40)|itemdesc|itemprice float|" &
            "itemqty float|itemuuid nvarchar(40)|offline int|podtluuid nvarchar(40)|pouuid nvarchar(40)|priceid int|remark|status nvarchar(50)|" &
            "tax_adjust float|tax_amount nvarchar(50)|tax_code nvarchar(50)|tax_gluuid nvarchar(40)|tax_type nvarchar(50)|tax_value float|" &
            "unituuid nvarchar(40)|vendoruuid nvarchar(40)",
        "item_group|companyid int|currencyid int|groupname|item_group_category_uuid nvarchar(40)|itemgroupid int|" &
            "itemgroupuuid nvarchar(50)|offline int|price float|sequence int",
        "item_group_category|companyid int|item_group_category_enabled int|item_group_category_id int|item_group_category_limit int|" &
            "item_group_category_name|item_group_category_seq int|item_group_category_uuid nvarchar(40)|offline int",
        "item_group_item|companyid int|default int|igroupid int|igroupuuid nvarchar(40)|item_groupuuid nvarchar(50)|itemuuid nvarchar(40)|" &
            "offline int|optional nvarchar(50)",
        "item_group_item_ref|companyid int|group_price float|igrouprefid int|igrouprefuuid nvarchar(40)|igroupuuid nvarchar(40)|" &
            "offline int|refdtluuid nvarchar(40)|refuuid nvarchar(40)",
        "item_set|companyid int|item_set_colour nvarchar(50)|item_set_sequence int|itemsetid int|itemsetuuid nvarchar(40)|" &
            "itemuuid nvarchar(40)|offline int|parentuuid nvarchar(40)|priceuuid nvarchar(40)|setname nvarchar(50)|status nvarchar(50)",
        "item_set_item|companyid int|isetid int|isetuuid nvarchar(40)|itemsetuuid nvarchar(40)|itemuuid nvarchar(40)|offline int|qty float",
        "itemcategory|batch nvarchar(40)|branch_prepaid_only int|category nvarchar(100)|category_all_branch int|" &
            "category_image nvarchar(100)|categoryid int|categoryuuid|colour nvarchar(50)|companyid int|content int|cust_prepaid int|" &
            "datecreation datetime|datedelete datetime|dateupdate datetime|description|disable int|discount float|discount_enabled int|" &
            "discount_time_from_cat datetime|discount_time_to_cat datetime|discount_time_type_cat nvarchar(50)|discount_type nvarchar(50)|" &
            "ecommerce int|insertby int|instruction nvarchar(max)|ITEM|level int|locuuid nvarchar(40)|offline int|online_only bit|" &
            "parent_catuuid nvarchar(40)|parent_id int|pickupdt_day int|pickupdt_enable int|pickupdt_time datetime|pin int|pos_display int|" &
            "print_ticket int|purchase_limit float|sequence int|service_day int|service_enable int|service_time datetime|tax_enable int|" &
            "tax_type nvarchar(50)|tax_value float|terminal_no_cat nvarchar(50)|ticket int|updateby int|utility_bill int|voucher float|" &
            "voucher_minimum_usage float|warranty_day int|warranty_enable int|warranty_time datetime",
        "itemcategory_branch|branchuuid nvarchar(40)|category_branchid int|category_branchuuid nvarchar(40)|categoryuuid|companyid int|" &
            "offline int",
        "itemcategory_reload|branch_prepaid_only int|category nvarchar(100)|categoryid int|categoryuuid|companyid int|description|" &
            "instruction nvarchar(max)|locuuid nvarchar(40)|online_only bit|pin int|pos_display int",
        "itemcategory_voucher|branch_prepaid_only int|category nvarchar(100)|categoryid int|categoryuuid|companyid int|description|" &
            "instruction nvarchar(max)|locuuid nvarchar(40)|online_only bit|pin int|pos_display int",
        "itemtype|companyid int|datecreation datetime|datedelete datetime|description|item_type_colour nvarchar(50)|offline int|typeid int|" &
            "typename nvarchar(20)|typeuuid nvarchar(40)",
        "invreceive|companyid int|datereceive datetime|itemcost float|itemqty float|itemuuid nvarchar(40)|locuuid nvarchar(40)|offline int|" &
            "pouuid nvarchar(40)|receiveuuid nvarchar(40)|recnotes nvarchar(4000)|track",
        "invreceive2|apbillid float|cancel int|canceldate datetime|canceluserid float|cndate datetime|cnno nvarchar(100)|" &
            "cnuuid nvarchar(40)|companyid int|conversion float|datereceive datetime|dateupdate datetime|dodate datetime|dono|" &
            "douuid nvarchar(40)|entrydate datetime|entryuserid float|gencompanyid float|id int|initials|insertby int|invoicedate datetime|" &
            "invoiceno nvarchar(50)|invoiceuuid nvarchar(40)|invpodetailid int|invpodetailuuid nvarchar(40)|invpoid float|itemcost float|" &
            "itemid int|itempriceqty float|itemqty float|itemqtydamaged float|itemqtyused float|itemuuid nvarchar(40)|lastchangedate datetime|" &
            "locid int|locuuid nvarchar(40)|offline int|passtoap int|pouuid nvarchar(40)|receiveunconvertcost float|" &
            "receiveunconvertcostunit nvarchar(40)|receiveunconvertqty float|receiveunconvertunituuid nvarchar(40)|receiveunitnameid float|" &
            "receiveuuid nvarchar(40)|recnotes nvarchar(4000)|serialno nvarchar(50)|shippingmethodid int|status nvarchar(50)|track|" &
            "vendorid int|vendoruuid nvarchar(40)",
        "jobsheet_opto|branchuuid nvarchar(40)|companyid int|customeruuid nvarchar(40)|frame|history|jobdate datetime|jobno|jobprefix|" &
            "jobuuid nvarchar(40)|l_add|l_add_va|l_ax|l_bc|l_cyl|l_dia|l_oc_ht|l_pd|l_seg_ht|l_sph|l_va|lens_type|lenses|oc_ht|offline int|" &
            "optician_admin_uuid nvarchar(40)|opto_print|optometry_admin_uuid nvarchar(40)|pd|photo1|photo1_print|photo2|photo2_print|photo3|" &
            "photo3_print|photo4|photo4_print|photo5|photo5_print|photo6|photo6_print|photo_eye_draw_l|photo_eye_draw_print_l|" &
            "photo_eye_draw_print_r|photo_eye_draw_r|photo_eye_draw_remark_l|photo_eye_draw_remark_r|photo_remark1|photo_remark2|photo_remark3|" &
            "photo_remark4|photo_remark5|photo_remark6|r_add|r_add_va|r_ax|r_bc|r_cyl|r_dia|r_pd|r_sph|r_va|refuuid nvarchar(40)|remark|seg_ht",
        "jobsheet_opto_ext|companyid int|jobextid int|jobextuuid nvarchar(40)|jobuuid nvarchar(40)|l_add|l_add_va|l_ax|l_bc|l_cyl|l_dia|" &
            "l_oc_ht|l_pd|l_seg_ht|l_sph|l_va|lens_type|n_pd|offline int|opto_ext_type|opto_print|r_add|r_add_va|r_ax|r_bc|r_cyl|r_dia|r_oc_ht|" &
            "r_pd|r_seg_ht|r_sph|r_va",
        "journal_entry|branchuuid nvarchar(40)|companyid int|description|insertby int|inserton datetime|jeid int|jetype_uuid nvarchar(40)|" &
            "jeuuid nvarchar(40)|offline int|parent_jeno nvarchar(50)|parent_jeuuid nvarchar(40)|refdate datetime|refno|reftype nvarchar(40)|" &
            "refuuid nvarchar(40)|tax_rate float|tax_type nvarchar(50)|totalamount float|updateby int|updateon datetime",
        "lazada_product|companyid int|itemuuid nvarchar(40)|laz_onhand float|lazitemid int|lazproduuid nvarchar(40)|" &
            "lazsellersku nvarchar(100)|lazskuid nvarchar(100)|offline int|priceuuid nvarchar(40)|shopee_child_item_id nvarchar(100)|" &
            "shopee_item_id nvarchar(100)|shopee_onhand float|shopeesellersku nvarchar(100)|shopeesellersku_child nvarchar(100)|" &
            "shopsku nvarchar(100)",
        "led_program|led_action|led_colour|led_com|led_id int|led_program_running|led_size|led_speed|led_stay|led_text|led_title|" &
            "leduuid nvarchar(40)|offline int",
        "led_schedule|companyid int|created_by int|created_date datetime|led_schedule_date_from datetime|led_schedule_date_to datetime|" &
            "led_schedule_enabled|led_schedule_time_from|led_schedule_time_to|led_schedule_title nvarchar(32)|led_scheduleuuid nvarchar(40)|" &
            "offline int|updated_by int|updated_date datetime",
        "led_schedule_matrix|companyid int|created_by int|created_date datetime|led_schedule_matrixuuid nvarchar(40)|" &
            "led_scheduleuuid nvarchar(40)|leduuid nvarchar(40)|offline int|updated_by int|updated_date datetime",
        "leave_apply_history|adminuuid nvarchar(40)|approvaluuid nvarchar(40)|branch_id nvarchar(40)|branchuuid nvarchar(40)|" &
            "company_id int|created_by int|created_date datetime|date_apply datetime|department_id int|departmentuuid nvarchar(40)|" &
            "emergency_contact nvarchar(50)|employee_type_id int|employee_type_uuid nvarchar(40)|event_type_id int|events_id int|" &
            "eventuuid nvarchar(40)|from_date datetime|group_event int|histuuid nvarchar(40)|is_burn_leave nvarchar(10)|" &
            "is_leave_adjustment nvarchar(10)|is_leave_replacement nvarchar(10)|leave_approval_type_id int|" &
            "leave_approval_type_uuid nvarchar(40)|leave_attachment|leave_body nvarchar(max)|leave_date datetime|leave_day_period nvarchar(10)|" &
            "leave_heading|leave_no_of_day float|leave_resume_date datetime|leave_status int|leave_taken|leave_time datetime|" &
            "leave_time_to datetime|leave_type_id int|leave_type_uuid nvarchar(40)|leavetypeuuid nvarchar(40)|numeric_date int|offline int|" &
            "reason_adjustment|reason_reject|refuuid nvarchar(40)|refuuid2 nvarchar(40)|relief_person nvarchar(50)|section_id int|" &
            "sectionuuid nvarchar(40)|to_date datetime|updated_by int|updated_date datetime|user_id int",
        "leave_approval_history|adminuuid nvarchar(40)|approval_status nvarchar(50)|approval_user_id int|companyid int|eclaim_id int|" &
            "eventuuid nvarchar(40)|group_event_id int|group_id int|insert_date datetime|leave_approv_uuid nvarchar(40)|" &
            "leave_approval_type_id int|leave_approval_type_uuid nvarchar(40)|leave_trx_id int|level_id int|offline int|reason|status_id int|" &
            "updated_by int|updated_date datetime",
        "leave_approval_setting|adminuuid nvarchar(40)|apply_for_staff nvarchar(10)|approval_group_id int|approval_group_uuid nvarchar(40)|" &
            "companyid int|created_by int|created_on datetime|group_id int|group_level_id int|leave_approval_type_id int|" &
            "leave_approval_type_uuid nvarchar(40)|offline int|updated_by int|updated_on datetime|user_id int",
        "leave_approval_type|companyid int|created_by int|created_on datetime|leave_approval_type nvarchar(50)|leave_approval_type_id int|" &
            "leave_approval_type_uuid nvarchar(40)|offline int|updated_by int|updated_on datetime",
        "leave_daytype|leave_daytype_desc nvarchar(50)|leave_daytype_id int|leave_value float|offline int",
        "leave_matrix|companyid int|employee_type_id int|employee_type_uuid nvarchar(40)|from_year int|leave_day int|leave_matrix_id int|" &
            "leave_type_id int|leavematrixuuid nvarchar(40)|leavetypeuuid nvarchar(40)|offline int|to_year int",
        "leave_permission|allow nvarchar(10)|companyid int|created_by int|created_on datetime|employee_type_id int|" &
            "employee_type_uuid nvarchar(40)|leave_permission_id int|leave_type_id int|leavepermissionuuid nvarchar(40)|" &
            "leavetypeuuid nvarchar(40)|offline int|updated_by int|updated_on datetime",
        "leave_status|offline int|status_id int|status_name nvarchar(50)",
        "leave_type|allow_negative nvarchar(10)|apply_after int|apply_before int|apply_by_own nvarchar(10)|" &
            "apply_by_supervisor nvarchar(10)|carry_forward nvarchar(10)|carry_forward_day int|carry_forward_life_time int|" &
            "carry_forward_max int|company_id int|display_on_web nvarchar(10)|earn_method nvarchar(50)|exceed_entitlement nvarchar(10)|" &
            "float_round_to1 nvarchar(10)|float_round_to2 nvarchar(10)|hl_id int|include_offday nvarchar(10)|leave_code nvarchar(20)|" &
            "leave_desc nvarchar(max)|leave_type nvarchar(50)|leave_type_id int|leavetypeuuid nvarchar(40)|load_when_register nvarchar(10)|" &
            "married nvarchar(10)|max_apply int|max_apply_include_offday nvarchar(10)|must_attch nvarchar(10)|offline int|" &
            "one_time_usage nvarchar(10)|parent_leave_type_id int|parent_leave_type_uuid nvarchar(40)|sex nvarchar(10)|" &
            "start_earn_after_months int|surviving_child int|to_burn int",
        "leave_type_burn_schedule|companyid int|companyuuid nvarchar(40)|leave_type_id int|leave_type_schedule_id int|" &
            "leave_type_schedule_uuid nvarchar(40)|leave_type_uuid nvarchar(40)|offline int|schedule_month int",
        "marc_code_lang|desc|marc_code",
        "medical_check_up|aided_l nvarchar(50)|aided_r nvarchar(50)|aids_c nvarchar(50)|aids_f nvarchar(50)|allegies|asthma_c nvarchar(50)|" &
            "asthma_f nvarchar(50)|blood_pressure nvarchar(50)|cardio nvarchar(50)|central_nervous_system|cervical_glands nvarchar(50)|" &
            "clinic_id int|colour_vision nvarchar(50)|company_id int|convultion_c nvarchar(50)|convultion_f nvarchar(50)|created_by int|" &
            "created_on datetime|customer_id int|diabetic_c nvarchar(50)|diabetic_f nvarchar(50)|digestive_system|doctor_remark nvarchar(max)|" &
            "hearing nvarchar(50)|height nvarchar(max)|high_blood_pressure_c nvarchar(50)|high_blood_pressure_f nvarchar(50)|" &
            "liver nvarchar(50)|nasal_pharynx nvarchar(50)|offline int|other_c nvarchar(50)|other_f nvarchar(50)|pr nvarchar(50)|" &
            "relevant_family_medical_history|relevent_medical_history|respiratory_system|skin nvarchar(50)|surgical_history|" &
            "thyroid nvarchar(50)|tuberculosis_c nvarchar(50)|tuberculosis_f nvarchar(50)|updated_by int|updated_on datetime|" &
            "vision_l nvarchar(50)|vision_r nvarchar(50)|weight nvarchar(max)",
        "membership_category|auto_level_up int|cat_commission float|category_desc|category_details|comm_sales_range nvarchar(20)|" &
            "comm_sales_range_days int|companyid int|created_by int|created_on datetime|delta_commission float|enable_member_discount int|" &
            "entitle_comm int|include_owner int|level_up_min_direct_member int|level_up_sales_range nvarchar(15)|level_up_sales_range_days int|" &
            "limit_prepaid_each_trans float|limit_prepaid_each_trans_type nvarchar(50)|limit_prepaid_limit_day float|max_commission float|" &
            "max_commission_range nvarchar(20)|max_commission_range_days int|max_withdrawable float|mem_login int|member_discount_amount float|" &
            "member_discount_type nvarchar(40)|member_minimun_purchase float|member_sales_sum_range nvarchar(50)|member_today_sales_sum int|" &
            "membership_category_id int|membership_category_uuid|min_comm_avail float|min_group_members int|min_group_sales float|" &
            "min_personal_sales float|min_personal_sales_level float|min_personal_sales_range nvarchar(20)|min_personal_sales_range_days int|" &
            "offline int|overriding_commission float|status nvarchar(50)|updated_by int|updated_on datetime|upper_cat_uuid nvarchar(40)|" &
            "withdraw_max_personal_sales float|withdraw_min_personal_sales float",
        "member_consignment|branchuuid nvarchar(40)|companyid int|customeruuid nvarchar(40)|datecreation datetime|datedelete datetime|" &
            "dateupdate datetime|hidden_remark nvarchar(4000)|insertby int|invoiceuuid nvarchar(40)|member_consignmentdate datetime|" &
            "member_consignmentno|member_consignmentuuid nvarchar(40)|offline int|remark|rounding_value float|salespersonuuid nvarchar(40)|" &
            "status nvarchar(50)|totalamount float|updateby int|void_reason",
        "member_consignmentdtl|balanceuuid nvarchar(40)|companyid int|datecreation datetime|insertby int|itemcode|itemcost float|itemdesc|" &
            "itemuuid nvarchar(40)|locuuid nvarchar(40)|member_consignmentdate datetime|member_consignmentdtluuid nvarchar(40)|" &
            "member_consignmentno|member_consignmentuuid nvarchar(40)|offline int|orderno int|price float|priceuuid nvarchar(40)|" &
            "quantity float|remark|subtotal float|unituuid nvarchar(40)",
        "member_status|companyid int|status_desc|status_id int|status_name nvarchar(50)",
        "member_pay_alert_type|pay_alert_desc|pay_alert_name nvarchar(50)|pay_alert_type_id int",
        "module_admin_menu|admin_menu_id int|module_id int|pk int",
        "module_admin_submenu|admin_menu_id int|module_admin_menu_pk int|pk int",
        "module_admin_subsubmenu|admin_menu_id int|module_admin_menu_pk int|pk int",
        "module_company|company_id int|currency nvarchar(25)|expiry_date datetime|id int|joindate datetime|module_id int|" &
            "module_pricing_id int|month int|period_type nvarchar(10)|price float|renew_date datetime|signup_date datetime",
        "migrationlog|failedsql",
        "offeritem|companyid int|itempriceuuid nvarchar(40)|itemuuid nvarchar(40)|offerdiscount float|offerdiscounttype|offeritemid bigint|" &
            "offeritemuuid nvarchar(40)|offerprice float|offerqty float|offline int|up_net float",
        "officialreceipt|ar_refund_voucheruuid nvarchar(40)|bank_charge float|bank_name|branchuuid nvarchar(40)|card_type nvarchar(20)|" &
            "chequedate datetime|chequeno|companyid int|currency_id int|currency_rate float|currencyuuid nvarchar(40)|" &
            "customeruuid nvarchar(40)|datecreation datetime|datedelete datetime|dateupdate datetime|description|discountamount float|" &
            "discountdate datetime|glaccuuid nvarchar(40)|glchargeuuid nvarchar(40)|insertby int|insertbyuuid nvarchar(40)|offline int|" &
            "ordate datetime|orid int|orno|oruuid nvarchar(40)|payment_type int|paymenttype nvarchar(20)|pos_payment_hist_uuid nvarchar(40)|" &
            "posuuid nvarchar(40)|rchqdate datetime|receiveperson int|refund float|status nvarchar(50)|tax_jvuuid nvarchar(40)|" &
            "totalamount float|unappliedamount float|updateby int|updatebyuuid nvarchar(40)",
        "officialreceiptdetail|amount float|companyid int|customerglaccuuid nvarchar(40)|datecreation datetime|insertby int|" &
            "insertbyuuid nvarchar(40)|invoiceno nvarchar(50)|invoiceuuid nvarchar(40)|offline int|ordtlid int|ordtluuid nvarchar(40)|" &
            "oruuid nvarchar(40)|pos_payment_hist_uuid nvarchar(40)|rchq_update nvarchar(1)|remark",
        "onlinePIN|categoryuuid|itemcode|itemuuid nvarchar(40)|mfgcode nvarchar(100)|price float",
        "password_auth_log|adminuuid nvarchar(40)|authdate datetime|authtype|companyid int|description|functionid bigint|offline int|" &
            "password_auth_log_uuid nvarchar(40)",
        "payment_type|days_to_payment int|months_to_add int|name nvarchar(50)|payment_times int|payment_type_id int",
        "petty_cash_cache|companyid int|offline int|petty_cash_cache_cash_in_gl|petty_cash_cache_cash_out_gl|" &
            "petty_cash_cache_date datetime|petty_cash_cache_total float",
        "petty_cash_custom_type|company_id int|default_type int|offline int|pc_custom_type_id bigint|pc_custom_type_name|" &
            "pc_custom_type_uuid nvarchar(40)|type nvarchar(40)",
        "petty_cash_notes|company_id int|gluuid nvarchar(40)|offline int|petty_cash_notes_count float|petty_cash_notes_id bigint|" &
            "petty_cash_notes_preset_uuid nvarchar(40)|petty_cash_notes_uuid nvarchar(40)",
        "petty_cash_notes_preset|company_id int|currencies_code nvarchar(50)|currencies_uuid nvarchar(40)|offline int|" &
            "petty_cash_notes_preset_active int|petty_cash_notes_preset_id bigint|petty_cash_notes_preset_name nvarchar(100)|" &
            "petty_cash_notes_preset_uuid nvarchar(40)|petty_cash_notes_preset_value float",
        "pet|breed nvarchar(40)|color nvarchar(80)|companyid int|create_date datetime|customeruuid nvarchar(40)|dob datetime|" &
            "gender nvarchar(1)|microchip_no|name nvarchar(50)|offline int|petid int|petuuid nvarchar(40)|photo1|photo10|photo2|photo3|photo4|" &
            "photo5|photo6|photo7|photo8|photo9|remark|status nvarchar(50)|type nvarchar(40)|vaccination|weight nvarchar(max)",
        "pet_doc|companyid int|created_date datetime|next_serv_date datetime|next_serv_remark|offline int|pet_doc_id int|" &
            "pet_docuuid nvarchar(40)|petuuid nvarchar(40)|refuuid nvarchar(40)|refuuid1 nvarchar(40)",
        "pet_jobsheet|companyid int|created_by int|created_date datetime|offline int|pet_back_view_draw|pet_body_bite_butt_leg int|" &
            "pet_body_normal int|pet_body_over_weight int|pet_body_under_weight int|pet_bottom_view|pet_ear_dandruff_flaking int|" &
            "pet_ear_dirty int|pet_ear_ear_mite int|pet_ear_infect_inflammation int|pet_ear_normal int|pet_ear_skin_redness int|" &
            "pet_ear_smelly int|pet_ear_wrinkle_skin int|pet_eye_eye_skin_redness int|pet_eye_gum int|pet_eye_inflammation int|" &
            "pet_eye_normal int|pet_eye_redness int|pet_eye_tear_stain int|pet_front_view_draw|pet_jobsheet_date datetime|pet_jobsheet_id int|" &
            "pet_jobsheet_no nvarchar(40)|pet_jobsheet_prefix nvarchar(40)|pet_jobsheetuuid nvarchar(40)|pet_oral_bad_breath int|" &
            "pet_oral_normal int|pet_oral_tartar int|pet_oral_yellowish int|pet_overall_abnormal_stool int|pet_overall_diarrhea int|" &
            "pet_overall_flea_tick int|pet_overall_joint_problem int|pet_overall_normal int|pet_overall_sarcoma int|pet_overall_vomit int|" &
            "pet_overall_wound int|pet_paw_allergy int|pet_paw_dandruff_flaking int|pet_paw_normal int|pet_paw_paw_licking_chewing int|" &
            "pet_paw_paw_pad_redness int|pet_paw_swollen_paw int|pet_photo1|pet_photo2|pet_photo3|pet_photo4|pet_photo5|pet_photo6|" &
            "pet_photo_remark1 nvarchar(4000)|pet_photo_remark2 nvarchar(4000)|pet_photo_remark3 nvarchar(4000)|" &
            "pet_photo_remark4 nvarchar(4000)|pet_photo_remark5 nvarchar(4000)|pet_photo_remark6 nvarchar(4000)|pet_remark nvarchar(4000)|" &
            "pet_side_view_draw_l|pet_side_view_draw_r|pet_skin_coat_dandruff_flaking int|pet_skin_coat_dry_coat int|" &
            "pet_skin_coat_hot_spot int|pet_skin_coat_itching int|pet_skin_coat_normal int|pet_skin_coat_red_spot int|" &
            "pet_skin_coat_scales_crusts int|pet_skin_coat_shedding int|pet_skin_coat_smelly_skin int|pet_skin_coat_tangle int|" &
            "pet_skin_coat_yellow_skin int|petuuid nvarchar(40)|refuuid nvarchar(40)|updated_by int|updated_date datetime",
        "po|approved_by int|branchuuid nvarchar(40)|companyid int|contact nvarchar(20)|currency_id int|currency_uuid nvarchar(40)|" &
            "datecreation datetime|datedelete datetime|dateupdate datetime|delivery_order_date datetime|delivery_order_no|delivery_order_terms|" &
            "duedate datetime|glaccuuid nvarchar(40)|hidden_remark nvarchar(4000)|insertby int|inv_no|loc_addr nvarchar(3000)|" &
            "locuuid nvarchar(40)|note nvarchar(3000)|offline int|podate datetime|poid bigint|pono nvarchar(100)|pouuid nvarchar(40)|" &
            "prepared_by int|refno|requestbyuuid nvarchar(40)|shippingmethodid int|shippingmethoduuid nvarchar(40)|shipto bigint|" &
            "status nvarchar(50)|statusuuid nvarchar(40)|termcon nvarchar(4000)|totalamount float|trackingno int|updateby int|" &
            "vendor_addr nvarchar(3000)|vendortermsid int|vendortermsuuid nvarchar(40)|vendoruuid nvarchar(40)",
        "po_attach|datecreation datetime|dateupdate datetime|insertby int|po_attach_amount float|po_attach_date datetime|po_attach_file|" &
            "po_attach_remark|poattachuuid nvarchar(40)|pouuid nvarchar(40)|updateby int",
        "po_temp|datecreation datetime|datedelete datetime|dateupdate datetime|poid bigint|pouuid nvarchar(40)",
        "pos|adminuuid nvarchar(40)|alert1|alert2|alert3|branchuuid nvarchar(40)|claim_amount float|claim_date datetime|companyid int|" &
            "currency nvarchar(25)|currencyrate float|custcontact|custname|customerid int|customeruuid nvarchar(40)|datecreation datetime|" &
            "dbver|do_no|do_uuid nvarchar(40)|duedate datetime|insertby int|installment|installment_next_reminder|installment_remind_fre|" &
            "offline int|pager_no|personid int|personuuid nvarchar(40)|pickup_donedate datetime|pos_headeruuid nvarchar(40)|posid int|" &
            "post_date datetime|posted_mall|posuuid nvarchar(40)|refund float|service_donedate datetime|servicedate datetime|" &
            "status nvarchar(50)|tableno|terminal_no|transdate datetime|transno|updatedate datetime|void int|void_reason|voiddate datetime|" &
            "warranty_donedate datetime|warrantydate datetime",
        "pos_day_batch|companyid int|offline int|pos_day_batch_date datetime|pos_day_batch_id int|pos_day_batch_internal|" &
            "pos_day_batch_uploaded|pos_day_batch_uuid nvarchar(40)",
        "pos_item_delete_record|adminuuid nvarchar(40)|posuuid nvarchar(40)",
        "pos_discount|categoryuuid|companyid int|discount_amount money|discount_enabled int|discount_priority|discount_title|" &
            "discount_type nvarchar(50)|include_current_receipt|membership_category_uuid|min_qty float|minimum_purchase|offline int|" &
            "pos_discount_uuid nvarchar(40)|sales_sum_range",
        "pos_dummy|adminuuid nvarchar(40)|alert1|alert2|alert3|branchuuid nvarchar(40)|claim_amount float|claim_date datetime|" &
            "companyid int|currency nvarchar(25)|currencyrate float|custcontact|custname|customerid int|customeruuid nvarchar(40)|" &
            "datecreation datetime|dbver|do_no|do_uuid nvarchar(40)|duedate datetime|insertby int|installment|installment_next_reminder|" &
            "installment_remind_fre|offline int|pager_no|personid int|personuuid nvarchar(40)|pickup_donedate datetime|" &
            "pos_headeruuid nvarchar(40)|posid int|post_date datetime|posted_mall|posuuid nvarchar(40)|refund float|service_donedate datetime|" &
            "servicedate datetime|status nvarchar(50)|tableno|terminal_no|transdate datetime|transno|updatedate datetime|void int|void_reason|" &
            "voiddate datetime|warranty_donedate datetime|warrantydate datetime",
        "posdetail_dummy|balanceuuid nvarchar(40)|chk int|companyid int|datecreation datetime|discount float|distri_extra_disc float|" &
            "distri_extra_disc_pct float|distri_extra_disc_ttl float|distri_srvc_charge float|distri_srvc_pct float|distri_srvc_ttl float|" &
            "distri_tax float|distri_tax_pct float|distri_tax_ttl float|dtl_status_uuid nvarchar(40)|elementlist nvarchar(max)|insertby int|" &
            "itemcode|itemcost float|itemcount int|itemid int|itemid2 int|itemid_drink int|itemqty float|itemqty_pre float|" &
            "itemuuid nvarchar(40)|locid int|locuuid nvarchar(40)|parent_dtluuid nvarchar(40)|parent_itemuuid nvarchar(40)|posdetailid int|" &
            "posdetailuuid nvarchar(40)|posid int|posuuid nvarchar(40)|price float|propdetailid int|propheaderid int|remark|sequence int|" &
            "serial_id int|serialno nvarchar(50)|service_charge float|service_charge_by|service_charge_enable|setid int|subtotal float|transno|" &
            "unituuid nvarchar(40)",
        "pos_payment_dummy|amount float|bank_name|card_type nvarchar(20)|cc_authorization nvarchar(100)|cc_code nvarchar(100)|" &
            "cc_expiration datetime|cc_fname nvarchar(100)|cc_lname nvarchar(100)|cc_no nvarchar(100)|check_no nvarchar(100)|companyid int|" &
            "coupon_value float|custom_voucher_no nvarchar(50)|custom_voucher_value float|discount float|insertby int|insertdate datetime|" &
            "otax_amount float|otax_type nvarchar(20)|otax_value float|paidamount float|payment_type int|pos_payment_id int|posid int|" &
            "posuuid nvarchar(40)|prepaid_value float|redeem_value float|rounding_adjustment float|s_charge_amount float|" &
            "s_charge_type nvarchar(15)|s_charge_value float|third_voucher_value float|tourism_tax_amount float|tourism_tax_enabled int|" &
            "tourism_tax_type nvarchar(50)|tourism_tax_value float|transno|voucher float",
        "pos_attach|attach_dtl|attach_type|attachid int|attachuuid nvarchar(40)|companyid int|offline int|posuuid nvarchar(40)",
        "pos_attach_dummy|attach_dtl|attach_type|attachid int|attachuuid nvarchar(40)|companyid int|offline int|posuuid nvarchar(40)",
        "pos_ext|adminuuid nvarchar(40)|companyid int|installment|installment_next_reminder|installment_remind_fre|inv_time_from|" &
            "inv_time_to|inventorylocation|offline int|pos_ext_id int|posuuid nvarchar(40)|prepaid_credit float|table_occupied int|void_return",
        "pos_ext_dummy|adminuuid nvarchar(40)|companyid int|installment|installment_next_reminder|installment_remind_fre|inv_time_from|" &
            "inv_time_to|inventorylocation|offline int|pos_ext_id int|posuuid nvarchar(40)|prepaid_credit float|table_occupied|void_return",
        "posdetail|balanceuuid nvarchar(40)|chk int|companyid int|datecreation datetime|discount float|distri_extra_disc float|" &
            "distri_extra_disc_pct float|distri_extra_disc_ttl float|distri_srvc_charge float|distri_srvc_pct float|distri_srvc_ttl float|" &
            "distri_tax float|distri_tax_pct float|distri_tax_ttl float|dtl_status_uuid nvarchar(40)|elementlist nvarchar(max)|insertby int|" &
            "itemcode|itemcost float|itemcount int|itemid int|itemid2 int|itemid_drink int|itemqty float|itemqty_pre float|" &
            "itemuuid nvarchar(40)|locid int|locuuid nvarchar(40)|parent_dtluuid nvarchar(40)|parent_itemuuid nvarchar(40)|posdetailid int|" &
            "posdetailuuid nvarchar(40)|posid int|posuuid nvarchar(40)|price float|propdetailid int|propheaderid int|remark|sequence int|" &
            "serial_id int|serialno nvarchar(50)|service_charge float|service_charge_by|service_charge_enable|setid int|subtotal float|transno|" &
            "unituuid nvarchar(40)",
        "posdetail_temp|companyid int|itemqty float|itemuuid nvarchar(40)|posuuid nvarchar(40)",
        "pos_detail_ext|adminuuid nvarchar(40)|autodiscchargeamt float|autodiscchargetype nvarchar(50)|ccardchargeamt float|" &
            "ccardchargetype nvarchar(50)|companyid int|complete_date datetime|int1|int2|int3|posdtlexid int|posdtluuid nvarchar(40)|" &
            "priceuuid nvarchar(40)|tax_amount nvarchar(50)|tax_code nvarchar(50)|tax_type nvarchar(50)|tourism_tax_amount float|" &
            "tourism_tax_type nvarchar(50)|tourism_tax_value float|uuid1 nvarchar(40)|uuid2 nvarchar(40)|uuid3 nvarchar(40)",
        "pos_detail_ext_dummy|adminuuid nvarchar(40)|autodiscchargeamt float|autodiscchargetype nvarchar(50)|ccardchargeamt float|" &
            "ccardchargetype nvarchar(50)|companyid int|complete_date datetime|int1|int2|int3|posdtlexid int|posdtluuid nvarchar(40)|" &
            "priceuuid nvarchar(40)|tax_amount nvarchar(50)|tax_code nvarchar(50)|tax_type nvarchar(50)|tourism_tax_amount float|" &
            "tourism_tax_type nvarchar(50)|tourism_tax_value float|uuid1 nvarchar(40)|uuid2 nvarchar(40)|uuid3 nvarchar(40)",
        "pos_header|companyid int|create_date datetime|imagepath|offline int|pos_header_default int|pos_header_name nvarchar(200)|" &
            "pos_headerid int|pos_headeruuid nvarchar(40)|pos_line1 nvarchar(40)|pos_line2 nvarchar(200)|pos_line3 nvarchar(200)|" &
            "pos_line4 nvarchar(200)|pos_line5 nvarchar(200)|pos_line6 nvarchar(200)|pos_receipt_label nvarchar(200)",
        "pos_layout|branchuuid nvarchar(40)|color nvarchar(80)|companyid int|created_by int|created_on datetime|offline int|" &
            "parent_layout nvarchar(40)|pos_floor nvarchar(50)|pos_layout_flip int|pos_layout_id int|pos_layout_mirror int|" &
            "pos_layout_name nvarchar(50)|pos_layout_rotate int|pos_layout_scanid int|pos_layout_scrapped int|pos_layout_type nvarchar(50)|" &
            "pos_layout_uuid nvarchar(40)|pos_layout_x int|pos_layout_y int|updated_by int|updated_on datetime",
        "pos_layout_log|created_on datetime|offline int|pos_layout_id int|posuuid nvarchar(40)|txt",
        "pos_payment|amount float|bank_name|card_type nvarchar(20)|cc_authorization nvarchar(100)|cc_code nvarchar(100)|" &
            "cc_expiration datetime|cc_fname nvarchar(100)|cc_lname nvarchar(100)|cc_no nvarchar(100)|check_no nvarchar(100)|companyid int|" &
            "coupon_value float|custom_voucher_no nvarchar(50)|custom_voucher_value float|discount float|insertby int|insertdate datetime|" &
            "otax_amount float|otax_type nvarchar(20)|otax_value float|paidamount float|payment_type int|pos_payment_id int|posid int|" &
            "posuuid nvarchar(40)|prepaid_value float|redeem_value float|rounding_adjustment float|s_charge_amount float|" &
            "s_charge_type nvarchar(15)|s_charge_value float|third_voucher_value float|tourism_tax_amount float|tourism_tax_enabled int|" &
            "tourism_tax_type nvarchar(50)|tourism_tax_value float|transno|voucher float",
        "pos_payment_cc_bank|companyid int|offline int|pos_payment_cc_bank nvarchar(50)|pos_payment_cc_bank_id int|" &
            "pos_payment_cc_bank_uuid nvarchar(40)",
        "pos_payment_cc_type|companyid int|offline int|pos_payment_cc_type nvarchar(50)|pos_payment_cc_type_id int|" &
            "pos_payment_cc_type_uuid nvarchar(40)",
        "pos_payment_cvoucher|companyid int|cpaymentid bigint|cpvoucheruuid nvarchar(40)|cvoucherno bigint|cvoucheruuid nvarchar(40)|" &
            "offline int|posuuid nvarchar(40)",
        "pos_payment_3voucher|companyid int|cpaymentid bigint|cpvoucheruuid nvarchar(40)|cvoucherno bigint|cvoucherremark|" &
            "cvouchertype nvarchar(100)|cvouchervalue nvarchar(100)|offline int|posuuid nvarchar(40)",
        "pos_payment_hist|allowance_employee_uuid nvarchar(40)|amount float|bank_name|card_type nvarchar(20)|" &
            "cc_approval_code nvarchar(100)|cc_authorization nvarchar(100)|cc_code nvarchar(100)|cc_expiration datetime|cc_fname nvarchar(100)|" &
            "cc_lname nvarchar(100)|cc_no nvarchar(100)|cc_service_amount float|cc_service_percent float|cc_trace_no nvarchar(100)|" &
            "check_no nvarchar(100)|companyid int|discount float|insertby int|insertdate datetime DEFAULT (getdate())|ipay88_refno|ipay88_transid|offline int|" &
            "otax_amount float|otax_type nvarchar(20)|other_amount float|other_percent float|paidamount float|payment_type int|" &
            "payment_type_name nvarchar(100)|pos_payment_hist_id int|pos_payment_hist_uuid nvarchar(40)|posid int|posuuid nvarchar(40)|" &
            "privilege_card_no nvarchar(100)|remark|room_no nvarchar(100)|s_charge_amount float|s_charge_type nvarchar(15)|tendered float|" &
            "transno|voucher float",
        "pos_payment_hist_dummy|allowance_employee_uuid nvarchar(40)|amount float|bank_name|card_type nvarchar(20)|" &
            "cc_approval_code nvarchar(100)|cc_authorization nvarchar(100)|cc_code nvarchar(100)|cc_expiration datetime|cc_fname nvarchar(100)|" &
            "cc_lname nvarchar(100)|cc_no nvarchar(100)|cc_service_amount float|cc_service_percent float|cc_trace_no nvarchar(100)|" &
            "check_no nvarchar(100)|companyid int|discount float|insertby int|insertdate datetime|ipay88_refno|ipay88_transid|offline int|" &
            "otax_amount float|otax_type nvarchar(20)|other_amount float|other_percent float|paidamount float|payment_type int|" &
            "payment_type_name nvarchar(100)|pos_payment_hist_id int|pos_payment_hist_uuid nvarchar(40)|posid int|posuuid nvarchar(40)|" &
            "privilege_card_no nvarchar(100)|remark|room_no nvarchar(100)|s_charge_amount float|s_charge_type nvarchar(15)|tendered float|" &
            "transno|voucher float",
        "pos_payment_room|companyid int|offline int|pos_payment_room nvarchar(50)|pos_payment_room_id int|" &
            "pos_payment_room_uuid nvarchar(40)",
        "pos_payment_kiosk|companyid int|confirmed int|confirmed_date datetime|offline int|payment_type int|" &
            "payment_type_name nvarchar(100)|posuuid nvarchar(40)|tendered float",
        "pos_payment_type|payment_type nvarchar(50)|payment_type_id int",
        "pos_payment_type_hide|companyid int|hide|offline int|payment_type_id int|ptc_uuid nvarchar(40)|shortcut",
        "pos_payment_type_other|companyid int|offline int|payment_type_other nvarchar(50)|payment_type_other_id int|" &
            "payment_type_other_percent float|payment_type_other_pettycash int|payment_type_other_shortcut int|" &
            "payment_type_other_uuid nvarchar(40)",
        "pos_progress_status|cancelnotice int|companyid int|create_date datetime|insert_by int|itemcode|itemqty float|" &
            "itemuuid nvarchar(40)|offline int|pos_prog_id int|pos_prog_uuid nvarchar(40)|posdtluuid nvarchar(40)|posuuid nvarchar(40)|" &
            "status nvarchar(50)",
        "pos_reprint|adminid int|companyid int|offline int|posuuid nvarchar(40)|reprint_date datetime",
        "pos_transno|receipt_no|receipt_prefix|receipt_terminal",
        "pos_template|template_default|template_name|template_uuid nvarchar(40)",
        "pos_template_items|itemuuid nvarchar(40)|template_item_uuid nvarchar(40)|template_uuid nvarchar(40)",
        "pos_total_sales_temp|ttlitemsales float|zcccharges|zinvoiceuuid nvarchar(40)|zitemuuid nvarchar(40)|zpaidamount float|" &
            "zpayment_types|zposuuid nvarchar(40)|zremark",
        "postatus|companyid int|datecreation datetime|datedelete datetime|id int|insertby int|offline int|statusname nvarchar(100)|" &
            "statusuuid nvarchar(40)",
        "pos_uuid|pos_uuid nvarchar(40)|post_date datetime|sync_done int|to_sync int",
        "prefixed_address|address_id int|created_date datetime|offline int|prefixed_emails|prefixed_name|prefixed_phones",
        "customer_uuid|customeruuid nvarchar(40)|datecreate datetime|datedelete datetime|dateupdate datetime",
        "publisher|companyid int|offline int|pubid int|pubname|pubuuid nvarchar(40)",
        "qrcode_online_order|companyid int|contact_name|contact_no|created_on datetime|downloaded int|downloaded_time datetime|" &
            "email nvarchar(200)|itemuuid nvarchar(40)|locuuid nvarchar(40)|offline int|order_ip|orderid int|orderqty float|" &
            "orderuuid nvarchar(40)|priceuuid nvarchar(40)|proceed_order int",
        "quotation|approval1_adminuuid nvarchar(40)|approval1_date datetime|approval2_adminuuid nvarchar(40)|approval2_date datetime|" &
            "approve_status nvarchar(50)|approvedby int|approvedbyuuid nvarchar(40)|attn|attn_id int|branch_id nvarchar(40)|companyid int|" &
            "currencies_id int|currenciesuuid nvarchar(40)|custaddruuid nvarchar(40)|customerid int|customeruuid nvarchar(40)|" &
            "datecreation datetime|datedelete datetime|dateupdate datetime|decimal_point int|department_id int|disc_type nvarchar(50)|" &
            "display_item_image nvarchar(10)|expiry_date datetime|headeruuid nvarchar(40)|hidden_remark nvarchar(4000)|insertby int|" &
            "invoice_no nvarchar(50)|invoice_uuid nvarchar(40)|istemplate bigint|note nvarchar(3000)|offline int|parent_quote nvarchar(40)|" &
            "personid int|quotationtitle|quotedate datetime|quoteid int|quoteno|quoteuuid nvarchar(40)|related_to_id bigint|" &
            "related_to_name nvarchar(200)|related_to_type nvarchar(50)|report_uuid nvarchar(40)|rounding_enable nvarchar(10)|" &
            "rounding_value float|section_id int|statusid int|statusuuid nvarchar(40)|surcharge_percent float|surcharge_tax_rate float|" &
            "surcharge_value float|tax float|termcon nvarchar(4000)|totalamount float|updateby int",
        "quotationdetail|companyid int|datecreation datetime|discount float|discount1 float|discount2 float|discounttype nvarchar(100)|" &
            "headerid int|height nvarchar(max)|insertby int|itemdesc|itemid int|itemprice float|itemqty float|itemuuid nvarchar(40)|" &
            "length float|locid int|locuuid nvarchar(40)|offline int|orderno int|parent_quotedtluuid nvarchar(40)|price_title nvarchar(50)|" &
            "priceid int|priceuuid nvarchar(40)|quotationuuid nvarchar(40)|quotedetailid int|quotedetailuuid nvarchar(40)|quoteid int|quoteno|" &
            "quoteuuid nvarchar(40)|remark|requestdtluuid nvarchar(40)|tax_amount nvarchar(50)|tax_code nvarchar(50)|tax_type nvarchar(50)|" &
            "tax_value float|unituuid nvarchar(40)|up_net float|weight nvarchar(max)|width float",
        "quotationheader|companyid int|datecreation datetime|datedelete datetime|dateupdate datetime|headerid int|headername|" &
            "headeruuid nvarchar(40)|insertby int|offline int|updateby int",
        "quotationstatus|backcolor|companyid int|datecreation datetime|datedelete datetime|dateupdate datetime|insertby int|offline int|" &
            "statusid int|statusname nvarchar(100)|statusuuid nvarchar(40)|updateby int",
        "queue_manager|companyid int|countername|created_on datetime|displayed|offline int|posuuid nvarchar(40)|queue_manager_id int|" &
            "queuemnguuid nvarchar(40)",
        "recurrence_item|companyid int|create_date datetime|customeruuid nvarchar(40)|date_deleted datetime|enddate datetime|id int|" &
            "invoiceuuid nvarchar(40)|itemuuid nvarchar(40)|offline int|priceuuid nvarchar(40)|recurr_status_uuid nvarchar(40)|" &
            "recurrence_item_uuid nvarchar(40)|refuuid nvarchar(40)|rootinvdtluuid nvarchar(40)|startdate datetime|status nvarchar(50)|" &
            "type nvarchar(40)",
        "recurrence_action|act_desc nvarchar(200)|recurr_actid int|recurr_actuuid nvarchar(40)",
        "recurrence_status|companyid int|created_date datetime|offline int|recurr_status_id int|recurr_status_name nvarchar(50)|" &
            "recurr_status_uuid nvarchar(40)|status_id int",
        "remark_template|companyid int|offline int|remark_template_desc nvarchar(4000)|remark_template_id bigint|" &
            "remark_template_name nvarchar(100)|remark_template_uuid nvarchar(40)",
        "report_config|companyid int|offline int|report_config_columns|report_config_custom|report_config_name|report_config_settings|" &
            "report_config_twidth|report_config_uuid nvarchar(40)|report_config_width",
        "section|companyid int|companyuuid nvarchar(40)|department_id int|departmentuuid nvarchar(40)|offline int|" &
            "section_desc nvarchar(40)|section_id int|sectionuuid nvarchar(40)|status nvarchar(50)",
        "schedule_pay_date|a_uuid nvarchar(40)|added_by int|alert_date|b_uuid nvarchar(40)|companyid int|dateadded datetime|day int|" &
            "expired_actuuid nvarchar(40)|flag1 int|flag2 int|flag3 int|initiate_actuuid nvarchar(40)|itemuuid nvarchar(40)|" &
            "membercat_uuid nvarchar(40)|month int|offline int|pay_alert_type_id int|payment_time int|payment_type_id int|" &
            "priceuuid nvarchar(40)|schedule_pay_date_id int",
        "shipping_method|companyid int|datecreation datetime|datedelete datetime|dateupdate datetime|description|insertby int|offline int|" &
            "shipping_id int|shipping_uuid nvarchar(40)|updateby int",
        "sms_campaign|campaign_status int|date_created datetime|events_uuid nvarchar(40)|g_survey|gateway|messages nvarchar(max)|" &
            "offline int|phone_numbers|reg_events_uuid nvarchar(40)|schedule_date datetime|schedule_enable|sms_break_seconds|" &
            "sms_campaign_title|sms_campaign_uuid nvarchar(40)|type nvarchar(40)",
        "sms_campaign_dtl|customeruuid nvarchar(40)|msg|offline int|phone_no nvarchar(20)|schedule_date datetime|schedule_enabled|" &
            "sent_date datetime|sent_status int|sms_campaign_dtl_uuid nvarchar(40)|sms_campaign_uuid nvarchar(40)|sms_id int|sms_ret_msg|" &
            "sms_url|type nvarchar(40)",
        "sms_reply|customeruuid nvarchar(40)|message nvarchar(max)|mo_id int|received_date datetime|replyuuid nvarchar(40)|sender_mobile|" &
            "status nvarchar(50)",
        "stock_value|balance_stock_uuid nvarchar(40)|close_stock_uuid nvarchar(40)|companyid int|fiscal_date datetime|" &
            "fiscal_month nvarchar(50)|fiscal_uuid nvarchar(40)|fiscal_year int|offline int|open_stock_uuid nvarchar(40)|stock_id bigint|" &
            "stock_uuid nvarchar(40)|stock_value float",
        "stockissue|approval1_adminuuid nvarchar(40)|approval1_date datetime|approval2_adminuuid nvarchar(40)|approval2_date datetime|" &
            "branchuuid nvarchar(40)|companyid int|datecreation datetime|datedelete datetime|dateupdate datetime|description|" &
            "fr_locuuid nvarchar(40)|insertby int|internal_use int|issuedate datetime|issueid bigint|issueno|issueperson int|" &
            "issueuuid nvarchar(40)|notes nvarchar(4000)|offline int|receivedate datetime|receiveno|receiveperson int|requestdate datetime|" &
            "requestno|requestperson int|requestuuid nvarchar(40)|salesorderno nvarchar(20)|souuid nvarchar(40)|status nvarchar(50)|" &
            "stock_recover_by_adminuuid nvarchar(40)|stock_recover_received_by nvarchar(40)|stock_recovered_date datetime|" &
            "stock_recovery_alert datetime|stock_recovery_refno nvarchar(50)|stock_recovery_refuuid nvarchar(40)|" &
            "stock_recovery_remark nvarchar(4000)|to_locuuid nvarchar(40)|updateby int",
        "stockissuedtl|companyid int|fr_locuuid nvarchar(40)|issuedtlid bigint|issuedtluuid nvarchar(40)|issueuuid nvarchar(40)|" &
            "itemprice float|itemqty float|itemuuid nvarchar(40)|offline int|parentid bigint|qtyunituuid nvarchar(40)|remark|" &
            "requestuuid nvarchar(40)|to_locuuid nvarchar(40)",
        "stockissuedtl_matrix|balanceuuid nvarchar(40)|companyid int|composite nvarchar(10)|issuedtlid bigint|issuedtluuid nvarchar(40)|" &
            "matrix_id bigint|matrixuuid nvarchar(40)|offline int|serial_id int|serialuuid nvarchar(40)|status nvarchar(50)",
        "stockrequest|approval1_adminuuid nvarchar(40)|approval1_date datetime|approval2_adminuuid nvarchar(40)|approval2_date datetime|" &
            "branchuuid nvarchar(40)|companyid int|datecreation datetime|datedelete datetime|dateupdate datetime|description|" &
            "fr_locuuid nvarchar(40)|insertby int|offline int|requestdate datetime|requestid bigint|requestno|requestperson int|" &
            "requestuuid nvarchar(40)|status nvarchar(50)|termcon nvarchar(4000)|to_locuuid nvarchar(40)|updateby int|usage float",
        "stockrequestdtl|companyid int|datecreation datetime|fr_locuuid nvarchar(40)|insertby int|itemqty float|itemuuid nvarchar(40)|" &
            "offline int|qtyunituuid nvarchar(40)|remark|requestdtlid bigint|requestdtluuid nvarchar(40)|requestuuid nvarchar(40)|" &
            "to_locuuid nvarchar(40)",
        "syncdb|function_name nvarchar(50)|id int|label|last_hash|lastsync datetime|startsync datetime|stepno int|sync_status int",
        "sync_history|companyid int|offline int|sync_history_desc|sync_history_time|sync_history_uuid nvarchar(40)",
        "sync_sequence|created_date datetime|from_no|last_hash|offline_qty float|online_qty float|receipt_sync|sync_type|to_no",
        "taxcode|active nvarchar(50)|claimable bigint|countrycode nvarchar(40)|default int|default_glacc|desc|listing_type nvarchar(40)|" &
            "offline int|taxcode nvarchar(40)|taxcodedesc|taxcodeid int|taxcodeuuid nvarchar(40)|taxpercentage float|taxtype nvarchar(40)",
        "taxcode_glacc|active nvarchar(50)|amount float|claimable bigint|companyid int|default int|glaccuuid nvarchar(40)|" &
            "listing_type nvarchar(40)|offline int|Purchase|taxcode_glacc_id int|taxcode_glacc_uuid nvarchar(40)|taxcodeuuid nvarchar(40)|" &
            "type nvarchar(40)",
        "task_type|companyid int|offline int|task_type_id int|task_type_name|task_type_uuid nvarchar(40)",
        "temp_table|datecreation datetime|datedelete datetime|dateupdate datetime|tempid bigint|tempuuid nvarchar(40)",
        "tntt_printed_history|accountno|attn|consignmentno|date_created datetime|destinationcode|dimension1|dimension2|dimension3|" &
            "histuuid nvarchar(40)|noofpcs|origin|otherinstruction|postcode nvarchar(50)|receiveraddress|sender_address|sender_date_txt|" &
            "sender_dept|sender_name|sender_telno|shipmentinsurance|telno|weight nvarchar(max)",
        "ticket|companyid int|insert_by int|insert_date datetime|offline int|refuuid nvarchar(40)|ticket_no nvarchar(60)|" &
            "ticket_prefix nvarchar(60)|ticketid int|ticketuuid nvarchar(40)",
        "unit|companyid int|datecreation datetime|datedelete datetime|description|offline int|unitid int|unitname nvarchar(50)|" &
            "unituuid nvarchar(40)",
        "unit_conversion|companyid int|offline int|unit_from|unit_from_label|unit_title|unit_to|unit_to_label|unituuid nvarchar(40)",
        "utilities_entry|branchuuid nvarchar(40)|companyid int|datedelete datetime|description|glacc nvarchar(40)|glaccuuid nvarchar(40)|" &
            "imagepath|insertby int|inserton datetime|offline int|parent_utno nvarchar(50)|parent_utuuid nvarchar(40)|payment_date datetime|" &
            "paymentglacc nvarchar(100)|paymentglaccuuid nvarchar(40)|paymentremark nvarchar(250)|paymentstatus nvarchar(50)|refdate datetime|" &
            "refno|reftype nvarchar(40)|refuuid nvarchar(40)|tax_rate float|tax_type nvarchar(50)|totalamount float|updateby int|" &
            "updateon datetime|utid int|utiltype nvarchar(40)|uttype_uuid nvarchar(40)|utuuid nvarchar(40)",
        "utilities_type|companyid int|datedelete datetime|offline int|utiltype nvarchar(40)|utiltypeid int|utiltypeuuid nvarchar(40)",
        "vendor|adminuuid nvarchar(40)|approved int|approvedate datetime|bankacc nvarchar(20)|bankrouting nvarchar(20)|" &
            "branchuuid nvarchar(40)|brn nvarchar(50)|companyid int|customeracc|datecreation datetime|datedelete datetime|" &
            "dategststatusverified datetime|dateupdate datetime|defaultbilldesc|defaultshippingmethod int|glaccuuid nvarchar(40)|" &
            "hub_vendor_type nvarchar(50)|insertby int|insertdate datetime|last_po_date datetime|last_po_no nvarchar(30)|leadtime|" &
            "noreturnaccepted int|offline int|orderadd nvarchar(100)|orderadd2 nvarchar(100)|ordercity nvarchar(100)|" &
            "ordercomname nvarchar(100)|ordercountry nvarchar(20)|ordermailstop nvarchar(100)|ordername nvarchar(100)|" &
            "orderpostcode nvarchar(10)|orderstate nvarchar(100)|payadd|payadd2|payadd3|paycity nvarchar(100)|paycomname nvarchar(100)|" &
            "paycountry nvarchar(20)|payfederalid nvarchar(100)|payfname nvarchar(100)|paylname nvarchar(100)|paymailstop nvarchar(100)|" &
            "paymenttype nvarchar(20)|paymname nvarchar(100)|paynon int|paypostcode nvarchar(10)|paysalutation nvarchar(100)|" &
            "paystate nvarchar(100)|paysuffix nvarchar(100)|paywebadd nvarchar(100)|reason_approved|refid int|taxid nvarchar(50)|" &
            "terminateby int|terminatebyuuid nvarchar(40)|terminateddate datetime|terminatereason nvarchar(200)|updateby int|" &
            "updatebyuuid nvarchar(40)|vendor_desc nvarchar(max)|vendor_uuid nvarchar(40)|vendorcode nvarchar(100)|vendorid int|" &
            "vendortermsid int|vendortermsuuid nvarchar(40)",
        "vendorbill|ap_invoice int|billid int|billuuid nvarchar(40)|branchuuid nvarchar(40)|companyid int|currencies_uuid nvarchar(40)|" &
            "currency_id int|currency_rate float|datecreation datetime|datedelete datetime|dateupdate datetime|description|dono|" &
            "duedate datetime|glaccuuid nvarchar(40)|hidden_remark nvarchar(4000)|importdeclarationno nvarchar(50)|insertby int|" &
            "invoicedate datetime|invoiceno nvarchar(50)|offline int|paidamount float|pino|pouuid nvarchar(40)|refno2|" &
            "rounding_enable nvarchar(10)|status nvarchar(50)|termid int|totalamount float|updateby int|vendoruuid nvarchar(40)",
        "vendorbilldetail|billdetailid int|billuuid nvarchar(40)|companyid int|datecreation datetime|dateupdate datetime|" &
            "glacc nvarchar(40)|input_tax_amount nvarchar(50)|input_tax_code nvarchar(50)|input_tax_gluuid nvarchar(50)|" &
            "input_tax_type nvarchar(50)|input_tax_value float|insertby int|itemdesc|itemprice float|itemqty float|itemuuid nvarchar(40)|" &
            "offline int|podtluuid nvarchar(40)|remark|unituuid nvarchar(40)|vbilldtluuid nvarchar(40)",
        "vendorbillvoucher|acknowledged int|bank_charge float|bank_charge_tax_amount float|bank_charge_tax_gluuid nvarchar(40)|" &
            "bank_charge_tax_value float|bankcode|billdate datetime|branchuuid nvarchar(40)|chequedate datetime|chequeno|companyid int|" &
            "datecreation datetime|datedelete datetime|dateupdate datetime|department_id int|description|discountamount float|" &
            "discountdate datetime|glaccuuid nvarchar(40)|glchargeuuid nvarchar(40)|insertby int|insertbyuuid nvarchar(40)|is_rchq nvarchar(5)|" &
            "offline int|payment_type int|paymentperson bigint|paymenttype nvarchar(20)|rchqdate datetime|remark|section_id int|" &
            "totalamount float|totalpoints float|unappliedamount float|updateby int|updatebyuuid nvarchar(40)|vendoruuid nvarchar(40)|" &
            "voucherdate datetime|voucherid int|voucherno|vouchertype nvarchar(20)|voucheruuid nvarchar(40)",
        "vendorbillvoucher_detail|amount float|billuuid nvarchar(40)|companyid int|datecreation datetime|insertby int|" &
            "invoiceno nvarchar(50)|itemqty float|itemuuid nvarchar(40)|offline int|points float|remark|type nvarchar(40)|voucherdtlid int|" &
            "voucherdtluuid nvarchar(40) NOT NULL PRIMARY KEY|voucheruuid nvarchar(40)",
        "vendor_item|companyid int|currency nvarchar(25)|currencyuuid nvarchar(40)|fromdate datetime|itemuuid nvarchar(40)|offline int|" &
            "price float|priceid int|todate datetime|vendoritemuuid nvarchar(40)|vendoruuid nvarchar(40)",
        "vendor_contacts|branch int|city nvarchar(50)|companyid int|country nvarchar(50)|email nvarchar(200)|fax nvarchar(50)|" &
            "mobile_no nvarchar(50)|offline int|pay_compname nvarchar(50)|pay_contactname nvarchar(50)|pay_salutation nvarchar(50)|" &
            "phone_no nvarchar(20)|postcode nvarchar(50)|refid int|state nvarchar(50)|street_add|street_add2|street_add3|vdid int|" &
            "vduuid nvarchar(40)|vendor_uuid nvarchar(40)|web_address nvarchar(50)",
        "vendor_order_contacts|branch int|city nvarchar(50)|companyid int|country nvarchar(50)|email nvarchar(200)|fax nvarchar(50)|" &
            "mobile_no nvarchar(50)|offline int|order_compname nvarchar(50)|order_contactname nvarchar(50)|phone_no nvarchar(20)|" &
            "postcode nvarchar(50)|state nvarchar(50)|street_add|street_add2|street_add3|vdoid int|vdouuid nvarchar(40)|" &
            "vendor_uuid nvarchar(40)|web_address nvarchar(50)",
        "vendorterms|companyid int|datecreation datetime|datedelete datetime|dateupdate datetime|disday int|disdaymonth int|" &
            "dispercent float|insertby int|netdueday int|offline int|termid int|termuuid nvarchar(40)|updateby int|verbal nvarchar(200)",
        "vendor_creditmemo|cndate datetime|cnno nvarchar(100)|cnuuid nvarchar(40)|companyid int|creditmemoid int|datecreation datetime|" &
            "datedelete datetime|dateupdate datetime|invoiceno nvarchar(50)|invoiceuuid nvarchar(40)|offline int|vendoruuid nvarchar(40)",
        "vendor_creditmemodtl|balanceuuid nvarchar(40)|cnno nvarchar(100)|cnuuid nvarchar(40)|companyid int|creditmemodetailid int|" &
            "creditmemodetailuuid nvarchar(40)|creditmemouuid nvarchar(40)|datecreation datetime|glaccuuid nvarchar(40)|insertby int|itemdesc|" &
            "itemqty float|itemuuid nvarchar(40)|locuuid nvarchar(40)|offline int|remark|tax float",
        "vehicle|buyingprice float|chassis_no|color nvarchar(80)|companyid int|create_date datetime|created_byuuid nvarchar(40)|" &
            "customeruuid nvarchar(40)|engine_no|maker nvarchar(100)|mileage int|model|offline int|photo1|photo10|photo2|photo3|photo4|photo5|" &
            "photo6|photo7|photo8|photo9|regno nvarchar(50)|remark|road_tax_expiry datetime|sellingprice float|vhcid int|vhcuuid nvarchar(40)|" &
            "vin",
        "vehicle_doc|companyid int|created_date datetime|mileage int|next_serv_date datetime|next_serv_mileage int|next_serv_remark|" &
            "offline int|refuuid nvarchar(40)|refuuid1 nvarchar(40)|vehicle__docuuid nvarchar(40)|vehicle_doc_id int|vhcuuid nvarchar(40)",
        "vehicle_service_record|adminuuid1 nvarchar(40)|adminuuid2 nvarchar(40)|adminuuid3 nvarchar(40)|companyid int|create_date datetime|" &
            "offline int|photo nvarchar(100)|remark|update_date datetime|vehicle_serviceuuid nvarchar(40)|vehicleuuid nvarchar(40)",
        "zkteco_attendance_log|attendance_time|attendanceuuid nvarchar(40)|companyid int|in_out_state|machine_id nvarchar(50)|offline int|" &
            "person_id nvarchar(50)",
        "zkteco_device_list|companyid int|machine_id nvarchar(50)|model|offline int",
        "pos_payment_mem_card|companyid int|offline int|pos_payment_mem_card|pos_payment_mem_card_uuid nvarchar(40)",
        "crm_call_history_temp|call_id bigint|call_uuid nvarchar(40)|updated_on datetime",
        "expense_item|company_id int|expense_item_typeuuid nvarchar(40)|expense_itemcode|expense_itemuuid nvarchar(40)|" &
            "expense_vendoruuid nvarchar(40)|offline int",
        "expense_item_type|company_id int|expense_item_type_name|expense_item_typeuuid nvarchar(40)|offline int",
        "deliveryorderservice|admin_id int|companyid int|dodetailid int|dodtluuid nvarchar(40)|douuid nvarchar(40)|offline int|" &
            "serviceid int|serviceuuid nvarchar(40)|username nvarchar(200)",
        "rate_voip|block|comment nvarchar(50)|cost float|pattern|rate_id int"
    }

End Class
