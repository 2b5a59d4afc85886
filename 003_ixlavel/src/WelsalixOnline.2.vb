' Downloads and caches data for one company and branch of an online service, and exposes the
' permission identifiers that the rest of the program checks. The constructor is the required
' first step: it stores connection and location settings, loads the admin file (importing it first
' when the file is missing), reads the branch configuration, opens the database wrapper and caches
' permissions, in that order. checkDontSync answers from a DataTable of table, field and record
' triples that must not go to the online server, and returns False until that table has been
' loaded. importcustomer_address posts the API key to a web endpoint, unpacks the reply and
' rewrites the local customer_address table row by row, reporting progress through the caller's
' label string.
Imports MySql.Data
Imports MySql.Data.MySqlClient
Imports System.Data.SqlClient
Imports System.Text
Imports System.Security.Cryptography
Imports System.IO
Imports System.Security.Cryptography.X509Certificates
Imports System.Net
Imports System.Net.Mail
Imports System.Data

Partial Public Class WelsalixOnline
    ''' <summary>
    ''' Stores every setting into fields before any loading starts, because the later calls in this
    ''' constructor read those fields rather than the parameters; tLabel is passed by reference so
    ''' ImportAdmin can write progress text into the caller's variable.
    ''' </summary>
    Sub New(ByVal currentAdminID_str As String, ByVal companyid_str As String, ByVal varAPIKey As String, _
                    ByVal branchid_str As String, ByVal varCurrency_str As String, ByVal sqlceloc_str As String, _
                    ByVal sqlServerloc_str As String, ByVal adminLoc As String, ByRef tLabel As String, _
                    ByVal generalImgPath_str As String, ByVal varWELSALIXLink_ As String, ByVal varTerminalNo_ As Integer)

        ' sqlceFileLoc and sqlceloc both receive the same local database location; the dbComm
        ' created below is built from sqlceloc.
        sqlceFileLoc = sqlceloc_str
        companyid = companyid_str
        branchid = branchid_str
        adminFileLoc = adminLoc
        companyid = companyid_str
        apikey = varAPIKey
        varCurrency = varCurrency_str
        currentAdminID = currentAdminID_str
        sqlceloc = sqlceloc_str

        sqlServerloc = sqlServerloc_str

        generalImgPath = generalImgPath_str

        ' Base address for web calls; importcustomer_address appends endpoint paths to it without
        ' adding a separator.
        varWELSALIXLink = varWELSALIXLink_
        varTerminalNo = varTerminalNo_

        ' Must exist before importcustomer_address runs, since that method cleans the web reply
        ' with string_func_cls.Strip.
        string_func_cls = New String_func

        ' GetAdminContentsDES runs on both branches, so the admin file has to be on disk before it
        ' is read; when the file is absent, ImportAdmin is called first to fetch it.
        If System.IO.File.Exists(adminFileLoc) = True Then
            GetAdminContentsDES()
        Else
            ImportAdmin(tLabel)
            GetAdminContentsDES()
        End If

        'getting related company and branch
        Dim getInfoResult As Boolean = getBranchConfig()
        ' The database wrapper is created only after the admin contents and branch configuration
        ' are loaded, using the SQL CE and SQL Server locations stored above.
        db_conn = New dbComm(sqlceloc, sqlServerloc)

        ' Called last, so it sees every field set earlier in the constructor, including db_conn.
        cache_permission()

    End Sub

    ''' <summary>
    ''' returns true if this field should not be sync to online server.
    ''' anything add to this list that don't want to be sync to online server, did not mean that it's not syncing to offline server.
    ''' </summary>
    Public Function checkDontSync(ByVal tablename As String, ByVal fieldname As String, ByVal uuid_not_sync As String) As Boolean
        ' When the exclusion table has not been loaded, nothing is excluded and the method falls
        ' through to False.
        If Not dtDontSync Is Nothing Then

            Dim dr() As DataRow

            ' A row matches only when tablename, fieldname and uuid_not_sync all equal the given
            ' strings exactly; for example ("customer", "email", "") matches only a row whose
            ' uuid_not_sync is also empty, not a row with any other value.
            dr = dtDontSync.Select("tablename = '" & tablename & "' and fieldname = '" & fieldname & "' and uuid_not_sync = '" & uuid_not_sync & "'")

            ' Any number of matching rows, one or several duplicates, gives the same True result.
            If dr.Count > 0 Then
                Return True
            End If
        End If

        Return False
    End Function

    ''' <summary>
    ''' Read-only access to the base link set in the constructor.
    ''' </summary>
    Public Function getVarWELSALIXLink() As String
        Return varWELSALIXLink
    End Function

    Public dicAdminAll As New Dictionary(Of String, Object)

    ''' <summary>
    ''' Each field holds the identifier string for one permission; the field names are the only
    ''' description these values carry here, and the values are public fields, so any code holding
    ''' this object can read or reassign them.
    ''' </summary>
    Public perm_disable_edit_item_on_the_fly As String = "201410240943"
    Public perm_Perform_Price_Change As String = "12"
    Public perm_Setting As String = "201207181545"
    Public perm_Sync_Button As String = "201207181547"
    Public perm_Petty_Cash As String = "201207181548"
    Public perm_Inventory As String = "201207181549"
    Public perm_Pin_Reload As String = "201207181550"
    Public perm_isms As String = "201207181551"
    Public perm_Cost As String = "201211161052"
    Public perm_Disable_Edit_Cost As String = "201409191224"
    Public perm_Disable_Edit_Cost_Type As String = "201409191225"
    Public perm_Disable_View_Cost_Type As String = "201409191226"
    Public perm_Receipt_List_Total As String = "201305311113"
    Public perm_Cash_Display_on_Button As String = "201305311121"
    Public perm_Export_Receipt As String = "20130531401"
    Public perm_Open_Cash_Drawer As String = "20130531403"
    Public perm_Receipt_button As String = "201306200308"
    Public perm_Modify_Credit_Limit As String = "201306211145"
    Public perm_Void_Receipt As String = "201307080106"
    Public perm_Voucher_online As String = "20130708536"
    Public perm_Perform_Discount As String = "201307091141"
    Public perm_Item_serial_online As String = "201307141213"
    Public perm_petty_cash_total As String = "201305311122"
    Public perm_Adjustment_btn As String = "201308280104"
    Public perm_Perform_Adjustment As String = "2014128646"
    Public perm_Modify_reorder As String = "1002130952"
    Public perm_Disable_receipt_report_category As String = "2013181151"
    Public perm_Disable_receipt_report_customer As String = "2013181154"
    Public perm_Disable_receipt_report_daily_summary As String = "201308021027"
    ''' <summary>
    ''' Holds the same identifier as perm_Disable_receipt_report_daily_summary, so a lookup by this
    ''' value cannot tell the two apart.
    ''' </summary>
    Public perm_daily_summary_btn As String = "201308021027"
    Public perm_Disable_receipt_report_item As String = "2013181152"
    Public perm_Disable_receipt_report_payment_type As String = "2013181155"
    Public perm_Disable_receipt_report_Print_Item As String = "2013181153"
    Public perm_Disable_receipt_report_profit As String = "2013181158"
    Public perm_Profit_button As String = "201305311118"
    Public perm_Disable_receipt_report_service As String = "2013181156"
    Public perm_Disable_receipt_report_service_by_detail As String = "2013181157"
    Public perm_Disable_receipt_report_opened_by As String = "20140418920"
    Public perm_Disable_receipt_report_voided As String = "20140418921"
    Public perm_Disable_receipt_report_service_by_category As String = "201405160954"
    Public perm_Disable_receipt_report_item_by_category As String = "201406101508"
    Public perm_Disable_New_item As String = "20140418547"
    Public perm_disable_edit_contact As String = "201405231147"
    Public perm_disable_contact_button As String = "201405231148"
    Public perm_disable_extra_discount_edit As String = "201407211435"
    Public perm_disable_petty_cash_button As String = "201408111510"
    Public perm_disable_petty_cash_search_button As String = "201409301750"
    Public perm_disable_camera_button As String = "201410151241"
    Public perm_disable_appointment_button As String = "201410151242"
    Public perm_disable_layout_button As String = "201410151243"
    Public perm_disable_attendance_button As String = "201410151244"
    Public perm_allow_edit_receipt As String = "201408201340"
    Public perm_allow_edit_receipt_no As String = "201409031300"
    Public perm_disable_view_alert As String = "201409050950"
    Public perm_disable_edit_item As String = "201409241710"
    Public perm_disable_delete_item As String = "201808281250"
    Public perm_disable_receipt_report_paymant_type_with_tax As String = "201410021735"
    Public perm_disable_receipt_report_hourly As String = "201410021736"
    Public perm_disable_receipt_report_hourly_jalravan As String = "201410021737"
    Public perm_allow_adjust_prepaid_credit As String = "201410161651"
    Public perm_allow_adjust_commission As String = "201410161652"
    Public perm_allow_verify_attendance_clock As String = "201410171412"
    Public perm_allow_edit_vendor As String = "201111211001"
    Public perm_disable_split_payment_button As String = "201411041000"
    Public perm_disable_printing_button As String = "201411041001"
    Public perm_disable_operation_button As String = "201411041002"
    Public perm_disable_modify_order As String = "201501091543"
    Public perm_disable_modify_ordered_item As String = "201612071511"
    Public perm_disable_new_receipt As String = "201501161752"
    Public perm_disable_delete_pos_item As String = "201501161753"
    ' disable all reports
    Public perm_disable_receipt_report_summary As String = "201502101706"
    Public perm_disable_receipt_report_item_sales_by_type As String = "201502111631"
    Public perm_disable_receipt_report_allowance_entertainment As String = "201502111632"
    Public perm_disable_receipt_report_allowance_oc As String = "201502111633"
    Public perm_disable_receipt_report_receipt_status As String = "201502111634"
    Public perm_disable_receipt_report_item_sales_report As String = "201502111635"
    Public perm_disable_receipt_report_GST_audit_file As String = "201502111636"
    Public perm_disable_receipt_report_opened_by_detail As String = "201502111637"
    Public perm_disable_receipt_report_item_sales_by_discount As String = "201502111638"
    Public perm_disable_receipt_report_item_sales_by_remarks As String = "201502111639"
    Public perm_disable_receipt_report_item_sales_by_prepaid As String = "201502111640"
    Public perm_disable_receipt_report_item_sales_by_serial As String = "201502111641"
    Public perm_disable_receipt_report_item_sales_by_cash As String = "201502111642"
    Public perm_disable_receipt_report_item_sales_by_credit_card As String = "201502111643"
    Public perm_disable_receipt_report_receipt_extra_discount As String = "201502111644"
    Public perm_disable_receipt_report_item_sales_80 As String = "201502111645"
    Public perm_disable_receipt_report_paradigm_mall As String = "201502111646"
    Public perm_disable_receipt_report_far_east_organisation As String = "201502111647"
    Public perm_disable_receipt_report_the_quill_city_mall As String = "201502111648"
    Public perm_Disable_receipt_report_sungei_wang_plaza As String = "201502111649"
    Public perm_Disable_receipt_report_all As String = "201503131814"
    Public perm_Disable_receipt_report_receipt_log As String = "201504071320"
    Public perm_Disable_receipt_average_sales_per_pax As String = "201504071321"
    Public perm_Disable_receipt_lunch_and_dinner_sales As String = "201504071322"
    Public perm_Disable_receipt_item_sales_by_tax_code As String = "201504071323"
    Public perm_Disable_receipt_item_sales_voided As String = "201504071324"
    Public perm_Disable_receipt_voided_by_void_date As String = "201504071325"
    Public perm_Disable_receipt_z_report As String = "201504071326"
    Public perm_Disable_receipt_summart_report As String = "201504071327"
    Public perm_Disable_receipt_petty_cash_report As String = "201504071328"
    Public perm_Disable_receipt_capitaland As String = "201504071329"
    Public perm_Disable_receipt_credit_cards_by_day As String = "201504071330"
    Public perm_Disable_receipt_credit_cards_by_month As String = "201504071331"
    Public perm_Disable_receipt_room_service As String = "201504071332"
    Public perm_Disable_Edit_Employee As String = "20150521250"
    Public perm_disable_vendor As String = "201506251845"
    Public perm_disable_account_payable As String = "201506251846"
    Public perm_disable_vehicle As String = "201506251847"
    Public perm_disable_add_item_by_item_name As String = "201509101613"
    Public perm_disable_add_item_by_mfg_code As String = "201509101614"
    Public perm_disable_hide_show_categories As String = "201509101615"
    Public perm_disable_receipt_report_order_report As String = "201509221648"
    Public perm_disable_receipt_report_item_category_with_barcode As String = "201509221649"
    Public perm_disable_receipt_report_receipt_with_payment_details As String = "201509221650"
    Public perm_disable_receipt_report_receipt_by_payment_types_with_bank_charge As String = "201509221651"
    Public perm_disable_receipt_report_receipt_by_payment_types_with_details As String = "201509221652"
    Public perm_disable_receipt_report_receipt_details_exclusive As String = "201509221653"
    Public perm_disable_receipt_report_receipt_details_inclusive As String = "201509221654"
    Public perm_disable_receipt_report_custom_receipt_details_incl As String = "201509221655"
    Public perm_disable_receipt_report_receipt_with_tax_summary As String = "201509221656"
    Public perm_disable_receipt_report_receipt_by_payment_types_with_tax_only As String = "201509221657"
    Public perm_disable_receipt_report_receipt_by_parment_types_with_service_charges_only As String = "201509221658"
    Public perm_disable_receipt_report_item_sales_with_description As String = "201509221659"
    Public perm_disable_receipt_report_item_sales_with_profit_and_cost As String = "201509221660"
    Public perm_disable_receipt_report_item_sales_with_total_sales As String = "201509221661"
    Public perm_disable_receipt_report_item_sales_with_total_sales_description As String = "201509221662"
    Public perm_disable_receipt_report_breakfast_lunch_and_dinner_sales As String = "201509221663"
    Public perm_disable_receipt_report_item_sales_report_by_member_category As String = "201509221664"
    Public perm_disable_receipt_report_service_by_custom As String = "201509221665"
    Public perm_disable_receipt_report_opened_by_detail_with_item_description As String = "201509221666"
    Public perm_disable_receipt_report_gst_by_receipt As String = "201509221667"
    Public perm_disable_receipt_report_gst_by_receipt_with_total As String = "201509221668"
    Public perm_disable_receipt_report_daily_sales_report_summary As String = "201509221669"
    Public perm_disable_receipt_report_daily_item_sales_summary As String = "201509221670"
    Public perm_disable_receipt_report_summary_report As String = "201509221671"
    Public perm_disable_receipt_report_payment_type_day_by_day As String = "201509221672"
    Public perm_disable_receipt_report_payment_type_with_sales As String = "201509221673"
    Public perm_disable_receipt_report_aging As String = "201509221674"
    Public perm_disable_receipt_report_incomplete_payment_receipt As String = "201509221675"
    Public perm_disable_receipt_report_total_bank_charges As String = "201509221676"
    Public perm_disable_receipt_report_dpulze_mall As String = "201509221677"
    Public perm_disable_receipt_report_jalravan_report_generator As String = "201509221678"
    Public perm_disable_receipt_report_item_sales_with_total_sales_sales_taxes As String = "201509221679"
    Public perm_disable_receipt_report_opened_by_detail_with_sales_tax As String = "201509221680"
    Public perm_hide_totals_in_receipt_list As String = "201510011713"
    Public perm_disable_cash_in As String = "201511031237"
    Public perm_disable_cash_out As String = "201511031238"
    Public perm_disable_hrm_login As String = "201512021330"
    Public perm_disable_receipt_report_item_options As String = "201512031726"
    Public perm_disable_receipt_report_tax_for_voucher_coupon As String = "201512031727"
    Public perm_disable_receipt_report_hourly_item_sales As String = "201512031728"
    Public perm_disable_receipt_report_service_commission As String = "201512031729"
    Public perm_disable_receipt_report_opened_by_commission As String = "201512031730"
    Public perm_disable_receipt_report_daily_summary_with_tax_code As String = "201512031731"
    Public perm_disable_receipt_report_80mm_payment_type_sales As String = "201512031732"
    Public perm_disable_receive As String = "201512040917"
    Public perm_disable_quick_receive As String = "201512040918"
    Public perm_xpresswaiter_disable_make_payment As String = "201603211315"
    Public perm_disable_add_contact As String = "201603311612"
    Public perm_allow_set_cash_in_out_date As String = "201605091926"
    Public perm_disable_split_receipt As String = "201608151537"
    Public perm_disable_combine_receipt As String = "201608151538"
    Public perm_disable_dummy_cash_list As String = "201608260957"
    Public perm_disable_system_button As String = "201609271651"
    Public perm_disable_menu_contact_button As String = "201609271652"
    Public perm_disable_inventory_button As String = "201609271653"
    Public perm_disable_accounting_button As String = "201609271654"
    Public perm_disable_receipt_report_gst_by_receipt_detail As String = "201611301215"
    Public perm_disable_receipt_report_gst_by_receipt_with_payment_details As String = "201611301222"
    Public perm_disable_receipt_report_sales_by_tax_type As String = "201611301225"
    Public perm_disable_receipt_report_item_sales_with_total_sales_with_open_by As String = "201611301231"
    Public perm_disable_receipt_report_daily_item_sales As String = "201611301239"
    Public perm_disable_receipt_report_item_sales_with_latest_cost As String = "201611301241"
    Public perm_disable_receipt_report_item_sales_with_other_cost As String = "201611301245"
    Public perm_disable_receipt_report_item_sales_with_stock_onhand As String = "201611301248"
    Public perm_disable_receipt_report_item_sales_details_with_remark As String = "201611301251"
    Public perm_disable_receipt_report_item_details_sales_by_tax_code As String = "201611301255"
    Public perm_disable_receipt_report_item_sales_details_with_cost_and_profit As String = "201611301259"
    Public perm_disable_receipt_report_service_by_profit_commission As String = "201611301303"
    Public perm_disable_receipt_report_opened_by_detail_with_servicer As String = "201611301306"
    Public perm_disable_receipt_report_payment_type_with_collected_values As String = "201611301309"
    Public perm_disable_receipt_report_sales_by_points As String = "201611301316"
    Public perm_disable_receipt_report_selected_payment_type As String = "201611301319"
    Public perm_disable_receipt_report_monthly_sales_summary As String = "201611301322"
    Public perm_disable_receipt_report_customized_summary As String = "201611301324"
    Public perm_disable_receipt_report_daily_table_serve_pax As String = "201611301328"
    Public perm_disable_receipt_report_nets_payment_daily_summary As String = "201611301331"
    Public perm_disable_receipt_report_hourly_report_for_design_village As String = "201611301334"
    Public perm_disable_receipt_report_hourly_report_for_jurong_point As String = "202011061731"
    Public perm_disable_receipt_report_receipt_by_payment_type_with_date As String = "201611301419"
    Public perm_disable_receipt_report_receipt_by_all_payment_types_with_details As String = "201611301422"
    Public perm_limit_list_view_to_opened_by As String = "201612030928"
    Public perm_disable_receipt_list_select_date As String = "201702061121"
    Public perm_disable_petty_cash_select_date As String = "201702061122"
    Public perm_disable_isms_email_button As String = "201706011219"
    Public perm_disable_locker As String = "201707031856"
    Public perm_disable_add_invoice As String = "201707311144"
    Public perm_disable_edit_invoice As String = "201707311145"
    Public perm_disable_add_quotation As String = "201707311146"
    Public perm_disable_edit_quotation As String = "201707311147"
    Public perm_disable_return_item_when_voiding As String = "201709221641"
    Public perm_disable_return_item_manually As String = "201709221642"
    Public perm_hide_return_item_manually As String = "201709221643"
    Public perm_disable_search_contact_history_button As String = "201710091252"
    Public perm_disable_refund_when_voiding As String = "201710131258"
    Public perm_disable_receipt_report_hourly_80mm As String = "201711091135"
    Public perm_disable_receipt_report_atria_mall As String = "201711091136"
    Public perm_disable_receipt_report_one_utama_mall As String = "201711091137"
    Public perm_disable_receipt_report_kuantan_city_mall As String = "201711091138"
    Public perm_disable_receipt_report_klia2 As String = "201711091139"
    Public perm_disable_receipt_report_goods_exchange As String = "201711091140"
    Public perm_disable_receipt_report_customers_visited As String = "201711091141"
    Public perm_disable_receipt_report_receipt_details_with_remark As String = "201711091142"
    Public perm_disable_receipt_report_receipt_by_customer_with_commission As String = "201711091143"
    Public perm_disable_receipt_report_receipt_by_customer As String = "201711091144"
    Public perm_disable_receipt_report_receipt_detail_with_commission As String = "201711091145"
    Public perm_disable_receipt_report_receipt_detail_with_commission_and_tax As String = "201711091146"
    Public perm_disable_receipt_report_item_sales_80mm_with_set As String = "201711091147"
    Public perm_disable_receipt_report_item_sales_barcode As String = "201711091148"
    Public perm_disable_receipt_report_item_sales_detail_with_remark2 As String = "201711091149"
    Public perm_disable_receipt_report_sales_by_customer_with_contact As String = "201711091150"
    Public perm_disable_receipt_report_service_by_commission_with_tax As String = "201711091151"
    Public perm_disable_receipt_report_inserted_by As String = "201711091152"
    Public perm_disable_receipt_report_service_by_with_items_and_admin As String = "201711091153"
    Public perm_disable_receipt_report_payment_type_day_by_day_with_profit As String = "201711091154"
    Public perm_disable_receipt_report_payment_type_by_customer As String = "201711091155"
    Public perm_disable_receipt_report_allowance_entertainment_with_detail As String = "201711091156"
    Public perm_disable_receipt_report_allowance_oc_with_details As String = "201711091157"
    Public perm_disable_receipt_report_bank_card_payment_history As String = "201711091158"
    Public perm_disable_receipt_report_delivered_by As String = "201711221613"
    Public perm_disable_receipt_report_receipt_by_customer_with_ic_and_custom_member_no As String = "201711231817"
    Public perm_disable_reciept_report_service_by_with_receipt_no As String = "201806081437"
    Public perm_disable_add_item_to_locker As String = "201801161502"
    Public perm_disable_take_item_from_locker As String = "201801161503"
    Public perm_disable_receipt_report_melawati_mall As String = "201802121632"
    Public perm_disable_receipt_report_stock_reorder_or_max_level As String = "201805040957"
    Public perm_disable_receipt_report_breakfast_lunch_dinner_item As String = "201805040958"
    Public perm_disable_cash_button As String = "201805040959"
    Public perm_disable_exact_button As String = "201805041000"
    Public perm_disable_order_button As String = "201805041001"
    Public perm_disable_other_button As String = "201805041002"
    Public perm_disable_read_alert As String = "201806191257"
    Public perm_disable_unread_alert As String = "201806191258"
    Public perm_delete_receipt As String = "201809211134"
    Public perm_enable_edit_receive_description As String = "201810181432"
    Public perm_enable_edit_receive_cost As String = "201810181433"
    Public perm_enable_delete_alert As String = "201810181434"
    Public perm_disable_all_column_chooser As String = "201812311430"
    Public perm_disable_delete_contact As String = "201812311431"
    Public perm_disable_view_contact_in_detail As String = "201812311432"
    Public perm_disable_receipt_report_item_by_category_80mm As String = "201901151304"
    Public perm_disable_receipt_report_teq_solutions As String = "201901151431"
    Public perm_disable_receipt_report_items_by_cate_by_opened As String = "201901151432"
    Public perm_enable_edit_receive_date As String = "201911261406"
    Public perm_disable_update_queue_video As String = "202002251553"
    Public perm_disable_payment_history As String = "202110201513"
    Public perm_disable_negative_quantity As String = "202302141736"

    Dim _lzdbConnStr As String = ""

    Dim dic_functionid_grouppermissionid As New Dictionary(Of String, Integer)

    Public Sub importcustomer_address(ByRef tLabel As String)
        ' getCmd supplies the command whose connection is used for the delete and all inserts
        ' below; the connection is opened here and closed only after the loop finishes normally.
        Dim SQLcmd As SqlCommand = getCmd()
        SQLcmd.Connection.Open()

        ' The endpoint path is appended to varWELSALIXLink directly, so the link must already end
        ' with "/".
        Dim theUri As New System.Uri(varWELSALIXLink & "APIv2/get_customer_address.php")
        ' Sent as a form-encoded POST whose only field is the API key.
        Dim myWebRequest As WebRequest = WebRequest.Create(theUri)
        myWebRequest.ContentType = "application/x-www-form-urlencoded"
        myWebRequest.Method = "POST"
        ' pck stack
        Dim postData As String = "key=" & apikey
        ' convert data string to array of bytes
        Dim byteData As Byte() = Encoding.ASCII.GetBytes(postData)
        ' Post Length
        myWebRequest.ContentLength = byteData.Length
        ' Get stream data out of PostData and send it
        Dim postStream As Stream = myWebRequest.GetRequestStream()
        ' ContentLength was set from the same byte array before the stream was requested, so the
        ' declared length matches the bytes written.
        postStream.Write(byteData, 0, byteData.Length)
        ' A failure while closing the request stream is shown in a message box and then ignored;
        ' the method still goes on to request the response.
        Try
            postStream.Close()
        Catch ex As Exception
            MsgBox(ex.Message)
        End Try
        ' end of pck stack

        ' GET webresponse
        Dim myWebResponse As WebResponse = myWebRequest.GetResponse
        ' get the data from pac stack
        Dim sr As StreamReader = New StreamReader(myWebResponse.GetResponseStream)
        ' The reply is trimmed, passed through Strip, trimmed again and then decompressed; the
        ' checks below test this pre-decompression text, not the decompressed one.
        Dim customerstr As String = string_func_cls.Strip(sr.ReadToEnd.Trim).Trim
        Dim customerstr_Decompress As String = gUnZip_php(customerstr)

        ' Records are separated by the token "(^|^)" and, inside each record, fields by "~~".
        Dim customerRec() As String = Split(customerstr_Decompress, "(^|^)")
        ' These early exits come before the DELETE, so an empty reply or the expiry message leaves
        ' the existing customer_address rows untouched.
        If customerstr = "" Then
            Exit Sub
        ElseIf customerstr = "Your account expired." Then
            Exit Sub
        End If

        Dim count As Integer
        ' The whole table is cleared before any insert. No transaction surrounds the delete and
        ' the inserts, so an exception partway through leaves only the rows inserted up to that
        ' point.
        SQLcmd.CommandText = "DELETE FROM customer_address;"
        SQLcmd.ExecuteNonQuery()
        ' The insert text is built once and reused for every record; only the parameter values
        ' change per row.
        SQLcmd.CommandText = "INSERT INTO customer_address(custaddid, customeruuid, custaddruuid, companyid, addressname, address1, address2, address3, phone, fax, email, address_type, offline) values (@custaddid, @customeruuid, @custaddruuid, @companyid, @addressname, @address1, @address2, @address3, @phone, @fax, @email, @address_type, @offline)"
        ' Parameters are cleared before being declared, so the command carries only the thirteen
        ' named below.
        SQLcmd.Parameters.Clear()

        ' Each parameter is declared with a name, a SqlDbType and a size; the fixed sizes for the
        ' text columns (40, 30, 255) are given ahead of Prepare, and the numeric columns pass 0.
        tsql_mysql.t_my_param(SQLcmd, "@custaddid", SqlDbType.BigInt, 0)
        tsql_mysql.t_my_param(SQLcmd, "@customeruuid", SqlDbType.NVarChar, 40)
        tsql_mysql.t_my_param(SQLcmd, "@custaddruuid", SqlDbType.NVarChar, 40)
        tsql_mysql.t_my_param(SQLcmd, "@companyid", SqlDbType.BigInt, 0)
        tsql_mysql.t_my_param(SQLcmd, "@addressname", SqlDbType.NVarChar, 30)
        tsql_mysql.t_my_param(SQLcmd, "@address1", SqlDbType.NVarChar, 255)
        tsql_mysql.t_my_param(SQLcmd, "@address2", SqlDbType.NVarChar, 255)
        tsql_mysql.t_my_param(SQLcmd, "@address3", SqlDbType.NVarChar, 255)
        tsql_mysql.t_my_param(SQLcmd, "@phone", SqlDbType.NVarChar, 255)
        tsql_mysql.t_my_param(SQLcmd, "@fax", SqlDbType.NVarChar, 255)
        tsql_mysql.t_my_param(SQLcmd, "@email", SqlDbType.NVarChar, 255)
        tsql_mysql.t_my_param(SQLcmd, "@address_type", SqlDbType.NVarChar, 255)
        tsql_mysql.t_my_param(SQLcmd, "@offline", SqlDbType.Int, 0)
        ' Preparing once lets every ExecuteNonQuery in the loop reuse the same statement with new
        ' values.
        SQLcmd.Prepare()
        ' The counter starts at 1 so the first processed record shows as 1 in the progress text.
        count = 1
        ' The caller's original label is kept so each update replaces the previous count instead
        ' of appending to it.
        Dim orgLabel As String = tLabel
        For Each cusrec As String In customerRec
            ' Empty records, such as the one Split yields after a trailing separator, are skipped
            ' without advancing the counter; the expiry message inside the decompressed data stops
            ' the import, keeping rows already inserted.
            If cusrec = "" Then
                Continue For
            ElseIf cusrec = "Your account expired." Then
                Exit For
            End If
            ' With an original label of "Importing", the caller's variable becomes "Importing"
            ' followed by a new line and 1, then 2, and so on; after the loop it holds the last
            ' count reached.
            tLabel = orgLabel & vbNewLine & count
            count = count + 1

            ' Each record must have at least twelve "~~"-separated fields, read by position 0 to
            ' 11; a record with fewer makes the indexing below throw, which ends the method with
            ' the connection still open.
            Dim cusdat() As String = Split(cusrec, "~~")
            ' Val reads the leading number of the text and gives 0 when there is none, so "15abc"
            ' stores 15 and "abc" stores 0 for the id and company columns.
            SQLcmd.Parameters("@custaddid").Value = Val(cusdat(0).ToString)
            SQLcmd.Parameters("@customeruuid").Value = cusdat(1).ToString
            SQLcmd.Parameters("@custaddruuid").Value = cusdat(2).ToString
            SQLcmd.Parameters("@companyid").Value = Val(cusdat(3).ToString)
            SQLcmd.Parameters("@addressname").Value = cusdat(4).ToString
            SQLcmd.Parameters("@address1").Value = cusdat(5).ToString
            SQLcmd.Parameters("@address2").Value = cusdat(6).ToString
            SQLcmd.Parameters("@address3").Value = cusdat(7).ToString
            SQLcmd.Parameters("@phone").Value = cusdat(8).ToString
            SQLcmd.Parameters("@fax").Value = cusdat(9).ToString
            SQLcmd.Parameters("@email").Value = cusdat(10).ToString
            SQLcmd.Parameters("@address_type").Value = cusdat(11).ToString
            ' Every row written by this import is marked with offline = 0, whatever the reply
            ' contained.
            SQLcmd.Parameters("@offline").Value = 0
            SQLcmd.ExecuteNonQuery()
        Next
        ' Reached only when the loop completes or stops on the expiry message; the early exits
        ' above return without closing the connection opened at the start.
        SQLcmd.Connection.Close()
    End Sub

End Class
