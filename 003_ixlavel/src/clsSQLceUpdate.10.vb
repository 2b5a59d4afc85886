' Holds one-off database maintenance routines plus the sqltable enum of table names. The routines
' seed default petty cash types and attendance types, build the per-location on-hand cache, relink
' vendor items to currencies, rename alert notice types, clear the petty cash cache and add syncdb
' rows. Each routine takes commands from db.getCmd, opens its own connections and closes them
' before returning. Callers follow progress through counters and labels passed ByRef.
' populate_onhand calls getOnHand once per item and location, and each of those calls opens a
' further connection. alterAC_Notice and recalcPettyCashCache run only below a database version
' read through getDatabaseVersion_db.
Imports System.Data.SqlClient

Partial Public Class clsSQLceUpdate

    ''' <summary>
    ''' Adds three petty cash types only when no row with that name is active: Open Account as Cash
    ''' In, and Close Account and Inventory Stock Receive as Cash Out. The existence checks match on
    ''' the name alone, whatever the company_id. A rerun therefore adds nothing once the rows exist.
    ''' </summary>
    Public Sub addDefaultPettyCashCustomType()
        Dim Rs As Integer
        Dim cmd As SqlClient.SqlCommand
        Dim cmd2 As SqlClient.SqlCommand
        Dim custom_type_id As String

        ' With an empty company id nothing happens and no connection is opened.
        If bmoadmin3x.getCompanyID() <> "" Then
            cmd = db.getCmd
            cmd2 = db.getCmd
            custom_type_id = ""
            cmd.Connection.Open()
            ' The parameter is added once and stays on cmd for all six statements. Only the three
            ' inserts refer to it.
            cmd.Parameters.AddWithValue("@company_id", bmoadmin3x.getCompanyID())

            ' Rows with offline '3' are not counted. A name whose only rows carry '3' therefore
            ' gets a fresh row.
            cmd.CommandText = "select count(pc_custom_type_name) from petty_cash_custom_type where pc_custom_type_name = 'Open Account' and (offline != '3' or offline is null) "
            Rs = cmd.ExecuteScalar()
            If Rs = 0 Then
                ' Each inserted row gets its own new GUID string, written with offline 1 and
                ' default_type 1.
                custom_type_id = Guid.NewGuid.ToString
                cmd.CommandText = "insert into petty_cash_custom_type (pc_custom_type_uuid ,company_id,pc_custom_type_name,offline,default_type,type) " +
                                            " values ('" + custom_type_id.ToString + "',@company_id,'Open Account',1,1,'Cash In')"
                cmd.ExecuteNonQuery()
            End If

            cmd.CommandText = "select count(pc_custom_type_name) from petty_cash_custom_type where pc_custom_type_name = 'Close Account' and (offline != '3' or offline is null) "
            Rs = cmd.ExecuteScalar()
            If Rs = 0 Then
                custom_type_id = Guid.NewGuid.ToString
                cmd.CommandText = "insert into petty_cash_custom_type (pc_custom_type_uuid ,company_id,pc_custom_type_name,offline,default_type,type) " +
                                            " values ('" + custom_type_id.ToString + "',@company_id,'Close Account',1,1,'Cash Out')"
                cmd.ExecuteNonQuery()
            End If


            cmd.CommandText = "select count(pc_custom_type_name) from petty_cash_custom_type where pc_custom_type_name = 'Inventory Stock Receive' and (offline != '3' or offline is null) "
            Rs = cmd.ExecuteScalar()
            If Rs = 0 Then
                custom_type_id = Guid.NewGuid.ToString
                cmd.CommandText = "insert into petty_cash_custom_type (pc_custom_type_uuid ,company_id,pc_custom_type_name,offline,default_type,type) " +
                                            " values ('" + custom_type_id.ToString + "',@company_id,'Inventory Stock Receive',1,1,'Cash Out')"
                cmd.ExecuteNonQuery()
            End If

            cmd.Connection.Close()
        End If
    End Sub

    ''' <summary>
    ''' Fills inventoryitem_onhand_cache with one row per active item and per active location, each
    ''' holding the value from getOnHand. It does this only when the cache has no row for the items
    ''' concerned. totalCount is set to the number of distinct items. currentCount rises by one per
    ''' item and dbCounter by one per inserted row. Example: 10 items and 3 locations give
    ''' totalCount 10, currentCount +10, dbCounter +30 and 30 new rows.
    ''' </summary>
    Public Sub populate_onhand(ByRef dbCounter As Integer, ByRef totalCount As Integer, ByRef currentCount As Integer,
                               Optional ByVal branchuuid As String = "", Optional ByVal itemuuidList As String = "")
        Dim rsCheck As Integer
        Dim sql As String
        Dim where_itemuuid As String
        ' Two connections are used because cmd_check keeps a reader open while cmd runs the
        ' inserts. A SqlClient connection with an open reader cannot run another command on it.
        Dim cmd_check As SqlCommand = db.getCmd
        cmd_check.Connection.Open()
        Dim cmd As SqlCommand = db.getCmd
        cmd.Connection.Open()

        where_itemuuid = ""
        ' itemuuidList is placed into IN (...) as it stands. The caller must pass quoted,
        ' comma-separated values such as 'a','b'.
        If itemuuidList <> "" Then
            where_itemuuid = " where itemuuid in (" + itemuuidList + ") "
        End If

        sql = ""
        sql = "select count(itemuuid) from inventoryitem_onhand_cache " + where_itemuuid + ";"
        cmd_check.CommandText = sql
        rsCheck = 0
        ' If the count query fails, rsCheck stays 0 and the cache is treated as empty.
        Try
            rsCheck = cmd_check.ExecuteScalar
        Catch ex As Exception

        End Try


        ' A single existing row skips the whole fill. With an item list, one cached row for any
        ' listed item skips every listed item.
        If rsCheck = 0 Then
            ' The branch value only decides whether to go on. Any non-empty value lets the fill
            ' run, and it is not used later.
            If branchuuid = "" Then
                sql = "select top(1) branchuuid from pos"
                sql = tsql_mysql.t_my_select(sql)
                cmd_check.CommandText = sql
                Try
                    ' An empty pos table makes ExecuteScalar return Nothing. VB compares Nothing
                    ' equal to "", so the block below is skipped.
                    branchuuid = cmd_check.ExecuteScalar
                Catch ex As Exception
                End Try
            End If

            If branchuuid <> "" Then
                ' Locations are copied into a DataTable so their reader can be closed before
                ' cmd_check runs the item queries.
                Dim dt As DataTable
                dt = New DataTable
                dt.Columns.Add("locuuid")
                sql = "select locuuid from inventorylocation where (offline != '3' or offline is null);"
                cmd_check.CommandText = sql
                Dim reader As SqlDataReader = cmd_check.ExecuteReader()
                While reader.Read
                    Dim row(0) As String
                    row(0) = reader.Item("locuuid").ToString
                    dt.Rows.Add(row)
                End While
                reader.Close()
                ' With no active locations nothing is inserted, and the counters are left
                ' unchanged.
                If dt.Rows.Count > 0 Then
                    Dim where_items As String
                    where_items = ""
                    If itemuuidList <> "" Then
                        where_items = " and i.itemuuid in (" + itemuuidList + ") "
                    End If
                    ' Uses the same filter and grouping as the item query below. currentCount,
                    ' which rises once per row of that query, therefore ends up raised by
                    ' totalCount.
                    sql = "select count(itemuuid) from (select itemuuid from inventoryitem i where (i.offline != '3' or i.offline is null) " + where_items + " group by itemuuid) a;"
                    cmd_check.CommandText = sql
                    totalCount = cmd_check.ExecuteScalar

                    ' max(companyid) picks one company when an itemuuid has rows under several
                    ' companies. That company is what getOnHand filters on.
                    sql = "select itemuuid, max(companyid) as companyid from inventoryitem i where (i.offline != '3' or i.offline is null) " + where_items + " group by itemuuid;"
                    cmd_check.CommandText = sql
                    reader = cmd_check.ExecuteReader()
                    While reader.Read
                        currentCount += 1
                        For Each row As DataRow In dt.Rows
                            dbCounter += 1
                            Dim locuuid As String = row("locuuid")
                            ' A row is inserted for every location even when getOnHand finds
                            ' nothing and returns 0.
                            Dim onhand As Double = getOnHand(reader("itemuuid").ToString, locuuid, reader("companyid").ToString)
                            sql = "insert into inventoryitem_onhand_cache(itemuuid, locuuid, onhand, inserton) values(@itemuuid, @locuuid, @onhand, @inserton);"
                            cmd.CommandText = sql
                            cmd.Parameters.Clear()
                            cmd.Parameters.AddWithValue("@itemuuid", reader("itemuuid").ToString)
                            cmd.Parameters.AddWithValue("@locuuid", If(locuuid, ""))
                            ' onhand is stored as the text of the Double, and inserton as local
                            ' time text in yyyy-MM-dd HH:mm:ss.
                            cmd.Parameters.AddWithValue("@onhand", onhand.ToString)
                            cmd.Parameters.AddWithValue("@inserton", Date.Now.ToString("yyyy-MM-dd HH:mm:ss"))
                            cmd.ExecuteNonQuery()
                        Next
                    End While
                    reader.Close()
                End If
            End If
        End If

        cmd_check.Connection.Close()
        cmd.Connection.Close()

    End Sub

    ''' <summary>
    ''' Returns the stock of one item at one location as: base onhand at the location + received +
    ''' qty in posdetail_temp − sold + transaction adjustments at the location. Example: 10 + 5 + 2
    ''' − 4 + (−1) = 12. Receipts and sales are filtered by company only, and posdetail_temp by item
    ''' only, so those three terms are the same for every location.
    ''' </summary>
    Public Function getOnHand(ByVal itemuuid As String, ByVal locuuid As String, companyid As String) As Double
        Dim rs As Object
        Dim strSQLOnhand, strSQLNewStockIn, strSQLSold, strSQLAddNewItemSelection, strSQLStockAdjust As String
        Dim DBcmd As SqlClient.SqlCommand = db.getCmd
        DBcmd.Connection.Open()
        ' Stays 0 when the query yields no row. That happens when the item is not in the company
        ' or has no active itemprice row for the location or with allbranch=1.
        getOnHand = 0.0#


        ' Each subquery returns one row keyed by @itemuuid, so each left join matches at most one
        ' row.
        strSQLOnhand = "Select @itemuuid as itemuuid, COALESCE(Sum(oh.onhand), 0) as onhand" _
            & " From inventoryitem_onhand oh" _
            & " Where oh.locuuid = @locuuid and oh.itemuuid=@itemuuid"

        strSQLAddNewItemSelection = "Select @itemuuid as itemuuid, COALESCE(Sum(pdt.itemqty), 0) as itemqty" _
            & " From posdetail_temp pdt" _
            & " Where pdt.itemuuid=@itemuuid"

        strSQLNewStockIn = "Select @itemuuid as itemuuid, COALESCE(sum(i.itemqty),0) as received from invreceive i where i.companyid=@companyid and (i.offline=1 or i.offline=2) and i.itemuuid=@itemuuid"
        ' Because of the group by, this subquery returns no row when nothing was sold. The outer
        ' COALESCE then turns the missing value into 0.
        strSQLSold = "Select  d.itemuuid, COALESCE(Sum(d.itemqty), 0) as sold From posdetail d Inner Join pos p On d.posuuid = p.posuuid Where  d.companyid = @companyid and (p.offline=2 or p.offline=1)  and d.itemuuid=@itemuuid group by d.itemuuid"
        ' Counts transactions not marked offline '3' or '4'. A referenced transaction counts only
        ' when its description matches one of the listed patterns, while unreferenced ones always
        ' count.
        strSQLStockAdjust = "SELECT @itemuuid as itemuuid, COALESCE(sum(t.itemqty),0) as qty" _
                            & " FROM inventoryitem_transaction t" _
                            & " WHERE (t.offline is null or (t.offline <> '3' and t.offline <> '4')) and t.locuuid=@locuuid and t.itemuuid=@itemuuid and (refuuid1 = '' or refuuid1 is null or (refuuid1 <> '' and (description like 'INV%' or description like 'Item returned%')) or description = 'issue' or description like 'Stock Issue Receive%')"

        ' The itemprice join can repeat the item row once per matching price row. max() over those
        ' copies returns the single subquery value, where sum() would multiply it.
        DBcmd.CommandText = "Select (COALESCE(max(on_q.onhand), 0) + COALESCE(max(rec_q.received), 0) + COALESCE(max(add_q.itemqty), 0) - COALESCE(max(posd_q.sold), 0) + COALESCE(max(trans_q.qty), 0)) as onhand " _
            & " From inventoryitem i left join (" & strSQLOnhand & ") as on_q on on_q.itemuuid= i.itemuuid " _
            & " Left Join itemprice p On i.itemuuid = p.itemuuid " _
            & " left join (" & strSQLNewStockIn & ") as rec_q on rec_q.itemuuid= i.itemuuid " _
            & " left join (" & strSQLSold & ") as posd_q on posd_q.itemuuid= i.itemuuid " _
            & " left join (" & strSQLStockAdjust & ") as trans_q on trans_q.itemuuid= i.itemuuid " _
            & " left join (" & strSQLAddNewItemSelection & ") as add_q on add_q.itemuuid= i.itemuuid " _
            & " where i.companyid=@companyid and (p.locuuid=@locuuid or p.allbranch=1)" _
            & " and (p.offline <> '3' or p.offline is null)" _
            & " and i.itemuuid=@itemuuid group by i.itemuuid;"
        ' Nothing arguments become empty strings, so every parameter carries a value.
        DBcmd.Parameters.AddWithValue("@itemuuid", If(itemuuid, ""))
        DBcmd.Parameters.AddWithValue("@locuuid", If(locuuid, ""))
        DBcmd.Parameters.AddWithValue("@companyid", If(companyid, ""))

        ' When no row comes back, ExecuteScalar gives Nothing. IsDBNull(Nothing) is False and
        ' CDbl(Nothing) is 0, so the result stays 0.
        rs = DBcmd.ExecuteScalar

        If Not IsDBNull(rs) Then
            getOnHand = CDbl(rs)
        End If

        DBcmd.Connection.Close()
    End Function

    ''' <summary>
    ''' For each active currency, points vendor_item rows with that currency code at the currency's
    ''' uuid and marks them offline '2'. The != condition limits the update to rows not yet linked,
    ''' so reruns change only mismatches. dbCounter rises once per currency, not once per updated
    ''' row.
    ''' </summary>
    Public Sub update_vendor_items(ByRef dbCounter As Integer)
        Dim cmd_get_currencies As SqlCommand = db.getCmd
        Dim cmd_update As SqlCommand = db.getCmd

        Dim sql As String
        cmd_get_currencies.Connection.Open()
        ' cmd_update has its own connection because the currency reader keeps cmd_get_currencies'
        ' connection busy until reader.Close.
        cmd_update.Connection.Open()

        sql = "select code, currencies_uuid from currencies where (offline != '3' or offline is null);"
        cmd_get_currencies.CommandText = sql
        Dim reader As SqlDataReader = cmd_get_currencies.ExecuteReader()

        While reader.Read
            dbCounter += 1
            sql = "update vendor_item set currencyuuid = @currencyuuid, " +
                    "offline = '2' where currency = @code and currencyuuid != @currencyuuid " +
                    "and (offline != '3' or offline is null);"
            cmd_update.CommandText = sql
            cmd_update.Parameters.Clear()
            cmd_update.Parameters.AddWithValue("@currencyuuid", reader.Item("currencies_uuid").ToString)
            cmd_update.Parameters.AddWithValue("@code", reader.Item("code").ToString)
            cmd_update.ExecuteNonQuery()
        End While

        reader.Close()
        cmd_get_currencies.Connection.Close()
        cmd_update.Connection.Close()
    End Sub

    ''' <summary>
    ''' Runs only when attendance_type has no active rows. It creates one type per distinct
    ''' time_type found in attendance rows whose attn_type_uuid is '', then links attendance to the
    ''' new types. StartWork maps to work/1, EndWork to work/2 and Lunch to lunch/1. Any other
    ''' time_type gets an empty group and order "1". db_counter rises once per type created.
    ''' </summary>
    Private Sub setDefaultAttnType(ByRef db_counter As Integer)
        Dim rsCheck As Integer
        Dim sql As String
        Dim cmd_check As SqlCommand = db.getCmd
        cmd_check.Connection.Open()
        Dim cmd_update As SqlCommand = db.getCmd
        cmd_update.Connection.Open()

        sql = ""
        sql = "select count(attn_type_uuid) from attendance_type where (offline != '3' or offline is null);"
        cmd_check.CommandText = sql
        rsCheck = 0
        ' A failed count leaves rsCheck at 0, which is treated as no types existing.
        Try
            rsCheck = cmd_check.ExecuteScalar
        Catch ex As Exception

        End Try


        If rsCheck = 0 Then
            ' The equality test does not select rows whose attn_type_uuid is NULL.
            sql = "select time_type from attendance where attn_type_uuid = '' group by time_type;"
            cmd_check.CommandText = sql
            Dim reader As SqlDataReader = cmd_check.ExecuteReader()
            While reader.Read
                db_counter += 1
                Dim attn_type_uuid As String = Guid.NewGuid.ToString
                Dim attn_group As String = ""
                Dim attn_order As String = "1"

                If reader.Item("time_type").ToString = "StartWork" Then
                    attn_group = "work"
                    attn_order = "1"
                ElseIf reader.Item("time_type") = "EndWork" Then
                    attn_group = "work"
                    attn_order = "2"
                ElseIf reader.Item("time_type") = "Lunch" Then
                    attn_group = "lunch"
                    attn_order = "1"
                End If
                sql = "insert into attendance_type(attn_type, attn_type_uuid, attn_group, attn_order, companyid, created_on, offline) values(@attn_type, " +
                "@attn_type_uuid, @attn_group, @attn_order, " + "@companyid, @created_on, '1');"

                cmd_update.CommandText = sql
                cmd_update.Parameters.Clear()
                cmd_update.Parameters.AddWithValue("@attn_type", reader.Item("time_type").ToString)
                cmd_update.Parameters.AddWithValue("@attn_type_uuid", attn_type_uuid)
                cmd_update.Parameters.AddWithValue("@attn_group", attn_group)
                cmd_update.Parameters.AddWithValue("@attn_order", attn_order)
                cmd_update.Parameters.AddWithValue("@companyid", If(bmoadmin3x.getCompanyID(), ""))
                cmd_update.Parameters.AddWithValue("@created_on", Date.Now.ToString("yyyy-MM-dd HH:mm:ss"))
                cmd_update.ExecuteNonQuery()

                ' Reuses @attn_type_uuid and @attn_type from the insert, because the parameters
                ' are not cleared in between. The insert must stay first, with no Clear between
                ' the two statements. The update covers every attendance row of that time_type,
                ' not only those with an empty uuid.
                sql = "update attendance set attn_type_uuid = @attn_type_uuid, offline = '2' where time_type = @attn_type;"
                cmd_update.CommandText = sql
                cmd_update.ExecuteNonQuery()

            End While
            reader.Close()
        End If


        cmd_check.Connection.Close()
        cmd_update.Connection.Close()
    End Sub

    ''' <summary>
    ''' Sets every NULL in tableName.columnName to a default. The table and column names are joined
    ''' into the SQL text, so they must be valid identifiers. The value goes in as a string
    ''' parameter, with Nothing becoming "".
    ''' </summary>
    Private Sub updateDefaultAfterAddColumn(ByVal tableName As String, ByVal columnName As String, ByVal columnDefaultValue As String)
        Dim cmd As SqlClient.SqlCommand
        cmd = db.getCmd
        cmd.Connection.Open()
        cmd.CommandText = "update " + tableName + " set " + columnName + " = @default_value where " + columnName + " is null;"
        cmd.Parameters.AddWithValue("@default_value", If(columnDefaultValue, ""))
        cmd.ExecuteNonQuery()
        cmd.Connection.Close()
    End Sub

    ''' <summary>
    ''' At database version 10115 or lower, rewrites eight ac_notice.notice_type values to
    ''' underscore forms, some also shortened. Each rename updates the ByRef label and counter
    ''' before it runs, so the caller sees eight steps. Only old spellings match, so a repeat run
    ''' changes nothing.
    ''' </summary>
    Public Sub alterAC_Notice(ByRef databaseUpdate_label As String, ByRef databaseUpdate_counter As Integer)
        If getDatabaseVersion_db() <= 10115 Then
            databaseUpdate_label = "Updating Alert Notice"
            Dim cmd As SqlClient.SqlCommand
            cmd = db.getCmd
            cmd.Connection.Open()


            ' This overwrites the label just set, before any statement runs.
            databaseUpdate_label = "Updating Alert Notice Attendance"
            databaseUpdate_counter += 1
            cmd.CommandText = "Update ac_notice set notice_type='Attendance_Clock' where notice_type='Attendance Clock'"
            cmd.ExecuteNonQuery()

            databaseUpdate_label = "Updating Alert Notice Contact Alert"
            databaseUpdate_counter += 1
            cmd.CommandText = "Update ac_notice set notice_type='Contact' where notice_type='Contact Alert'"
            cmd.ExecuteNonQuery()

            databaseUpdate_label = "Updating Alert Notice FTP Report"
            databaseUpdate_counter += 1
            cmd.CommandText = "Update ac_notice set notice_type='FTP_Report' where notice_type='FTP Report'"
            cmd.ExecuteNonQuery()

            databaseUpdate_label = "Updating Alert Notice Open Drawer"
            databaseUpdate_counter += 1
            cmd.CommandText = "Update ac_notice set notice_type='Open_Drawer' where notice_type='Open Drawer'"
            cmd.ExecuteNonQuery()

            databaseUpdate_label = "Updating Alert Notice One Utama VPN"
            databaseUpdate_counter += 1
            cmd.CommandText = "Update ac_notice set notice_type='One_Utama_VPN' where notice_type='One Utama VPN'"
            cmd.ExecuteNonQuery()

            databaseUpdate_label = "Updating Alert Notice Petty Cash"
            databaseUpdate_counter += 1
            cmd.CommandText = "Update ac_notice set notice_type='Petty_Cash' where notice_type='Petty Cash'"
            cmd.ExecuteNonQuery()

            databaseUpdate_label = "Updating Alert Notice Reorder Level"
            databaseUpdate_counter += 1
            cmd.CommandText = "Update ac_notice set notice_type='Reorder_Level' where notice_type='Reorder Level'"
            cmd.ExecuteNonQuery()

            databaseUpdate_label = "Updating Alert Notice Serial Expiry Alert"
            databaseUpdate_counter += 1
            cmd.CommandText = "Update ac_notice set notice_type='Serial_expiry' where notice_type='Serial Expiry Alert'"
            cmd.ExecuteNonQuery()

            cmd.Connection.Close()
        End If
    End Sub

    ''' <summary>
    ''' Below version 10252, empties petty_cash_cache. Nothing in this routine refills it.
    ''' </summary>
    Public Sub recalcPettyCashCache()
        If getDatabaseVersion_db() < 10252 Then
            Dim sql As String
            Dim cmd As SqlClient.SqlCommand = db.getCmd
            cmd.Connection.Open()
            sql = ""

            sql = "delete from petty_cash_cache;"
            cmd.CommandText = sql
            cmd.ExecuteNonQuery()

            cmd.Connection.Close()
        End If
    End Sub

    ''' <summary>
    ''' Adds syncdb rows for functionName only when no row with that function_name exists. The check
    ''' ignores the values themselves. insertValue is split on "),", which removes the closing
    ''' parenthesis from each piece, and ")" is appended back. The caller therefore leaves off the
    ''' final parenthesis: "(1,...),(2,..." yields two single-row inserts. db_counter rises once per
    ''' row.
    ''' </summary>
    Public Sub updateSyncDBList(ByRef db_counter As Integer, ByVal functionName As String, ByVal insertValue As String)
        Dim rsCount As Integer
        Dim cmd As SqlCommand = db.getCmd

        cmd.Connection.Open()

        cmd.CommandText = "select count(*) from syncdb where function_name = @function_name;"
        cmd.Parameters.AddWithValue("@function_name", If(functionName, ""))


        rsCount = cmd.ExecuteScalar

        If rsCount = 0 Then
            Dim arrValues As String()
            Dim insertvalue1 As String
            insertvalue1 = insertValue
            arrValues = Split(insertvalue1, "),")
            Dim str As String

            For Each str In arrValues
                db_counter += 1
                ' The statement text passes through tsql_mysql.t_my_insert before it runs. The
                ' @function_name parameter from the check stays attached.
                cmd.CommandText = "INSERT INTO [syncdb] ([id], [stepno], [label], [function_name], [lastsync], [startsync], [sync_status], [last_hash]) VALUES " & str & ")"
                cmd.CommandText = tsql_mysql.t_my_insert(cmd.CommandText)
                cmd.ExecuteNonQuery()
            Next

        End If

        cmd.Connection.Close()
    End Sub

#Region "restoredatabasegce"
    ''' <summary>
    ''' Members take implicit values from 0 in declaration order. Inserting a name anywhere but the
    ''' end changes the number of every later member, which matters wherever the numbers are stored
    ''' or compared instead of the names. VB identifiers ignore case, so a new member must differ
    ''' from every existing one by more than letter case.
    ''' </summary>
    Public Enum sqltable
        a_barcode_setting
        a_convertion
        a_ver
        acctype
        acctype_special
        admin
        admin_credit
        admin_credit_trans
        admin_group
        admin_group_matrix
        admin_menu
        admin_menu_function
        affiliate_comm_request
        affiliate_commission_history
        affiliate_model
        affiliate_model_detail
        affiliate_upline
        ac_notice
        apdebitnote
        ardebitnote
        attendance
        attendance_type
        attendance_location
        attendance_loc_type_default
        bank_reconciliation
        bank_recondetail
        barcode_printer_setting
        bulk_payment
        cashsales
        cashsalesdetail
        category_display
        catalog
        country
        currencies
        cust_credit_trans
        cust_credit_trans_company
        customer
        customer_address
        customer_credit
        customer_custom
        customer_detail
        customer_education
        customer_fp
        customer_group
        customer_group_matrix
        customer_group_matrix_payment
        customer_locker
        customer_locker_trans
        customerterms
        customer_family
        customer_family_relation
        customer_item
        customer_kiosk
        customer_spent
        customer_voucher
        customer_vehicle
        companyinfo
        company_branch
        company_prop
        configuration
        configuration_branch
        contacthistory
        contacthistory_client
        contacthistory_collector
        contacthistory_doc
        contacthistory_status
        contacthistory_task
        contacthistory_task_member
        contacthistory_temp
        contacthistory_serviceby
        contact_assignto
        contact_relation
        contact_group_changelog
        creditmemo
        creditmemo_ap
        creditmemodtl
        creditmemodtl_serial
        creditmemoinv
        creditmemoinv_ap
        creditmemoinvitem_ap
        crm_case
        crm_case_history
        crm_case_member
        crm_case_pic
        crm_call_hist
        crm_call_hist_remark
        crm_call_hist_temp
        crm_call_temp2
        crm_my_calls_detail
        crm_my_calls_source
        crm_my_calls
        crm_my_calls_asset
        crm_my_calls_member
        debtorbillvoucher
        debtorbillvoucher_detail
        deliveryorder
        deliveryorderdetail
        department
        doc_goods_exchange
        doc_option
        doc_option_dummy
        doc_option_kiosk_temp
        doc_event
        doc_pim
        doc_service_by
        doc_service_by_dummy
        easy_reload
        employee_bank_info
        employee_comm
        employee_type
        employee_workday_pattern
        employee_workdays_pattern_time
        email_campaign
        events
        event_apply
        events_attendance
        event_category
        event_calendar_type
        event_status
        file_document
        file_document_excerpt
        fingerprint
        fiscal_year
        generalledger
        generalledger_deleted
        generalledger_temp
        generalledger_taxdtl
        glacc
        grouppermission
        grouppermission_function
        hrm_income_list
        hrm_payroll
        hrm_payroll_detail
        img_local
        img_local_attch
        ingre
        ingredtl
        inventoryProperties
        inventoryProperties_details
        inventoryitem
        inventory_barcode
        inventoryitem_balance
        inventoryitem_component
        inventoryitem_unit
        inventoryitem_onhand
        inventoryitem_onhand_cache
        inventoryitem_adjust
        inventoryitem_transaction
        inventoryitem_transaction_temp
        inventory_adjustreason
        inventorylocation
        inventorylocation_groupperm
        inventorylocation_timeslot
        inventoryproperties_book
        item_cost
        item_cost_type
        itemprice
        invoice
        invoicedetail
        invoiceterms
        invpodetail
        item_group
        item_group_category
        item_group_item
        item_group_item_ref
        item_set
        item_set_item
        itemcategory
        itemcategory_branch
        itemcategory_reload
        itemcategory_voucher
        itemtype
        invreceive
        invreceive2
        jobsheet_opto
        jobsheet_opto_ext
        journal_entry
        lazada_product
        led_program
        led_schedule
        led_schedule_matrix
        leave_apply_history
        leave_approval_history
        leave_approval_setting
        leave_approval_type
        leave_daytype
        leave_matrix
        leave_permission
        leave_status
        leave_type
        leave_type_burn_schedule
        marc_code_lang
        medical_check_up
        membership_category
        member_consignment
        member_consignmentdtl
        member_status
        member_pay_alert_type
        module_admin_menu
        module_admin_submenu
        module_admin_subsubmenu
        module_company
        migrationlog
        offeritem
        officialreceipt
        officialreceiptdetail
        onlinePIN
        password_auth_log
        payment_type
        petty_cash_cache
        petty_cash_custom_type
        petty_cash_notes
        petty_cash_notes_preset
        pet
        pet_doc
        pet_jobsheet
        po
        po_attach
        po_temp
        pos
        pos_backup
        pos_day_batch
        pos_item_delete_record
        pos_discount
        pos_dummy
        pos_kiosk_queue_temp
        posdetail_dummy
        pos_payment_dummy
        pos_attach
        pos_attach_dummy
        pos_ext
        pos_ext_dummy
        posdetail
        posdetail_kiosk_temp
        posdetail_temp
        pos_detail_ext
        pos_detail_ext_dummy
        pos_header
        pos_layout
        pos_layout_log
        pos_login_info_kiosk_temp
        pos_payment
        pos_payment_cc_bank
        pos_payment_cc_type
        pos_payment_cvoucher
        pos_payment_3voucher
        pos_payment_hist
        pos_payment_hist_dummy
        pos_payment_ext
        pos_payment_ext_dummy
        pos_payment_room
        pos_payment_kiosk
        pos_payment_type
        pos_payment_type_hide
        pos_payment_type_other
        pos_progress_status
        pos_reprint
        pos_transno
        pos_template
        pos_template_items
        pos_total_sales_temp
        postatus
        pos_uuid
        prefixed_address
        customer_uuid
        publisher
        qrcode_online_order
        quotation
        quotationdetail
        quotationheader
        quotationstatus
        queue_manager
        recurrence_item
        recurrence_action
        recurrence_status
        remark_template
        report_config
        section
        schedule_pay_date
        shipping_method
        sms_campaign
        sms_campaign_dtl
        sms_campaign_dtl_ret
        sms_reply
        sms_list_campaign
        stock_value
        stockissue
        stockissuedtl
        stockissuedtl_matrix
        stockrequest
        stockrequestdtl
        syncdb
        sync_history
        sync_sequence
        taxcode
        taxcode_glacc
        task_type
        temp_sync_update_check
        temp_table
        tntt_setup
        tntt_printed_history
        temp_login
        ticket
        unit
        unit_conversion
        utilities_entry
        utilities_type
        voucherItem
        vendor
        vendorbill
        vendorbilldetail
        vendorbillvoucher
        vendorbillvoucher_detail
        vendor_item
        vendor_contacts
        vendor_order_contacts
        vendorterms
        vendor_creditmemo
        vendor_creditmemodtl
        vehicle
        vehicle_doc
        vehicle_service_record
        zkteco_attendance_log
        zkteco_device_list
        ' Appended: names the callers pass that this list lacked. The update list (frmUpdateDatabase)
        ' checks these; some stand for a table of another name (see tablesWith in clsSQLceUpdate.Schema).
        attendance_month_summary
        cust_credit_trans_companyID
        customer_group_fp
        contact_member_role
        crm_call_temp
        gl_source_type
        inventoryitem_transaction_doc
        invreceivedetail
        itemcategory_generate
        jobsheet_opto_spec
        leave_apply_day
        leave_apply
        pos_daily_summary
        pos_kiosk_queue
        employee_workday_pattern_Time
        tnttsetup
        tnttPrintedHistory
        ' Checked when the settings are saved (clsAdmin3x_local, frmSetting3x).
        sqlce
        sqlceAdd
        sqlceAdd2
        sqlceAdd3
        sqlceAdd4
        Notification
        Printer
        SalesPerson
        SN
        SNupload
        SplitPay
        SplitPayTmp
        PendingUploadReceipt
        LogsV3
        attn
        attn_sys
        store_credit
        PendingUploadContact
        SurveillanceMedia
        custom
        pettycash
    End Enum
#End Region

End Class
