' Sends inventory items flagged in the local SQL Server database to a web API, together with their
' prices and payment schedules, and then clears the flags that selected them. uploadItem first
' calls importItemTemp. It then runs two passes over inventoryitem rows that are marked in the
' offline column. The insert pass covers rows with offline 1 or 2 that have no temp_table match,
' and the update pass covers rows with offline 2. Each item becomes a form-urlencoded POST to an
' endpoint under varWELSALIXLink, sometimes followed by an image upload, and each of its itemprice
' rows, joined with schedule_pay_date, becomes further POSTs. Progress text goes back through the
' ByRef label, and once both passes end, the offline flags of items and prices are reset to 0.
Imports System.Text
Imports System.IO
Imports System.Net


Partial Public Class WelsalixOnline

    ''' <summary>
    ''' Runs the whole upload on the calling thread, one blocking HTTP request at a time, and
    ''' returns 0 on every path that finishes. tLabel is ByRef, so the caller's variable receives
    ''' progress text while rows are processed. Exceptions from the database or from GetResponse are
    ''' not caught at this level, so they leave the method early. When that happens, the offline
    ''' flags of the current row and of later rows are still set, and a later call picks those rows
    ''' up again.
    ''' </summary>
    Public Function uploadItem(ByRef tLabel As String) As Integer
        '============================================ u p l o a d  I t e m Table ===============================================
        ' need to delete temp table row which may attached to unupload row 

        importItemTemp(tLabel)


        'insert
        Dim source As DataTable
        ' Holds the item SELECT text for the insert pass, and is reused later for the update-pass
        ' query.
        Dim sql As String
        ' getCmd supplies the command whose connection is opened below and kept open for the whole
        ' method. This connection runs the two counts, the two item selects and the final flag
        ' resets. Each item's price work gets a separate command from getCmd.
        Dim cmd As SqlClient.SqlCommand = getCmd()

        ' Stays open until the end of the method, so any work added between the passes can use cmd
        ' without reopening it.
        cmd.Connection.Open()

        ' The adapter is rebuilt from getAdp for each pass and fills the same DataTable both
        ' times.
        Dim adp As SqlClient.SqlDataAdapter

        ' Declared as Object, so the later calls to Read, Close and the column indexer on the
        ' SqlDataReader stored here are resolved by late binding at run time. They are not checked
        ' at compile time.
        Dim reader As Object
        ' Total row count for the progress text. It is recounted before the update pass.
        Dim countme As Integer = 0

        ' Counts items flagged 1 or 2 whose itemuuid has no matching tempuuid in temp_table,
        ' because the LEFT JOIN followed by IS NULL keeps only unmatched items. The filter is the
        ' same as in the select below, and the number is used only as the denominator of the
        ' progress label.
        cmd.CommandText = "Select count(i.itemuuid) FROM inventoryitem i left join temp_table tt on tt.tempuuid = i.itemuuid where (i.offline=1 or i.offline=2) and tt.tempuuid is null;"
        ' ExecuteScalar returns Object, and the assignment to an Integer relies on implicit
        ' conversion. COUNT always returns one row, so with nothing flagged this value is 0 and
        ' the loop below has no rows to visit.
        countme = cmd.ExecuteScalar

        ' The COALESCE defaults turn NULL into -1 for disc_qty_limit and qty_limit, into 0 for
        ' numeric flags and amounts, and into '' for text columns. Columns listed without COALESCE
        ' still post as an empty value when NULL, because DBNull.ToString returns an empty string.
        sql = "Select i.itemuuid, i.itemcode, i.itemdesc, i.usageunituuid, i.usageqty, i.categoryuuid, i.insertby, i.mfgcode,i.physicalcheck,i.display,i.pos_sequence,i.inv_imagepath, i.typenote,i.inventory,i.consignment,i.tax_type,i.tax_enabled, i.tax_amount,i.usage5unituuid,i.standard_price,i.redeemable,i.affiliate_model,i.propertiesid,i.mfg_expiry_ctrl,i.custom_expiry_ctrl,i.must_change_price,i.batch,i.serial_ctrl_online,i.tax_code,i.datecreation,i.serial_ctrl, i.salesgl, i.purchasegl, i.cogsgl, i.[status], i.tax_gluuid, i.item_btn_colour, i.nickname, i.customer_check, i.qty_by_time, i.add_to_locker, i.max_commission, i.must_change_qty, i.auto_pettycash_out, COALESCE(i.disc_qty_limit, -1) as disc_qty_limit, COALESCE(i.qty_limit, -1) as qty_limit, coalesce(i.non_profit, 0) as non_profit, coalesce(i.auto_hide, 0) as auto_hide, coalesce(i.options_limit, 0) as options_limit, coalesce(i.must_service_by, 0) as must_service_by, coalesce(i.tourism_tax_enabled, 0) as tourism_tax_enabled, coalesce(i.tourism_tax_type, '') as tourism_tax_type, coalesce(i.tourism_tax_amount, 0) as tourism_tax_amount, coalesce(i.tourism_tax_gluuid, '') as tourism_tax_gluuid, coalesce(i.add_to_locker_days, '') as add_to_locker_days, coalesce(i.price_type, '') as price_type, coalesce(i.price_type_amount, 0) as price_type_amount, coalesce(i.weight_kg, 0) as weight_kg, coalesce(i.length_m, 0) as length_m, coalesce(i.height_m, 0) as height_m, coalesce(i.width_m, 0) as width_m, coalesce(i.shelf_life, 0) as shelf_life, coalesce(i.auto_add_serv_by, 0) as auto_add_serv_by, coalesce(i.auto_get_weight, 0) as auto_get_weight, coalesce(i.website, '') as website, coalesce(i.uselater, 0) as uselater, coalesce(i.life_time_qty, 0) as life_time_qty, coalesce(i.daily_qty, 0) as daily_qty, coalesce(i.must_change_remark, 0) as must_change_remark, coalesce(i.workmanship, 0) as workmanship, coalesce(i.video_link, '') as video_link, coalesce(i.video_duration, 0) as video_duration, coalesce(i.max_commission_type, '') as max_commission_type, coalesce(i.block_prepaid, 0) as block_prepaid, coalesce(i.input_tax_enabled, 0) as input_tax_enabled, coalesce(i.input_tax_type, '') as input_tax_type, coalesce(i.input_tax_amount, 0) as input_tax_amount, coalesce(i.input_tax_code, '') as input_tax_code, coalesce(i.input_tax_gluuid, '') as input_tax_gluuid FROM inventoryitem i left join temp_table tt on tt.tempuuid = i.itemuuid where (i.offline=1 or i.offline=2) and tt.tempuuid is null;"

        ' The query text is passed through t_my_select before the adapter is built. The count
        ' above ran on the text as written.
        sql = t_my_select(sql)
        ' A new DataTable is created for the insert pass. The update pass clears it and refills it
        ' instead of creating another one.
        source = New DataTable
        adp = getAdp(sql)
        ' Fill loads all selected rows into memory at once. The per-row flag updates made inside
        ' the loop therefore do not change which rows the loop visits.
        adp.Fill(source)

        ' One-based position shown in the progress label, paired with countme as the total.
        Dim i As Integer = 1
        Dim labelA As String

        labelA = tLabel
        ' Insert pass. For each flagged item, the server is asked whether the itemuuid exists, and
        ' the item is created if it does not. Then any of its prices the server does not report
        ' yet are pushed. Items that already exist on the server still go through the price step.
        For Each row As DataRow In source.Rows

            ' Overwrites the caller's label on every iteration. For example, the third of 12 rows
            ' gives "Insert Item", a line break, then "3/12".
            tLabel = "Insert Item" & vbNewLine & i & "/" & countme
            ' Incremented right after the label is built, so the label shows the row being
            ' processed rather than the number of rows finished.
            i += 1
            ' Stays empty unless the existence check returns text before its first separator. An
            ' empty value sends the row down the create branch below.
            Dim item_new As String = ""
            ' Filled only inside the create branch, from the item's datecreation column.
            Dim datecreation As String

            'check if itemuuid exist
            Dim request As WebRequest
            Dim response As WebResponse
            Dim reader2 As StreamReader
            Dim address As Uri
            Dim byteData() As Byte
            Dim postStream As Stream
            Dim sendback As String
            Dim resultx() As String

            ' Endpoint paths are appended directly to varWELSALIXLink with no separator added, so
            ' the base must already end with one for the Uri to point at the API folder.
            address = New Uri(varWELSALIXLink & "API/isItemExists_itemuuid.php")

            ' Create the web request    
            request = WebRequest.Create(address)

            ' Set type to POST   
            request.ContentType = "application/x-www-form-urlencoded"
            ' Every call in this method follows the same pattern: a POST with a form-urlencoded
            ' body, ContentLength set to the byte count of that body, the body written to the
            ' request stream, and the whole reply read as text.
            request.Method = "POST"

            ' Create a byte array of the data we want to send  
            byteData = System.Text.Encoding.ASCII.GetBytes("key=" & apikey & "&itemuuid=" & row("itemuuid").ToString)

            ' Set the content length in the request headers  
            request.ContentLength = byteData.Length

            ' Write data  
            postStream = request.GetRequestStream()
            ' The body holds only the key and the raw itemuuid, ASCII-encoded. ContentLength was
            ' taken from the same array, so exactly these bytes are sent.
            postStream.Write(byteData, 0, byteData.Length)

            Try
                ' Here the request stream is closed before GetResponse. A failure while closing is
                ' only shown in a message box, and the code still goes on to read the response.
                postStream.Close()
            Catch ex As Exception
                ' MsgBox blocks the thread until the user dismisses it, which pauses the whole
                ' upload at this row.
                MsgBox(ex.Message)
            End Try

            ' GetResponse blocks until the server answers. It throws a WebException on a network
            ' failure or an HTTP error status, and that exception propagates out of uploadItem.
            response = request.GetResponse
            reader2 = New StreamReader(response.GetResponseStream())
            ' The reply is trimmed, passed through Strip, and trimmed again before it is split.
            sendback = Strip(reader2.ReadToEnd.Trim).Trim
            ' This is the Visual Basic Split function, which treats the whole five-character
            ' sequence "(^|^)" as one delimiter. For a reply "abc(^|^)xyz", element 0 is "abc".
            ' For an empty reply, it returns a single empty element, so element 0 is "" and the
            ' item counts as new.
            resultx = Split(sendback, "(^|^)")
            Try
                ' Only the first field of the reply is used. Any fields after the delimiter are
                ' ignored.
                item_new = resultx(0).ToString
            Catch ex As Exception
                ' Guards the index access. If element 0 cannot be read, item_new falls back to ""
                ' and the create branch runs.
                item_new = ""
            End Try

            ' Create branch, taken only when the existence check returned nothing before its first
            ' delimiter.
            If item_new = "" Then

                Dim usageqtyx As String
                Dim itemdescx As String

                ' Both DBNull and an empty column value convert to "" here, and that case is
                ' replaced by a quantity of 1.
                usageqtyx = row("usageqty").ToString
                If usageqtyx = "" Then
                    ' The Integer 1 is converted implicitly, so usageqtyx becomes the string "1".
                    ' Any non-empty stored value, including "0", is sent unchanged.
                    usageqtyx = 1
                End If


                ' Same POST pattern as the existence check, aimed at the item creation endpoint.
                address = New Uri(varWELSALIXLink & "API/set_inv_item_unicode.php")

                ' Create the web request    
                request = WebRequest.Create(address)

                ' Set type to POST   
                request.ContentType = "application/x-www-form-urlencoded"
                request.Method = "POST"

                ' The item code and description go through replaceSpecialChar and are then sent as
                ' Base64 of their UTF-8 bytes, so characters such as & or = in them do not split
                ' the form body. Every other field is sent raw, with only its apostrophes removed.
                Dim itemcodex As String = row("itemcode").ToString
                itemcodex = replaceSpecialChar(itemcodex)

                itemdescx = row("itemdesc").ToString
                itemdescx = replaceSpecialChar(itemdescx)

                ' Date.TryParse does not throw on bad text. It returns False and leaves itemdate
                ' at Date.MinValue, so an empty or unparseable datecreation is posted as
                ' Date.MinValue in this pattern. The Catch only covers exceptions, which this pair
                ' of calls does not raise for such input.
                Try
                    Dim itemdate As Date
                    ' The parse follows the current culture's date settings, because no culture or
                    ' format is passed.
                    Date.TryParse(row("datecreation").ToString, itemdate)
                    ' Uses a 24-hour clock, so a creation time of 2:07 PM appears as 14:07:00 in
                    ' the posted text.
                    datecreation = itemdate.ToString("yyyy-MM-dd HH:mm:ss")
                Catch ex As Exception
                    datecreation = ""
                End Try

                ' The body is UTF-8 encoded, so raw fields such as nickname or website keep
                ' non-ASCII characters as multi-byte sequences. Apostrophes are removed from every
                ' raw column value, usageqtyx carries the quantity default of 1, and datecreation
                ' is the reformatted timestamp.
                Dim data5 As Byte() = System.Text.Encoding.UTF8.GetBytes("key=" & apikey & "&itemuuid=" & row("itemuuid").ToString.Replace("'", "") &
                                                                         "&itemcode=" & Convert.ToBase64String(Encoding.UTF8.GetBytes(itemcodex)) & "&itemdesc=" & Convert.ToBase64String(Encoding.UTF8.GetBytes(itemdescx)) & "&usageunituuid=" & row("usageunituuid").ToString.Replace("'", "") &
                                                                         "&physicalcheck=" & row("physicalcheck").ToString.Replace("'", "") & "&usageqty=" & usageqtyx &
                                                                         "&categoryuuid=" & row("categoryuuid").ToString.Replace("'", "") & "&display=" & row("display").ToString.Replace("'", "") &
                                                                         "&insertby=" & row("insertby").ToString.Replace("'", "") & "&pos_sequence=" & row("pos_sequence").ToString.Replace("'", "") &
                                                                         "&mfgcode=" & row("mfgcode").ToString.Replace("'", "") & "&inventory=" & row("inventory").ToString.Replace("'", "") &
                                                                         "&typenote=" & row("typenote").ToString.Replace("'", "") & "&consignment=" & row("consignment").ToString.Replace("'", "") &
                                                                         "&tax_type=" & row("tax_type").ToString.Replace("'", "") & "&tax_enabled=" & row("tax_enabled").ToString.Replace("'", "") &
                                                                         "&tax_amount=" & row("tax_amount").ToString.Replace("'", "") &
                                                                         "&usage5unituuid=" & row("usage5unituuid").ToString.Replace("'", "") &
                                                                         "&standard_price=" & row("standard_price").ToString.Replace("'", "") &
                                                                         "&redeemable=" & row("redeemable").ToString.Replace("'", "") &
                                                                         "&affiliate_model=" & row("affiliate_model").ToString.Replace("'", "") &
                                                                         "&propertiesid=" & row("propertiesid").ToString.Replace("'", "") &
                                                                         "&mfg_expiry_ctrl=" & row("mfg_expiry_ctrl").ToString.Replace("'", "") &
                                                                         "&must_change_price=" & row("must_change_price").ToString.Replace("'", "") &
                                                                         "&batch=" & row("batch").ToString.Replace("'", "") &
                                                                         "&custom_expiry_ctrl=" & row("custom_expiry_ctrl").ToString.Replace("'", "") &
                                                                         "&tax_code=" & row("tax_code").ToString.Replace("'", "") &
                                                                         "&serial_ctrl_online=" & row("serial_ctrl_online").ToString.Replace("'", "") &
                                                                         "&datecreation=" & datecreation &
                                                                         "&serial_ctrl=" & row("serial_ctrl").ToString.Replace("'", "") &
                                                                         "&salesgl=" & row("salesgl").ToString.Replace("'", "") &
                                                                         "&purchasegl=" & row("purchasegl").ToString.Replace("'", "") &
                                                                         "&cogsgl=" & row("cogsgl").ToString.Replace("'", "") &
                                                                         "&status=" & row("status").ToString.Replace("'", "") &
                                                                         "&tax_gluuid=" & row("tax_gluuid").ToString.Replace("'", "") &
                                                                         "&item_btn_colour=" & row("item_btn_colour").ToString.Replace("'", "") &
                                                                         "&nickname=" & row("nickname").ToString.Replace("'", "") &
                                                                         "&customer_check=" & row("customer_check").ToString.Replace("'", "") &
                                                                         "&qty_by_time=" & row("qty_by_time").ToString.Replace("'", "") &
                                                                         "&add_to_locker=" & row("add_to_locker").ToString.Replace("'", "") &
                                                                         "&max_commission=" & row("max_commission").ToString.Replace("'", "") &
                                                                         "&must_change_qty=" & row("must_change_qty").ToString.Replace("'", "") &
                                                                         "&auto_pettycash_out=" & row("auto_pettycash_out").ToString.Replace("'", "") &
                                                                         "&disc_qty_limit=" & row("disc_qty_limit").ToString.Replace("'", "") &
                                                                         "&qty_limit=" & row("qty_limit").ToString.Replace("'", "") &
                                                                         "&non_profit=" & row("non_profit").ToString.Replace("'", "") &
                                                                         "&auto_hide=" & row("auto_hide").ToString.Replace("'", "") &
                                                                         "&options_limit=" & row("options_limit").ToString.Replace("'", "") &
                                                                         "&must_service_by=" & row("must_service_by").ToString.Replace("'", "") &
                                                                         "&tourism_tax_enabled=" & row("tourism_tax_enabled").ToString.Replace("'", "") &
                                                                         "&tourism_tax_type=" & row("tourism_tax_type").ToString.Replace("'", "") &
                                                                         "&tourism_tax_amount=" & row("tourism_tax_amount").ToString.Replace("'", "") &
                                                                         "&tourism_tax_gluuid=" & row("tourism_tax_gluuid").ToString.Replace("'", "") &
                                                                         "&add_to_locker_days=" & row("add_to_locker_days").ToString.Replace("'", "") &
                                                                         "&price_type=" & row("price_type").ToString.Replace("'", "") &
                                                                         "&price_type_amount=" & row("price_type_amount").ToString.Replace("'", "") &
                                                                         "&weight_kg=" & row("weight_kg").ToString.Replace("'", "") &
                                                                         "&length_m=" & row("length_m").ToString.Replace("'", "") &
                                                                         "&height_m=" & row("height_m").ToString.Replace("'", "") &
                                                                         "&width_m=" & row("width_m").ToString.Replace("'", "") &
                                                                         "&shelf_life=" & row("shelf_life").ToString.Replace("'", "") &
                                                                         "&auto_add_serv_by=" & row("auto_add_serv_by").ToString.Replace("'", "") &
                                                                         "&auto_get_weight=" & row("auto_get_weight").ToString.Replace("'", "") &
                                                                         "&website=" & row("website").ToString.Replace("'", "") &
                                                                         "&uselater=" & row("uselater").ToString.Replace("'", "") &
                                                                         "&life_time_qty=" & row("life_time_qty").ToString.Replace("'", "") &
                                                                         "&daily_qty=" & row("daily_qty").ToString.Replace("'", "") &
                                                                         "&must_change_remark=" & row("must_change_remark").ToString.Replace("'", "") &
                                                                         "&workmanship=" & row("workmanship").ToString.Replace("'", "") &
                                                                         "&video_link=" & row("video_link").ToString.Replace("'", "") &
                                                                         "&video_duration=" & row("video_duration").ToString.Replace("'", "") &
                                                                         "&max_commission_type=" & row("max_commission_type").ToString.Replace("'", "") &
                                                                         "&block_prepaid=" & row("block_prepaid").ToString.Replace("'", "") &
                                                                         "&input_tax_enabled=" & row("input_tax_enabled").ToString.Replace("'", "") &
                                                                         "&input_tax_type=" & row("input_tax_type").ToString.Replace("'", "") &
                                                                         "&input_tax_amount=" & row("input_tax_amount").ToString.Replace("'", "") &
                                                                         "&input_tax_code=" & row("input_tax_code").ToString.Replace("'", "") &
                                                                         "&input_tax_gluuid=" & row("input_tax_gluuid").ToString.Replace("'", "")
                                                                         )

                ' Set the content length in the request headers  
                request.ContentLength = data5.Length

                ' Write data  
                Dim postStream5 As Stream = request.GetRequestStream()
                ' Here the body is written and the response is read before the request stream is
                ' closed. This is the reverse of the order used for the existence check.
                postStream5.Write(data5, 0, data5.Length)
                Dim response5 As WebResponse = request.GetResponse()
                Dim reader5 As StreamReader = New StreamReader(response5.GetResponseStream())
                ' The reply of the create call is read to the end, passed through Strip and
                ' trimmed. No branch in this method depends on its text.
                Dim source5 As String = Strip(reader5.ReadToEnd.Trim)
                source5 = source5.Trim

                Try
                    postStream5.Close()
                Catch ex As Exception
                    MsgBox(ex.Message)
                End Try

                ' VB's And evaluates both operands, so File.Exists also runs when the path is
                ' empty. File.Exists returns False for "" without throwing. The image is sent only
                ' when the stored path names a file that exists on this machine.
                If row("inv_imagepath").ToString <> "" And IO.File.Exists(row("inv_imagepath").ToString) = True Then
                    ' For the image upload, the itemuuid and key travel in the query string, while
                    ' the other calls put them in the POST body. SubmitFile receives the URL and
                    ' the local file path.
                    SubmitFile(varWELSALIXLink & "API/upload_file.php?itemuuid=" & row("itemuuid").ToString & "&key=" & apikey, row("inv_imagepath").ToString)
                End If

            End If

            '============================================ u p l o a d  Item Price Table ===============================================
            Dim x_cmd As SqlClient.SqlCommand = getCmd()
            ' A second command and connection are used per item because cmd's connection stays
            ' open for the whole method. The SqlDataReader opened below also keeps this connection
            ' busy until it is closed.
            x_cmd.Connection.Open()
            ' Loads every price of the item together with its payment schedule. The LEFT JOIN
            ' keeps prices that have no schedule, and their sc columns read as "". A price with
            ' several schedule rows appears once per schedule row, so it is checked and possibly
            ' posted once per appearance.
            x_cmd.CommandText = "Select p.itemuuid,p.locuuid,p.price,p.companyid,p.pricechangeable,p.membership_category_uuid, p.allcategory,p.discount,p.discount1,p.discount2,p.discounttype,p.up_net,p.currency, p.selling_unit,p.costtype, p.insertby,p.cost,p.reorder_level,p.qty,p.priceuuid,p.reorder_level,p.price_title,p.payment_type_id, sc.day, sc.month, sc.alert_date,sc.payment_time, sc.dateadded, sc.added_by, sc.pay_alert_type_id, sc.initiate_actuuid, sc.expired_actuuid, sc.membercat_uuid, sc.a_uuid, sc.b_uuid, sc.flag1, sc.flag2, sc.flag3, p.allbranch, p.sales_agent_comm_entitle, p.effective_fr, p.effective_to, p.min_qty, p.qty_change, p.time_from, p.time_to, p.offline, p.promo_time_type, p.membership_fixprice, p.membership_fixprice_enable, p.datecreation, p.qtyto, p.average_cost, p.max_level, p.effective_weekdays, p.pricecode From itemprice p Left Join schedule_pay_date sc On p.priceuuid = sc.priceuuid where p.itemuuid=@itemuuid;"
            ' The parameter is created here once. The flag update after the loop reuses it and
            ' only sets its Value again.
            x_cmd.Parameters.AddWithValue("@itemuuid", row("itemuuid").ToString)
            ' While this reader is open, the connection cannot run another command such as the
            ' flag update below, so the reader is closed first.
            reader = x_cmd.ExecuteReader()

            Dim response2a As WebResponse
            Dim request2a As WebRequest
            Dim postStream2a As Stream
            Dim byteData2a() As Byte
            Dim address2a As Uri
            Dim reader2a As StreamReader
            Dim sendbackz As String


            ' For each price row, the server is asked about the priceuuid. Only when the reply is
            ' empty is the price created, along with its schedule if it has a payment type. Prices
            ' the server already reports are left untouched during the insert pass.
            While reader.Read

                address2a = New Uri(varWELSALIXLink & "API/get_inv_item_priceuuid.php")
                request2a = System.Net.WebRequest.Create(address2a)
                request2a.ContentType = "application/x-www-form-urlencoded"
                request2a.Method = "POST"

                ' ASCII encoding replaces any non-ASCII character in the value with "?". The
                ' priceuuid is sent with its apostrophes removed.
                byteData2a = System.Text.Encoding.ASCII.GetBytes("key=" & apikey & "&priceuuid=" & reader("priceuuid").ToString.Replace("'", ""))
                request2a.ContentLength = byteData2a.Length
                postStream2a = request2a.GetRequestStream()
                postStream2a.Write(byteData2a, 0, byteData2a.Length)

                ' Same blocking behaviour as the other calls: a WebException here also ends the
                ' whole method.
                response2a = request2a.GetResponse
                reader2a = New StreamReader(response2a.GetResponseStream())
                ' The reply is trimmed, passed through Strip and trimmed again. It is compared as
                ' a whole and not split.
                sendbackz = Strip(reader2a.ReadToEnd.Trim).Trim

                Try
                    postStream2a.Close()
                Catch ex As Exception
                    ' As in the other close handlers, the error is only shown and processing of
                    ' this price continues.
                    MsgBox(ex.Message)
                End Try

                Dim result As String
                ' Trimmed once more before the empty test, so a reply that holds only whitespace
                ' counts as empty.
                result = Trim(sendbackz)

                ' An empty reply means the server does not know this priceuuid, so the price is
                ' created. Any non-empty reply skips creation and the schedule post for this row.
                If result = "" Then
                    Dim address2 As Uri
                    Dim request2 As System.Net.WebRequest
                    Dim data2 As String

                    ' Creation endpoint for a single price row.
                    address2 = New Uri(varWELSALIXLink & "API/set_inv_item_price.php")

                    ' Create the web request  
                    request2 = WebRequest.Create(address2)

                    ' Set type to POST  
                    request2.ContentType = "application/x-www-form-urlencoded"
                    request2.Method = "POST"
                    Dim effective_fr As String
                    Dim effective_to As String

                    Dim time_from As String
                    Dim time_to As String
                    Dim dateupdate As String

                    ' Same TryParse pattern as the item date: a NULL or unparseable effective_fr
                    ' is posted as Date.MinValue in this pattern.
                    Try
                        Dim eff_fr As Date
                        Date.TryParse(reader("effective_fr").ToString, eff_fr)
                        effective_fr = eff_fr.ToString("yyyy-MM-dd HH:mm:ss")
                    Catch ex As Exception
                        effective_fr = ""
                    End Try

                    ' The variable name eff_fr is reused in each block, but each Try block gives
                    ' it its own scope, so the values do not carry over.
                    Try
                        Dim eff_fr As Date
                        Date.TryParse(reader("effective_to").ToString, eff_fr)
                        effective_to = eff_fr.ToString("yyyy-MM-dd HH:mm:ss")
                    Catch ex As Exception
                        effective_to = ""
                    End Try

                    ' Only the time of day is kept for time_from and time_to. A stored time such
                    ' as 14:30:00 is parsed onto the current date, and the format gives back
                    ' "14:30:00". An empty value gives "00:00:00".
                    Try
                        Dim eff_fr As Date
                        Date.TryParse(reader("time_from").ToString, eff_fr)
                        time_from = eff_fr.ToString("HH:mm:ss")
                    Catch ex As Exception
                        time_from = ""
                    End Try
                    Try
                        Dim eff_fr As Date
                        Date.TryParse(reader("time_to").ToString, eff_fr)
                        time_to = eff_fr.ToString("HH:mm:ss")
                    Catch ex As Exception
                        time_to = ""
                    End Try

                    ' The price's datecreation column is reformatted into the variable named
                    ' dateupdate and posted under the field name datecreation.
                    Try
                        Dim eff_fr As Date
                        Date.TryParse(reader("datecreation").ToString, eff_fr)
                        dateupdate = eff_fr.ToString("yyyy-MM-dd HH:mm:ss")
                    Catch ex As Exception
                        dateupdate = ""
                    End Try

                    data2 = ""
                    data2 = "&priceuuid=" & reader("priceuuid").ToString.Replace("'", "")
                    data2 = "&itemuuid=" & reader("itemuuid").ToString.Replace("'", "")
                    data2 = "&locuuid=" & reader("locuuid").ToString.Replace("'", "")
                    data2 = "&selling_unit=" & reader("selling_unit").ToString.Replace("'", "")
                    data2 = "&cost=" & reader("cost").ToString.Replace("'", "")
                    data2 = "&costtype=" & reader("costtype").ToString
                    data2 = "&price=" & reader("price").ToString.Replace("'", "")
                    data2 = "&insertby=" & reader("insertby").ToString.Replace("'", "")
                    data2 = "&pricechangeable=" & reader("pricechangeable").ToString.Replace("'", "")
                    data2 = "&membership_category_uuid=" & reader("membership_category_uuid").ToString.Replace("'", "")
                    data2 = "&allcategory=" & reader("allcategory").ToString.Replace("'", "")
                    data2 = "&discount=" & reader("discount").ToString.Replace("'", "")
                    data2 = "&discount1=" & reader("discount1").ToString.Replace("'", "")
                    data2 = "&discount2=" & reader("discount2").ToString.Replace("'", "")
                    data2 = "&discounttype=" & reader("discounttype").ToString.Replace("'", "")
                    data2 = "&up_net=" & reader("up_net").ToString.Replace("'", "")
                    data2 = "&currency=" & reader("currency").ToString.Replace("'", "")
                    data2 = "&qty=" & reader("qty").ToString.Replace("'", "")
                    data2 = "&reorder_level=" & reader("reorder_level").ToString.Replace("'", "")
                    data2 = "&payment_type_id=" & reader("payment_type_id").ToString.Replace("'", "")
                    data2 = "&allbranch=" & reader("allbranch").ToString.Replace("'", "")
                    data2 = "&sales_agent_comm_entitle=" & reader("sales_agent_comm_entitle").ToString.Replace("'", "")
                    data2 = "&effective_fr=" & effective_fr
                    data2 = "&effective_to=" & effective_to
                    data2 = "&min_qty=" & reader("min_qty").ToString.Replace("'", "")
                    data2 = "&qty_change=" & reader("qty_change").ToString.Replace("'", "")
                    data2 = "&time_from=" & time_from
                    data2 = "&time_to=" & time_to
                    data2 = "&promo_time_type=" & reader("promo_time_type").ToString.Replace("'", "")
                    data2 = "&membership_fixprice=" & reader("membership_fixprice").ToString.Replace("'", "")
                    data2 = "&membership_fixprice_enable=" & reader("membership_fixprice_enable").ToString.Replace("'", "")
                    data2 = "&datecreation=" & dateupdate

                    ' Create a byte array of the data we want to send  
                    Dim data5 As Byte() = System.Text.Encoding.ASCII.GetBytes("key=" & apikey &
                                                                                  "&priceuuid=" & reader("priceuuid").ToString.Replace("'", "") &
                                                                                  "&itemuuid=" & reader("itemuuid").ToString.Replace("'", "") &
                                                                                  "&locuuid=" & reader("locuuid").ToString.Replace("'", "") &
                                                                                  "&selling_unit=" & reader("selling_unit").ToString.Replace("'", "") &
                                                                                  "&cost=" & reader("cost").ToString.Replace("'", "") &
                                                                                  "&costtype=" & reader("costtype").ToString &
                                                                                  "&price=" & reader("price").ToString.Replace("'", "") &
                                                                                  "&insertby=" & reader("insertby").ToString.Replace("'", "") &
                                                                                  "&pricechangeable=" & reader("pricechangeable").ToString.Replace("'", "") &
                                                                                  "&membership_category_uuid=" & reader("membership_category_uuid").ToString.Replace("'", "") &
                                                                                  "&allcategory=" & reader("allcategory").ToString.Replace("'", "") &
                                                                                  "&discount=" & reader("discount").ToString.Replace("'", "") &
                                                                                  "&discount1=" & reader("discount1").ToString.Replace("'", "") &
                                                                                  "&discount2=" & reader("discount2").ToString.Replace("'", "") &
                                                                                  "&discounttype=" & reader("discounttype").ToString.Replace("'", "") &
                                                                                  "&up_net=" & reader("up_net").ToString.Replace("'", "") &
                                                                                  "&currency=" & reader("currency").ToString.Replace("'", "") &
                                                                                  "&qty=" & reader("qty").ToString.Replace("'", "") &
                                                                                  "&price_title=" & reader("price_title").ToString.Replace("'", "") &
                                                                                  "&payment_type_id=" & reader("payment_type_id").ToString.Replace("'", "") &
                                                                                  "&reorder_level=" & reader("reorder_level").ToString.Replace("'", "") &
                                                                                  "&allbranch=" & reader("allbranch").ToString.Replace("'", "") &
                                                                                  "&sales_agent_comm_entitle=" & reader("sales_agent_comm_entitle").ToString.Replace("'", "") &
                                                                                  "&effective_fr=" & effective_fr &
                                                                                  "&effective_to=" & effective_to &
                                                                                    "&min_qty=" & reader("min_qty").ToString.Replace("'", "") &
                                                                                  "&qty_change=" & reader("qty_change").ToString.Replace("'", "") &
                                                                                  "&time_from=" & time_from &
                                                                                  "&offline=" & reader("offline").ToString.Replace("'", "") &
                                                                                  "&time_to=" & time_to &
                                                                                  "&promo_time_type=" & reader("promo_time_type").ToString.Replace("'", "") &
                                                                                  "&membership_fixprice=" & reader("membership_fixprice").ToString.Replace("'", "") &
                                                                                  "&membership_fixprice_enable=" & reader("membership_fixprice_enable").ToString.Replace("'", "") &
                                                                                  "&datecreation=" & dateupdate &
                                                                                 "&qtyto=" & reader("qtyto").ToString.Replace("'", "") &
                                                                                         "&average_cost=" & reader("average_cost").ToString.Replace("'", "") &
                                                                                         "&max_level=" & reader("max_level").ToString.Replace("'", "") &
                                                                                                  "&effective_weekdays=" & reader("effective_weekdays").ToString.Replace("'", "") &
                                                                                                         "&pricecode=" & reader("pricecode").ToString.Replace("'", "")
                                                                                        )

                    ' Set the content length in the request headers  
                    request2.ContentLength = data5.Length

                    ' Write data  
                    Dim postStream5 As Stream = request2.GetRequestStream()
                    ' The body was built with ASCII encoding from the key, the price row, its own
                    ' offline value and the reformatted dates and times. costtype is sent without
                    ' the apostrophe removal applied to the other fields.
                    postStream5.Write(data5, 0, data5.Length)
                    ' The response is requested while the request stream is still open. The close
                    ' that follows only has its error reported.
                    Dim response5 As WebResponse = request2.GetResponse()
                    Dim reader5 As StreamReader = New StreamReader(response5.GetResponseStream())
                    ' The create reply is read and trimmed, but nothing below depends on its text.
                    Dim source5 As String = Strip(reader5.ReadToEnd.Trim)
                    source5 = source5.Trim

                    Try
                        postStream5.Close()
                    Catch ex As Exception
                        MsgBox(ex.Message)
                    End Try

                    '========= schedule_pay_date

                    If reader("payment_type_id").ToString <> "" Then

                        ' Reached only for a price that was just created and whose payment_type_id
                        ' is not empty. A NULL payment type reads as "", so the schedule post is
                        ' skipped for it.
                        Dim postReqz As WebRequest
                        Dim responsez As WebResponse
                        Dim readerz As StreamReader
                        Dim addressz As Uri
                        Dim byteDatax() As Byte
                        Dim postStreamz As Stream
                        Dim statusText As String

                        ' Schedule creation endpoint, called once for each joined row of a newly
                        ' created price that has a payment type.
                        addressz = New Uri(varWELSALIXLink & "API/set_schedule_pay_date.php")

                        ' Create the web request    
                        postReqz = WebRequest.Create(addressz)

                        ' Set type to POST   
                        postReqz.ContentType = "application/x-www-form-urlencoded"
                        postReqz.Method = "POST"

                        ' Create a byte array of the data we want to send  
                        byteDatax = UTF8Encoding.ASCII.GetBytes("key=" & apikey & "&payment_type_id=" & reader("payment_type_id").ToString.Replace("'", "") &
                                                    "&itemuuid=" & reader("itemuuid").ToString.Replace("'", "") &
                                                    "&priceuuid=" & reader("priceuuid").ToString.Replace("'", "") &
                                                    "&pay_alert_type_id=" & reader("pay_alert_type_id").ToString.Replace("'", "") &
                                                    "&initiate_actuuid=" & reader("initiate_actuuid").ToString.Replace("'", "") &
                                                    "&expired_actuuid=" & reader("expired_actuuid").ToString.Replace("'", "") &
                                                    "&membercat_uuid=" & reader("membercat_uuid").ToString.Replace("'", "")
                                                     )

                        ' Set the content length in the request headers  
                        postReqz.ContentLength = byteDatax.Length

                        ' Write data  
                        postStreamz = postReqz.GetRequestStream()
                        ' UTF8Encoding.ASCII resolves to the shared Encoding.ASCII, so this body
                        ' is plain ASCII. It carries the schedule fields read from the joined
                        ' schedule_pay_date row, which are "" when the join found none.
                        postStreamz.Write(byteDatax, 0, byteDatax.Length)
                        responsez = postReqz.GetResponse()
                        readerz = New StreamReader(responsez.GetResponseStream())
                        ' The status text is trimmed after Strip. Nothing in the code inspects it.
                        statusText = Strip(readerz.ReadToEnd.Trim)
                        statusText = statusText.Trim

                        Try
                            postStreamz.Close()
                        Catch ex As Exception
                            MsgBox(ex.Message)
                        End Try

                    End If
                End If

            End While

            ' The reader must be closed here, before the ExecuteNonQuery below, because it still
            ' occupies x_cmd's connection.
            reader.Close()

            Dim itemuuid As String = row("itemuuid").ToString

            ' Clears only flag 1 for this item. An item flagged 2 keeps its flag, so the update
            ' pass, which selects offline=2, processes it again and pushes its full data and all
            ' its prices.
            x_cmd.CommandText = "UPDATE inventoryitem set offline=0 where itemuuid = @itemuuid and offline=1;"
            ' Reuses the parameter added for the price query and sets its value to the same
            ' itemuuid again.
            x_cmd.Parameters("@itemuuid").Value = itemuuid
            x_cmd.ExecuteNonQuery()

            ' Closes the per-item connection. The next row opens a fresh one through getCmd.
            x_cmd.Connection.Close()


        Next


        ' Clears flag 1 on every item, including items the loop skipped because they matched
        ' temp_table. Those items are therefore not selected again by later calls.
        cmd.CommandText = "UPDATE inventoryitem SET offline=0 where offline=1;"
        cmd.ExecuteNonQuery()


        ' Counts offline=2 items for the update-pass progress. Unlike the insert pass, neither
        ' this count nor the select below joins temp_table, so items matched there are updated
        ' too.
        cmd.CommandText = "Select count(itemuuid) FROM inventoryitem where offline=2;"
        ' Same implicit Object-to-Integer conversion as the first count. With no rows flagged 2,
        ' the count is 0 and the second loop does nothing.
        countme = cmd.ExecuteScalar

        ' Update-pass query. It selects the same item columns with the same COALESCE defaults as
        ' the insert query, except that dateupdate is read where the insert query reads
        ' datecreation.
        sql = "Select itemuuid, itemcode, itemdesc, usageunituuid, physicalcheck, usageqty, categoryuuid, insertby, mfgcode,display,pos_sequence,inv_imagepath,typenote,inventory,consignment,tax_type,tax_enabled,tax_amount, usage5unituuid,standard_price,redeemable,affiliate_model,propertiesid, mfg_expiry_ctrl, custom_expiry_ctrl, must_change_price, serial_ctrl_online, batch, serial_ctrl, tax_code, dateupdate, salesgl, purchasegl, cogsgl, [status], tax_gluuid, item_btn_colour, nickname, customer_check, qty_by_time, add_to_locker, max_commission, must_change_qty, auto_pettycash_out, COALESCE(disc_qty_limit, -1) as disc_qty_limit, COALESCE(qty_limit, -1) as qty_limit, coalesce(non_profit, 0) as non_profit, coalesce(auto_hide, 0) as auto_hide, coalesce(options_limit, 0) as options_limit, coalesce(must_service_by, 0) as must_service_by, coalesce(tourism_tax_enabled, 0) as tourism_tax_enabled, coalesce(tourism_tax_type, '') as tourism_tax_type, coalesce(tourism_tax_amount, 0) as tourism_tax_amount, coalesce(tourism_tax_gluuid, '') as tourism_tax_gluuid, coalesce(add_to_locker_days, '') as add_to_locker_days, coalesce(price_type, '') as price_type, coalesce(price_type_amount, 0) as price_type_amount, coalesce(weight_kg, 0) as weight_kg, coalesce(length_m, 0) as length_m, coalesce(height_m, 0) as height_m, coalesce(width_m, 0) as width_m, coalesce(shelf_life, 0) as shelf_life, coalesce(auto_add_serv_by, 0) as auto_add_serv_by, coalesce(auto_get_weight, 0) as auto_get_weight, coalesce(website, '') as website, coalesce(uselater, 0) as uselater, coalesce(life_time_qty, 0) as life_time_qty, coalesce(daily_qty, 0) as daily_qty, coalesce(must_change_remark, 0) as must_change_remark, coalesce(workmanship, 0) as workmanship, coalesce(video_link, '') as video_link, coalesce(video_duration, 0) as video_duration, coalesce(max_commission_type, '') as max_commission_type, coalesce(block_prepaid, 0) as block_prepaid, coalesce(input_tax_enabled, 0) as input_tax_enabled, coalesce(input_tax_type, '') as input_tax_type, coalesce(input_tax_amount, 0) as input_tax_amount, coalesce(input_tax_code, '') as input_tax_code, coalesce(input_tax_gluuid, '') as input_tax_gluuid FROM inventoryitem where offline=2;"
        sql = t_my_select(sql)

        ' Rows and columns are both cleared, so after the refill the table holds exactly the
        ' columns of this query.
        source.Rows.Clear()
        source.Columns.Clear()
        adp = getAdp(sql)
        ' Refilled with the full set of offline=2 items, loaded into memory before any of them is
        ' posted.
        adp.Fill(source)

        'reset count
        i = 1
        ' Update pass. Each offline=2 item is sent whole to the update endpoint with no existence
        ' check. Its image is sent again when the local file exists, and every one of its prices
        ' is posted to the price update endpoint.
        For Each row As DataRow In source.Rows

            ' For example, the first of 4 rows shows "Update Item", a line break, then "1/4".
            tLabel = "Update Item" & vbNewLine & i & "/" & countme
            i += 1

            '---------------------- u p l o a d  i t e m ------------------------------

            Dim request3 As System.Net.WebRequest
            Dim address3 As Uri

            ' Item update endpoint. It receives the same item fields as the create call, with
            ' dateupdate in place of datecreation.
            address3 = New Uri(varWELSALIXLink & "API/set_inv_item_update_unicode.php")

            ' Create the web request  
            request3 = WebRequest.Create(address3)

            ' Set type to POST  
            request3.ContentType = "application/x-www-form-urlencoded"
            request3.Method = "POST"

            ' Set from the item's dateupdate column, formatted like the creation date in the
            ' insert pass.
            Dim dateupdate3 As String
            Dim itemcodez As String = row("itemcode").ToString
            itemcodez = replaceSpecialChar(itemcodez)

            Dim itemdesx As String = row("itemdesc").ToString
            ' The code and description again go through replaceSpecialChar before being
            ' Base64-encoded in the body below.
            itemdesx = replaceSpecialChar(itemdesx)

            Try
                Dim dateupdatez As Date
                ' A NULL or unparseable dateupdate leaves Date.MinValue, which is posted in the
                ' same date-and-time pattern.
                Date.TryParse(row("dateupdate").ToString, dateupdatez)
                dateupdate3 = dateupdatez.ToString("yyyy-MM-dd HH:mm:ss")
            Catch ex As Exception
                dateupdate3 = ""
            End Try


            ' Unlike the create body, this body is ASCII-encoded. itemcode and itemdesc are Base64
            ' text and therefore pure ASCII, but a non-ASCII character in any other raw field,
            ' such as nickname or website, is sent as "?".
            Dim data5 As Byte() = System.Text.Encoding.ASCII.GetBytes("key=" & apikey &
                                                                          "&itemcode=" & Convert.ToBase64String(Encoding.UTF8.GetBytes(itemcodez)) &
                                                             "&itemdesc=" & Convert.ToBase64String(Encoding.UTF8.GetBytes(itemdesx)) &
                                                            "&itemuuid=" & row("itemuuid").ToString.Replace("'", "") &
                                                            "&usageunituuid=" & row("usageunituuid").ToString.Replace("'", "") &
                                                            "&categoryuuid=" & row("categoryuuid").ToString.Replace("'", "") &
                                                            "&physicalcheck=" & row("physicalcheck").ToString.Replace("'", "") &
                                                            "&display=" & row("display").ToString.Replace("'", "") &
                                                            "&insertby=" & row("insertby").ToString.Replace("'", "") &
                                                            "&pos_sequence=" & row("pos_sequence").ToString.Replace("'", "") &
                                                            "&mfgcode=" & row("mfgcode").ToString.Replace("'", "") &
                                                            "&inventory=" & row("inventory").ToString.Replace("'", "") &
                                                            "&typenote=" & row("typenote").ToString.Replace("'", "") &
                                                            "&consignment=" & row("consignment").ToString.Replace("'", "") &
                                                            "&tax_type=" & row("tax_type").ToString.Replace("'", "") &
                                                            "&tax_enabled=" & row("tax_enabled").ToString.Replace("'", "") &
                                                            "&tax_amount=" & row("tax_amount").ToString.Replace("'", "") &
                                                            "&usage5unituuid=" & row("usage5unituuid").ToString.Replace("'", "") &
                                                            "&standard_price=" & row("standard_price").ToString.Replace("'", "") &
                                                            "&redeemable=" & row("redeemable").ToString.Replace("'", "") &
                                                            "&affiliate_model=" & row("affiliate_model").ToString.Replace("'", "") &
                                                            "&mfg_expiry_ctrl=" & row("mfg_expiry_ctrl").ToString.Replace("'", "") &
                                                            "&custom_expiry_ctrl=" & row("custom_expiry_ctrl").ToString.Replace("'", "") &
                                                            "&must_change_price=" & row("must_change_price").ToString.Replace("'", "") &
                                                            "&propertiesid=" & row("propertiesid").ToString.Replace("'", "") &
                                                            "&serial_ctrl_online=" & row("serial_ctrl_online").ToString.Replace("'", "") &
                                                            "&batch=" & row("batch").ToString.Replace("'", "") &
                                                            "&tax_code=" & row("tax_code").ToString.Replace("'", "") &
                                                             "&serial_ctrl=" & row("serial_ctrl").ToString.Replace("'", "") &
                                                             "&dateupdate=" & dateupdate3 &
                                                              "&salesgl=" & row("salesgl").ToString.Replace("'", "") &
                                                              "&purchasegl=" & row("purchasegl").ToString.Replace("'", "") &
                                                              "&cogsgl=" & row("cogsgl").ToString.Replace("'", "") &
                                                              "&status=" & row("status").ToString.Replace("'", "") &
                                                              "&tax_gluuid=" & row("tax_gluuid").ToString.Replace("'", "") &
                                                              "&item_btn_colour=" & row("item_btn_colour").ToString.Replace("'", "") &
                                                              "&nickname=" & row("nickname").ToString.Replace("'", "") &
                                                              "&customer_check=" & row("customer_check").ToString.Replace("'", "") &
                                                              "&qty_by_time=" & row("qty_by_time").ToString.Replace("'", "") &
                                                              "&add_to_locker=" & row("add_to_locker").ToString.Replace("'", "") &
                                                              "&max_commission=" & row("max_commission").ToString.Replace("'", "") &
                                                              "&must_change_qty=" & row("must_change_qty").ToString.Replace("'", "") &
                                                              "&auto_pettycash_out=" & row("auto_pettycash_out").ToString.Replace("'", "") &
                                                              "&disc_qty_limit=" & row("disc_qty_limit").ToString.Replace("'", "") &
                                                              "&qty_limit=" & row("qty_limit").ToString.Replace("'", "") &
                                                              "&non_profit=" & row("non_profit").ToString.Replace("'", "") &
                                                              "&auto_hide=" & row("auto_hide").ToString.Replace("'", "") &
                                                              "&options_limit=" & row("options_limit").ToString.Replace("'", "") &
                                                              "&must_service_by=" & row("must_service_by").ToString.Replace("'", "") &
                                                              "&tourism_tax_enabled=" & row("tourism_tax_enabled").ToString.Replace("'", "") &
                                                              "&tourism_tax_type=" & row("tourism_tax_type").ToString.Replace("'", "") &
                                                              "&tourism_tax_amount=" & row("tourism_tax_amount").ToString.Replace("'", "") &
                                                              "&tourism_tax_gluuid=" & row("tourism_tax_gluuid").ToString.Replace("'", "") &
                                                              "&add_to_locker_days=" & row("add_to_locker_days").ToString.Replace("'", "") &
                                                              "&price_type=" & row("price_type").ToString.Replace("'", "") &
                                                              "&price_type_amount=" & row("price_type_amount").ToString.Replace("'", "") &
                                                              "&weight_kg=" & row("weight_kg").ToString.Replace("'", "") &
                                                              "&length_m=" & row("length_m").ToString.Replace("'", "") &
                                                              "&height_m=" & row("height_m").ToString.Replace("'", "") &
                                                              "&width_m=" & row("width_m").ToString.Replace("'", "") &
                                                              "&shelf_life=" & row("shelf_life").ToString.Replace("'", "") &
                                                              "&auto_add_serv_by=" & row("auto_add_serv_by").ToString.Replace("'", "") &
                                                              "&auto_get_weight=" & row("auto_get_weight").ToString.Replace("'", "") &
                                                              "&website=" & row("website").ToString.Replace("'", "") &
                                                              "&uselater=" & row("uselater").ToString.Replace("'", "") &
                                                              "&life_time_qty=" & row("life_time_qty").ToString.Replace("'", "") &
                                                              "&daily_qty=" & row("daily_qty").ToString.Replace("'", "") &
                                                              "&must_change_remark=" & row("must_change_remark").ToString.Replace("'", "") &
                                                              "&workmanship=" & row("workmanship").ToString.Replace("'", "") &
                                                              "&video_link=" & row("video_link").ToString.Replace("'", "") &
                                                              "&video_duration=" & row("video_duration").ToString.Replace("'", "") &
                                                              "&max_commission_type=" & row("max_commission_type").ToString.Replace("'", "") &
                                                              "&block_prepaid=" & row("block_prepaid").ToString.Replace("'", "") &
                                                              "&input_tax_enabled=" & row("input_tax_enabled").ToString.Replace("'", "") &
                                                              "&input_tax_type=" & row("input_tax_type").ToString.Replace("'", "") &
                                                              "&input_tax_amount=" & row("input_tax_amount").ToString.Replace("'", "") &
                                                              "&input_tax_code=" & row("input_tax_code").ToString.Replace("'", "") &
                                                              "&input_tax_gluuid=" & row("input_tax_gluuid").ToString.Replace("'", "")
                                                              )

            ' Set the content length in the request headers  
            request3.ContentLength = data5.Length

            ' Write data  
            Dim postStream5 As Stream = request3.GetRequestStream()
            ' The write, the blocking response and the late close follow the same order as the
            ' create call in the insert pass.
            postStream5.Write(data5, 0, data5.Length)
            Dim response5 As WebResponse = request3.GetResponse()
            Dim reader5 As StreamReader = New StreamReader(response5.GetResponseStream())
            ' The update reply is trimmed after Strip, and no check is made on its content.
            Dim source5 As String = Strip(reader5.ReadToEnd.Trim)
            source5 = source5.Trim

            Try
                postStream5.Close()
            Catch ex As Exception
                MsgBox(ex.Message)
            End Try

            ' The image goes to the same upload URL as in the insert pass whenever the stored path
            ' exists locally, including for items that were just handled there.
            If row("inv_imagepath").ToString <> "" And IO.File.Exists(row("inv_imagepath").ToString) = True Then
                SubmitFile(varWELSALIXLink & "API/upload_file.php?itemuuid=" & row("itemuuid").ToString & "&key=" & apikey, row("inv_imagepath").ToString)
            End If

            ' A fresh per-item command and connection, for the same reason as in the insert pass.
            Dim x_cmd As SqlClient.SqlCommand = getCmd()
            x_cmd.Connection.Open()
            ' Same price and schedule join as in the insert pass, with dateupdate selected instead
            ' of datecreation. Prices with several schedule rows again appear once per row and are
            ' posted each time.
            x_cmd.CommandText = "Select p.itemuuid,p.locuuid,p.price,p.companyid,p.pricechangeable,p.membership_category_uuid, p.allcategory,p.discount,p.discount1,p.discount2,p.discounttype,p.up_net,p.currency, p.selling_unit,p.costtype, p.insertby,p.cost,p.reorder_level,p.qty,p.priceuuid,p.reorder_level,p.price_title,p.payment_type_id, sc.day, sc.month, sc.alert_date,sc.payment_time, sc.dateadded, sc.added_by, sc.pay_alert_type_id, sc.initiate_actuuid, sc.expired_actuuid, sc.membercat_uuid, sc.a_uuid, sc.b_uuid, sc.flag1, sc.flag2, sc.flag3, p.allbranch, p.sales_agent_comm_entitle, p.allbranch, p.effective_fr, p.effective_to, p.min_qty, p.qty_change, p.time_from, p.time_to, p.offline, p.promo_time_type, p.membership_fixprice, p.membership_fixprice_enable, p.dateupdate, p.qtyto, p.average_cost, p.max_level, p.effective_weekdays, p.pricecode From itemprice p Left Join schedule_pay_date sc On p.priceuuid = sc.priceuuid where p.itemuuid=@itemuuid;"
            ' Created once per item command and reused by the flag update after the loop.
            x_cmd.Parameters.AddWithValue("@itemuuid", row("itemuuid").ToString)
            reader = x_cmd.ExecuteReader()

            ' Every price row is posted to the update endpoint. Unlike the insert pass, there is
            ' no priceuuid lookup here.
            While reader.Read

                Dim request2 As System.Net.WebRequest
                Dim address2 As Uri
                Dim data2 As String

                ' Price update endpoint. The body also carries the client_version value.
                address2 = New Uri(varWELSALIXLink & "API/set_inv_item_price_update.php")
                ' Create the web request  
                request2 = WebRequest.Create(address2)

                ' Set type to POST  
                request2.ContentType = "application/x-www-form-urlencoded"
                request2.Method = "POST"

                Dim effective_fr As String
                Dim effective_to As String
                Dim time_from As String
                Dim time_to As String
                Dim dateupdate As String

                ' Same date handling as in the insert pass: NULL or unparseable values become
                ' Date.MinValue in this pattern.
                Try
                    Dim eff_fr As Date
                    Date.TryParse(reader("effective_fr").ToString, eff_fr)
                    effective_fr = eff_fr.ToString("yyyy-MM-dd HH:mm:ss")
                Catch ex As Exception
                    effective_fr = ""
                End Try

                Try
                    Dim eff_fr As Date
                    Date.TryParse(reader("effective_to").ToString, eff_fr)
                    effective_to = eff_fr.ToString("yyyy-MM-dd HH:mm:ss")
                Catch ex As Exception
                    effective_to = ""
                End Try

                ' Time fields keep only the time of day, and an empty value gives "00:00:00".
                Try
                    Dim eff_fr As Date
                    Date.TryParse(reader("time_from").ToString, eff_fr)
                    time_from = eff_fr.ToString("HH:mm:ss")
                Catch ex As Exception
                    time_from = ""
                End Try
                Try
                    Dim eff_fr As Date
                    Date.TryParse(reader("time_to").ToString, eff_fr)
                    time_to = eff_fr.ToString("HH:mm:ss")
                Catch ex As Exception
                    time_to = ""
                End Try

                ' The price row's own dateupdate column, posted under the field name dateupdate.
                Try
                    Dim eff_fr As Date
                    Date.TryParse(reader("dateupdate").ToString, eff_fr)
                    dateupdate = eff_fr.ToString("yyyy-MM-dd HH:mm:ss")
                Catch ex As Exception
                    dateupdate = ""
                End Try


                data2 = ""
                data2 = reader("itemuuid").ToString.Replace("'", "")
                data2 = "&locuuid=" & reader("locuuid").ToString.Replace("'", "")
                data2 = "&price=" & reader("price").ToString.Replace("'", "")
                data2 = "&pricechangeable=" & reader("pricechangeable").ToString.Replace("'", "")
                data2 = "&membership_category_uuid=" & reader("membership_category_uuid").ToString.Replace("'", "")
                data2 = "&allcategory=" & reader("allcategory").ToString.Replace("'", "")
                data2 = "&discount=" & reader("discount").ToString.Replace("'", "")
                data2 = "&discount1=" & reader("discount1").ToString.Replace("'", "")
                data2 = "&discount2=" & reader("discount2").ToString.Replace("'", "")
                data2 = "&discounttype=" & reader("discounttype").ToString.Replace("'", "")
                data2 = "&up_net=" & reader("up_net").ToString.Replace("'", "")
                data2 = "&currency=" & reader("currency").ToString.Replace("'", "")
                data2 = "&insertby=" & reader("insertby").ToString.Replace("'", "")
                data2 = "&cost=" & reader("cost").ToString.Replace("'", "")
                data2 = "&reorder_level=" & reader("reorder_level").ToString.Replace("'", "")
                data2 = "&priceuuid=" & reader("priceuuid").ToString.Replace("'", "")
                data2 = "&reorder_level=" & reader("reorder_level").ToString.Replace("'", "")
                data2 = "&price_title=" & reader("price_title").ToString.Replace("'", "")
                data2 = "&qty=" & reader("qty").ToString.Replace("'", "")

                Dim versionInfo As FileVersionInfo = FileVersionInfo.GetVersionInfo(System.Windows.Forms.Application.StartupPath & "\WELSALIX-client.exe")
                ' Create a byte array of the data we want to send  
                Dim data5a As Byte() = System.Text.Encoding.ASCII.GetBytes("key=" & apikey &
                                                                              "&itemuuid=" & reader("itemuuid").ToString.Replace("'", "") &
                                                                             "&locuuid=" & reader("locuuid").ToString.Replace("'", "") &
                                                                             "&price=" & reader("price").ToString.Replace("'", "") &
                                                                             "&pricechangeable=" & reader("pricechangeable").ToString.Replace("'", "") &
                                                                             "&membership_category_uuid=" & reader("membership_category_uuid").ToString.Replace("'", "") &
                                                                             "&allcategory=" & reader("allcategory").ToString.Replace("'", "") &
                                                                             "&discount=" & reader("discount").ToString.Replace("'", "") &
                                                                             "&discount1=" & reader("discount1").ToString.Replace("'", "") &
                                                                             "&discount2=" & reader("discount2").ToString.Replace("'", "") &
                                                                             "&discounttype=" & reader("discounttype").ToString.Replace("'", "") &
                                                                             "&up_net=" & reader("up_net").ToString.Replace("'", "") &
                                                                             "&currency=" & reader("currency").ToString.Replace("'", "") &
                                                                             "&insertby=" & reader("insertby").ToString.Replace("'", "") &
                                                                             "&cost=" & reader("cost").ToString.Replace("'", "") &
                                                                             "&costtype=" & reader("costtype").ToString &
                                                                             "&reorder_level=" & reader("reorder_level").ToString.Replace("'", "") &
                                                                             "&priceuuid=" & reader("priceuuid").ToString.Replace("'", "") &
                                                                             "&price_title=" & reader("price_title").ToString.Replace("'", "") &
                                                                             "&payment_type_id=" & reader("payment_type_id").ToString.Replace("'", "") &
                                                                             "&qty=" & reader("qty").ToString.Replace("'", "") &
                                                                             "&allbranch=" & reader("allbranch").ToString.Replace("'", "") &
                                                                             "&sales_agent_comm_entitle=" & reader("sales_agent_comm_entitle").ToString.Replace("'", "") &
                                                                             "&effective_fr=" & effective_fr &
                                                                             "&effective_to=" & effective_to &
                                                                             "&min_qty=" & reader("min_qty").ToString.Replace("'", "") &
                                                                             "&qty_change=" & reader("qty_change").ToString.Replace("'", "") &
                                                                             "&offline=" & reader("offline").ToString &
                                                                             "&time_from=" & time_from &
                                                                             "&time_to=" & time_to &
                                                                             "&promo_time_type=" & reader("promo_time_type").ToString &
                                                                             "&membership_fixprice=" & reader("membership_fixprice").ToString &
                                                                             "&membership_fixprice_enable=" & reader("membership_fixprice_enable").ToString &
                                                                              "&dateupdate=" & dateupdate &
                                                                         "&qtyto=" & reader("qtyto").ToString &
                                                                                 "&average_cost=" & reader("average_cost").ToString &
                                                                                 "&max_level=" & reader("max_level").ToString &
                                                                                          "&effective_weekdays=" & reader("effective_weekdays").ToString &
                                                                                                 "&pricecode=" & reader("pricecode").ToString &
                                                                                                   "&client_version=" & versionInfo.FileVersion.ToString.Replace(".", "")
                                                                                )

                ' Set the content length in the request headers  
                request2.ContentLength = data5a.Length

                ' Write data  
                Dim postStream5a As Stream = request2.GetRequestStream()
                ' The body is ASCII-encoded. Several fields near its end, such as offline,
                ' promo_time_type and pricecode, are appended without apostrophe removal.
                postStream5a.Write(data5a, 0, data5a.Length)
                Dim response5a As WebResponse = request2.GetResponse()
                Dim reader5a As StreamReader = New StreamReader(response5a.GetResponseStream())
                ' The update reply is read and trimmed, but it does not affect what happens next.
                Dim source5a As String = Strip(reader5a.ReadToEnd.Trim)
                source5a = source5a.Trim

                Try
                    ' A close failure is only shown, and the schedule step for this price still
                    ' runs.
                    postStream5a.Close()
                Catch ex As Exception
                    MsgBox(ex.Message)
                End Try

                '========= schedule_pay_date

                If reader("payment_type_id").ToString <> "" Then

                    ' The schedule is posted only when payment_type_id is not empty. Here it goes
                    ' to the update endpoint for every price row of the item, not only for new
                    ' ones.
                    Dim postReqz As WebRequest
                    Dim responsez As WebResponse
                    Dim readerz As StreamReader
                    Dim addressz As Uri
                    Dim byteDatax() As Byte
                    Dim postStreamz As Stream
                    Dim statusText As String

                    ' Schedule update endpoint, sent the same fields as the schedule creation
                    ' call.
                    addressz = New Uri(varWELSALIXLink & "API/set_schedule_pay_date_update.php")

                    ' Create the web request    
                    postReqz = WebRequest.Create(addressz)

                    ' Set type to POST   
                    postReqz.ContentType = "application/x-www-form-urlencoded"
                    postReqz.Method = "POST"

                    ' Create a byte array of the data we want to send  
                    byteDatax = UTF8Encoding.ASCII.GetBytes("key=" & apikey & "&payment_type_id=" & reader("payment_type_id").ToString.Replace("'", "") &
                                                "&itemuuid=" & reader("itemuuid").ToString.Replace("'", "") &
                                                "&priceuuid=" & reader("priceuuid").ToString.Replace("'", "") &
                                                "&pay_alert_type_id=" & reader("pay_alert_type_id").ToString.Replace("'", "") &
                                                "&initiate_actuuid=" & reader("initiate_actuuid").ToString.Replace("'", "") &
                                                "&expired_actuuid=" & reader("expired_actuuid").ToString.Replace("'", "") &
                                                "&membercat_uuid=" & reader("membercat_uuid").ToString.Replace("'", "")
                                                 )

                    ' Set the content length in the request headers  
                    postReqz.ContentLength = byteDatax.Length

                    ' Write data  
                    postStreamz = postReqz.GetRequestStream()
                    ' Another ASCII body, written in full before the blocking GetResponse.
                    postStreamz.Write(byteDatax, 0, byteDatax.Length)
                    responsez = postReqz.GetResponse()
                    readerz = New StreamReader(responsez.GetResponseStream())
                    ' The status reply is trimmed after Strip and not inspected.
                    statusText = Strip(readerz.ReadToEnd.Trim)
                    statusText = statusText.Trim

                    Try
                        postStreamz.Close()
                    Catch ex As Exception
                        MsgBox(ex.Message)
                    End Try

                End If

            End While

            ' Closed before the ExecuteNonQuery below, which needs the same connection.
            reader.Close()

            Dim itemuuid As String = row("itemuuid").ToString

            ' Clears flag 1 or 2 for this item once its item, image, price and schedule calls have
            ' all returned without an exception.
            x_cmd.CommandText = "UPDATE inventoryitem set offline=0 where itemuuid = @itemuuid and (offline=1 or offline=2);"
            ' Resets the parameter value to this row's itemuuid, which the price query already
            ' used.
            x_cmd.Parameters("@itemuuid").Value = itemuuid
            x_cmd.ExecuteNonQuery()

            ' The per-item connection is closed before the next row opens its own.
            x_cmd.Connection.Close()


        Next


        ' Final sweep over items still flagged 1 or 2, run on the connection opened at the start
        ' of the method.
        cmd.CommandText = "UPDATE inventoryitem set offline=0 where offline=1 or offline=2;"


        cmd.ExecuteNonQuery()


        ' Price rows carry their own offline flag, and it is reset only here, after both passes.
        ' The reset covers all prices flagged 1 or 2, including prices the insert pass skipped
        ' because the server already reported them.
        cmd.CommandText = "UPDATE itemprice set offline=0 where offline=1 or offline=2;"


        cmd.ExecuteNonQuery()

        ' Closes the method-level connection. This line is reached only when no exception left the
        ' method earlier.
        cmd.Connection.Close()

        ' Always 0 when reached. A failure shows up only as an exception thrown out of the method
        ' or as a message box shown for a stream close error.
        Return 0

    End Function


End Class
