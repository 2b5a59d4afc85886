' Pulls item prices, units and admin menu entries from a remote HTTP API into the local database,
' with one method per table. Each method POSTs form-encoded fields, including apikey, to a path
' under varWELSALIXLink. It trims the reply, passes it through string_func_cls.Strip and
' gUnZip_php, splits it into records on "(^|^)" and into fields on "~~", and writes rows through a
' command from getCmd. importUnit and importAdminMenu replace their whole table in one request,
' while importPriceBatch first compares per-page hashes kept in sync_sequence and reloads prices
' only when a page changed. All three report progress by rewriting the ByRef tLabel and return -1
' on every path.
Imports MySql.Data.MySqlClient
Imports DPFP
Imports System.Data.Odbc
Imports System.Web
Imports System.Security.Cryptography
Imports System.IO.IsolatedStorage
Imports System.Text
Partial Public Class WelsalixOnline

    ''' <summary>
    ''' Syncs item prices in pages in two passes. The first pass asks the server for a hash of each
    ''' page and stores it in sync_sequence. The second pass runs only if at least one page hash
    ''' differed from the stored one; it then deletes this branch's prices whose offline is not 3
    ''' and reloads every page.
    ''' </summary>
    Public Function importPriceBatch(ByRef tLabel As String) As Integer
        ' limitFr is the zero-based record offset sent to the server. limitRows is the page size,
        ' and it is also the value stored in sync_sequence.to_no, so a page is identified by
        ' (offset, 200) rather than by a start and an end index.
        Dim limitFr As Integer = 0
        Dim limitRows As Integer = 200
        ' Set True as soon as any page's hash differs from the stored one; it gates the whole
        ' second pass.
        Dim checkContinue As Boolean
        Dim cmd As SqlClient.SqlCommand = getCmd()

        ' This connection stays open across both passes and serves every query except the delete,
        ' which uses its own command.
        cmd.Connection.Open()


        Dim my_uri As New Uri(varWELSALIXLink & "APIv2/get_item_price_all_split.php")

        ' tLabel is rewritten as the caller's original text, a newline and a running count.
        ' Keeping orin_tLabel stops the counts from piling up: after the third record the label
        ' reads the original text, then "3".
        Dim labelcount As Integer = 1
        Dim orin_tLabel = tLabel
        checkContinue = False

        ' The upper bound only caps the loop. It is left through Exit For on an empty raw or
        ' unzipped reply, or on the expiry message.
        For x = 0 To 1000000
            ' Example: x = 3 gives limitFr = 3 * 200 = 600, so this request covers 200 records
            ' starting at offset 600.
            limitFr = x * limitRows
            ' A new request is built for each page because a WebRequest can be sent only once.
            Dim myWebRequest As System.Net.WebRequest = System.Net.WebRequest.Create(my_uri)
            myWebRequest.ContentType = "application/x-www-form-urlencoded"
            myWebRequest.Method = "POST"



            ' Reads the hash saved when this page was last checked. With no matching row lasthash
            ' stays "", and if several rows match, the last one read wins.
            Dim lastquery As String = "Select receipt_sync, from_no, to_no, last_hash, online_qty, offline_qty, created_date from sync_sequence where sync_type='itemprice' and from_no = " & limitFr.ToString & " and to_no =" & limitRows.ToString
            cmd.CommandText = lastquery
            Dim dr_last As SqlClient.SqlDataReader = cmd.ExecuteReader
            Dim dtab As DataTable = New DataTable
            dtab.Load(dr_last)
            Dim lasthash As String = ""
            Dim r_last As DataRow
            For i = 0 To dtab.Rows.Count - 1
                r_last = dtab.Rows(i)
                lasthash = r_last("last_hash")
            Next

            ' The stored hash is posted along with the paging fields, which lets the server
            ' compare it; the second pass posts the same fields without it.
            Dim byteData As Byte() = Encoding.ASCII.GetBytes("key=" & apikey & "&locuuid=" & locuuid & "&branchuuid=" & currentBranchUUID & "&limitFr=" & limitFr.ToString & "&limitRows=" & limitRows.ToString & "&last_hash=" & lasthash.ToString)
            myWebRequest.ContentLength = byteData.Length
            Dim postStream As IO.Stream = myWebRequest.GetRequestStream()
            postStream.Write(byteData, 0, byteData.Length)

            ' Closing the request stream completes the body before GetResponse. A failure here is
            ' shown in a message box, and the code still goes on to read the response.
            Try
                postStream.Close()
            Catch ex As Exception
                MsgBox(ex.Message)
            End Try


            ' GetResponse raises a WebException for an HTTP error status or a failed connection,
            ' and nothing in this method catches it.
            Dim myWebResponse As System.Net.WebResponse = myWebRequest.GetResponse()
            Dim responseStream As IO.Stream = myWebResponse.GetResponseStream()
            Dim responseReader As New IO.StreamReader(responseStream)

            ' Emptiness and the expiry text are tested on this stripped raw reply, while the
            ' result of gUnZip_php is what gets parsed.
            Dim strResponse As String = string_func_cls.Strip(responseReader.ReadToEnd().Trim()).Trim()
            Dim strResponse_unzip As String = gUnZip_php(strResponse)

            ' Any of these conditions ends the first pass; checkContinue keeps whatever earlier
            ' pages set.
            If strResponse_unzip = "" Or strResponse = "" Or strResponse = "Your account expired." Then
                Exit For
            End If

            ' A reply without the "(^hash^)" marker leaves this page's stored hash untouched, and
            ' the loop moves on to the next offset. Only the text before the first marker is used
            ' as the page hash.
            If strResponse_unzip.Contains("(^hash^)") Then
                Dim strResponse_arr() As String = Split(strResponse_unzip, "(^hash^)")
                Dim onlinehash As String = strResponse_arr(0)
                ' Progress shows the page offset, for example "600 prices checked".
                tLabel = limitFr.ToString & " prices checked"
                ' For an unchanged page nothing is written and checkContinue is not set.
                If onlinehash = lasthash Then
                    Continue For
                Else
                    ' Upsert of the page hash: rows for this offset, size and type are counted, a
                    ' row is inserted when there are none, and otherwise every matching row is
                    ' updated.
                    Dim whereclauss As String = "Select count(*) as sync_count from sync_sequence where sync_type = 'itemprice' and from_no = " & limitFr.ToString & " and to_no =" & limitRows.ToString
                    cmd.CommandText = whereclauss
                    Dim sync_count As Integer = cmd.ExecuteScalar
                    If sync_count = 0 Then
                        Dim insertClausse As String = "Insert into sync_sequence (from_no, to_no, last_hash, sync_type) values ('" & limitFr.ToString & "','" & limitRows.ToString & "',@last_hash,'itemprice')"
                        cmd.CommandText = insertClausse
                        ' cmd is shared, so parameters left over from earlier statements are
                        ' cleared before @last_hash is added.
                        cmd.Parameters.Clear()
                        cmd.Parameters.AddWithValue("@last_hash", onlinehash)
                        cmd.ExecuteNonQuery()
                    Else
                        Dim updateClausse As String = "Update sync_sequence set last_hash = @last_hash where from_no ='" & limitFr.ToString & "' and to_no = '" & limitRows.ToString & "' and sync_type='itemprice'"
                        cmd.CommandText = updateClausse
                        cmd.Parameters.Clear()
                        cmd.Parameters.AddWithValue("@last_hash", onlinehash)
                        cmd.ExecuteNonQuery()
                    End If
                    ' One changed page is enough to reload every page in the second pass, not only
                    ' the pages that changed.
                    checkContinue = True
                End If
            End If
        Next

        ' The second pass walks the same offsets again. It ends by returning -1 once the server
        ' sends an empty reply.
        If checkContinue = True Then
            For x = 0 To 1000000
                limitFr = x * limitRows
                Dim myWebRequest As System.Net.WebRequest = System.Net.WebRequest.Create(my_uri)
                myWebRequest.ContentType = "application/x-www-form-urlencoded"
                myWebRequest.Method = "POST"

                ' With no last_hash sent, the reply carries the price records themselves rather
                ' than a hash.
                Dim byteData As Byte() = Encoding.ASCII.GetBytes("key=" & apikey & "&locuuid=" & locuuid & "&branchuuid=" & currentBranchUUID & "&limitFr=" & limitFr.ToString & "&limitRows=" & limitRows.ToString)
                myWebRequest.ContentLength = byteData.Length
                Dim postStream As IO.Stream = myWebRequest.GetRequestStream()
                postStream.Write(byteData, 0, byteData.Length)

                Try
                    postStream.Close()
                Catch ex As Exception
                    MsgBox(ex.Message)
                End Try


                Dim myWebResponse As System.Net.WebResponse = myWebRequest.GetResponse()
                Dim responseStream As IO.Stream = myWebResponse.GetResponseStream()
                Dim responseReader As New IO.StreamReader(responseStream)

                Dim strResponse As String = string_func_cls.Strip(responseReader.ReadToEnd().Trim()).Trim()
                Dim strResponse_unzip As String = gUnZip_php(strResponse)

                ' Records are separated by "(^|^)". The split happens before the emptiness check,
                ' but its result is used only after that check passes.
                Dim strResponse_arr() As String = Split(strResponse_unzip, "(^|^)")

                ' Unlike the first pass, an empty or expired reply returns at once, after closing
                ' the connection. Past the last page this is the normal end of the import.
                If strResponse_unzip = "" Or strResponse = "" Or strResponse = "Your account expired." Then
                    cmd.Connection.Close()
                    Return -1
                End If



                'delete here
                If x = 0 Then
                    ' cmd2 opens and closes its own connection around this single statement.
                    ' If(currentBranchUUID, "") sends "" when the branch is Nothing, so no
                    ' location matches and only allbranch rows are removed.
                    Dim cmd2 As SqlClient.SqlCommand = getCmd()
                    cmd2.Connection.Open()


                    cmd2.CommandText = "DELETE FROM itemprice where (offline !=3 or offline is null) and (locuuid in (select locuuid from inventorylocation where branchuuid = @branchuuid) or allbranch=1)"
                    cmd2.Parameters.Clear()
                    cmd2.Parameters.AddWithValue("@branchuuid", If(currentBranchUUID, ""))
                    cmd2.ExecuteNonQuery()

                    cmd2.Connection.Close()
                End If
                'delete here

                For Each line_read In strResponse_arr
                    ' Blank pieces, such as one after a trailing separator, are skipped without
                    ' being counted.
                    If line_read = "" Then
                        Continue For
                    End If
                    tLabel = orin_tLabel & vbNewLine & labelcount
                    labelcount += 1

                    ' Indexes 0 to 50 are read, so a record with fewer than 51 fields raises an
                    ' exception out of this method. Index 9 is never read.
                    Dim line_item_arr() As String = Split(line_read, "~~")


                    ' Only exactly "1" stores "1"; any other value, including "" or " 1", stores
                    ' "0". The same applies to allcategory below.
                    Dim allbranch As String = "0"
                    If line_item_arr(23) = "1" Then
                        allbranch = "1"
                    End If

                    Dim allcategory As String = "0"
                    If line_item_arr(24) = "1" Then
                        allcategory = "1"
                    End If
                    ' TryParse sets date1 to DateTime.MinValue when the text does not parse, and
                    ' its year 1 is below 1900, so a blank or malformed field stores "1900-01-01
                    ' 00:00:00". TryParse always overwrites date1, so reusing the variable for the
                    ' next three dates carries no value over.
                    Dim date1 As DateTime
                    Dim date_created As String
                    Try
                        DateTime.TryParse(line_item_arr(14).ToString.Replace("'", ""), date1)
                        If date1.Year < 1900 Then
                            date_created = "1900-01-01 00:00:00"
                        Else
                            date_created = date1.ToString("yyyy-MM-dd HH:mm:ss")
                        End If
                    Catch ex As Exception
                        date_created = "1900-01-01 00:00:00"
                    End Try

                    Dim date_updated As String
                    Try
                        DateTime.TryParse(line_item_arr(15).ToString.Replace("'", ""), date1)
                        If date1.Year < 1900 Then
                            date_updated = "1900-01-01 00:00:00"
                        Else
                            date_updated = date1.ToString("yyyy-MM-dd HH:mm:ss")
                        End If
                    Catch ex As Exception
                        date_updated = "1900-01-01 00:00:00"
                    End Try

                    Dim effective_fr As String
                    Try
                        DateTime.TryParse(line_item_arr(28).ToString.Replace("'", ""), date1)
                        If date1.Year < 1900 Then
                            effective_fr = "1900-01-01 00:00:00"
                        Else
                            effective_fr = date1.ToString("yyyy-MM-dd HH:mm:ss")
                        End If
                    Catch ex As Exception
                        effective_fr = "1900-01-01 00:00:00"
                    End Try

                    Dim effective_to As String
                    Try
                        DateTime.TryParse(line_item_arr(29).ToString.Replace("'", ""), date1)
                        If date1.Year < 1900 Then
                            effective_to = "1900-01-01 00:00:00"
                        Else
                            effective_to = date1.ToString("yyyy-MM-dd HH:mm:ss")
                        End If
                    Catch ex As Exception
                        effective_to = "1900-01-01 00:00:00"
                    End Try

                    ' The existence check keys on field 0, with single quotes removed.
                    Dim priceuuid As String = line_item_arr(0).ToString.Replace("'", "")
                    Dim cekItemuuid As String

                    Dim cmdString = "Select COALESCE(priceuuid,'') from itemprice where priceuuid=@priceuuid"
                    cmd.CommandText = cmdString
                    cmd.Parameters.Clear()
                    cmd.Parameters.AddWithValue("@priceuuid", priceuuid)
                    ' ExecuteScalar gives Nothing when no row matches, and VB treats Nothing = ""
                    ' as True. So both a missing row and a row with a null priceuuid lead to an
                    ' insert. A matching row is left as it is and is not updated.
                    cekItemuuid = cmd.ExecuteScalar
                    If cekItemuuid = "" Then
                        Dim insertString As String = "INSERT INTO itemprice (priceid, priceuuid, itemid, itemuuid, locid, locuuid, price,price_agent,price_title, payment_type_id,pay_alert,companyid,vendoruuid,datecreation,dateupdate,insertby,updateby,selling_unit,qty, pricechangeable, currency, membership_category_uuid, allbranch, allcategory,offline,cost,costtype,average_cost,effective_fr,effective_to,min_price,unit_price, discount,discount1,discount2,discounttype,up_net,reorder_level,parent_priceuuid,sales_agent_comm_entitle,min_qty,qty_change,time_from,time_to,promo_time_type,membership_fixprice,membership_fixprice_enable,qtyto,max_level,effective_weekdays,pricecode) values (@priceid,@priceuuid,@itemid,@itemuuid,@locid,@locuuid,@price,@price_agent,@price_title,@payment_type_id,@pay_alert,@companyid,@vendoruuid,@datecreation,@dateupdate,@insertby,@updateby,@selling_unit,@qty,@pricechangeable,@currency,@membership_category_uuid,@allbranch,@allcategory,@offline,@cost,@costtype,@average_cost,@effective_fr,@effective_to,@min_price,@unit_price,@discount,@discount1,@discount2,@discounttype,@up_net,@reorder_level,@parent_priceuuid,@sales_agent_comm_entitle,@min_qty,@qty_change,@time_from,@time_to,@promo_time_type,@membership_fixprice,@membership_fixprice_enable,@qtyto,@max_level,@effective_weekdays,@pricecode)"
                        cmd.CommandText = insertString
                        cmd.Parameters.Clear()
                        ' Every value is passed as a parameter, mostly as a string with single
                        ' quotes removed, and the database converts it to the column type on
                        ' insert.
                        cmd.Parameters.AddWithValue("@priceid", line_item_arr(0).ToString.Replace("'", ""))
                        cmd.Parameters.AddWithValue("@priceuuid", line_item_arr(1).ToString.Replace("'", ""))
                        cmd.Parameters.AddWithValue("@itemid", line_item_arr(2).ToString.Replace("'", ""))
                        cmd.Parameters.AddWithValue("@itemuuid", line_item_arr(3).ToString.Replace("'", ""))
                        cmd.Parameters.AddWithValue("@locid", line_item_arr(4).ToString.Replace("'", ""))
                        cmd.Parameters.AddWithValue("@locuuid", line_item_arr(5).ToString.Replace("'", ""))
                        cmd.Parameters.AddWithValue("@price", line_item_arr(6).ToString.Replace("'", ""))
                        cmd.Parameters.AddWithValue("@price_agent", line_item_arr(7).ToString.Replace("'", ""))
                        cmd.Parameters.AddWithValue("@price_title", line_item_arr(8).ToString.Replace("'", ""))
                        cmd.Parameters.AddWithValue("@payment_type_id", line_item_arr(10).ToString.Replace("'", ""))
                        cmd.Parameters.AddWithValue("@pay_alert", line_item_arr(11).ToString.Replace("'", ""))
                        cmd.Parameters.AddWithValue("@companyid", line_item_arr(12).ToString.Replace("'", ""))
                        cmd.Parameters.AddWithValue("@vendoruuid", line_item_arr(13).ToString.Replace("'", ""))
                        cmd.Parameters.AddWithValue("@datecreation", date_created)
                        cmd.Parameters.AddWithValue("@dateupdate", date_updated)
                        ' A blank insertby becomes the integer 0 instead of "". The same rule
                        ' applies to updateby, qty, membership_fixprice,
                        ' membership_fixprice_enable, qtyto and max_level.
                        cmd.Parameters.AddWithValue("@insertby", If(line_item_arr(16).ToString.Replace("'", "") = "", 0, line_item_arr(16).ToString.Replace("'", "")))
                        cmd.Parameters.AddWithValue("@updateby", If(line_item_arr(17).ToString.Replace("'", "") = "", 0, line_item_arr(17).ToString.Replace("'", "")))
                        cmd.Parameters.AddWithValue("@selling_unit", line_item_arr(18).ToString.Replace("'", ""))
                        cmd.Parameters.AddWithValue("@qty", If(line_item_arr(19).ToString.Replace("'", "") = "", 0, line_item_arr(19).ToString.Replace("'", "")))
                        cmd.Parameters.AddWithValue("@pricechangeable", line_item_arr(20).ToString.Replace("'", ""))
                        cmd.Parameters.AddWithValue("@currency", line_item_arr(21).ToString.Replace("'", ""))
                        cmd.Parameters.AddWithValue("@membership_category_uuid", line_item_arr(22).ToString.Replace("'", ""))

                        cmd.Parameters.AddWithValue("@allbranch", allbranch)

                        cmd.Parameters.AddWithValue("@allcategory", allcategory)
                        ' Downloaded prices are always stored with offline 0. The delete in the
                        ' next reload therefore removes them again, while offline = 3 rows are
                        ' spared.
                        cmd.Parameters.AddWithValue("@offline", "0")

                        cmd.Parameters.AddWithValue("@cost", line_item_arr(25).ToString.Replace("'", ""))
                        cmd.Parameters.AddWithValue("@costtype", line_item_arr(26).ToString.Replace("'", ""))
                        cmd.Parameters.AddWithValue("@average_cost", line_item_arr(27).ToString.Replace("'", ""))
                        cmd.Parameters.AddWithValue("@effective_fr", effective_fr)
                        cmd.Parameters.AddWithValue("@effective_to", effective_to)
                        cmd.Parameters.AddWithValue("@min_price", line_item_arr(30).ToString.Replace("'", ""))
                        cmd.Parameters.AddWithValue("@unit_price", line_item_arr(31).ToString.Replace("'", ""))
                        cmd.Parameters.AddWithValue("@discount", line_item_arr(32).ToString.Replace("'", ""))
                        cmd.Parameters.AddWithValue("@discount1", line_item_arr(33).ToString.Replace("'", ""))
                        cmd.Parameters.AddWithValue("@discount2", line_item_arr(34).ToString.Replace("'", ""))
                        cmd.Parameters.AddWithValue("@discounttype", line_item_arr(35).ToString.Replace("'", ""))
                        cmd.Parameters.AddWithValue("@up_net", line_item_arr(36).ToString.Replace("'", ""))
                        cmd.Parameters.AddWithValue("@reorder_level", line_item_arr(37).ToString.Replace("'", ""))
                        cmd.Parameters.AddWithValue("@parent_priceuuid", line_item_arr(38).ToString.Replace("'", ""))
                        cmd.Parameters.AddWithValue("@sales_agent_comm_entitle", line_item_arr(39).ToString.Replace("'", ""))
                        cmd.Parameters.AddWithValue("@min_qty", line_item_arr(40).ToString.Replace("'", ""))
                        cmd.Parameters.AddWithValue("@qty_change", line_item_arr(41).ToString.Replace("'", ""))
                        ' Fields 42 and 43 carry only a time of day. Prefixing "1900-01-01 " turns
                        ' it into a full date-time, so "08:30" becomes "1900-01-01 08:30".
                        cmd.Parameters.AddWithValue("@time_from", "1900-01-01 " & line_item_arr(42).ToString.Replace("'", ""))
                        cmd.Parameters.AddWithValue("@time_to", "1900-01-01 " & line_item_arr(43).ToString.Replace("'", ""))
                        cmd.Parameters.AddWithValue("@promo_time_type", line_item_arr(44).ToString.Replace("'", ""))
                        cmd.Parameters.AddWithValue("@membership_fixprice", If(line_item_arr(45).ToString.Replace("'", "") = "", 0, line_item_arr(45).ToString.Replace("'", "")))
                        cmd.Parameters.AddWithValue("@membership_fixprice_enable", If(line_item_arr(46).ToString.Replace("'", "") = "", 0, line_item_arr(46).ToString.Replace("'", "")))
                        cmd.Parameters.AddWithValue("@qtyto", If(line_item_arr(47).ToString.Replace("'", "") = "", 0, line_item_arr(47).ToString.Replace("'", "")))
                        cmd.Parameters.AddWithValue("@max_level", If(line_item_arr(48).ToString.Replace("'", "") = "", 0, line_item_arr(48).ToString.Replace("'", "")))
                        cmd.Parameters.AddWithValue("@effective_weekdays", line_item_arr(49).ToString.Replace("'", ""))
                        cmd.Parameters.AddWithValue("@pricecode", line_item_arr(50).ToString.Replace("'", ""))

                        cmd.ExecuteNonQuery()
                    End If
                Next

            Next
        End If


        ' Reached when no page hash changed, in which case the price table is left untouched.
        cmd.Connection.Close()
        Return -1

    End Function

    ''' <summary>
    ''' Replaces the unit table with the server's list in one request. Emptiness and the expiry text
    ''' are checked before anything is deleted, so in those cases the table is left as it was;
    ''' otherwise every row is deleted and each record is reinserted with offline 0.
    ''' </summary>
    Public Function importUnit(ByRef tLabel As String) As Integer
        Dim cmd As SqlClient.SqlCommand = getCmd()

        cmd.Connection.Open()
        Dim my_uri As New Uri(varWELSALIXLink & "APIv2/get_unit.php")
        Dim myWebRequest As System.Net.WebRequest = System.Net.WebRequest.Create(my_uri)
        myWebRequest.ContentType = "application/x-www-form-urlencoded"
        myWebRequest.Method = "POST"

        ' Only the key is posted; this list is neither paged nor filtered by branch or location.
        Dim byteData As Byte() = Encoding.ASCII.GetBytes("key=" & apikey)
        myWebRequest.ContentLength = byteData.Length
        Dim postStream As IO.Stream = myWebRequest.GetRequestStream()
        postStream.Write(byteData, 0, byteData.Length)

        Try
            postStream.Close()
        Catch ex As Exception
            MsgBox(ex.Message)
        End Try


        Dim myWebResponse As System.Net.WebResponse = myWebRequest.GetResponse()
        Dim responseStream As IO.Stream = myWebResponse.GetResponseStream()
        Dim responseReader As New IO.StreamReader(responseStream)

        Dim strResponse As String = string_func_cls.Strip(responseReader.ReadToEnd().Trim()).Trim()
        Dim strResponse_unzip As String = gUnZip_php(strResponse)

        Dim strResponse_arr() As String = Split(strResponse_unzip, "(^|^)")

        ' Only the raw reply is tested here, while importPriceBatch also tests the unzipped text.
        If strResponse = "" Or strResponse = "Your account expired." Then
            Return -1
        End If

        ' Every unit row is deleted, not only the rows that are about to be reinserted.
        cmd.CommandText = "DELETE FROM unit"
        cmd.ExecuteNonQuery()

        ' The parameters are declared once, with their types and sizes, through
        ' tsql_mysql.t_my_param, and then prepared. The loop only assigns Value, so the same
        ' prepared statement runs once per record. Size 0 is passed for the fixed-size types.
        cmd.CommandText = "INSERT INTO unit(companyid, unitid, unituuid, unitname, description, datecreation, datedelete, offline) values (@companyid, @unitid, @unituuid, @unitname, @description, @datecreation, @datedelete, @offline)"
        cmd.Parameters.Clear()
        tsql_mysql.t_my_param(cmd, "@companyid", SqlDbType.Int, 0)
        tsql_mysql.t_my_param(cmd, "@unitid", SqlDbType.Int, 0)
        tsql_mysql.t_my_param(cmd, "@unituuid", SqlDbType.NVarChar, 40)
        tsql_mysql.t_my_param(cmd, "@unitname", SqlDbType.NVarChar, 20)
        tsql_mysql.t_my_param(cmd, "@description", SqlDbType.NVarChar, 100)
        tsql_mysql.t_my_param(cmd, "@datecreation", SqlDbType.DateTime, 0)
        tsql_mysql.t_my_param(cmd, "@datedelete", SqlDbType.DateTime, 0)
        tsql_mysql.t_my_param(cmd, "@offline", SqlDbType.Int, 0)


        cmd.Prepare()

        Dim labelcount As Integer = 1
        Dim orin_tLabel = tLabel
        ' Progress works as in importPriceBatch: the original label, a newline and the count of
        ' non-blank records handled so far.
        For Each line_read In strResponse_arr
            If line_read = "" Then
                Continue For
            End If

            ' A record equal to the expiry text stops the loop; rows inserted before it remain.
            If line_read = "Your account expired." Then
                Exit For
            End If
            tLabel = orin_tLabel & vbNewLine & labelcount
            labelcount += 1

            Dim line_item_arr() As String = Split(line_read, "~~")

            Dim date_created As String
            Dim date_delete As String
            Dim date1 As DateTime

            Try


                ' The same TryParse fallback as for prices, but date-only: unparsable text becomes
                ' "1900-01-01", and valid dates are stored as yyyy-MM-dd.
                DateTime.TryParse(line_item_arr(5).ToString.Replace("'", ""), date1)

                If date1.Year < 1900 Then
                    date_created = "1900-01-01"
                Else
                    date_created = date1.ToString("yyyy-MM-dd")
                End If

            Catch ex As Exception
                date_created = "1900-01-01"
            End Try

            Try
                DateTime.TryParse(line_item_arr(6).ToString.Replace("'", ""), date1)

                If date1.Year < 1900 Then
                    date_delete = "1900-01-01"
                Else
                    date_delete = date1.ToString("yyyy-MM-dd")
                End If
            Catch ex As Exception
                date_delete = "1900-01-01"
            End Try


            cmd.Parameters("@companyid").Value = line_item_arr(0).ToString.Replace("'", "")
            ' Val reads leading digits: "12" gives 12, "12a" gives 12 and "" gives 0. companyid,
            ' by contrast, receives the quote-stripped string.
            cmd.Parameters("@unitid").Value = Val(line_item_arr(1).ToString)
            cmd.Parameters("@unituuid").Value = line_item_arr(2).ToString.Replace("'", "")
            cmd.Parameters("@unitname").Value = line_item_arr(3).ToString.Replace("'", "")
            cmd.Parameters("@description").Value = line_item_arr(4).ToString.Replace("'", "")
            cmd.Parameters("@datecreation").Value = date_created
            cmd.Parameters("@datedelete").Value = date_delete
            ' Imported units are always stored with offline 0.
            cmd.Parameters("@offline").Value = 0

            cmd.ExecuteNonQuery()
        Next


        cmd.Connection.Close()
        Return -1
    End Function

    ''' <summary>
    ''' Replaces the admin_menu table with the server's list, using the same pattern as importUnit.
    ''' Each record has 10 fields and no dates, and an empty or expired raw reply returns before the
    ''' delete.
    ''' </summary>
    Public Function importAdminMenu(ByRef tLabel As String) As Integer
        Dim cmd As SqlClient.SqlCommand = getCmd()

        cmd.Connection.Open()
        Dim my_uri As New Uri(varWELSALIXLink & "APIv2/get_admin_menu.php")
        Dim myWebRequest As System.Net.WebRequest = System.Net.WebRequest.Create(my_uri)
        myWebRequest.ContentType = "application/x-www-form-urlencoded"
        myWebRequest.Method = "POST"

        Dim byteData As Byte() = Encoding.ASCII.GetBytes("key=" & apikey)
        myWebRequest.ContentLength = byteData.Length
        Dim postStream As IO.Stream = myWebRequest.GetRequestStream()
        postStream.Write(byteData, 0, byteData.Length)

        Try
            postStream.Close()
        Catch ex As Exception
            MsgBox(ex.Message)
        End Try


        Dim myWebResponse As System.Net.WebResponse = myWebRequest.GetResponse()
        Dim responseStream As IO.Stream = myWebResponse.GetResponseStream()
        Dim responseReader As New IO.StreamReader(responseStream)


        Dim strResponse As String = string_func_cls.Strip(responseReader.ReadToEnd().Trim()).Trim()
        Dim strResponse_unzip As String = gUnZip_php(strResponse)

        Dim strResponse_arr() As String = Split(strResponse_unzip, "(^|^)")

        If strResponse = "" Or strResponse = "Your account expired." Then
            Return -1
        End If

        ' All menu rows are deleted before the new list is inserted.
        cmd.CommandText = "DELETE FROM admin_menu"
        cmd.ExecuteNonQuery()

        ' As in importUnit, the parameters are declared once and prepared, and the loop only sets
        ' their values. page_link is typed NText with size 3000 to allow long links.
        cmd.CommandText = "INSERT INTO admin_menu (menu_id, name, parent_id, page_link, sequence, display, module_id, isload, description, target) values (@menu_id, @name, @parent_id, @page_link, @sequence, @display, @module_id, @isload, @description, @target)"
        cmd.Parameters.Clear()
        tsql_mysql.t_my_param(cmd, "@menu_id", SqlDbType.Int, 0)
        tsql_mysql.t_my_param(cmd, "@name", SqlDbType.NVarChar, 50)
        tsql_mysql.t_my_param(cmd, "@parent_id", SqlDbType.Int, 0)
        tsql_mysql.t_my_param(cmd, "@page_link", SqlDbType.NText, 3000)
        tsql_mysql.t_my_param(cmd, "@sequence", SqlDbType.Int, 0)
        tsql_mysql.t_my_param(cmd, "@display", SqlDbType.NVarChar, 10)
        tsql_mysql.t_my_param(cmd, "@module_id", SqlDbType.Int, 0)
        tsql_mysql.t_my_param(cmd, "@isload", SqlDbType.NVarChar, 10)
        tsql_mysql.t_my_param(cmd, "@description", SqlDbType.NVarChar, 255)
        tsql_mysql.t_my_param(cmd, "@target", SqlDbType.NVarChar, 20)

        cmd.Prepare()

        Dim labelcount As Integer = 1
        Dim orin_tLabel = tLabel

        For Each line_read In strResponse_arr
            If line_read = "" Then
                Continue For
            End If

            ' A record equal to the expiry text stops the loop, and earlier inserts stay.
            If line_read = "Your account expired." Then
                Exit For
            End If
            tLabel = orin_tLabel & vbNewLine & labelcount
            labelcount += 1

            Dim line_item_arr() As String = Split(line_read, "~~")

            ' menu_id receives the quote-stripped string, while parent_id, sequence and module_id
            ' go through Val, so blank or non-numeric text becomes 0.
            cmd.Parameters("@menu_id").Value = line_item_arr(0).ToString.Replace("'", "")
            cmd.Parameters("@name").Value = line_item_arr(1).ToString.Replace("'", "")
            cmd.Parameters("@parent_id").Value = Val(line_item_arr(2).ToString)
            cmd.Parameters("@page_link").Value = line_item_arr(3).ToString.Replace("'", "")
            cmd.Parameters("@sequence").Value = Val(line_item_arr(4).ToString)
            cmd.Parameters("@display").Value = line_item_arr(5).ToString.Replace("'", "")
            cmd.Parameters("@module_id").Value = Val(line_item_arr(6).ToString)
            cmd.Parameters("@isload").Value = line_item_arr(7).ToString.Replace("'", "")
            cmd.Parameters("@description").Value = line_item_arr(8).ToString.Replace("'", "")
            cmd.Parameters("@target").Value = line_item_arr(9).ToString.Replace("'", "")

            cmd.ExecuteNonQuery()
        Next


        ' Returns -1 here as on every other path, so the return value carries no record count.
        cmd.Connection.Close()
        Return -1
    End Function

End Class
