' Downloads the inventory item list from the remote API at varWELSALIXLink in pages of 200 rows
' and rebuilds the local inventoryitem table from it. importItemBatch first walks the pages asking
' only for a hash. It compares each hash with the last_hash stored for that page in sync_sequence
' and saves any change. Only if at least one page changed does it walk all pages again, empty
' inventoryitem once the first page arrives, and insert every row through one prepared command.
' Each response is trimmed, passed through Strip and decompressed with gUnZip_php; rows are split
' on "(^|^)", fields on "~~", and progress goes back to the caller through the ByRef label.
Imports System.Data.SqlClient
Imports DevExpress.XtraEditors
Imports System.Linq
Imports System.Text
Imports System.IO
Imports System.Net
Imports System.Data
Imports ixlavel.string_func_cls
Imports System.Web.HttpUtility

Imports DPFP
Imports System.Data.SqlServerCe
Imports MySql.Data.MySqlClient

Partial Public Class WelsalixOnline
    ''' <summary>
    ''' Progress is reported by overwriting tLabel, which the caller sees because it is ByRef. It
    ''' first reads "N items checked" per page, then the original label plus a running row count.
    ''' Every path shown returns -1: success, an empty or expired response, and a caught exception.
    ''' The return value therefore says nothing about the outcome, and errors surface only as a
    ''' message box.
    ''' </summary>
    Function importItemBatch(ByRef tLabel As String) As Integer
        Dim x As Integer
        Dim startx As Integer = 0
        ' Page size. It is sent as limitRows and also stored as to_no in sync_sequence, so each
        ' page is keyed by its start offset and this size, not by an end offset. If this value
        ' changes, no stored row matches, and every page is compared against an empty hash on the
        ' next run.
        Dim limit_num As Integer = 200

        ' cmd holds the prepared item insert and cmd_ch runs the sync_sequence reads and writes.
        ' They are kept apart because the bookkeeping code calls Parameters.Clear on cmd_ch, which
        ' would wipe the insert's parameter list if they shared a command. Both stay open for the
        ' whole import and are closed on each exit path.
        Dim cmd As SqlCommand = getCmd()
        cmd.Connection.Open()

        Dim cmd_ch As SqlCommand = getCmd()
        cmd_ch.Connection.Open()

        ' Both phases post to this same endpoint; the only difference in the request body is
        ' whether last_hash is included.
        Dim file_to_download As New Uri(varWELSALIXLink & "APIv2/get_item_split.php")
        Dim thtl As Integer
        Dim thtlLabel As String
        Dim m As Boolean

        Try
            ' The column list, the value list, the parameter declarations below and the value
            ' assignments in the row loop must all name the same parameters. Adding a column means
            ' touching all four.
            cmd.CommandText = "INSERT INTO inventoryitem (itemcode, companyid,  itemuuid, itemdesc,serial_ctrl, on_demand,  force_remark, API, inventory, service_charge_enable, service_charge_by, service_charge, mfgcode, datedelete, usageunituuid,  categoryuuid,partial_delivery,  force_serial_inv, force_serial_cs, itemid, consignment, asset, physicalcheck, usageqty, display,inv_imagepath,pos_sequence,tax_type, tax_enabled, tax_amount,activate_member,membership_cat_uuid, typenote,usage5unituuid,standard_price,redeemable, affiliate_model,propertiesid, mfg_expiry_ctrl, custom_expiry_ctrl, must_change_price, batch, serial_ctrl_online, offline, tax_code, datecreation, dateupdate, salesgl, purchasegl, cogsgl, [status], tax_gluuid, reorderlevel, item_btn_colour, nickname, customer_check, qty_by_time, add_to_locker, max_commission, must_change_qty, auto_pettycash_out, disc_qty_limit, qty_limit, non_profit, auto_hide, options_limit, must_service_by, tourism_tax_enabled, tourism_tax_type, tourism_tax_amount, tourism_tax_gluuid, add_to_locker_days, price_type, price_type_amount, weight_kg, length_m, height_m, width_m, shelf_life, auto_add_serv_by, auto_get_weight, website, uselater, life_time_qty, daily_qty, must_change_remark, workmanship, video_link, video_duration, max_commission_type, block_prepaid, input_tax_enabled, input_tax_type, input_tax_amount, input_tax_code, input_tax_gluuid) values (@itemcode, @companyid,  @itemuuid, @itemdesc,@serial_ctrl, @on_demand,  @force_remark, @API,  @inventory, @service_charge_enable,  @service_charge_by, @service_charge,  @mfgcode,@datedelete, @usageunituuid,  @categoryuuid, @partial_delivery,  @force_serial_inv,@force_serial_cs, @itemid, @consignment, @asset, @physicalcheck, @usageqty,@display,@inv_imagepath,@pos_sequence,@tax_type,@tax_enabled,@tax_amount,@activate_member,@membership_cat_uuid,@typenote,@usage5unituuid,@standard_price,@redeemable,@affiliate_model,@propertiesid, @mfg_expiry_ctrl, @custom_expiry_ctrl, @must_change_price, @batch, @serial_ctrl_online, @offline, @tax_code, @datecreation, @dateupdate, @salesgl, @purchasegl, @cogsgl,@status,@tax_gluuid,@reorderlevel, @item_btn_colour,@nickname,@customer_check,@qty_by_time, @add_to_locker, @max_commission, @must_change_qty, @auto_pettycash_out, @disc_qty_limit, @qty_limit, @non_profit, @auto_hide, @options_limit, @must_service_by, @tourism_tax_enabled, @tourism_tax_type, @tourism_tax_amount, @tourism_tax_gluuid, @add_to_locker_days, @price_type, @price_type_amount, @weight_kg, @length_m, @height_m, @width_m, @shelf_life, @auto_add_serv_by, @auto_get_weight, @website, @uselater, @life_time_qty, @daily_qty, @must_change_remark, @workmanship, @video_link, @video_duration, @max_commission_type, @block_prepaid, @input_tax_enabled, @input_tax_type, @input_tax_amount, @input_tax_code, @input_tax_gluuid)"
            ' The SQL text goes through tsql_mysql.t_my_insert before any parameter is declared.
            ' Each parameter is then added through t_my_param with its type and size, so the
            ' command is built once and only the values change per row.
            cmd.CommandText = tsql_mysql.t_my_insert(cmd.CommandText)
            cmd.Parameters.Clear()
            tsql_mysql.t_my_param(cmd, "@itemcode", SqlDbType.NVarChar, 255)
            tsql_mysql.t_my_param(cmd, "@companyid", SqlDbType.Int, 0)
            tsql_mysql.t_my_param(cmd, "@itemuuid", SqlDbType.NVarChar, 255)
            tsql_mysql.t_my_param(cmd, "@itemdesc", SqlDbType.NVarChar, 255)
            tsql_mysql.t_my_param(cmd, "@serial_ctrl", SqlDbType.Int, 0)
            tsql_mysql.t_my_param(cmd, "@on_demand", SqlDbType.Int, 0)
            tsql_mysql.t_my_param(cmd, "@force_remark", SqlDbType.Int, 0)
            tsql_mysql.t_my_param(cmd, "@API", SqlDbType.NVarChar, 255)
            tsql_mysql.t_my_param(cmd, "@inventory", SqlDbType.NVarChar, 40)
            tsql_mysql.t_my_param(cmd, "@service_charge_enable", SqlDbType.NVarChar, 1)
            tsql_mysql.t_my_param(cmd, "@service_charge_by", SqlDbType.NVarChar, 50)
            tsql_mysql.t_my_param(cmd, "@service_charge", SqlDbType.Float, 0)
            tsql_mysql.t_my_param(cmd, "@mfgcode", SqlDbType.NVarChar, 100)
            tsql_mysql.t_my_param(cmd, "@datedelete", SqlDbType.DateTime, 0)
            tsql_mysql.t_my_param(cmd, "@usageunituuid", SqlDbType.NVarChar, 40)
            tsql_mysql.t_my_param(cmd, "@categoryuuid", SqlDbType.NVarChar, 255)
            tsql_mysql.t_my_param(cmd, "@partial_delivery", SqlDbType.Int, 0)
            tsql_mysql.t_my_param(cmd, "@force_serial_inv", SqlDbType.Int, 0)
            tsql_mysql.t_my_param(cmd, "@force_serial_cs", SqlDbType.Int, 0)
            tsql_mysql.t_my_param(cmd, "@itemid", SqlDbType.Int, 0)
            tsql_mysql.t_my_param(cmd, "@consignment", SqlDbType.Int, 0)
            tsql_mysql.t_my_param(cmd, "@asset", SqlDbType.Int, 0)
            tsql_mysql.t_my_param(cmd, "@physicalcheck", SqlDbType.Int, 0)
            tsql_mysql.t_my_param(cmd, "@usageqty", SqlDbType.Float, 0)
            tsql_mysql.t_my_param(cmd, "@display", SqlDbType.Int, 0)
            tsql_mysql.t_my_param(cmd, "@inv_imagepath", SqlDbType.NVarChar, 255)
            tsql_mysql.t_my_param(cmd, "@pos_sequence", SqlDbType.Int, 0)
            tsql_mysql.t_my_param(cmd, "@tax_type", SqlDbType.NVarChar, 20)
            tsql_mysql.t_my_param(cmd, "@tax_enabled", SqlDbType.Int, 0)
            tsql_mysql.t_my_param(cmd, "@tax_amount", SqlDbType.Float, 0)
            tsql_mysql.t_my_param(cmd, "@activate_member", SqlDbType.Int, 0)
            tsql_mysql.t_my_param(cmd, "@membership_cat_uuid", SqlDbType.NVarChar, 40)
            tsql_mysql.t_my_param(cmd, "@typenote", SqlDbType.NVarChar, 255)
            tsql_mysql.t_my_param(cmd, "@usage5unituuid", SqlDbType.NVarChar, 100)
            tsql_mysql.t_my_param(cmd, "@standard_price", SqlDbType.Float, 0)
            tsql_mysql.t_my_param(cmd, "@redeemable", SqlDbType.Int, 0)
            tsql_mysql.t_my_param(cmd, "@affiliate_model", SqlDbType.NVarChar, 40)
            tsql_mysql.t_my_param(cmd, "@propertiesid", SqlDbType.Int, 0)
            tsql_mysql.t_my_param(cmd, "@mfg_expiry_ctrl", SqlDbType.Int, 0)
            tsql_mysql.t_my_param(cmd, "@custom_expiry_ctrl", SqlDbType.Int, 0)
            tsql_mysql.t_my_param(cmd, "@must_change_price", SqlDbType.Int, 0)
            tsql_mysql.t_my_param(cmd, "@batch", SqlDbType.NVarChar, 40)
            tsql_mysql.t_my_param(cmd, "@serial_ctrl_online", SqlDbType.Int, 0)
            tsql_mysql.t_my_param(cmd, "@offline", SqlDbType.Int, 0)
            tsql_mysql.t_my_param(cmd, "@tax_code", SqlDbType.NVarChar, 50)
            tsql_mysql.t_my_param(cmd, "@datecreation", SqlDbType.DateTime, 0)
            tsql_mysql.t_my_param(cmd, "@dateupdate", SqlDbType.DateTime, 0)
            tsql_mysql.t_my_param(cmd, "@salesgl", SqlDbType.NVarChar, 40)
            tsql_mysql.t_my_param(cmd, "@purchasegl", SqlDbType.NVarChar, 40)
            tsql_mysql.t_my_param(cmd, "@cogsgl", SqlDbType.NVarChar, 40)
            tsql_mysql.t_my_param(cmd, "@status", SqlDbType.NVarChar, 25)
            tsql_mysql.t_my_param(cmd, "@tax_gluuid", SqlDbType.NVarChar, 40)
            tsql_mysql.t_my_param(cmd, "@reorderlevel", SqlDbType.Int, 0)
            tsql_mysql.t_my_param(cmd, "@item_btn_colour", SqlDbType.NVarChar, 50)
            tsql_mysql.t_my_param(cmd, "@nickname", SqlDbType.NVarChar, 255)
            tsql_mysql.t_my_param(cmd, "@customer_check", SqlDbType.Int, 0)
            tsql_mysql.t_my_param(cmd, "@qty_by_time", SqlDbType.Int, 0)
            tsql_mysql.t_my_param(cmd, "@add_to_locker", SqlDbType.Int, 0)
            tsql_mysql.t_my_param(cmd, "@max_commission", SqlDbType.Float, 0)
            tsql_mysql.t_my_param(cmd, "@must_change_qty", SqlDbType.Int, 0)
            tsql_mysql.t_my_param(cmd, "@auto_pettycash_out", SqlDbType.Int, 0)
            tsql_mysql.t_my_param(cmd, "@disc_qty_limit", SqlDbType.Float, 0)
            tsql_mysql.t_my_param(cmd, "@qty_limit", SqlDbType.Float, 0)
            tsql_mysql.t_my_param(cmd, "@non_profit", SqlDbType.Int, 0)
            tsql_mysql.t_my_param(cmd, "@auto_hide", SqlDbType.Int, 0)
            tsql_mysql.t_my_param(cmd, "@options_limit", SqlDbType.Int, 0)
            tsql_mysql.t_my_param(cmd, "@must_service_by", SqlDbType.Int, 0)
            tsql_mysql.t_my_param(cmd, "@tourism_tax_enabled", SqlDbType.Int, 0)
            tsql_mysql.t_my_param(cmd, "@tourism_tax_type", SqlDbType.NVarChar, 50)
            tsql_mysql.t_my_param(cmd, "@tourism_tax_amount", SqlDbType.Float, 0)
            tsql_mysql.t_my_param(cmd, "@tourism_tax_gluuid", SqlDbType.NVarChar, 40)
            tsql_mysql.t_my_param(cmd, "@add_to_locker_days", SqlDbType.Int, 0)
            tsql_mysql.t_my_param(cmd, "@price_type", SqlDbType.NVarChar, 50)
            tsql_mysql.t_my_param(cmd, "@price_type_amount", SqlDbType.Float, 0)
            tsql_mysql.t_my_param(cmd, "@weight_kg", SqlDbType.Float, 0)
            tsql_mysql.t_my_param(cmd, "@length_m", SqlDbType.Float, 0)
            tsql_mysql.t_my_param(cmd, "@height_m", SqlDbType.Float, 0)
            tsql_mysql.t_my_param(cmd, "@width_m", SqlDbType.Float, 0)
            tsql_mysql.t_my_param(cmd, "@shelf_life", SqlDbType.Int, 0)
            tsql_mysql.t_my_param(cmd, "@auto_add_serv_by", SqlDbType.Int, 0)
            tsql_mysql.t_my_param(cmd, "@auto_get_weight", SqlDbType.Int, 0)
            tsql_mysql.t_my_param(cmd, "@website", SqlDbType.NVarChar, 4000)
            tsql_mysql.t_my_param(cmd, "@uselater", SqlDbType.Int, 0)
            tsql_mysql.t_my_param(cmd, "@life_time_qty", SqlDbType.Float, 0)
            tsql_mysql.t_my_param(cmd, "@daily_qty", SqlDbType.Float, 0)
            tsql_mysql.t_my_param(cmd, "@must_change_remark", SqlDbType.Int, 0)
            tsql_mysql.t_my_param(cmd, "@workmanship", SqlDbType.Float, 0)
            tsql_mysql.t_my_param(cmd, "@video_link", SqlDbType.NVarChar, 255)
            tsql_mysql.t_my_param(cmd, "@video_duration", SqlDbType.Int, 0)
            tsql_mysql.t_my_param(cmd, "@max_commission_type", SqlDbType.NVarChar, 50)
            tsql_mysql.t_my_param(cmd, "@block_prepaid", SqlDbType.Int, 0)
            tsql_mysql.t_my_param(cmd, "@input_tax_enabled", SqlDbType.Int, 0)
            tsql_mysql.t_my_param(cmd, "@input_tax_type", SqlDbType.NVarChar, 20)
            tsql_mysql.t_my_param(cmd, "@input_tax_amount", SqlDbType.Float, 0)
            tsql_mysql.t_my_param(cmd, "@input_tax_code", SqlDbType.NVarChar, 50)
            tsql_mysql.t_my_param(cmd, "@input_tax_gluuid", SqlDbType.NVarChar, 40)
            ' Prepared once, before any download, so every imported row reuses the same statement
            ' and parameter objects. Each row has to set every parameter again, or the previous
            ' row's value would be inserted.
            cmd.Prepare()

            ' thtl counts inserted rows across all pages, starting at 1. thtlLabel keeps the
            ' caller's original label so the counter is appended to it rather than to an earlier
            ' "items checked" line.
            thtl = 1
            thtlLabel = tLabel
            ' m becomes True when any page's hash differs from the stored one, and it alone
            ' decides whether the import phase runs.
            m = False

            ' Hash phase. The bound is only a ceiling; the loop ends when the server sends an
            ' empty or expired response. A response without the "(^hash^)" marker does not end it,
            ' and the next page is simply requested.
            For x = 0 To 1000000

                ' Offset of the page: x = 0 gives 0, x = 1 gives 200, x = 5 gives 1000.
                startx = x * limit_num

                Dim checkhash As WebRequest = WebRequest.Create(file_to_download)

                checkhash.ContentType = "application/x-www-form-urlencoded"
                checkhash.Method = "POST"

                Dim bytedatax As Byte()
                Dim poststreamx As Stream
                Dim tbatchhash As String
                Dim checkhashstr As String

                ' Reads the stored row for this page, identified by sync_type 'inventoryitem',
                ' this offset and the page size.
                checkhashstr = "Select receipt_sync, from_no, to_no, last_hash, online_qty, offline_qty, created_date from sync_sequence where sync_type='inventoryitem' and from_no = " & startx.ToString & " and to_no =" & limit_num.ToString

                cmd_ch.CommandText = checkhashstr

                Dim datareader2 As SqlDataReader
                datareader2 = cmd_ch.ExecuteReader()
                Dim dt As New DataTable
                dt.Load(datareader2)
                ' Starts empty, so a page with no stored row is sent with an empty last_hash and
                ' compared against an empty string below.
                tbatchhash = ""

                Dim rw As DataRow
                ' If several rows match, the hash from the last row read is the one used.
                For i As Integer = 0 To dt.Rows.Count - 1
                    rw = dt.Rows(i)
                    tbatchhash = rw.Item("last_hash")
                Next

                ' Request body: the key, location and branch, the page window as limitFr and
                ' limitRows, and the stored hash. Values are joined as they are, without URL
                ' encoding, and encoded as ASCII, so ContentLength is the byte count of this exact
                ' string.
                bytedatax = System.Text.Encoding.ASCII.GetBytes("key=" & apikey & "&locuuid=" & locuuid & "&branchuuid=" & currentBranchUUID & "&limitFr=" & startx.ToString() & "&limitRows=" & limit_num.ToString & "&last_hash=" & tbatchhash.ToString())
                checkhash.ContentLength = bytedatax.Length
                poststreamx = checkhash.GetRequestStream()
                poststreamx.Write(bytedatax, 0, bytedatax.Length)
                poststreamx.Close()

                Dim tresponsex As WebResponse = checkhash.GetResponse
                Dim tsrx As New StreamReader(tresponsex.GetResponseStream)
                ' The raw body is trimmed, passed through Strip and trimmed again, then
                ' decompressed with gUnZip_php. Both the raw and the decompressed forms are tested
                ' below.
                Dim sABuffx As String = Strip(tsrx.ReadToEnd().Trim()).Trim()
                Dim sstr1x As String
                sstr1x = gUnZip_php(sABuffx)

                ' Ends the hash phase when either form is empty or the raw body is "Your account
                ' expired."; no later pages are checked.
                If sstr1x = "" Or sABuffx = "" Or sABuffx = "Your account expired." Then
                    Exit For
                End If

                ' Only the text before the first "(^hash^)" is taken as the page hash; anything
                ' after it is ignored in this phase.
                If sstr1x.Contains("(^hash^)") Then
                    Dim splx() As String = Split(sstr1x, "(^hash^)")
                    Dim checkhashnum As String
                    Dim chashx As String
                    Dim lastend As Integer
                    checkhashnum = splx(0)
                    ' Shows the offset of the page just checked, for example 400 for the third
                    ' page.
                    tLabel = startx.ToString & " items checked"
                    ' Example: a page with no stored row has an empty stored hash, so any
                    ' non-empty returned hash counts as a change. Equal hashes leave both
                    ' sync_sequence and m untouched.
                    If checkhashnum <> tbatchhash Then
                        chashx = "Select count(*) as sync_count from sync_sequence where sync_type = 'inventoryitem' and from_no = " & startx.ToString & " and to_no =" & limit_num.ToString

                        cmd_ch.CommandText = chashx
                        ' The row count for this page decides between insert and update, so this
                        ' code keeps one row per page instead of adding a new one each run.
                        lastend = CType(cmd_ch.ExecuteScalar(), Integer)
                        If lastend = 0 Then
                            Dim ta1 As String
                            ' Only last_hash is passed as a parameter; the offset and page size
                            ' are placed directly in the text.
                            ta1 = "Insert into sync_sequence (from_no, to_no, last_hash, sync_type) values ('" & startx.ToString & "','" & limit_num.ToString & "',@last_hash,'inventoryitem')"
                            cmd_ch.CommandText = ta1
                            ' Cleared before and after the write so the next command text on
                            ' cmd_ch runs with no leftover parameters.
                            cmd_ch.Parameters.Clear()
                            cmd_ch.Parameters.AddWithValue("@last_hash", checkhashnum)
                            cmd_ch.ExecuteNonQuery()
                            cmd_ch.Parameters.Clear()
                        Else
                            Dim ta1 As String
                            ta1 = "Update sync_sequence set last_hash = @last_hash where from_no ='" & startx.ToString & "' and to_no = '" & limit_num.ToString & "' and sync_type='inventoryitem'"
                            cmd_ch.CommandText = ta1
                            cmd_ch.Parameters.Clear()
                            cmd_ch.Parameters.AddWithValue("@last_hash", checkhashnum)
                            cmd_ch.ExecuteNonQuery()
                            cmd_ch.Parameters.Clear()
                        End If
                        ' The new hash is saved here, before any item is imported. If the import
                        ' phase later fails, the stored hashes already match, and a later hash
                        ' phase will see no change for these pages unless the server's hash
                        ' changes again.
                        m = True
                    End If

                End If
            Next

            ' Import phase. It runs only when a changed page was found, and then reloads every
            ' page from offset 0, not just the changed ones.
            If m = True Then
                For x = 0 To 1000000

                    startx = x * limit_num

                    Dim checkhash2 As WebRequest = WebRequest.Create(file_to_download)

                    checkhash2.ContentType = "application/x-www-form-urlencoded"
                    checkhash2.Method = "POST"

                    Dim bytedata2 As Byte()
                    Dim poststream2 As Stream
                    ' Same body as in the hash phase, but without last_hash.
                    bytedata2 = System.Text.Encoding.ASCII.GetBytes("key=" & apikey & "&locuuid=" & locuuid & "&branchuuid=" & currentBranchUUID & "&limitFr=" & startx.ToString() & "&limitRows=" & limit_num.ToString)
                    checkhash2.ContentLength = bytedata2.Length
                    poststream2 = checkhash2.GetRequestStream()
                    poststream2.Write(bytedata2, 0, bytedata2.Length)
                    poststream2.Close()

                    Dim tresponse2 As WebResponse = checkhash2.GetResponse
                    Dim tsr As New StreamReader(tresponse2.GetResponseStream)
                    Dim sABuff As String = Strip(tsr.ReadToEnd().Trim()).Trim()
                    Dim sstr1 As String
                    sstr1 = gUnZip_php(sABuff)

                    Dim sSplit1() As String

                    sSplit1 = Split(sstr1, "(^|^)")

                    ' This is how the import phase normally ends. On the first page nothing has
                    ' been deleted yet. On a later page it is the end after the last page, and the
                    ' rows already inserted stay.
                    If sstr1 = "" Or sABuff = "" Or sABuff = "Your account expired." Then
                        cmd.Connection.Close()
                        cmd_ch.Connection.Close()

                        Return -1
                    End If

                    ' The table is emptied only after the first page has come back non-empty, so a
                    ' failed first request leaves the existing items in place. The delete runs on
                    ' its own command and connection with no transaction around it and the
                    ' inserts, so rows removed here stay gone even if a later row fails.
                    If x = 0 Then
                        Dim cmd_d As SqlCommand = getCmd()
                        cmd_d.Connection.Open()
                        cmd_d.CommandText = "DELETE FROM inventoryitem"
                        cmd_d.ExecuteNonQuery()
                        cmd_d.Connection.Close()
                    End If

                    For Each sline As String In sSplit1
                        If sline = "" Then
                            Continue For
                        ElseIf sline = "Your account expired." Then
                            Exit For
                        End If

                        ' Shows the caller's original label with the running count on a new line;
                        ' after 36 rows the second line reads 37.
                        tLabel = thtlLabel & vbCrLf & thtl
                        thtl = thtl + 1
                        Dim sSplit2() As String
                        ' Fields are positional: field n is sSplit2(n). Fields 3 and 14 are never
                        ' read. A row needs at least 97 fields (indexes 0 to 96); a shorter row
                        ' raises an index error outside the per-date handlers, which ends the
                        ' whole import in the outer handler.
                        sSplit2 = Split(sline, "~~")

                        Dim consignment As String = ""
                        Dim asset As String = ""
                        Dim physicalcheck As String = ""
                        Dim display As String = ""
                        Dim redeemable As String = ""
                        ' Flags 22, 23, 24, 26 and 37 count as set only when the text, with
                        ' apostrophes removed, is "True" or "1"; they then store "1", and any
                        ' other text stores "0".
                        If sSplit2(22).ToString().Replace("'", "") = "True" Or sSplit2(22).ToString().Replace("'", "") = "1" Then
                            consignment = "1"
                        Else
                            consignment = "0"
                        End If
                        If sSplit2(23).ToString().Replace("'", "") = "True" Or sSplit2(23).ToString().Replace("'", "") = "1" Then
                            asset = "1"
                        Else
                            asset = "0"
                        End If
                        If sSplit2(24).ToString().Replace("'", "") = "True" Or sSplit2(24).ToString().Replace("'", "") = "1" Then
                            physicalcheck = "1"
                        Else
                            physicalcheck = "0"
                        End If
                        If sSplit2(26).ToString().Replace("'", "") = "True" Or sSplit2(26).ToString().Replace("'", "") = "1" Then
                            display = "1"
                        Else
                            display = "0"
                        End If
                        If sSplit2(37).ToString().Replace("'", "") = "True" Or sSplit2(37).ToString().Replace("'", "") = "1" Then
                            redeemable = "1"
                        Else
                            redeemable = "0"
                        End If

                        ' d2 is shared by the three date fields. TryParse resets it on every call,
                        ' to DateTime.MinValue on failure, so a bad date never inherits the
                        ' previous field's value.
                        Dim d2 As DateTime
                        Dim d22 As String
                        Try
                            ' Parsing follows the current culture. Unparseable or empty text
                            ' leaves d2 at year 1, which the year check turns into the "1900-01-01
                            ' 00:00:00" placeholder. The Catch covers a missing field. A parsed
                            ' date is written back in the fixed yyyy-MM-dd HH:mm:ss form.
                            DateTime.TryParse(sSplit2(15).ToString().Replace("'", ""), d2)
                            If d2.Year < 1900 Then
                                d22 = "1900-01-01 00:00:00"
                            Else
                                d22 = d2.ToString("yyyy-MM-dd HH:mm:ss")
                            End If
                        Catch ex As Exception
                            d22 = "1900-01-01 00:00:00"
                        End Try
                        Dim dd22 As String
                        Try
                            ' Field 46 feeds datecreation with the same fallback to the 1900
                            ' placeholder.
                            DateTime.TryParse(sSplit2(46).ToString().Replace("'", ""), d2)
                            If d2.Year < 1900 Then
                                dd22 = "1900-01-01 00:00:00"
                            Else
                                dd22 = d2.ToString("yyyy-MM-dd HH:mm:ss")
                            End If
                        Catch ex As Exception
                            dd22 = "1900-01-01 00:00:00"
                        End Try
                        Dim ud22 As String
                        Try
                            ' Field 47 feeds dateupdate, again with the same fallback.
                            DateTime.TryParse(sSplit2(47).ToString().Replace("'", ""), d2)
                            If d2.Year < 1900 Then
                                ud22 = "1900-01-01 00:00:00"
                            Else
                                ud22 = d2.ToString("yyyy-MM-dd HH:mm:ss")
                            End If
                        Catch ex As Exception
                            ud22 = "1900-01-01 00:00:00"
                        End Try


                        ' Stays empty when field 27 is empty, so inv_imagepath is then stored as
                        ' an empty string.
                        Dim img_path As String = ""

                        If sSplit2(27).ToString().Replace("'", "") <> "" Then
                            Dim ttr() As String
                            Dim downloadres As String
                            ' Only the last segment of the path is kept as the local file name;
                            ' for example, a value a/b/c.png gives c.png under generalImgPath.
                            ttr = sSplit2(27).ToString().Replace("'", "").Split("/"c)

                            img_path = generalImgPath & "\" & ttr(ttr.Count - 1)
                            ' The file is downloaded only when no local file with that name
                            ' exists, so a changed image under the same name is not fetched again.
                            ' The local path is stored whether or not the download succeeds;
                            ' downloadres is not checked.
                            If File.Exists(img_path) = False Then
                                downloadres = download_file(varWELSALIXLink & "API/download_inv_file.php?itemuuid=" & sSplit2(2).ToString().Replace("'", "") & "&key=" & apikey, ttr(ttr.Count - 1), generalImgPath, True)
                            End If
                        End If


                        ' itemcode is stored as received, without removing apostrophes, unlike
                        ' most early text fields.
                        cmd.Parameters("@itemcode").Value = sSplit2(0).ToString()
                        ' Values are assigned as strings and left for the declared parameter types
                        ' to convert when the command runs.
                        cmd.Parameters("@companyid").Value = sSplit2(1).ToString().Replace("'", "")
                        cmd.Parameters("@itemuuid").Value = sSplit2(2).ToString().Replace("'", "")
                        ' The description keeps apostrophes, and each &#39; entity is turned back
                        ' into one.
                        cmd.Parameters("@itemdesc").Value = sSplit2(4).ToString().Replace("&#39;", "'")
                        cmd.Parameters("@serial_ctrl").Value = sSplit2(5).ToString().Replace("'", "")
                        cmd.Parameters("@on_demand").Value = sSplit2(6).ToString().Replace("'", "")
                        cmd.Parameters("@force_remark").Value = sSplit2(7).ToString().Replace("'", "")
                        cmd.Parameters("@API").Value = sSplit2(8).ToString().Replace("'", "")
                        cmd.Parameters("@inventory").Value = sSplit2(9).ToString().Replace("'", "")
                        cmd.Parameters("@service_charge_enable").Value = sSplit2(10).ToString().Replace("'", "")
                        cmd.Parameters("@service_charge_by").Value = sSplit2(11).ToString().Replace("'", "")
                        cmd.Parameters("@service_charge").Value = sSplit2(12).ToString().Replace("'", "")
                        cmd.Parameters("@mfgcode").Value = sSplit2(13).ToString().Replace("'", "")
                        ' datedelete takes the normalised string built from field 15, never the
                        ' raw field.
                        cmd.Parameters("@datedelete").Value = d22
                        cmd.Parameters("@usageunituuid").Value = sSplit2(16).ToString().Replace("'", "")
                        cmd.Parameters("@categoryuuid").Value = sSplit2(17).ToString().Replace("'", "")
                        cmd.Parameters("@partial_delivery").Value = sSplit2(18).ToString().Replace("'", "")
                        cmd.Parameters("@force_serial_inv").Value = sSplit2(19).ToString().Replace("'", "")
                        cmd.Parameters("@force_serial_cs").Value = sSplit2(20).ToString().Replace("'", "")
                        cmd.Parameters("@itemid").Value = sSplit2(21).ToString().Replace("'", "")
                        cmd.Parameters("@consignment").Value = consignment
                        cmd.Parameters("@asset").Value = asset
                        cmd.Parameters("@physicalcheck").Value = physicalcheck
                        cmd.Parameters("@usageqty").Value = sSplit2(25).ToString().Replace("'", "")
                        cmd.Parameters("@display").Value = display
                        cmd.Parameters("@inv_imagepath").Value = img_path
                        cmd.Parameters("@pos_sequence").Value = sSplit2(28).ToString().Replace("'", "")
                        cmd.Parameters("@tax_type").Value = sSplit2(29).ToString().Replace("'", "")
                        cmd.Parameters("@tax_enabled").Value = sSplit2(30).ToString().Replace("'", "")
                        cmd.Parameters("@tax_amount").Value = sSplit2(31).ToString().Replace("'", "")
                        cmd.Parameters("@activate_member").Value = sSplit2(32).ToString().Replace("'", "")
                        cmd.Parameters("@membership_cat_uuid").Value = sSplit2(33).ToString().Replace("'", "")
                        cmd.Parameters("@typenote").Value = sSplit2(34).ToString().Replace("'", "")
                        cmd.Parameters("@usage5unituuid").Value = sSplit2(35).ToString().Replace("'", "")
                        cmd.Parameters("@standard_price").Value = sSplit2(36).ToString().Replace("'", "")
                        cmd.Parameters("@redeemable").Value = redeemable
                        cmd.Parameters("@affiliate_model").Value = sSplit2(38).ToString().Replace("'", "")
                        cmd.Parameters("@propertiesid").Value = sSplit2(39).ToString().Replace("'", "")
                        ' Val reads only the leading number and gives 0 for empty or non-numeric
                        ' text; for example, Val("12abc") is 12. Fields read this way always reach
                        ' the command as numbers.
                        cmd.Parameters("@mfg_expiry_ctrl").Value = Val(sSplit2(40).ToString())
                        cmd.Parameters("@custom_expiry_ctrl").Value = Val(sSplit2(41).ToString())
                        cmd.Parameters("@must_change_price").Value = Val(sSplit2(42).ToString())
                        cmd.Parameters("@batch").Value = sSplit2(43).ToString().Replace("'", "")
                        cmd.Parameters("@serial_ctrl_online").Value = Val(sSplit2(44).ToString())
                        ' From tax_code onward, text fields are passed exactly as received,
                        ' without removing apostrophes.
                        cmd.Parameters("@tax_code").Value = sSplit2(45).ToString()
                        cmd.Parameters("@datecreation").Value = dd22
                        cmd.Parameters("@dateupdate").Value = ud22
                        cmd.Parameters("@salesgl").Value = sSplit2(48).ToString()
                        cmd.Parameters("@purchasegl").Value = sSplit2(49).ToString()
                        cmd.Parameters("@cogsgl").Value = sSplit2(50).ToString()
                        cmd.Parameters("@status").Value = sSplit2(51).ToString()
                        cmd.Parameters("@tax_gluuid").Value = sSplit2(52).ToString()
                        cmd.Parameters("@reorderlevel").Value = sSplit2(53).ToString()
                        cmd.Parameters("@item_btn_colour").Value = sSplit2(54).ToString()
                        cmd.Parameters("@nickname").Value = sSplit2(55).ToString()
                        cmd.Parameters("@customer_check").Value = sSplit2(56).ToString()
                        cmd.Parameters("@qty_by_time").Value = sSplit2(57).ToString()
                        cmd.Parameters("@add_to_locker").Value = sSplit2(58).ToString()
                        cmd.Parameters("@max_commission").Value = sSplit2(59).ToString()
                        cmd.Parameters("@must_change_qty").Value = Val(sSplit2(60).ToString())
                        cmd.Parameters("@auto_pettycash_out").Value = Val(sSplit2(61).ToString())
                        cmd.Parameters("@disc_qty_limit").Value = Val(sSplit2(62).ToString())
                        cmd.Parameters("@qty_limit").Value = Val(sSplit2(63).ToString())
                        cmd.Parameters("@non_profit").Value = Val(sSplit2(64).ToString())
                        cmd.Parameters("@auto_hide").Value = Val(sSplit2(65).ToString())
                        cmd.Parameters("@options_limit").Value = Val(sSplit2(66).ToString())
                        cmd.Parameters("@must_service_by").Value = Val(sSplit2(67).ToString())
                        cmd.Parameters("@tourism_tax_enabled").Value = Val(sSplit2(68).ToString())
                        cmd.Parameters("@tourism_tax_type").Value = sSplit2(69).ToString()
                        cmd.Parameters("@tourism_tax_amount").Value = Val(sSplit2(70).ToString())
                        cmd.Parameters("@tourism_tax_gluuid").Value = sSplit2(71).ToString()
                        cmd.Parameters("@add_to_locker_days").Value = Val(sSplit2(72).ToString())
                        cmd.Parameters("@price_type").Value = sSplit2(73).ToString()
                        cmd.Parameters("@price_type_amount").Value = Val(sSplit2(74).ToString())
                        cmd.Parameters("@weight_kg").Value = Val(sSplit2(75).ToString())
                        cmd.Parameters("@length_m").Value = Val(sSplit2(76).ToString())
                        cmd.Parameters("@height_m").Value = Val(sSplit2(77).ToString())
                        cmd.Parameters("@width_m").Value = Val(sSplit2(78).ToString())
                        cmd.Parameters("@shelf_life").Value = Val(sSplit2(79).ToString())
                        cmd.Parameters("@auto_add_serv_by").Value = Val(sSplit2(80).ToString())
                        cmd.Parameters("@auto_get_weight").Value = Val(sSplit2(81).ToString())
                        cmd.Parameters("@website").Value = sSplit2(82).ToString()
                        cmd.Parameters("@uselater").Value = Val(sSplit2(83).ToString())
                        cmd.Parameters("@life_time_qty").Value = Val(sSplit2(84).ToString())
                        cmd.Parameters("@daily_qty").Value = Val(sSplit2(85).ToString())
                        cmd.Parameters("@must_change_remark").Value = Val(sSplit2(86).ToString())
                        cmd.Parameters("@workmanship").Value = Val(sSplit2(87).ToString())
                        cmd.Parameters("@video_link").Value = sSplit2(88).ToString()
                        cmd.Parameters("@video_duration").Value = Val(sSplit2(89).ToString())
                        cmd.Parameters("@max_commission_type").Value = sSplit2(90).ToString()
                        cmd.Parameters("@block_prepaid").Value = Val(sSplit2(91).ToString())
                        cmd.Parameters("@input_tax_enabled").Value = Val(sSplit2(92).ToString())
                        cmd.Parameters("@input_tax_type").Value = sSplit2(93).ToString()
                        cmd.Parameters("@input_tax_amount").Value = Val(sSplit2(94).ToString())
                        cmd.Parameters("@input_tax_code").Value = sSplit2(95).ToString()
                        cmd.Parameters("@input_tax_gluuid").Value = sSplit2(96).ToString()

                        ' offline has no field in the row, so every imported item is stored with
                        ' 0.
                        cmd.Parameters("@offline").Value = 0

                        ' Each row is inserted on its own with no transaction, so rows inserted
                        ' before a failure stay in the table.
                        cmd.ExecuteNonQuery()

                    Next


                Next

            End If
            ' Reached after the hash phase when nothing changed, or after the import loop only if
            ' it runs through its whole range; the usual end of an import is the early return
            ' above.
            cmd.Connection.Close()
            cmd_ch.Connection.Close()

        Catch ex As Exception
            ' Any error, including a failed request, a short row or a failed insert, is shown in a
            ' message box, and both connections are closed before the -1 return below.
            MsgBox(ex.Message)

            cmd.Connection.Close()
            cmd_ch.Connection.Close()
        End Try

        Return -1

    End Function


End Class
