' Synchronises point-of-sale receipts between the local SQL Server tables and a remote web API in
' one long pass. With importReceipt set, it reads a receipt total and then pages through server
' receipts 500 at a time. Pages whose server hash matches the one kept in sync_sequence are
' skipped; new receipts are written with their details, extensions, payments, payment history and
' item costs, and each uuid is recorded in POS_UUID. Next it asks the server to delete receipts
' flagged offline 2 and uploads local receipts flagged offline 2 or missing from POS_UUID. Last,
' it copies POS_UUID post dates back into POS.
Imports ixlavel.string_func_cls
Imports System.Drawing.Printing
Imports System.IO
Imports MySql.Data.MySqlClient
Imports MySql.Data
Imports System.Data.SqlServerCe
Imports System.Runtime.InteropServices
Imports System.Data.SqlClient
Imports System
Imports System.Net
Imports System.Text
Imports System.Security.Cryptography
Imports DevExpress.XtraEditors

Partial Public Class WelsalixOnline

    ''' <summary>
    ''' Returns 0 on every path, whether the sync succeeds, stops early or fails. tLabel is passed
    ''' ByRef and rewritten with progress text at each stage. importReceipt switches the download
    ''' phase on. upload_count caps the upload phase when it is above 0. runnerQwhere is spliced
    ''' verbatim into the upload selection queries. When runnerQwhere is non-empty, the non-import
    ''' importPOSTempSplited call and the closing post-date refresh are both skipped.
    ''' </summary>
    Function syncReceipt(ByRef tLabel As String, importReceipt As Boolean, upload_count As Integer, Optional ByVal runnerQwhere As String = "") As Integer
        Dim con As dbComm = db_conn
        ' ic wraps db_conn and this instance. Its only use here is to lower on-hand quantities
        ' when downloaded detail rows are written.
        Dim ic As New InventoryItem(con, Me)
        ' Runs before either command's connection is opened, so whatever it does happens ahead of
        ' every query and request below.
        getClearPosDtl_temp()
        ' cmd carries the download writes, the upload selection and the post-date query. cmd2
        ' reads each receipt's child rows and runs the flag and post-date updates. In the final
        ' stage a reader stays open on cmd while cmd2 executes, so the two commands must not share
        ' one connection object.
        Dim cmd As SqlCommand = getCmd()
        Dim cmd2 As SqlCommand = getCmd()
        ' Both connections are opened here and closed only at the normal end or in the outer
        ' Catch. The early Return 0 paths return from inside the Try.
        cmd.Connection.Open()
        cmd2.Connection.Open()
        Try
            Dim html_online As String = ""
            Dim raw_data As String = ""
            Dim i As Integer = 0
            ' Page size of the download loop. The same number is written into sync_sequence.to_no,
            ' so each from_no/to_no pair is an offset and a page size, such as 1000/500, not a row
            ' range.
            Dim batch_size As Integer = 500
            Dim ttlrows As Integer = 0

            Dim welsalixReq As WebRequest
            Dim welsalixRes As WebResponse
            Dim welsalixAddress As Uri
            ' First request: asks for the branch's receipt total. The base address comes from
            ' varWELSALIXLink, and every endpoint in this function is built on it.
            welsalixAddress = New Uri(varWELSALIXLink & "APIv2/get_pos_total.php")
            welsalixReq = WebRequest.Create(welsalixAddress)
            welsalixReq.ContentType = "application/x-www-form-urlencoded"
            welsalixReq.Method = "POST"
            ' The form body is concatenated by hand from the key and the branch uuid, then turned
            ' into ASCII bytes.
            Dim welsalixByteArray() As Byte = Encoding.ASCII.GetBytes("key=" & apikey & "&currentBranchUUID=" & currentBranchUUID)
            ' ContentLength has to be set before GetRequestStream is called. It is set from the
            ' byte count of the encoded body.
            welsalixReq.ContentLength = welsalixByteArray.Length
            Dim welsalixDataStream As System.IO.Stream = welsalixReq.GetRequestStream()
            welsalixDataStream.Write(welsalixByteArray, 0, welsalixByteArray.Length)
            ' A failure to close the request stream only raises a message box. Execution still
            ' goes on to GetResponse.
            Try
                welsalixDataStream.Close()
            Catch ex As Exception
                MsgBox(ex.Message)
            End Try
            ' GetResponse sends the request and waits. A network or HTTP error throws into the
            ' outer Catch, which logs it and ends the whole sync.
            welsalixRes = welsalixReq.GetResponse()
            Dim welsalixSR As New StreamReader(welsalixRes.GetResponseStream())
            ' The body is trimmed, passed through Strip and trimmed again. html_online keeps this
            ' form, and raw_data holds what gUnZip_php makes of it.
            html_online = Strip(welsalixSR.ReadToEnd.Trim).Trim
            raw_data = gUnZip_php(html_online)
            ' The empty and expired tests look at html_online, the text before gUnZip_php.
            ' Returning here skips both the import and the upload stages.
            If html_online = "" Or html_online = "Your account expired." Then
                Return 0
            End If
            Dim totalRowsArr() As String = Split(raw_data, "(^|^)")
            ' The total is the first "(^|^)"-separated field of the decoded reply. CInt throws on
            ' non-numeric text, and that exception goes to the outer Catch.
            ttlrows = CInt(totalRowsArr(0))
            If importReceipt Then
                ' POS_UUID is emptied before paging and refilled below with one row per downloaded
                ' receipt. The upload stage treats a POS receipt with no POS_UUID row as
                ' local-only, so this rebuild decides which receipts are uploaded later.
                cmd.CommandText = "DELETE FROM POS_UUID"
                cmd.ExecuteNonQuery()

                ' The upper bound is only a ceiling. The loop ends through the i >= ttlrows test,
                ' an empty decoded page, or a Return on the expired text.
                For batchI As Integer = 0 To 1000000
                    Dim welsalix2Req As WebRequest
                    Dim welsalix2Res As WebResponse
                    Dim welsalix2Address As Uri
                    welsalix2Address = New Uri(varWELSALIXLink & "APIv2/get_pos_splited.php")
                    welsalix2Req = WebRequest.Create(welsalix2Address)
                    welsalix2Req.ContentType = "application/x-www-form-urlencoded"
                    welsalix2Req.Method = "POST"

                    ' The test runs before i is reassigned, so it sees the previous page's offset.
                    ' With ttlrows 1200, batchI 0 to 3 request offsets 0, 500, 1000 and 1500.
                    ' batchI 4 then exits because i is 1500.
                    If i >= ttlrows Then
                        Exit For
                    End If

                    ' Offset of this page: batchI 2 gives 1000 with the page size of 500.
                    i = batchI * batch_size
                    ' Looks up the stored hash for this offset and page-size pair under sync_type
                    ' 'receipt'. Both numbers are inlined into the SQL text.
                    Dim selString As String = "Select receipt_sync, from_no, to_no, last_hash, online_qty, offline_qty, created_date from sync_sequence " & _
                                    "where sync_type='receipt' and from_no = " & i.ToString & " and to_no =" & batch_size.ToString
                    cmd.CommandText = selString
                    ' The DataTable load below reads the reader's rows, so cmd can run the page's
                    ' later statements.
                    Dim Reader1 As SqlDataReader = cmd.ExecuteReader
                    Dim seqDt As New DataTable
                    seqDt.Load(Reader1)
                    Dim lhash As String = ""
                    ' If several rows match, the last row's last_hash wins. With no match, lhash
                    ' stays empty and an empty last_hash is posted.
                    For rowIndex As Integer = 0 To seqDt.Rows.Count - 1
                        Dim seqRow As DataRow = seqDt.Rows(rowIndex)
                        lhash = seqRow("last_hash")
                    Next

                    ' Page request: limitFr is the offset, limitRows the page size, and last_hash
                    ' the locally stored hash for that page.
                    Dim welsalixPostData2 As String = "key=" & apikey & "&currentBranchUUID=" & currentBranchUUID & "&limitFr=" & i.ToString & "&limitRows=" & batch_size.ToString & "&last_hash=" & lhash
                    Dim welsalixByteArray2() As Byte = Encoding.ASCII.GetBytes(welsalixPostData2)
                    welsalix2Req.ContentLength = welsalixByteArray2.Length
                    Dim welsalixDataStream2 As System.IO.Stream = welsalix2Req.GetRequestStream()
                    welsalixDataStream2.Write(welsalixByteArray2, 0, welsalixByteArray2.Length)
                    Try
                        welsalixDataStream2.Close()
                    Catch ex As Exception
                        MsgBox(ex.Message)
                    End Try
                    welsalix2Res = welsalix2Req.GetResponse()
                    Dim welsalixSR2 As New StreamReader(welsalix2Res.GetResponseStream())
                    ' The page reply goes through the same Strip and gUnZip_php steps as the total
                    ' reply.
                    html_online = Strip(welsalixSR2.ReadToEnd.Trim).Trim
                    raw_data = gUnZip_php(html_online)
                    ' An empty decoded page ends the whole batch loop, not only this page.
                    If raw_data = "" Then
                        Exit For
                    End If
                    ' Here the expired text is checked after gUnZip_php. Return 0 ends the sync
                    ' before the upload stage.
                    If raw_data = "Your account expired." Then
                        Return 0
                    End If
                    ' A page may begin with a hash followed by "(^hash^)". Without that separator,
                    ' the whole page is imported and sync_sequence is left alone.
                    If raw_data.Contains("(^hash^)") Then
                        Dim HashrawArr() As String = Split(raw_data, "(^hash^)")
                        Dim rhash As String = HashrawArr(0)
                        ' A matching hash means the page equals the one recorded earlier. Its rows
                        ' are not re-inserted. importPOSTempSplited gets the offset and page size
                        ' instead, and Continue For moves on to the next page.
                        If rhash = lhash Then
                            tLabel = i.ToString & "/" & ttlrows & " receipts"
                            importPOSTempSplited(tLabel, i, batch_size)
                            Continue For
                        Else
                            ' insert into sync_sequence
                            Dim selString2 As String = "Select count(*) as sync_count from sync_sequence " & _
                                    "where sync_type = 'receipt' and from_no = " & i.ToString & " and to_no =" & batch_size.ToString
                            ' Counts the existing sync_sequence rows for this page to choose
                            ' between insert and update. A row is added only when none exists yet.
                            cmd.CommandText = selString2
                            Dim scount As Integer = cmd.ExecuteScalar
                            ' Parameters are cleared so that @last_hash is the only parameter on
                            ' cmd. It serves whichever of the two statements below runs; the
                            ' offset and size are inlined.
                            cmd.Parameters.Clear()
                            cmd.Parameters.AddWithValue("@last_hash", rhash)
                            If scount = 0 Then
                                ' from_no and to_no are stored as quoted strings of the offset and
                                ' page size, for example '500' and '500' for the second page.
                                Dim postQry As String = "Insert into sync_sequence (from_no, to_no, last_hash, sync_type) values ('" & i.ToString & "','" & batch_size.ToString & "',@last_hash,'receipt')"
                                cmd.CommandText = postQry
                                cmd.ExecuteNonQuery()
                            Else
                                ' Updates every receipt row for this offset/size pair with the new
                                ' server hash. The next run can then skip the page if the server's
                                ' hash is unchanged.
                                Dim postQry As String = "Update sync_sequence set last_hash = @last_hash where from_no ='" & i.ToString & "' and to_no = '" & batch_size.ToString & "' and sync_type='receipt'"
                                cmd.CommandText = postQry
                                cmd.ExecuteNonQuery()
                            End If
                            ' Drops the hash prefix. raw_data keeps the text between the first
                            ' "(^hash^)" and any second one.
                            raw_data = HashrawArr(1)
                        End If
                    End If

                    ' Receipts are separated by "(^|^)", and fields inside a receipt by "~~".
                    ' Positions are fixed: field 0 is the receipt uuid and field 41 the post date.
                    Dim dataArr() As String = Split(raw_data, "(^|^)")
                    Dim posuuids As String = ""
                    ' temp_count only feeds the progress label. It starts at the page offset, so
                    ' on the page at 500 the first label reads 500/ttlrows.
                    Dim temp_count As Integer = i
                    For Each dARR In dataArr
                        tLabel = temp_count.ToString & "/" & ttlrows & " receipts"
                        temp_count += 1
                        ' Empty pieces, such as one after a trailing separator, are skipped but
                        ' still counted in temp_count.
                        If dARR = "" Then Continue For
                        ' An expired text among the rows stops this page only. The batch loop then
                        ' requests the next page.
                        If dARR = "Your account expired." Then
                            Exit For
                        End If
                        Dim sARR() As String = Split(dARR, "~~")
                        ' Apostrophes are removed from the uuid because it is inlined into the SQL
                        ' text below.
                        Dim tmp_uuid As String = sARR(0).ToString.Replace("'", "")
                        If posuuids = "" Then
                            posuuids = "'" & sARR(0).ToString.Replace("'", "") & "'"
                        Else
                            posuuids = posuuids & ",'" & sARR(0).ToString.Replace("'", "") & "'"
                        End If

                        ' Each non-empty downloaded receipt gets a POS_UUID row with to_sync 0 and
                        ' sync_done 1. Its post date is field 41 passed through parseDatetime2.
                        ' The insert comes before the POS existence check, so receipts already in
                        ' POS are marked too. The final stage compares this post date with
                        ' POS.post_date.
                        cmd.CommandText = "INSERT INTO POS_UUID (pos_uuid, to_sync, sync_done, post_date) VALUES ('" & tmp_uuid & "', '0', '1', '" & parseDatetime2(sARR(41).ToString.Replace("'", "")) & "')"
                        cmd.ExecuteNonQuery()

                        ' COALESCE turns a NULL posuuid into ''. When no row matches,
                        ' ExecuteScalar gives Nothing, and VB compares a Nothing string equal to
                        ' "". Both cases therefore count as absent below.
                        cmd.CommandText = "SELECT COALESCE(posuuid,'') from POS where posuuid='" + sARR(0).ToString.Replace("'", "") + "' and companyid=" + companyid
                        Dim sName As String = cmd.ExecuteScalar
                        ' Only receipts not yet in POS for this company are written. For existing
                        ' receipts, the header and all child rows are left as they are.
                        If sName = "" Then
                            ' insert
                            cmd.CommandText = "INSERT INTO pos(posid, posuuid, companyid, branchuuid, transno, personid, customerid, custname, custcontact, datecreation, insertby, transdate, void, offline, customeruuid, tableno, duedate, warrantydate, servicedate, [status], alert1, alert2, alert3, pos_headeruuid, currency, posted_mall, dbver, do_no, do_uuid, terminal_no, void_reason, updatedate, adminuuid, personuuid, installment, installment_remind_fre, installment_next_reminder, pickup_donedate, warranty_donedate, service_donedate, post_date, currencyRate, pager_no) " & _
                                "values(@posid, @posuuid, @companyid, @branchuuid, @transno, @personid, @customerid, @custname, @custcontact, @datecreation, @insertby, @transdate, @void, @offline, @customeruuid, @tableno, @duedate, @warrantydate, @servicedate, @status, @alert1, @alert2, @alert3, @pos_headeruuid, @currency, @posted_mall, @dbver, @do_no, @do_uuid, @terminal_no, @void_reason, @updatedate, @adminuuid, @personuuid, @installment, @installment_remind_fre, @installment_next_reminder, @pickup_donedate, @warranty_donedate, @service_donedate, @post_date, @currencyRate, @pager_no);"
                            ' The T-SQL text passes through tsql_mysql.t_my_insert before it runs.
                            cmd.CommandText = tsql_mysql.t_my_insert(cmd.CommandText)
                            ' Date fields go through str_parsedate first. Field 14 feeds @duedate,
                            ' 32 @updatedate, 37 @installment_next_reminder and 41 @post_date.
                            Dim posdate As String = str_parsedate(sARR(14))
                            Dim warrantydate As String = str_parsedate(sARR(15))
                            Dim servicedate As String = str_parsedate(sARR(16))
                            Dim alert1 As String = str_parsedate(sARR(21))
                            Dim alert2 As String = str_parsedate(sARR(22))
                            Dim alert3 As String = str_parsedate(sARR(23))
                            Dim installment_next_reminder As String = str_parsedate(sARR(37))
                            Dim updatedate As String = str_parsedate(sARR(32))
                            Dim pickup_donedate As String = str_parsedate(sARR(38))
                            Dim warranty_donedate As String = str_parsedate(sARR(39))
                            Dim service_donedate As String = str_parsedate(sARR(40))
                            Dim post_date As String = str_parsedate(sARR(41))
                            cmd.Parameters.Clear()
                            Dim posuuid As String = sARR(0).ToString.Replace("'", "")
                            ' checkDontSync can veto the receipt, which moves on to the next row.
                            ' The veto comes after the POS_UUID insert, so a vetoed receipt is
                            ' still listed there and stays out of the upload selection's
                            ' missing-uuid branch.
                            If checkDontSync("pos", "posuuid", posuuid) Then
                                Continue For
                            End If
                            ' posid is hard-coded to "0" on this path. Receipts are matched by
                            ' posuuid throughout the sync.
                            cmd.Parameters.AddWithValue("@posid", "0")
                            cmd.Parameters.AddWithValue("@posuuid", posuuid)
                            cmd.Parameters.AddWithValue("@companyid", sARR(1).ToString.Replace("'", ""))
                            cmd.Parameters.AddWithValue("@branchuuid", sARR(2).ToString.Replace("'", ""))
                            cmd.Parameters.AddWithValue("@transno", sARR(3).ToString.Replace("'", ""))
                            ' Empty numeric fields become "0", and non-empty ones pass as text.
                            ' AddWithValue types each parameter from its .NET value, which here is
                            ' String.
                            cmd.Parameters.AddWithValue("@personid", If(sARR(4).ToString.Replace("'", "") = "", "0", sARR(4).ToString.Replace("'", "")))
                            cmd.Parameters.AddWithValue("@customerid", If(sARR(5).ToString.Replace("'", "") = "", "0", sARR(5).ToString.Replace("'", "")))
                            cmd.Parameters.AddWithValue("@custname", sARR(6).ToString.Replace("'", ""))
                            cmd.Parameters.AddWithValue("@custcontact", sARR(7).ToString.Replace("'", ""))
                            cmd.Parameters.AddWithValue("@datecreation", sARR(8).ToString.Replace("'", ""))
                            cmd.Parameters.AddWithValue("@insertby", If(sARR(9).ToString.Replace("'", "") = "", "0", sARR(9).ToString.Replace("'", "")))
                            cmd.Parameters.AddWithValue("@transdate", sARR(10).ToString.Replace("'", ""))
                            cmd.Parameters.AddWithValue("@void", If(sARR(11).ToString.Replace("'", "") = "", "0", sARR(11).ToString.Replace("'", "")))
                            ' offline "0" keeps the new receipt out of the upload stage's offline
                            ' = 2 branch. Its POS_UUID row keeps it out of the other branch.
                            cmd.Parameters.AddWithValue("@offline", "0")
                            cmd.Parameters.AddWithValue("@customeruuid", sARR(12).ToString.Replace("'", ""))
                            cmd.Parameters.AddWithValue("@tableno", If(sARR(13).ToString.Replace("'", "") = "", "0", sARR(13).ToString.Replace("'", "")))
                            cmd.Parameters.AddWithValue("@duedate", posdate)
                            cmd.Parameters.AddWithValue("@warrantydate", warrantydate)
                            cmd.Parameters.AddWithValue("@servicedate", servicedate)
                            ' Spaces in status are stored as underscores, so "a b" becomes "a_b".
                            ' The upload stage turns underscores back into spaces before sending.
                            cmd.Parameters.AddWithValue("@status", sARR(17).ToString.Replace("'", "").Replace(" ", "_"))
                            cmd.Parameters.AddWithValue("@alert1", alert1)
                            cmd.Parameters.AddWithValue("@alert2", alert2)
                            cmd.Parameters.AddWithValue("@alert3", alert3)
                            cmd.Parameters.AddWithValue("@pos_headeruuid", sARR(24).ToString.Replace("'", ""))
                            cmd.Parameters.AddWithValue("@currency", sARR(25).ToString.Replace("'", ""))
                            cmd.Parameters.AddWithValue("@posted_mall", sARR(26).ToString.Replace("'", ""))
                            cmd.Parameters.AddWithValue("@dbver", sARR(27).ToString.Replace("'", ""))
                            cmd.Parameters.AddWithValue("@do_no", sARR(28).ToString.Replace("'", ""))
                            cmd.Parameters.AddWithValue("@do_uuid", sARR(29).ToString.Replace("'", ""))
                            cmd.Parameters.AddWithValue("@terminal_no", sARR(30).ToString.Replace("'", ""))
                            cmd.Parameters.AddWithValue("@void_reason", sARR(31).ToString.Replace("'", ""))
                            cmd.Parameters.AddWithValue("@updatedate", updatedate)
                            cmd.Parameters.AddWithValue("@adminuuid", sARR(33).ToString.Replace("'", ""))
                            cmd.Parameters.AddWithValue("@personuuid", sARR(34).ToString.Replace("'", ""))
                            ' Val reads the leading number and gives 0 for empty or non-numeric
                            ' text, so "3x" becomes 3.
                            cmd.Parameters.AddWithValue("@installment", Val(sARR(35).ToString.Replace("'", "")))
                            cmd.Parameters.AddWithValue("@installment_remind_fre", Val(sARR(36).ToString.Replace("'", "")))
                            cmd.Parameters.AddWithValue("@installment_next_reminder", installment_next_reminder)
                            cmd.Parameters.AddWithValue("@pickup_donedate", pickup_donedate)
                            cmd.Parameters.AddWithValue("@warranty_donedate", warranty_donedate)
                            cmd.Parameters.AddWithValue("@service_donedate", service_donedate)
                            cmd.Parameters.AddWithValue("@post_date", post_date)
                            cmd.Parameters.AddWithValue("@currencyRate", Val(sARR(42).ToString.Replace("'", "")))
                            cmd.Parameters.AddWithValue("@pager_no", Val(sARR(43).ToString.Replace("'", "")))
                            ' The header row is written before any child rows. Each child set is
                            ' then fetched by its own request, keyed on the same receipt uuid.
                            cmd.ExecuteNonQuery()
                            Dim posExcld As String = ""
                            ' importPosExt receives an empty posExcld and the receipt uuid,
                            ' between the header insert and the detail download.
                            importPosExt(posExcld, sARR(0).ToString.Replace("'", ""))

                            Dim welsalix3Req As WebRequest
                            Dim welsalix3Address As Uri
                            ' Detail rows for this receipt come from a separate request keyed by
                            ' posuuid. The reply is decoded the same way as the page data.
                            welsalix3Address = New Uri(varWELSALIXLink & "APIv2/get_posdetail.php")
                            welsalix3Req = WebRequest.Create(welsalix3Address)
                            welsalix3Req.ContentType = "application/x-www-form-urlencoded"
                            welsalix3Req.Method = "POST"
                            Dim welsalixByteArray3() As Byte = Encoding.ASCII.GetBytes("key=" & apikey & "&posuuid=" & sARR(0).ToString.Replace("'", ""))
                            welsalix3Req.ContentLength = welsalixByteArray3.Length
                            Dim welsalixDataStream3 As System.IO.Stream = welsalix3Req.GetRequestStream()
                            welsalixDataStream3.Write(welsalixByteArray3, 0, welsalixByteArray3.Length)
                            Try
                                welsalixDataStream3.Close()
                            Catch ex As Exception
                                MsgBox(ex.Message)
                            End Try
                            Dim welsalixRespond As WebResponse = welsalix3Req.GetResponse()
                            Dim welsalixStreamReader As New StreamReader(welsalixRespond.GetResponseStream())
                            html_online = Strip(welsalixStreamReader.ReadToEnd().Trim()).Trim()
                            raw_data = gUnZip_php(html_online)
                            ' Detail rows split on "(^|^)" and their fields on "~~". A VB Split of
                            ' an empty reply yields one empty piece, which the loop skips.
                            Dim sArrDtl() As String = Split(raw_data, "(^|^)")

                            'insert detail
                            cmd.CommandText = "INSERT INTO posdetail(posdetailid, posid, posuuid, companyid, itemid, itemuuid, remark, itemid2, itemid_drink, setid, elementlist, transno, price, itemqty, discount, service_charge_enable, service_charge_by, service_charge, locid, locuuid, balanceuuid, serial_id, datecreation, insertby, propheaderid, propdetailid, serialno, itemcost, parent_itemuuid, posdetailuuid, chk, unituuid, itemcode, [sequence], distri_extra_disc, distri_extra_disc_pct, distri_extra_disc_ttl, distri_srvc_charge, distri_srvc_pct, distri_srvc_ttl, distri_tax, distri_tax_pct, distri_tax_ttl, dtl_status_uuid, itemcount, subtotal, parent_dtluuid) " & _
                                "values (@posdetailid, @posid, @posuuid, @companyid, @itemid, @itemuuid, @remark, @itemid2, @itemid_drink, @setid, @elementlist, @transno, @price, @itemqty, @discount, @service_charge_enable, @service_charge_by, @service_charge, @locid, @locuuid, @balanceuuid, @serial_id, @datecreation, @insertby, @propheaderid, @propdetailid, @serialno, @itemcost, @parent_itemuuid, @posdetailuuid, @chk, @unituuid, @itemcode, @sequence, @distri_extra_disc, @distri_extra_disc_pct, @distri_extra_disc_ttl, @distri_srvc_charge, @distri_srvc_pct, @distri_srvc_ttl, @distri_tax, @distri_tax_pct, @distri_tax_ttl, @dtl_status_uuid, @itemcount, @subtotal, @parent_dtluuid);"
                            ' The detail insert goes through the same t_my_insert translation as
                            ' the header insert.
                            cmd.CommandText = tsql_mysql.t_my_insert(cmd.CommandText)
                            cmd.Parameters.Clear()
                            ' Each parameter is declared once with an explicit SqlDbType and size
                            ' through t_my_param. Prepare needs types and sizes to reuse one
                            ' statement for every detail row, and only Value changes per row.
                            tsql_mysql.t_my_param(cmd, "@posdetailid", SqlDbType.Int, 0)
                            tsql_mysql.t_my_param(cmd, "@posid", SqlDbType.Int, 0)
                            tsql_mysql.t_my_param(cmd, "@posuuid", SqlDbType.NVarChar, 40)
                            tsql_mysql.t_my_param(cmd, "@companyid", SqlDbType.Int, 0)
                            tsql_mysql.t_my_param(cmd, "@itemid", SqlDbType.Int, 0)
                            tsql_mysql.t_my_param(cmd, "@itemuuid", SqlDbType.NVarChar, 255)
                            tsql_mysql.t_my_param(cmd, "@remark", SqlDbType.NText, 3000)
                            tsql_mysql.t_my_param(cmd, "@itemid2", SqlDbType.Int, 0)
                            tsql_mysql.t_my_param(cmd, "@itemid_drink", SqlDbType.Int, 0)
                            tsql_mysql.t_my_param(cmd, "@setid", SqlDbType.Int, 0)
                            tsql_mysql.t_my_param(cmd, "@elementlist", SqlDbType.NText, 3000)
                            tsql_mysql.t_my_param(cmd, "@transno", SqlDbType.NVarChar, 255)
                            tsql_mysql.t_my_param(cmd, "@price", SqlDbType.Float, 0)
                            tsql_mysql.t_my_param(cmd, "@itemqty", SqlDbType.Float, 0)
                            tsql_mysql.t_my_param(cmd, "@discount", SqlDbType.Float, 0)
                            tsql_mysql.t_my_param(cmd, "@service_charge_enable", SqlDbType.NVarChar, 255)
                            tsql_mysql.t_my_param(cmd, "@service_charge_by", SqlDbType.NVarChar, 255)
                            tsql_mysql.t_my_param(cmd, "@service_charge", SqlDbType.Float, 0)
                            tsql_mysql.t_my_param(cmd, "@locid", SqlDbType.Int, 0)
                            tsql_mysql.t_my_param(cmd, "@locuuid", SqlDbType.NVarChar, 255)
                            tsql_mysql.t_my_param(cmd, "@balanceuuid", SqlDbType.NVarChar, 255)
                            tsql_mysql.t_my_param(cmd, "@serial_id", SqlDbType.Int, 0)
                            tsql_mysql.t_my_param(cmd, "@datecreation", SqlDbType.DateTime, 0)
                            tsql_mysql.t_my_param(cmd, "@insertby", SqlDbType.Int, 0)
                            tsql_mysql.t_my_param(cmd, "@propheaderid", SqlDbType.Int, 0)
                            tsql_mysql.t_my_param(cmd, "@propdetailid", SqlDbType.Int, 0)
                            tsql_mysql.t_my_param(cmd, "@serialno", SqlDbType.NVarChar, 50)
                            tsql_mysql.t_my_param(cmd, "@itemcost", SqlDbType.Float, 0)
                            tsql_mysql.t_my_param(cmd, "@parent_itemuuid", SqlDbType.NVarChar, 40)
                            tsql_mysql.t_my_param(cmd, "@posdetailuuid", SqlDbType.NVarChar, 40)
                            tsql_mysql.t_my_param(cmd, "@chk", SqlDbType.Int, 0)
                            tsql_mysql.t_my_param(cmd, "@unituuid", SqlDbType.NVarChar, 40)
                            tsql_mysql.t_my_param(cmd, "@itemcode", SqlDbType.NVarChar, 255)
                            tsql_mysql.t_my_param(cmd, "@sequence", SqlDbType.Int, 0)
                            tsql_mysql.t_my_param(cmd, "@distri_extra_disc", SqlDbType.Float, 0) 'distri_extra_disc float(25) DEFAULT '0.00',
                            tsql_mysql.t_my_param(cmd, "@distri_extra_disc_pct", SqlDbType.Float, 0) 'distri_extra_disc_pct bigint(20) DEFAULT '0',
                            tsql_mysql.t_my_param(cmd, "@distri_extra_disc_ttl", SqlDbType.Float, 0) 'distri_extra_disc_ttl float(25) DEFAULT '0.00',
                            tsql_mysql.t_my_param(cmd, "@distri_srvc_charge", SqlDbType.Float, 0) 'distri_srvc_charge float(25) DEFAULT '0.00',
                            tsql_mysql.t_my_param(cmd, "@distri_srvc_pct", SqlDbType.Float, 0) 'distri_srvc_pct bigint(20) DEFAULT '0',
                            tsql_mysql.t_my_param(cmd, "@distri_srvc_ttl", SqlDbType.Float, 0) 'distri_srvc_ttl float(25) DEFAULT '0.00',
                            tsql_mysql.t_my_param(cmd, "@distri_tax", SqlDbType.Float, 0) 'distri_tax float(25) DEFAULT '0.00'
                            tsql_mysql.t_my_param(cmd, "@distri_tax_pct", SqlDbType.Float, 0) 'distri_tax_pct bigint(20) DEFAULT '0'
                            tsql_mysql.t_my_param(cmd, "@distri_tax_ttl", SqlDbType.Float, 0) 'distri_tax_ttl float(25) DEFAULT '0.00'
                            tsql_mysql.t_my_param(cmd, "@dtl_status_uuid", SqlDbType.NVarChar, 40) 'dtl_status_uuid varchar(255) DEFAULT NULL,
                            tsql_mysql.t_my_param(cmd, "@itemcount", SqlDbType.Int, 0) 'itemcount int(25) DEFAULT '1',
                            tsql_mysql.t_my_param(cmd, "@subtotal", SqlDbType.Float, 0) 'subtotal float(25) DEFAULT '0.00',
                            tsql_mysql.t_my_param(cmd, "@parent_dtluuid", SqlDbType.NVarChar, 40) 'parent_dtluuid varchar(255) DEFAULT NULL,

                            ' Prepared once per receipt. The loop below then only swaps parameter
                            ' values and executes.
                            cmd.Prepare()
                            For Each dtlRow In sArrDtl
                                If dtlRow = "" Then Continue For
                                Dim itemData() As String = Split(dtlRow, "~~")
                                ' Values are assigned as text and converted to the declared type
                                ' when the command executes. A non-numeric value in an Int or
                                ' Float column throws into the outer Catch and ends the whole
                                ' sync.
                                cmd.Parameters("@posdetailid").Value = itemData(0).ToString.Replace("'", "")
                                cmd.Parameters("@posid").Value = itemData(1).ToString.Replace("'", "")
                                cmd.Parameters("@posuuid").Value = itemData(2).ToString.Replace("'", "")
                                cmd.Parameters("@companyid").Value = itemData(3).ToString.Replace("'", "")
                                cmd.Parameters("@itemid").Value = If(itemData(4).ToString.Replace("'", "") = "", "0", itemData(4).ToString.Replace("'", ""))
                                cmd.Parameters("@itemuuid").Value = itemData(5).ToString.Replace("'", "")
                                cmd.Parameters("@remark").Value = itemData(6).ToString.Replace("'", "")
                                cmd.Parameters("@itemid2").Value = If(itemData(7).ToString.Replace("'", "") = "", "0", itemData(7).ToString.Replace("'", ""))
                                cmd.Parameters("@itemid_drink").Value = If(itemData(8).ToString.Replace("'", "") = "", "0", itemData(8).ToString.Replace("'", ""))
                                cmd.Parameters("@setid").Value = If(itemData(9).ToString.Replace("'", "") = "", "0", itemData(9).ToString.Replace("'", ""))
                                cmd.Parameters("@elementlist").Value = itemData(10).ToString.Replace("'", "")
                                cmd.Parameters("@transno").Value = itemData(11).ToString.Replace("'", "")
                                cmd.Parameters("@price").Value = If(itemData(12).ToString.Replace("'", "") = "", "0", itemData(12).ToString.Replace("'", ""))
                                cmd.Parameters("@itemqty").Value = If(itemData(13).ToString.Replace("'", "") = "", "0", itemData(13).ToString.Replace("'", ""))
                                cmd.Parameters("@discount").Value = If(itemData(14).ToString.Replace("'", "") = "", "0", itemData(14).ToString.Replace("'", ""))

                                cmd.Parameters("@service_charge_enable").Value = itemData(15).ToString.Replace("'", "")
                                cmd.Parameters("@service_charge_by").Value = itemData(16).ToString.Replace("'", "")
                                cmd.Parameters("@service_charge").Value = If(itemData(17).ToString.Replace("'", "") = "", "0", itemData(17).ToString.Replace("'", ""))
                                cmd.Parameters("@locid").Value = If(itemData(18).ToString.Replace("'", "") = "", "0", itemData(18).ToString.Replace("'", ""))
                                cmd.Parameters("@locuuid").Value = itemData(19).ToString.Replace("'", "")
                                cmd.Parameters("@balanceuuid").Value = itemData(20).ToString.Replace("'", "")
                                cmd.Parameters("@serial_id").Value = If(itemData(21).ToString.Replace("'", "") = "", "0", itemData(21).ToString.Replace("'", ""))
                                cmd.Parameters("@datecreation").Value = itemData(22).ToString.Replace("'", "")
                                cmd.Parameters("@insertby").Value = If(itemData(23).ToString.Replace("'", "") = "", "0", itemData(23).ToString.Replace("'", ""))
                                cmd.Parameters("@propheaderid").Value = If(itemData(24).ToString.Replace("'", "") = "", "0", itemData(24).ToString.Replace("'", ""))
                                cmd.Parameters("@propdetailid").Value = If(itemData(25).ToString.Replace("'", "") = "", "0", itemData(25).ToString.Replace("'", ""))
                                cmd.Parameters("@serialno").Value = itemData(26).ToString.Replace("'", "")
                                cmd.Parameters("@itemcost").Value = If(itemData(27).ToString.Replace("'", "") = "", "0", itemData(27).ToString.Replace("'", ""))
                                cmd.Parameters("@parent_itemuuid").Value = itemData(28).ToString.Replace("'", "")
                                cmd.Parameters("@posdetailuuid").Value = itemData(29).ToString.Replace("'", "")
                                ' chk is written as 0 for every downloaded detail row.
                                cmd.Parameters("@chk").Value = 0
                                cmd.Parameters("@unituuid").Value = itemData(30).ToString.Replace("'", "")
                                ' From field 31 on, values are used exactly as received, without
                                ' the apostrophe removal or empty-to-0 default applied to earlier
                                ' fields.
                                cmd.Parameters("@itemcode").Value = itemData(31).ToString
                                cmd.Parameters("@sequence").Value = itemData(32).ToString
                                cmd.Parameters("@distri_extra_disc").Value = itemData(33).ToString
                                cmd.Parameters("@distri_extra_disc_pct").Value = itemData(34).ToString
                                cmd.Parameters("@distri_extra_disc_ttl").Value = itemData(35).ToString
                                cmd.Parameters("@distri_srvc_charge").Value = itemData(36).ToString
                                cmd.Parameters("@distri_srvc_pct").Value = itemData(37).ToString
                                cmd.Parameters("@distri_srvc_ttl").Value = itemData(38).ToString
                                cmd.Parameters("@distri_tax").Value = itemData(39).ToString
                                cmd.Parameters("@distri_tax_pct").Value = itemData(40).ToString
                                cmd.Parameters("@distri_tax_ttl").Value = itemData(41).ToString
                                cmd.Parameters("@dtl_status_uuid").Value = itemData(42).ToString
                                cmd.Parameters("@itemcount").Value = itemData(43).ToString
                                ' subtotal comes from field 45 and parent_dtluuid from field 46.
                                ' Field 44 is not inserted and is read below as the void flag.
                                cmd.Parameters("@subtotal").Value = Val(itemData(45).ToString)
                                cmd.Parameters("@parent_dtluuid").Value = itemData(46).ToString

                                cmd.ExecuteNonQuery()

                                ' Val gives 0 for an empty or non-numeric field 44, so such rows
                                ' count as not void and lower stock.
                                Dim void As Integer = Val(itemData(44).ToString)
                                If void = 0 Then
                                    Dim itemCr(1) As onHandCacheList
                                    itemCr(0).itemuuid = itemData(5).ToString.Replace("'", "")
                                    ' The quantity is negated through VB's string-to-number
                                    ' conversion in the multiplication. An itemqty of "2.5"
                                    ' becomes -2.5, and an empty field becomes 0.
                                    itemCr(0).qty = If(itemData(13).ToString.Replace("'", "") = "", "0", itemData(13).ToString.Replace("'", "")) * -1
                                    ' The location is the class-level locuuid, not the detail
                                    ' row's own locuuid in field 19.
                                    itemCr(0).location = locuuid
                                    ' Runs once for each non-void detail row, right after that row
                                    ' is inserted.
                                    ic.updateOnHandCache(itemCr)
                                End If
                            Next

                            Dim welsalix4Req As WebRequest
                            Dim welsalix4Address As Uri
                            ' Extension rows for the receipt's detail lines come from another
                            ' request keyed by the same receipt uuid.
                            welsalix4Address = New Uri(varWELSALIXLink & "APIv2/get_posdetail_ext.php")
                            welsalix4Req = WebRequest.Create(welsalix4Address)
                            welsalix4Req.ContentType = "application/x-www-form-urlencoded"
                            welsalix4Req.Method = "POST"
                            Dim welsalixByteArray4() As Byte = Encoding.ASCII.GetBytes("key=" & apikey & "&posuuid=" & sARR(0).ToString.Replace("'", ""))
                            welsalix4Req.ContentLength = welsalixByteArray4.Length
                            Dim welsalixDataStream4 As System.IO.Stream = welsalix4Req.GetRequestStream()
                            welsalixDataStream4.Write(welsalixByteArray4, 0, welsalixByteArray4.Length)
                            Try
                                welsalixDataStream4.Close()
                            Catch ex As Exception
                                MsgBox(ex.Message)
                            End Try
                            Dim welsalixRespond4 As WebResponse = welsalix4Req.GetResponse()
                            Dim welsalixStreamReader4 As New StreamReader(welsalixRespond4.GetResponseStream())
                            html_online = Strip(welsalixStreamReader4.ReadToEnd().Trim()).Trim()
                            ' Decoded like the detail reply. An empty reply again yields a single
                            ' empty piece that the loop skips.
                            raw_data = gUnZip_php(html_online)
                            Dim sArrDtlExt() As String = Split(raw_data, "(^|^)")
                            ' This statement runs as written; t_my_insert is not applied to it.
                            cmd.CommandText = "INSERT INTO pos_detail_ext(posdtlexid, companyid, posdtluuid, tax_type, tax_amount, adminuuid, ccardChargeType, ccardChargeAmt, autoDiscChargeType, autoDiscChargeAmt, priceuuid, tax_code, complete_date, tourism_tax_type, tourism_tax_amount, tourism_tax_value) " & _
                                "values (@posdtlexid, @companyid, @posdtluuid, @tax_type, @tax_amount, @adminuuid, @ccardChargeType, @ccardChargeAmt, @autoDiscChargeType, @autoDiscChargeAmt, @priceuuid, @tax_code, @complete_date, @tourism_tax_type, @tourism_tax_amount, @tourism_tax_value);"
                            cmd.Parameters.Clear()
                            ' posdtlexid is inserted with the server's value rather than left for
                            ' the local table to assign.
                            tsql_mysql.t_my_param(cmd, "@posdtlexid", SqlDbType.Int, 0) 'posdtlexid int(11) NOT NULL AUTO_INCREMENT,
                            tsql_mysql.t_my_param(cmd, "@companyid", SqlDbType.Int, 0) 'companyid int(11) DEFAULT NULL,
                            tsql_mysql.t_my_param(cmd, "@posdtluuid", SqlDbType.NVarChar, 40) 'posdtluuid varchar(40) NOT NULL,
                            tsql_mysql.t_my_param(cmd, "@tax_type", SqlDbType.NVarChar, 50) 'tax_type varchar(50) NOT NULL,
                            tsql_mysql.t_my_param(cmd, "@tax_amount", SqlDbType.Float, 0) 'tax_amount float NOT NULL,
                            tsql_mysql.t_my_param(cmd, "@adminuuid", SqlDbType.NVarChar, 40) 'adminuuid varchar(40) NOT NULL,
                            tsql_mysql.t_my_param(cmd, "@ccardChargeType", SqlDbType.NVarChar, 50) 'ccardChargeType varchar(50) DEFAULT NULL,
                            tsql_mysql.t_my_param(cmd, "@ccardChargeAmt", SqlDbType.Float, 0) 'ccardChargeAmt double DEFAULT NULL,
                            tsql_mysql.t_my_param(cmd, "@autoDiscChargeType", SqlDbType.NVarChar, 50) 'autoDiscChargeType varchar(50) DEFAULT NULL,
                            tsql_mysql.t_my_param(cmd, "@autoDiscChargeAmt", SqlDbType.Float, 0) 'autoDiscChargeAmt double DEFAULT NULL,
                            tsql_mysql.t_my_param(cmd, "@priceuuid", SqlDbType.NVarChar, 40) 'priceuuid varchar(40) DEFAULT NULL,
                            tsql_mysql.t_my_param(cmd, "@tax_code", SqlDbType.NVarChar, 40) 'tax_code varchar(40) DEFAULT NULL COMMENT 'not in used',
                            tsql_mysql.t_my_param(cmd, "@complete_date", SqlDbType.DateTime, 0) 'complete_date datetime DEFAULT NULL,
                            tsql_mysql.t_my_param(cmd, "@tourism_tax_type", SqlDbType.NVarChar, 50) 'tourism_tax_type varchar(50) DEFAULT NULL,
                            tsql_mysql.t_my_param(cmd, "@tourism_tax_amount", SqlDbType.Float, 0) 'tourism_tax_amount double NOT NULL DEFAULT '0.00',
                            tsql_mysql.t_my_param(cmd, "@tourism_tax_value", SqlDbType.Float, 0) 'tourism_tax_value double NOT NULL DEFAULT '0.00',

                            ' Prepared once per receipt, like the detail insert, with the typed
                            ' and sized parameters declared above.
                            cmd.Prepare()
                            For Each extRow In sArrDtlExt
                                If extRow = "" Then Continue For
                                Dim itemData() As String = Split(extRow, "~~")
                                'posdtlexid, companyid, posdtluuid, tax_type, tax_amount, adminuuid, ccardChargeType, ccardChargeAmt, autoDiscChargeType, autoDiscChargeAmt, priceuuid, tax_code
                                Dim complete_date As String = str_parsedate(itemData(12))
                                cmd.Parameters("@posdtlexid").Value = itemData(0).ToString.Replace("'", "")
                                cmd.Parameters("@companyid").Value = itemData(1).ToString.Replace("'", "")
                                cmd.Parameters("@posdtluuid").Value = itemData(2).ToString.Replace("'", "")
                                cmd.Parameters("@tax_type").Value = itemData(3).ToString.Replace("'", "")
                                ' Numeric fields here are assigned as stripped text with no
                                ' empty-to-0 default. Only the two tourism values at 14 and 15 go
                                ' through Val.
                                cmd.Parameters("@tax_amount").Value = itemData(4).ToString.Replace("'", "")
                                cmd.Parameters("@adminuuid").Value = itemData(5).ToString.Replace("'", "")
                                cmd.Parameters("@ccardChargeType").Value = itemData(6).ToString.Replace("'", "")
                                cmd.Parameters("@ccardChargeAmt").Value = itemData(7).ToString.Replace("'", "")
                                cmd.Parameters("@autoDiscChargeType").Value = itemData(8).ToString.Replace("'", "")
                                cmd.Parameters("@autoDiscChargeAmt").Value = itemData(9).ToString.Replace("'", "")
                                cmd.Parameters("@priceuuid").Value = itemData(10).ToString.Replace("'", "")
                                cmd.Parameters("@tax_code").Value = itemData(11).ToString.Replace("'", "")
                                cmd.Parameters("@complete_date").Value = complete_date
                                cmd.Parameters("@tourism_tax_type").Value = itemData(13).ToString.Replace("'", "") 'tourism_tax_type varchar(50) DEFAULT NULL,
                                cmd.Parameters("@tourism_tax_amount").Value = Val(itemData(14).ToString.Replace("'", "")) 'tourism_tax_amount double NOT NULL DEFAULT '0.00',
                                cmd.Parameters("@tourism_tax_value").Value = Val(itemData(15).ToString.Replace("'", "")) 'tourism_tax_value double NOT NULL DEFAULT '0.00'

                                cmd.ExecuteNonQuery()
                            Next

                            Dim welsalix5Req As WebRequest
                            Dim welsalix5Address As Uri
                            ' Payment rows for the receipt come from their own request.
                            welsalix5Address = New Uri(varWELSALIXLink & "APIv2/get_pospayment.php")
                            welsalix5Req = WebRequest.Create(welsalix5Address)
                            welsalix5Req.ContentType = "application/x-www-form-urlencoded"
                            welsalix5Req.Method = "POST"
                            Dim welsalixByteArray5() As Byte = Encoding.ASCII.GetBytes("key=" & apikey & "&posuuid=" & sARR(0).ToString.Replace("'", ""))
                            welsalix5Req.ContentLength = welsalixByteArray5.Length
                            Dim welsalixDataStream5 As System.IO.Stream = welsalix5Req.GetRequestStream()
                            welsalixDataStream5.Write(welsalixByteArray5, 0, welsalixByteArray5.Length)
                            Try
                                welsalixDataStream5.Close()
                            Catch ex As Exception
                                MsgBox(ex.Message)
                            End Try
                            Dim welsalixRespond5 As WebResponse = welsalix5Req.GetResponse()
                            Dim welsalixStreamReader5 As New StreamReader(welsalixRespond5.GetResponseStream())
                            html_online = Strip(welsalixStreamReader5.ReadToEnd().Trim()).Trim()
                            raw_data = gUnZip_php(html_online)
                            ' Payment rows split on "(^|^)" and fields on "~~", as with the other
                            ' child sets.
                            Dim sArrPayment() As String = Split(raw_data, "(^|^)")
                            cmd.CommandText = "INSERT INTO pos_payment(pos_payment_id, transno, companyid, posid, posuuid, payment_type, amount, paidamount, cc_no, card_type, bank_name, check_no, cc_code, cc_expiration, cc_fname, cc_lname, cc_authorization, insertby, insertdate, discount, voucher, otax_type, otax_amount, s_charge_type, s_charge_amount,custom_voucher_no,custom_voucher_value,otax_value, s_charge_value,coupon_value,third_voucher_value,rounding_adjustment, prepaid_value,redeem_value,tourism_tax_enabled,tourism_tax_type, tourism_tax_amount,tourism_tax_value) " & _
                                "values (@pos_payment_id, @transno, @companyid, @posid, @posuuid, @payment_type, @amount, @paidamount, @cc_no, @card_type, @bank_name, @check_no, @cc_code, @cc_expiration, @cc_fname, @cc_lname, @cc_authorization, @insertby, @insertdate, @discount, @voucher, @otax_type, @otax_amount, @s_charge_type, @s_charge_amount, @custom_voucher_no, @custom_voucher_value, @otax_value, @s_charge_value, @coupon_value, @third_voucher_value, @rounding_adjustment, @prepaid_value, @redeem_value,@tourism_tax_enabled,@tourism_tax_type, @tourism_tax_amount,@tourism_tax_value);"
                            cmd.Parameters.Clear()

                            tsql_mysql.t_my_param(cmd, "@pos_payment_id", SqlDbType.Int, 0) 'pos_payment_id int(11) NOT NULL AUTO_INCREMENT,
                            tsql_mysql.t_my_param(cmd, "@transno", SqlDbType.NVarChar, 255) 'transno varchar(255) DEFAULT NULL,
                            tsql_mysql.t_my_param(cmd, "@companyid", SqlDbType.Int, 0) 'companyid int(11) DEFAULT NULL,
                            tsql_mysql.t_my_param(cmd, "@posid", SqlDbType.Int, 0) 'posid int(11) DEFAULT NULL,
                            tsql_mysql.t_my_param(cmd, "@posuuid", SqlDbType.NVarChar, 255) 'posuuid varchar(255) DEFAULT NULL,
                            tsql_mysql.t_my_param(cmd, "@payment_type", SqlDbType.Int, 0) 'payment_type int(11) DEFAULT NULL,
                            tsql_mysql.t_my_param(cmd, "@amount", SqlDbType.Float, 0) 'amount float DEFAULT NULL,
                            tsql_mysql.t_my_param(cmd, "@paidamount", SqlDbType.Float, 0) 'paidamount float DEFAULT NULL,
                            tsql_mysql.t_my_param(cmd, "@cc_no", SqlDbType.NVarChar, 100) 'cc_no varchar(100) DEFAULT NULL,
                            tsql_mysql.t_my_param(cmd, "@card_type", SqlDbType.NVarChar, 20) 'card_type varchar(20) DEFAULT NULL,
                            tsql_mysql.t_my_param(cmd, "@bank_name", SqlDbType.NVarChar, 255) 'bank_name varchar(255) DEFAULT NULL,
                            tsql_mysql.t_my_param(cmd, "@check_no", SqlDbType.NVarChar, 100) 'check_no varchar(100) DEFAULT NULL,
                            tsql_mysql.t_my_param(cmd, "@cc_code", SqlDbType.NVarChar, 100) 'cc_code varchar(100) DEFAULT NULL,
                            tsql_mysql.t_my_param(cmd, "@cc_expiration", SqlDbType.DateTime, 0) 'cc_expiration date DEFAULT NULL,
                            tsql_mysql.t_my_param(cmd, "@cc_fname", SqlDbType.NVarChar, 100) 'cc_fname varchar(100) DEFAULT NULL,
                            tsql_mysql.t_my_param(cmd, "@cc_lname", SqlDbType.NVarChar, 100) 'cc_lname varchar(100) DEFAULT NULL,
                            tsql_mysql.t_my_param(cmd, "@cc_authorization", SqlDbType.NVarChar, 100) 'cc_authorization varchar(100) DEFAULT NULL,
                            tsql_mysql.t_my_param(cmd, "@insertby", SqlDbType.Int, 0) 'insertby int(11) DEFAULT NULL,
                            tsql_mysql.t_my_param(cmd, "@insertdate", SqlDbType.DateTime, 0) 'insertdate datetime DEFAULT NULL
                            tsql_mysql.t_my_param(cmd, "@discount", SqlDbType.Float, 0) 'discount
                            tsql_mysql.t_my_param(cmd, "@voucher", SqlDbType.Float, 0) 'voucher double NOT NULL DEFAULT '0.00',
                            tsql_mysql.t_my_param(cmd, "@otax_type", SqlDbType.NVarChar, 20)
                            tsql_mysql.t_my_param(cmd, "@otax_amount", SqlDbType.Float, 0) 'otax_amount double NOT NULL DEFAULT '0.00',
                            tsql_mysql.t_my_param(cmd, "@s_charge_type", SqlDbType.NVarChar, 15) 's_charge_type varchar(15) NOT NULL,
                            tsql_mysql.t_my_param(cmd, "@s_charge_amount", SqlDbType.Float, 0) 's_charge_amount double NOT NULL DEFAULT '0.00'
                            tsql_mysql.t_my_param(cmd, "@custom_voucher_no", SqlDbType.NVarChar, 50) 'custom_voucher_no varchar(50) NOT NULL DEFAULT '',
                            tsql_mysql.t_my_param(cmd, "@custom_voucher_value", SqlDbType.Float, 0) 'custom_voucher_value double NOT NULL DEFAULT '0.00',
                            tsql_mysql.t_my_param(cmd, "@otax_value", SqlDbType.Float, 0) 'otax_value double NOT NULL DEFAULT '0.00',
                            tsql_mysql.t_my_param(cmd, "@s_charge_value", SqlDbType.Float, 0) 's_charge_value double NOT NULL DEFAULT '0.00',
                            tsql_mysql.t_my_param(cmd, "@coupon_value", SqlDbType.Float, 0) 'coupon_value double NOT NULL DEFAULT '0.00',
                            tsql_mysql.t_my_param(cmd, "@third_voucher_value", SqlDbType.Float, 0) 'third_voucher_value double NOT NULL DEFAULT '0.00',
                            tsql_mysql.t_my_param(cmd, "@rounding_adjustment", SqlDbType.Float, 0) 'rounding_adjustment double NOT NULL DEFAULT '0.00' COMMENT 'just for rounding adjustment records',
                            tsql_mysql.t_my_param(cmd, "@prepaid_value", SqlDbType.Float, 0) 'prepaid_value double NOT NULL DEFAULT '0.00',
                            tsql_mysql.t_my_param(cmd, "@redeem_value", SqlDbType.Float, 0) 'redeem_value double NOT NULL DEFAULT '0.00',
                            tsql_mysql.t_my_param(cmd, "@tourism_tax_enabled", SqlDbType.Int, 0) 'tourism_tax_enabled int(1) DEFAULT '0',
                            tsql_mysql.t_my_param(cmd, "@tourism_tax_type", SqlDbType.NVarChar, 50) 'tourism_tax_type varchar(50) DEFAULT NULL,
                            tsql_mysql.t_my_param(cmd, "@tourism_tax_amount", SqlDbType.Float, 0) 'tourism_tax_amount double NOT NULL DEFAULT '0.00'
                            tsql_mysql.t_my_param(cmd, "@tourism_tax_value", SqlDbType.Float, 0) 'tourism_tax_value double NOT NULL DEFAULT '0.00'

                            ' Prepared once, then reused for each payment row with new values.
                            cmd.Prepare()
                            For Each payRow In sArrPayment
                                If payRow = "" Then Continue For
                                Dim itemData() As String = Split(payRow, "~~")
                                ' The parsed field 13 goes to @cc_expiration even though the
                                ' variable is named insertdate. @insertdate below takes field 18
                                ' as received.
                                Dim insertdate As String = str_parsedate(itemData(13))
                                'pos_payment_id, transno, companyid, posid, posuuid, payment_type, amount, paidamount, cc_no, card_type, bank_name, check_no, cc_code, cc_expiration, cc_fname, cc_lname, cc_authorization, insertby, insertdate, discount, voucher, otax_type, otax_amount, s_charge_type, s_charge_amount
                                cmd.Parameters("@pos_payment_id").Value = itemData(0).ToString.Replace("'", "")
                                cmd.Parameters("@transno").Value = itemData(1).ToString.Replace("'", "")
                                cmd.Parameters("@companyid").Value = itemData(2).ToString.Replace("'", "")
                                cmd.Parameters("@posid").Value = If(itemData(3).ToString.Replace("'", "") = "", "0", itemData(3).ToString.Replace("'", ""))
                                cmd.Parameters("@posuuid").Value = itemData(4).ToString.Replace("'", "")
                                ' payment_type goes through Val, so an empty field becomes the
                                ' number 0 rather than the "0" text used for the neighbouring
                                ' columns.
                                cmd.Parameters("@payment_type").Value = Val(itemData(5).ToString.Replace("'", ""))
                                cmd.Parameters("@amount").Value = If(itemData(6).ToString.Replace("'", "") = "", "0", itemData(6).ToString.Replace("'", ""))
                                cmd.Parameters("@paidamount").Value = If(itemData(7).ToString.Replace("'", "") = "", "0", itemData(7).ToString.Replace("'", ""))
                                cmd.Parameters("@cc_no").Value = itemData(8).ToString.Replace("'", "")
                                cmd.Parameters("@card_type").Value = itemData(9).ToString.Replace("'", "")
                                cmd.Parameters("@bank_name").Value = itemData(10).ToString.Replace("'", "")
                                cmd.Parameters("@check_no").Value = itemData(11).ToString.Replace("'", "")
                                cmd.Parameters("@cc_code").Value = itemData(12).ToString.Replace("'", "")
                                cmd.Parameters("@cc_expiration").Value = insertdate
                                cmd.Parameters("@cc_fname").Value = itemData(14).ToString.Replace("'", "")
                                cmd.Parameters("@cc_lname").Value = itemData(15).ToString.Replace("'", "")
                                cmd.Parameters("@cc_authorization").Value = itemData(16).ToString.Replace("'", "")
                                cmd.Parameters("@insertby").Value = If(itemData(17).ToString.Replace("'", "") = "", "0", itemData(17).ToString.Replace("'", ""))
                                ' insertdate is passed without str_parsedate. The DateTime
                                ' parameter converts the text when the command runs.
                                cmd.Parameters("@insertdate").Value = itemData(18).ToString.Replace("'", "")
                                cmd.Parameters("@discount").Value = If(itemData(19).ToString.Replace("'", "") = "", "0", itemData(19).ToString.Replace("'", ""))
                                cmd.Parameters("@voucher").Value = If(itemData(20).ToString.Replace("'", "") = "", "0", itemData(20).ToString.Replace("'", ""))
                                cmd.Parameters("@otax_type").Value = itemData(21).ToString.Replace("'", "")
                                cmd.Parameters("@otax_amount").Value = If(itemData(22).ToString.Replace("'", "") = "", "0", itemData(22).ToString.Replace("'", ""))
                                cmd.Parameters("@s_charge_type").Value = itemData(23).ToString.Replace("'", "")
                                cmd.Parameters("@s_charge_amount").Value = If(itemData(24).ToString.Replace("'", "") = "", "0", itemData(24).ToString.Replace("'", ""))

                                cmd.Parameters("@custom_voucher_no").Value = itemData(25).ToString.Replace("'", "")
                                cmd.Parameters("@custom_voucher_value").Value = If(itemData(26).ToString.Replace("'", "") = "", "0", itemData(26).ToString.Replace("'", ""))
                                cmd.Parameters("@otax_value").Value = If(itemData(27).ToString.Replace("'", "") = "", "0", itemData(27).ToString.Replace("'", ""))
                                cmd.Parameters("@s_charge_value").Value = If(itemData(28).ToString.Replace("'", "") = "", "0", itemData(28).ToString.Replace("'", ""))
                                cmd.Parameters("@coupon_value").Value = If(itemData(29).ToString.Replace("'", "") = "", "0", itemData(29).ToString.Replace("'", ""))
                                cmd.Parameters("@third_voucher_value").Value = If(itemData(30).ToString.Replace("'", "") = "", "0", itemData(30).ToString.Replace("'", ""))
                                cmd.Parameters("@rounding_adjustment").Value = If(itemData(31).ToString.Replace("'", "") = "", "0", itemData(31).ToString.Replace("'", ""))
                                cmd.Parameters("@prepaid_value").Value = If(itemData(32).ToString.Replace("'", "") = "", "0", itemData(32).ToString.Replace("'", ""))
                                cmd.Parameters("@redeem_value").Value = If(itemData(33).ToString.Replace("'", "") = "", "0", itemData(33).ToString.Replace("'", ""))

                                ' Fields 34 to 37 hold the tourism tax columns, and empty ones
                                ' default to "0".
                                cmd.Parameters("@tourism_tax_enabled").Value = If(itemData(34).ToString.Replace("'", "") = "", "0", itemData(34).ToString.Replace("'", ""))
                                cmd.Parameters("@tourism_tax_type").Value = itemData(35).ToString.Replace("'", "")
                                cmd.Parameters("@tourism_tax_amount").Value = If(itemData(36).ToString.Replace("'", "") = "", "0", itemData(36).ToString.Replace("'", ""))
                                cmd.Parameters("@tourism_tax_value").Value = If(itemData(37).ToString.Replace("'", "") = "", "0", itemData(37).ToString.Replace("'", ""))
                                cmd.ExecuteNonQuery()
                            Next

                            'Insert pos hist payment
                            Dim welsalix41Req As WebRequest
                            Dim welsalix41Address As Uri
                            ' Payment-history request. Unlike the earlier child requests, its
                            ' reply is tested for empty and expired text.
                            welsalix41Address = New Uri(varWELSALIXLink & "APIv2/get_pos_payment_hist_by_posuuid.php")
                            welsalix41Req = WebRequest.Create(welsalix41Address)
                            welsalix41Req.ContentType = "application/x-www-form-urlencoded"
                            welsalix41Req.Method = "POST"
                            Dim welsalixByteArray41() As Byte = Encoding.ASCII.GetBytes("key=" & apikey & "&posuuid=" & sARR(0).ToString.Replace("'", ""))
                            welsalix41Req.ContentLength = welsalixByteArray41.Length
                            Dim welsalixDataStream41 As System.IO.Stream = welsalix41Req.GetRequestStream()
                            welsalixDataStream41.Write(welsalixByteArray41, 0, welsalixByteArray41.Length)
                            Try
                                welsalixDataStream41.Close()
                            Catch ex As Exception
                                MsgBox(ex.Message)
                            End Try
                            Dim welsalixRespond41 As WebResponse = welsalix41Req.GetResponse()
                            Dim welsalixStreamReader41 As New StreamReader(welsalixRespond41.GetResponseStream())
                            Dim html_online41 As String = Strip(welsalixStreamReader41.ReadToEnd().Trim()).Trim()
                            Dim raw_data41 As String = gUnZip_php(html_online41)
                            ' An empty or expired reply returns 0 from the whole function. Later
                            ' receipts and pages, the deletes and the upload stage are left
                            ' undone, while the header, details and payments already written for
                            ' this receipt remain.
                            If html_online41 = "" Then
                                Return 0
                            ElseIf html_online41 = "Your account expired." Then
                                Return 0
                            End If
                            ' Split uses the decoded raw_data41. The tests above look at
                            ' html_online41, the text before decoding.
                            Dim sArrPaymentHist() As String = Split(raw_data41, "(^|^)")
                            cmd.CommandText = "INSERT INTO pos_payment_hist (pos_payment_hist_id, pos_payment_hist_uuid, transno, companyid, posid, posuuid, payment_type, amount, paidamount, cc_no, card_type, bank_name, check_no, cc_code, cc_expiration, cc_fname, cc_lname, cc_authorization, insertby, insertdate, discount, voucher, otax_type, otax_amount, s_charge_type, s_charge_amount, remark, tendered, allowance_employee_uuid, room_no, privilege_card_no, payment_type_name, cc_service_percent, cc_service_amount, cc_trace_no, cc_approval_code, other_percent, other_amount, ipay88_refno, ipay88_transid, offline ) " & _
                                "values (@pos_payment_hist_id, @pos_payment_hist_uuid, @transno, @companyid, @posid, @posuuid, @payment_type, @amount, @paidamount, @cc_no, @card_type, @bank_name, @check_no, @cc_code, @cc_expiration, @cc_fname, @cc_lname, @cc_authorization, @insertby, @insertdate, @discount, @voucher, @otax_type, @otax_amount, @s_charge_type, @s_charge_amount, @remark, @tendered," & _
                                "@allowance_employee_uuid, @room_no, @privilege_card_no, @payment_type_name, @cc_service_percent, @cc_service_amount, @cc_trace_no, @cc_approval_code, @other_percent, @other_amount, @ipay88_refno, @ipay88_transid, @offline)"
                            cmd.Parameters.Clear()

                            tsql_mysql.t_my_param(cmd, "@pos_payment_hist_id", SqlDbType.Int, 0) 'pos_payment_hist_id int(11) NOT NULL AUTO_INCREMENT,
                            tsql_mysql.t_my_param(cmd, "@pos_payment_hist_uuid", SqlDbType.NVarChar, 40) 'pos_payment_hist_uuid varchar(40) NOT NULL,
                            tsql_mysql.t_my_param(cmd, "@transno", SqlDbType.NVarChar, 255) 'transno varchar(255) DEFAULT NULL,
                            tsql_mysql.t_my_param(cmd, "@companyid", SqlDbType.Int, 0) 'companyid int(11) DEFAULT NULL,
                            tsql_mysql.t_my_param(cmd, "@posid", SqlDbType.Int, 0) 'posid int(11) DEFAULT NULL,
                            tsql_mysql.t_my_param(cmd, "@posuuid", SqlDbType.NVarChar, 40) 'posuuid varchar(40) NOT NULL,
                            tsql_mysql.t_my_param(cmd, "@payment_type", SqlDbType.Int, 0) 'payment_type int(11) DEFAULT NULL,
                            tsql_mysql.t_my_param(cmd, "@amount", SqlDbType.Float, 0) 'amount float DEFAULT NULL,
                            tsql_mysql.t_my_param(cmd, "@paidamount", SqlDbType.Float, 0) 'paidamount float DEFAULT NULL,
                            tsql_mysql.t_my_param(cmd, "@cc_no", SqlDbType.NVarChar, 100) 'cc_no varchar(100) DEFAULT NULL,
                            tsql_mysql.t_my_param(cmd, "@card_type", SqlDbType.NVarChar, 20) 'card_type varchar(20) DEFAULT NULL,
                            tsql_mysql.t_my_param(cmd, "@bank_name", SqlDbType.NVarChar, 255) 'bank_name varchar(255) DEFAULT NULL,
                            tsql_mysql.t_my_param(cmd, "@check_no", SqlDbType.NVarChar, 100) 'check_no varchar(100) DEFAULT NULL,
                            tsql_mysql.t_my_param(cmd, "@cc_code", SqlDbType.NVarChar, 100) 'cc_code varchar(100) DEFAULT NULL,
                            tsql_mysql.t_my_param(cmd, "@cc_expiration", SqlDbType.DateTime, 0) 'cc_expiration date DEFAULT NULL,
                            tsql_mysql.t_my_param(cmd, "@cc_fname", SqlDbType.NVarChar, 100) 'cc_fname varchar(100) DEFAULT NULL,
                            tsql_mysql.t_my_param(cmd, "@cc_lname", SqlDbType.NVarChar, 100) 'cc_lname varchar(100) DEFAULT NULL,
                            tsql_mysql.t_my_param(cmd, "@cc_authorization", SqlDbType.NVarChar, 100) 'cc_authorization varchar(100) DEFAULT NULL,
                            tsql_mysql.t_my_param(cmd, "@insertby", SqlDbType.Int, 0) 'insertby int(11) DEFAULT NULL,
                            tsql_mysql.t_my_param(cmd, "@insertdate", SqlDbType.DateTime, 0) 'insertdate datetime DEFAULT NULL
                            tsql_mysql.t_my_param(cmd, "@discount", SqlDbType.Float, 0) 'discount
                            tsql_mysql.t_my_param(cmd, "@voucher", SqlDbType.Float, 0) 'voucher double NOT NULL DEFAULT '0.00',
                            tsql_mysql.t_my_param(cmd, "@otax_type", SqlDbType.NVarChar, 20) 'otax_type varchar(20) CHARACTER SET latin1 NOT NULL,
                            tsql_mysql.t_my_param(cmd, "@otax_amount", SqlDbType.Float, 0) 'otax_amount double NOT NULL DEFAULT '0.00',
                            tsql_mysql.t_my_param(cmd, "@s_charge_type", SqlDbType.NVarChar, 20) 's_charge_type varchar(20) NOT NULL,
                            tsql_mysql.t_my_param(cmd, "@s_charge_amount", SqlDbType.Float, 0) 's_charge_amount double NOT NULL DEFAULT '0.00',

                            tsql_mysql.t_my_param(cmd, "@remark", SqlDbType.NVarChar, 255)  'remark varchar(255) DEFAULT NULL,
                            tsql_mysql.t_my_param(cmd, "@tendered", SqlDbType.Float, 0) 'tendered double NOT NULL DEFAULT '0.00',
                            tsql_mysql.t_my_param(cmd, "@allowance_employee_uuid", SqlDbType.NVarChar, 40) 'allowance_employee_uuid varchar(40) DEFAULT NULL,
                            tsql_mysql.t_my_param(cmd, "@room_no", SqlDbType.NVarChar, 100) 'room_no varchar(100) DEFAULT NULL,
                            tsql_mysql.t_my_param(cmd, "@privilege_card_no", SqlDbType.NVarChar, 100) 'privilege_card_no varchar(100) NOT NULL DEFAULT '',
                            tsql_mysql.t_my_param(cmd, "@payment_type_name", SqlDbType.NVarChar, 100) 'payment_type_name varchar(100) DEFAULT NULL,
                            tsql_mysql.t_my_param(cmd, "@cc_service_percent", SqlDbType.Float, 0) 'cc_service_percent double DEFAULT NULL,
                            tsql_mysql.t_my_param(cmd, "@cc_service_amount", SqlDbType.Float, 0) 'cc_service_amount double DEFAULT NULL,
                            tsql_mysql.t_my_param(cmd, "@cc_trace_no", SqlDbType.NVarChar, 100) 'cc_trace_no varchar(100) DEFAULT NULL,
                            tsql_mysql.t_my_param(cmd, "@cc_approval_code", SqlDbType.NVarChar, 100) 'cc_approval_code varchar(100) DEFAULT NULL,
                            tsql_mysql.t_my_param(cmd, "@other_percent", SqlDbType.Float, 0) 'other_percent double NOT NULL DEFAULT '0.00',
                            tsql_mysql.t_my_param(cmd, "@other_amount", SqlDbType.Float, 0) 'other_amount double NOT NULL DEFAULT '0.00',
                            tsql_mysql.t_my_param(cmd, "@ipay88_refno", SqlDbType.NVarChar, 255) 'ipay88_refno varchar(255) NOT NULL DEFAULT '',
                            tsql_mysql.t_my_param(cmd, "@ipay88_transid", SqlDbType.NVarChar, 255) 'ipay88_transid varchar(255) NOT NULL DEFAULT '',
                            tsql_mysql.t_my_param(cmd, "@offline", SqlDbType.Int, 0) 'offline int(11) NOT NULL DEFAULT '0',

                            ' Prepared once per receipt for all of its history rows.
                            cmd.Prepare()
                            For Each histRow In sArrPaymentHist
                                If histRow = "" Then Continue For
                                ' An expired text among the rows shows a message box and stops
                                ' reading history rows for this receipt. The sync itself carries
                                ' on.
                                If histRow = "Your account expired." Then
                                    MsgBox("Your online account expired, please do not use serial online.")
                                    Exit For
                                End If

                                Dim itemData() As String = Split(histRow, "~~")
                                Dim cc_expiration As String = str_parsedate(itemData(14))
                                Dim insertdate As String = str_parsedate(itemData(19))
                                ' Numbers go through Val here, so empty fields become 0 instead of
                                ' failing conversion.
                                cmd.Parameters("@pos_payment_hist_id").Value = Val(itemData(0).ToString)
                                cmd.Parameters("@pos_payment_hist_uuid").Value = itemData(1).ToString
                                cmd.Parameters("@transno").Value = itemData(2).ToString
                                cmd.Parameters("@companyid").Value = Val(itemData(3).ToString)
                                cmd.Parameters("@posid").Value = Val(itemData(4).ToString)
                                cmd.Parameters("@posuuid").Value = itemData(5).ToString
                                cmd.Parameters("@payment_type").Value = Val(itemData(6).ToString)
                                cmd.Parameters("@amount").Value = Val(itemData(7).ToString)
                                cmd.Parameters("@paidamount").Value = Val(itemData(8).ToString)
                                cmd.Parameters("@cc_no").Value = itemData(9).ToString
                                cmd.Parameters("@card_type").Value = itemData(10).ToString
                                cmd.Parameters("@bank_name").Value = itemData(11).ToString
                                cmd.Parameters("@check_no").Value = itemData(12).ToString
                                cmd.Parameters("@cc_code").Value = itemData(13).ToString
                                cmd.Parameters("@cc_expiration").Value = cc_expiration
                                cmd.Parameters("@cc_fname").Value = itemData(15).ToString
                                cmd.Parameters("@cc_lname").Value = itemData(16).ToString
                                cmd.Parameters("@cc_authorization").Value = itemData(17).ToString
                                cmd.Parameters("@insertby").Value = Val(itemData(18).ToString)
                                cmd.Parameters("@insertdate").Value = insertdate
                                cmd.Parameters("@discount").Value = Val(itemData(20).ToString)
                                cmd.Parameters("@voucher").Value = Val(itemData(21).ToString)
                                cmd.Parameters("@otax_type").Value = itemData(22).ToString
                                cmd.Parameters("@otax_amount").Value = Val(itemData(23).ToString)
                                cmd.Parameters("@s_charge_type").Value = itemData(24).ToString
                                cmd.Parameters("@s_charge_amount").Value = Val(itemData(25).ToString)

                                cmd.Parameters("@remark").Value = itemData(26).ToString
                                ' tendered and fields 32 and 33 are passed as raw text, while the
                                ' other numeric history columns use Val.
                                cmd.Parameters("@tendered").Value = itemData(27).ToString
                                cmd.Parameters("@allowance_employee_uuid").Value = itemData(28).ToString
                                cmd.Parameters("@room_no").Value = itemData(29).ToString
                                cmd.Parameters("@privilege_card_no").Value = itemData(30).ToString
                                cmd.Parameters("@payment_type_name").Value = itemData(31).ToString
                                cmd.Parameters("@cc_service_percent").Value = itemData(32).ToString
                                cmd.Parameters("@cc_service_amount").Value = itemData(33).ToString
                                cmd.Parameters("@cc_trace_no").Value = itemData(34).ToString
                                cmd.Parameters("@cc_approval_code").Value = itemData(35).ToString
                                cmd.Parameters("@other_percent").Value = Val(itemData(36).ToString)
                                cmd.Parameters("@other_amount").Value = Val(itemData(37).ToString)
                                cmd.Parameters("@ipay88_refno").Value = itemData(38).ToString
                                cmd.Parameters("@ipay88_transid").Value = itemData(39).ToString
                                ' Downloaded history rows are stored with offline 0. The upload
                                ' stage selects only offline 1, 2 or 3, so these rows are not sent
                                ' back.
                                cmd.Parameters("@offline").Value = 0
                                cmd.ExecuteNonQuery()
                            Next

                            ' Insert POS Item Cost(On Hand)
                            Dim welsalix47Req As WebRequest
                            Dim welsalix47Address As Uri
                            ' Item-cost rows are fetched by receipt uuid. The upload stage later
                            ' selects item_cost rows whose refuuid1 equals the receipt uuid.
                            welsalix47Address = New Uri(varWELSALIXLink & "APIv2/get_pos_item_cost_by_posuuid.php")
                            welsalix47Req = WebRequest.Create(welsalix47Address)
                            welsalix47Req.ContentType = "application/x-www-form-urlencoded"
                            welsalix47Req.Method = "POST"
                            Dim welsalixByteArray47() As Byte = Encoding.ASCII.GetBytes("key=" & apikey & "&posuuid=" & sARR(0).ToString.Replace("'", ""))
                            welsalix47Req.ContentLength = welsalixByteArray47.Length
                            Dim welsalixDataStream47 As System.IO.Stream = welsalix47Req.GetRequestStream()
                            welsalixDataStream47.Write(welsalixByteArray47, 0, welsalixByteArray47.Length)
                            Try
                                welsalixDataStream47.Close()
                            Catch ex As Exception
                                MsgBox(ex.Message)
                            End Try
                            Dim welsalixRespond47 As WebResponse = welsalix47Req.GetResponse()
                            Dim welsalixStreamReader47 As New StreamReader(welsalixRespond47.GetResponseStream())
                            Dim html_online47 As String = Strip(welsalixStreamReader47.ReadToEnd().Trim()).Trim()
                            Dim raw_data47 As String = gUnZip_php(html_online47)
                            ' Same early return as for payment history: an empty or expired reply
                            ' ends the whole function with 0.
                            If html_online47 = "" Then
                                Return 0
                            ElseIf html_online47 = "Your account expired." Then
                                Return 0
                            End If
                            Dim sArrItemCst() As String = Split(raw_data47, "(^|^)")
                            cmd.CommandText = "INSERT INTO item_cost (item_cost_id, item_cost_uuid, companyid, refuuid1, refuuid2, ref, itemuuid, cost_price, costtypeuuid, description, datecreation, created_by, offline) " & _
                                "values (@item_cost_id, @item_cost_uuid, @companyid, @refuuid1, @refuuid2, @ref, @itemuuid, @cost_price, @costtypeuuid, @description, @datecreation, @created_by, @offline)"
                            cmd.Parameters.Clear()

                            '0 item_cost_id, item_cost_uuid, companyid, refuuid1, refuuid2, ref, itemuuid, cost_price, costtypeuuid, description, datecreation
                            '11,         created_by, offline
                            tsql_mysql.t_my_param(cmd, "@item_cost_id", SqlDbType.BigInt, 0)
                            tsql_mysql.t_my_param(cmd, "@item_cost_uuid", SqlDbType.NVarChar, 40)
                            tsql_mysql.t_my_param(cmd, "@companyid", SqlDbType.Int, 0)
                            tsql_mysql.t_my_param(cmd, "@refuuid1", SqlDbType.NVarChar, 40)
                            tsql_mysql.t_my_param(cmd, "@refuuid2", SqlDbType.NVarChar, 40)
                            tsql_mysql.t_my_param(cmd, "@ref", SqlDbType.NVarChar, 40)
                            tsql_mysql.t_my_param(cmd, "@itemuuid", SqlDbType.NVarChar, 40)
                            tsql_mysql.t_my_param(cmd, "@cost_price", SqlDbType.Float, 0)
                            tsql_mysql.t_my_param(cmd, "@costtypeuuid", SqlDbType.NVarChar, 40)
                            tsql_mysql.t_my_param(cmd, "@description", SqlDbType.NVarChar, 255)
                            tsql_mysql.t_my_param(cmd, "@datecreation", SqlDbType.DateTime, 0)
                            tsql_mysql.t_my_param(cmd, "@created_by", SqlDbType.Int, 0)
                            tsql_mysql.t_my_param(cmd, "@offline", SqlDbType.Int, 0)

                            cmd.Prepare()
                            For Each costRow In sArrItemCst
                                If costRow = "" Then Continue For
                                ' As with history rows, an expired text shows a message and stops
                                ' reading this receipt's cost rows only.
                                If costRow = "Your account expired." Then
                                    MsgBox("Your online account expired, please do not use serial online.")
                                    Exit For
                                End If
                                Dim itemData() As String = Split(costRow, "~~")
                                Dim datecreation As String = str_parsedate(itemData(10))

                                cmd.Parameters("@item_cost_id").Value = Val(itemData(0).ToString)
                                cmd.Parameters("@item_cost_uuid").Value = itemData(1).ToString
                                cmd.Parameters("@companyid").Value = Val(itemData(2).ToString)
                                cmd.Parameters("@refuuid1").Value = itemData(3).ToString
                                cmd.Parameters("@refuuid2").Value = itemData(4).ToString
                                cmd.Parameters("@ref").Value = itemData(5).ToString
                                cmd.Parameters("@itemuuid").Value = itemData(6).ToString
                                cmd.Parameters("@cost_price").Value = Val(itemData(7).ToString)
                                cmd.Parameters("@costtypeuuid").Value = itemData(8).ToString
                                cmd.Parameters("@description").Value = itemData(9).ToString
                                cmd.Parameters("@datecreation").Value = datecreation
                                cmd.Parameters("@created_by").Value = Val(itemData(11).ToString)
                                ' offline 0 keeps downloaded cost rows out of the upload stage's
                                ' offline 1/2/3 filter.
                                cmd.Parameters("@offline").Value = 0
                                cmd.ExecuteNonQuery()
                            Next
                            ' Leaves cmd without parameters before the next receipt or page.
                            cmd.Parameters.Clear()
                        End If
                    Next
                Next
            ElseIf runnerQwhere = "" And Not importReceipt Then
                importPOSTempSplited(tLabel)
            End If

            '#########################################################################
            ' Remove Receipt Stuffs

            Dim welsalixReq_sync As WebRequest
            Dim welsalixRes_sync As WebResponse
            Dim welsalixAddress_sync As Uri
            ' The upload side starts here in both modes. The server's sync start date limits which
            ' local receipts count as new. This request uses the API path rather than APIv2 and
            ' sends only the key.
            welsalixAddress_sync = New Uri(varWELSALIXLink & "API/get_sync_start_date.php")
            welsalixReq = WebRequest.Create(welsalixAddress_sync)
            welsalixReq.ContentType = "application/x-www-form-urlencoded"
            welsalixReq.Method = "POST"
            Dim welsalixByteArray_sync() As Byte = Encoding.ASCII.GetBytes("key=" & apikey)
            welsalixReq.ContentLength = welsalixByteArray_sync.Length
            Dim welsalixDataStream_sync As System.IO.Stream = welsalixReq.GetRequestStream()
            welsalixDataStream_sync.Write(welsalixByteArray_sync, 0, welsalixByteArray_sync.Length)
            ' The reply goes through Strip only, with no gUnZip_php. An empty reply means no date
            ' limit.
            welsalixRes = welsalixReq.GetResponse()
            Dim welsalixSR_sync As New StreamReader(welsalixRes.GetResponseStream())
            Dim start_sync_date As String = Strip(welsalixSR_sync.ReadToEnd.Trim).Trim
            welsalixDataStream_sync.Close()

            ' With a start date, a receipt qualifies through the missing-uuid branch only if its
            ' transdate is after that date at midnight. Without a date, any non-void receipt
            ' lacking a POS_UUID row qualifies.
            If Not start_sync_date = "" Then
                Dim sync_query As String = ""
                sync_query = " CONVERT(nvarchar(50), @start_sync_date,23) "
                cmd.Parameters.Clear()
                ' " 00:00:00" is appended to the date text, so the returned day is compared at
                ' midnight.
                cmd.Parameters.AddWithValue("@start_sync_date", start_sync_date & " 00:00:00")
                ' A receipt is selected if it has offline 2, or if it has no POS_UUID row and void
                ' is NULL or '0'. runnerQwhere is inserted after each of the two conditions
                ' exactly as given, and companyid is inlined.
                cmd.CommandText = "SELECT count(*) as ttlrow from pos p left join pos_uuid pu on pu.pos_uuid = p.posuuid where offline =2 " & runnerQwhere & " or ( pos_uuid is null and (void is null or void = '0') and transdate > " & sync_query & ") " & runnerQwhere & " and companyid=" & companyid
            Else
                cmd.CommandText = "SELECT count(*) as ttlrow from pos p left join pos_uuid pu on pu.pos_uuid = p.posuuid where p.offline =2 " & runnerQwhere & " or ( pos_uuid is null and (void is null or void = '0') ) " & runnerQwhere & " and companyid='" & companyid & "';"
            End If
            ' ttlrows now holds the upload total shown in the upload labels.
            ttlrows = Val(cmd.ExecuteScalar.ToString)

            If Not start_sync_date = "" Then
                Dim sync_query As String = ""
                sync_query = " CONVERT(nvarchar(50), @start_sync_date,23) "
                ' Same selection as the count, returning whole rows. @start_sync_date is still on
                ' cmd because nothing cleared the parameters in between.
                cmd.CommandText = "SELECT * from pos p left join pos_uuid pu on pu.pos_uuid = p.posuuid where offline =2 " & runnerQwhere & " or ( pos_uuid is null and (void is null or void = '0') and transdate > " & sync_query & ") " & runnerQwhere & " and companyid=" & companyid
            Else
                cmd.CommandText = "SELECT * from pos p left join pos_uuid pu on pu.pos_uuid = p.posuuid where p.offline =2 " & runnerQwhere & " or ( pos_uuid is null and (void is null or void = '0') ) " & runnerQwhere & " and companyid='" & companyid & "';"
            End If
            Dim Reader As SqlDataReader = cmd.ExecuteReader
            Dim cur_posuuid As String = ""
            Dim dt As New DataTable
            ' The DataTable holds every selected row up front. The delete batching and the upload
            ' loop both walk this same table.
            dt.Load(Reader)
            ' cListDel is a comma-separated, unquoted list of offline-2 receipt uuids for the
            ' current delete batch.
            Dim cListDel As String = ""
            ' welsalixArr_CountDel is the 1-based row number used in the cleaned label.
            ' welsalix_BatchCountDel counts rows scanned in the current batch, starting at 1.
            Dim welsalixArr_CountDel As Integer = 1
            Dim welsalix_BatchCountDel As Integer = 1
            tLabel = "0/" & dt.Rows.Count & " receipts cleaned"

            For Each rowD As DataRow In dt.Rows
                ' Only offline-2 receipts are queued for deletion on the server. They are also in
                ' dt, so each one is deleted remotely before it is uploaded again below.
                If rowD.Item("offline").ToString = "2" Then
                    If cListDel = "" Then
                        cListDel = rowD.Item("posuuid").ToString
                    Else
                        cListDel = cListDel & "," & rowD.Item("posuuid").ToString
                    End If
                End If
                ' A batch closes at every 500th scanned row, not every 500 queued uuids. The
                ' counter reaches 500 at row 500, is reset to 0 and raised to 1, then reaches 500
                ' again at row 1000. If the list is empty when the counter hits 500, nothing is
                ' sent, the counter runs past 500, and later uuids wait for the send after the
                ' loop.
                If Not cListDel = "" And welsalix_BatchCountDel = 500 Then
                    Dim welsalixREQ_del As WebRequest
                    Dim welsalixRES_del As WebResponse
                    Dim welsalixADDRESS_del As Uri
                    welsalixADDRESS_del = New Uri(varWELSALIXLink & "API/delete_pos_receipt.php")
                    welsalixREQ_del = WebRequest.Create(welsalixADDRESS_del)
                    welsalixREQ_del.ContentType = "application/x-www-form-urlencoded"
                    welsalixREQ_del.Method = "POST"
                    ' The whole comma list goes as a single posuuid value in the form body.
                    Dim welsalixBYTEARRAY_del() As Byte = Encoding.ASCII.GetBytes("key=" & apikey & "&posuuid=" & cListDel)
                    welsalixREQ_del.ContentLength = welsalixBYTEARRAY_del.Length
                    Dim welsalixDATASTREAM_del As System.IO.Stream = welsalixREQ_del.GetRequestStream()
                    welsalixDATASTREAM_del.Write(welsalixBYTEARRAY_del, 0, welsalixBYTEARRAY_del.Length)
                    welsalixRES_del = welsalixREQ_del.GetResponse()
                    Dim welsalixSR_del As New StreamReader(welsalixRES_del.GetResponseStream())
                    Dim welsalixRAWDATA_del As String = Strip(welsalixSR_del.ReadToEnd.Trim).Trim
                    welsalixDATASTREAM_del.Close()
                    ' The label shows the row number at which the batch closed, for example 500
                    ' out of dt.Rows.Count.
                    tLabel = welsalixArr_CountDel & "/" & dt.Rows.Count & " receipts cleaned"
                    welsalix_BatchCountDel = 0
                    cListDel = ""
                End If
                welsalixArr_CountDel += 1
                welsalix_BatchCountDel += 1
            Next
            ' Sends whatever remains after the last full batch.
            If Not cListDel = "" Then
                Dim welsalixREQ_del As WebRequest
                Dim welsalixRES_del As WebResponse
                Dim welsalixADDRESS_del As Uri
                welsalixADDRESS_del = New Uri(varWELSALIXLink & "API/delete_pos_receipt.php")
                welsalixREQ_del = WebRequest.Create(welsalixADDRESS_del)
                welsalixREQ_del.ContentType = "application/x-www-form-urlencoded"
                welsalixREQ_del.Method = "POST"
                Dim welsalixBYTEARRAY_del() As Byte = Encoding.ASCII.GetBytes("key=" & apikey & "&posuuid=" & cListDel)
                welsalixREQ_del.ContentLength = welsalixBYTEARRAY_del.Length
                Dim welsalixDATASTREAM_del As System.IO.Stream = welsalixREQ_del.GetRequestStream()
                welsalixDATASTREAM_del.Write(welsalixBYTEARRAY_del, 0, welsalixBYTEARRAY_del.Length)
                welsalixRES_del = welsalixREQ_del.GetResponse()
                Dim welsalixSR_del As New StreamReader(welsalixRES_del.GetResponseStream())
                Dim welsalixRAWDATA_del As String = Strip(welsalixSR_del.ReadToEnd.Trim).Trim
                welsalixDATASTREAM_del.Close()
                tLabel = welsalixArr_CountDel & "/" & dt.Rows.Count & " receipts cleaned"
            End If
            '#########################################################################
            Dim count2 = 0
            ' Upload pass over the same rows. Each receipt runs inside its own Try, so a failure
            ' is logged and the loop moves on to the next receipt.
            For Each row As DataRow In dt.Rows
                Try
                    ' The label shows the receipts started so far against ttlrows. count2 is
                    ' incremented right after.
                    tLabel = count2 & "/" & ttlrows & " upload receipts"
                    count2 += 1
                    ' With upload_count 50, the 51st row jumps to next_set and the upload ends
                    ' after 50 attempts. These include receipts the server rejects as already
                    ' existing. A value of 0 or less means no cap.
                    If upload_count > 0 Then
                        If count2 > upload_count Then
                            GoTo next_set
                        End If
                    End If

                    ' cur_posuuid keys every child query and the final flag updates for this
                    ' receipt.
                    cur_posuuid = row("posuuid").ToString

                    Dim ln_transdate As String = ""
                    ' An empty transdate is sent as empty. Any other value is reformatted below.
                    If row("transdate").ToString = "" Then
                        ln_transdate = ""
                    Else
                        Try
                            ln_transdate = row("transdate").ToString
                        Catch ex As Exception
                        End Try
                    End If

                    Dim transdate As String
                    If Not ln_transdate = "" Then
                        Dim d_transdate As Date
                        ' If TryParse fails, d_transdate keeps Date.MinValue, and that value is
                        ' what gets formatted and sent.
                        Date.TryParse(ln_transdate, d_transdate)
                        ' Formatted as yyyy-MM-dd HH:mm:ss with a 24-hour clock.
                        transdate = d_transdate.ToString("yyyy-MM-dd HH:mm:ss")
                    Else
                        transdate = ""
                    End If

                    ' The remaining date columns go through str_parsedate_empty instead of the
                    ' TryParse path used for transdate.
                    Dim duedate As String = str_parsedate_empty(row("duedate").ToString)
                    Dim warrantydate As String = str_parsedate_empty(row("warrantydate").ToString)
                    Dim servicedate As String = str_parsedate_empty(row("servicedate").ToString)
                    Dim voiddate As String = str_parsedate_empty(row("voiddate").ToString)
                    Dim alert1 As String = str_parsedate_empty(row("alert1").ToString)
                    Dim alert2 As String = str_parsedate_empty(row("alert2").ToString)
                    Dim alert3 As String = str_parsedate_empty(row("alert3").ToString)
                    Dim updatedate As String = str_parsedate_empty(row("updatedate").ToString)
                    Dim installment_next_reminder As String = str_parsedate_empty(row("installment_next_reminder").ToString)
                    Dim pickup_donedate As String = str_parsedate_empty(row("pickup_donedate").ToString)
                    Dim warranty_donedate As String = str_parsedate_empty(row("warranty_donedate").ToString)
                    Dim service_donedate As String = str_parsedate_empty(row("service_donedate").ToString)
                    Dim post_date As String = str_parsedate_empty(row("post_date").ToString)

                    Dim welsalixReq_det As WebRequest
                    Dim welsalixRes_det As WebResponse
                    Dim welsalixAddress_det As Uri
                    ' Header upload. It comes before the child uploads, which depend on the
                    ' server's answer to it.
                    welsalixAddress_det = New Uri(varWELSALIXLink & "API/set_pos.php")
                    welsalixReq_det = WebRequest.Create(welsalixAddress_det)
                    welsalixReq_det.ContentType = "application/x-www-form-urlencoded"
                    welsalixReq_det.Method = "POST"
                    ' Column values are concatenated into the form body with apostrophes removed,
                    ' then encoded as ASCII, which replaces characters outside ASCII with '?'.
                    ' status turns underscores back into spaces, reversing the download mapping.
                    Dim welsalixByteArray_det() As Byte = Encoding.ASCII.GetBytes("key=" & apikey &
                        "&posuuid=" & row("posuuid").ToString.Replace("'", "") &
                        "&branchuuid=" & row("branchuuid").ToString.Replace("'", "") &
                        "&transno=" & row("transno").ToString.Replace("'", "") &
                        "&personid=" & row("personid").ToString.Replace("'", "") &
                        "&customerid=" & row("customerid").ToString.Replace("'", "") &
                        "&custname=" & row("custname").ToString.Replace("'", "") &
                        "&custcontact=" & row("custcontact").ToString.Replace("'", "") &
                        "&insertby=" & row("insertby").ToString.Replace("'", "") &
                        "&transdate=" & transdate &
                        "&void=" & row("void").ToString.Replace("'", "") &
                        "&customeruuid=" & row("customeruuid").ToString.Replace("'", "") &
                        "&tableno=" & row("tableno").ToString.Replace("'", "") &
                        "&duedate=" & duedate &
                        "&warrantydate=" & warrantydate &
                        "&status=" & row("status").ToString.Replace("'", "").Replace("_", " ") &
                        "&servicedate=" & servicedate &
                        "&voiddate=" & voiddate &
                        "&alert1=" & alert1 &
                        "&alert2=" & alert2 &
                        "&alert3=" & alert3 &
                        "&refund=" & row("refund").ToString.Replace("'", "") &
                        "&pos_headeruuid=" & row("pos_headeruuid").ToString.Replace("'", "") &
                        "&currency=" & row("currency").ToString.Replace("'", "") &
                        "&posted_mall=" & row("posted_mall").ToString.Replace("'", "") &
                        "&dbver=" & row("dbver").ToString.Replace("'", "") &
                        "&do_no=" & row("do_no").ToString.Replace("'", "") &
                        "&do_uuid=" & row("do_uuid").ToString.Replace("'", "") &
                        "&terminal_no=" & row("terminal_no").ToString.Replace("'", "") &
                        "&void_reason=" & row("void_reason").ToString.Replace("'", "") &
                        "&updatedate=" & updatedate &
                        "&adminuuid=" & row("adminuuid").ToString.Replace("'", "") &
                        "&personuuid=" & row("personuuid").ToString.Replace("'", "") &
                        "&installment=" & row("installment").ToString.Replace("'", "") &
                        "&installment_remind_fre=" & row("installment_remind_fre").ToString.Replace("'", "") &
                        "&installment_next_reminder=" & installment_next_reminder &
                        "&pickup_donedate=" & pickup_donedate &
                        "&warranty_donedate=" & warranty_donedate &
                        "&service_donedate=" & service_donedate &
                        "&post_date=" & post_date &
                        "&currencyRate=" & row("currencyRate").ToString.Replace("'", "") &
                        "&pager_no=" & row("pager_no").ToString.Replace("'", ""))
                    ' The body length is set, the bytes are written, and GetResponse sends the
                    ' request. The request stream is closed only after the reply has been read.
                    welsalixReq_det.ContentLength = welsalixByteArray_det.Length
                    Dim welsalixDataStream_det As System.IO.Stream = welsalixReq_det.GetRequestStream()
                    welsalixDataStream_det.Write(welsalixByteArray_det, 0, welsalixByteArray_det.Length)
                    welsalixRes_det = welsalixReq_det.GetResponse()
                    Dim welsalixSR_det As New StreamReader(welsalixRes_det.GetResponseStream())
                    Dim welsalixRaw As String = Strip(welsalixSR_det.ReadToEnd.Trim).Trim
                    ' A reply containing "Data existed abort" skips the rest of this receipt. No
                    ' child rows are sent, no flags are reset and no POS_UUID row is added, so the
                    ' receipt is selected again on the next run.
                    If welsalixRaw.Contains("Data existed abort") Then
                        Continue For
                    End If

                    Try
                        welsalixDataStream_det.Close()
                    Catch ex As Exception
                        MsgBox(ex.Message)
                    End Try

                    ' @posuuid is set once on cmd2. The following child queries and updates for
                    ' this receipt change only CommandText and reuse it.
                    cmd2.Parameters.Clear()
                    cmd2.Parameters.AddWithValue("@posuuid", cur_posuuid)
                    ' Detail columns for the receipt. datecreation is coalesced to '' so that a
                    ' NULL reads as empty text.
                    cmd2.CommandText = "Select posid,posuuid,companyid,itemid,itemuuid,remark,itemid2,itemid_drink, setid, elementlist, transno, price, itemqty, discount, service_charge_enable, service_charge_by, service_charge, locid, locuuid, balanceuuid, serial_id, coalesce(datecreation,'') as datecreation, insertby, propheaderid, propdetailid,itemcost,parent_itemuuid, posdetailuuid,unituuid,itemcode, sequence, distri_extra_disc, distri_extra_disc_pct, distri_extra_disc_ttl, distri_srvc_charge, distri_srvc_pct, distri_srvc_ttl, distri_tax, distri_tax_pct, distri_tax_ttl, dtl_status_uuid, itemcount, subtotal, parent_dtluuid From posdetail where posuuid=@posuuid"

                    ' Declared As Object, so Read, Item and Close are late-bound calls.
                    Dim readerDet As Object = cmd2.ExecuteReader

                    Do While readerDet.Read
                        Dim datecreation As String = ""
                        Dim raw_datecreation As String = readerDet.Item("datecreation").ToString
                        ' A non-empty datecreation is reformatted. If TryParse fails,
                        ' Date.MinValue is formatted instead.
                        If Not readerDet.Item("datecreation").ToString.Replace("'", "") = "" Then
                            Try
                                Dim d_datecreation As Date
                                Date.TryParse(readerDet.Item("datecreation").ToString.Replace("'", ""), d_datecreation)
                                datecreation = d_datecreation.ToString("yyyy-MM-dd HH:mm:ss")
                            Catch ex As Exception
                            End Try
                        End If

                        Dim welsalixReq_dtl As WebRequest
                        Dim welsalixRes_dtl As WebResponse
                        Dim welsalixAddress_dtl As Uri
                        ' One request is made per detail row, and a fresh WebRequest is created
                        ' each time because a request object is single-use.
                        welsalixAddress_dtl = New Uri(varWELSALIXLink & "API/set_pos_detail_unicode.php")
                        welsalixReq_dtl = WebRequest.Create(welsalixAddress_dtl)
                        welsalixReq_dtl.ContentType = "application/x-www-form-urlencoded"
                        welsalixReq_dtl.Method = "POST"

                        ' Only itemcode is sent as Base64 of its UTF-8 bytes, so text outside
                        ' ASCII survives the ASCII body encoding. Every other field is plain text
                        ' with apostrophes removed.
                        Dim welsalixByteArray_dtl() As Byte = Encoding.ASCII.GetBytes("key=" & apikey &
                            "&posuuid=" & readerDet.Item("posuuid").ToString.Replace("'", "") &
                            "&itemid=" & readerDet.Item("itemid").ToString.Replace("'", "") &
                            "&itemuuid=" & readerDet.Item("itemuuid").ToString.Replace("'", "") &
                            "&remark=" & readerDet.Item("remark").ToString.Replace("'", "") &
                            "&itemid2=" & readerDet.Item("itemid2").ToString.Replace("'", "") &
                            "&itemid_drink=" & readerDet.Item("itemid_drink").ToString.Replace("'", "") &
                            "&setid=" & readerDet.Item("setid").ToString.Replace("'", "") &
                            "&elementlist=" & readerDet.Item("elementlist").ToString.Replace("'", "") &
                            "&transno=" & readerDet.Item("transno").ToString.Replace("'", "") &
                            "&price=" & readerDet.Item("price").ToString.Replace("'", "") &
                            "&itemqty=" & readerDet.Item("itemqty").ToString.Replace("'", "") &
                            "&discount=" & readerDet.Item("discount").ToString.Replace("'", "") &
                            "&service_charge_enable=" & readerDet.Item("service_charge_enable").ToString.Replace("'", "") &
                            "&service_charge_by=" & readerDet.Item("service_charge_by").ToString.Replace("'", "") &
                            "&service_charge=" & readerDet.Item("service_charge").ToString.Replace("'", "") &
                            "&locid=" & readerDet.Item("locid").ToString.Replace("'", "") &
                            "&locuuid=" & readerDet.Item("locuuid").ToString.Replace("'", "") &
                            "&balanceuuid=" & readerDet.Item("balanceuuid").ToString.Replace("'", "") &
                            "&serial_id=" & readerDet.Item("serial_id").ToString.Replace("'", "") &
                            "&datecreation=" & datecreation &
                            "&insertby=" & readerDet.Item("insertby").ToString.Replace("'", "") &
                            "&propheaderid=" & readerDet.Item("propheaderid").ToString.Replace("'", "") &
                            "&propdetailid=" & readerDet.Item("propdetailid").ToString.Replace("'", "") &
                            "&itemcost=" & readerDet.Item("itemcost").ToString.Replace("'", "") &
                            "&parent_itemuuid=" & readerDet.Item("parent_itemuuid").ToString.Replace("'", "") &
                            "&posdetailuuid=" & readerDet.Item("posdetailuuid").ToString.Replace("'", "") &
                            "&itemcode=" & Convert.ToBase64String(Encoding.UTF8.GetBytes(readerDet.Item("itemcode").ToString)) &
                            "&unituuid=" & readerDet.Item("unituuid").ToString.Replace("'", "") &
                            "&sequence=" & readerDet.Item("sequence").ToString.Replace("'", "") &
                            "&distri_extra_disc=" & readerDet.Item("distri_extra_disc").ToString.Replace("'", "") &
                            "&distri_extra_disc_pct=" & readerDet.Item("distri_extra_disc_pct").ToString.Replace("'", "") &
                            "&distri_extra_disc_ttl=" & readerDet.Item("distri_extra_disc_ttl").ToString.Replace("'", "") &
                            "&distri_srvc_charge=" & readerDet.Item("distri_srvc_charge").ToString.Replace("'", "") &
                            "&distri_srvc_pct=" & readerDet.Item("distri_srvc_pct").ToString.Replace("'", "") &
                            "&distri_srvc_ttl=" & readerDet.Item("distri_srvc_ttl").ToString.Replace("'", "") &
                            "&distri_tax=" & readerDet.Item("distri_tax").ToString.Replace("'", "") &
                            "&distri_tax_pct=" & readerDet.Item("distri_tax_pct").ToString.Replace("'", "") &
                            "&distri_tax_ttl=" & readerDet.Item("distri_tax_ttl").ToString.Replace("'", "") &
                            "&dtl_status_uuid=" & readerDet.Item("dtl_status_uuid").ToString.Replace("'", "") &
                            "&itemcount=" & readerDet.Item("itemcount").ToString.Replace("'", "") &
                            "&subtotal=" & readerDet.Item("subtotal").ToString.Replace("'", "") &
                            "&parent_dtluuid=" & readerDet.Item("parent_dtluuid").ToString.Replace("'", ""))
                        welsalixReq_dtl.ContentLength = welsalixByteArray_dtl.Length
                        Dim welsalixDataStream_dtl As System.IO.Stream = welsalixReq_dtl.GetRequestStream()
                        welsalixDataStream_dtl.Write(welsalixByteArray_dtl, 0, welsalixByteArray_dtl.Length)
                        welsalixRes_dtl = welsalixReq_dtl.GetResponse()
                        Dim welsalixSR_dtl As New StreamReader(welsalixRes_dtl.GetResponseStream())
                        ' The detail reply is read to the end but not tested, so a rejected detail
                        ' row does not stop the receipt.
                        Dim welsalixRaw_dtl As String = Strip(welsalixSR_dtl.ReadToEnd.Trim).Trim

                        Try
                            welsalixDataStream_dtl.Close()
                        Catch ex As Exception
                            MsgBox(ex.Message)
                        End Try
                    Loop
                    ' The reader must be closed before cmd2 runs its next query on the same
                    ' connection.
                    readerDet.Close()
                    '------------------------------------ POS DTL EXT :::::::::::::::::::::::::::::::::::::
                    cmd2.CommandText = "Select companyid, posdtluuid, tax_type, tax_amount, adminuuid, ccardChargeType, ccardChargeAmt, autoDiscChargeType, autoDiscChargeAmt, priceuuid, tax_code, complete_date, tourism_tax_type, tourism_tax_amount, tourism_tax_value From pos_detail_ext where posdtluuid IN ( select posdetailuuid from posdetail where posuuid=@posuuid)"

                    ' Extension rows are reached through the receipt's detail uuids, using the
                    ' same @posuuid parameter.
                    readerDet = cmd2.ExecuteReader
                    Do While readerDet.Read
                        Dim welsalixReq_det_ext As WebRequest
                        Dim welsalixRes_det_ext As WebResponse
                        Dim welsalixAddress_det_ext As Uri
                        welsalixAddress_det_ext = New Uri(varWELSALIXLink & "API/set_pos_detail_ext.php")
                        welsalixReq_det_ext = WebRequest.Create(welsalixAddress_det_ext)
                        welsalixReq_det_ext.ContentType = "application/x-www-form-urlencoded"
                        welsalixReq_det_ext.Method = "POST"

                        ' complete_date is normalised through str_parsedate_empty like the header
                        ' dates.
                        Dim complete_date As String = str_parsedate_empty(readerDet.Item("complete_date").ToString)
                        ' Extension values are plain text with apostrophes removed, encoded as
                        ' ASCII like the header body.
                        Dim welsalixByteArray_det_ext() As Byte = Encoding.ASCII.GetBytes("key=" & apikey &
                            "&companyid=" & readerDet.Item("companyid").ToString.Replace("'", "") &
                            "&posdtluuid=" & readerDet.Item("posdtluuid").ToString.Replace("'", "") &
                            "&tax_type=" & readerDet.Item("tax_type").ToString.Replace("'", "") &
                            "&tax_amount=" & readerDet.Item("tax_amount").ToString.Replace("'", "") &
                            "&adminuuid=" & readerDet.Item("adminuuid").ToString.Replace("'", "") &
                            "&ccardChargeType=" & readerDet.Item("ccardChargeType").ToString.Replace("'", "") &
                            "&ccardChargeAmt=" & readerDet.Item("ccardChargeAmt").ToString.Replace("'", "") &
                            "&autoDiscChargeType=" & readerDet.Item("autoDiscChargeType").ToString.Replace("'", "") &
                            "&autoDiscChargeAmt=" & readerDet.Item("autoDiscChargeAmt").ToString.Replace("'", "") &
                            "&priceuuid=" & readerDet.Item("priceuuid").ToString.Replace("'", "") &
                            "&tax_code=" & readerDet.Item("tax_code").ToString.Replace("'", "") &
                            "&complete_date=" & complete_date &
                            "&tourism_tax_type=" & readerDet.Item("tourism_tax_type").ToString.Replace("'", "") &
                            "&tourism_tax_amount=" & readerDet.Item("tourism_tax_amount").ToString.Replace("'", "") &
                            "&tourism_tax_value=" & readerDet.Item("tourism_tax_value").ToString.Replace("'", ""))
                        welsalixReq_det_ext.ContentLength = welsalixByteArray_det_ext.Length
                        Dim welsalixDataStream_det_ext As System.IO.Stream = welsalixReq_det_ext.GetRequestStream()
                        welsalixDataStream_det_ext.Write(welsalixByteArray_det_ext, 0, welsalixByteArray_det_ext.Length)
                        Try
                            welsalixDataStream_det_ext.Close()
                        Catch ex As Exception
                            MsgBox(ex.Message)
                        End Try

                        ' Fetching the response completes the request, and its body is not read.
                        welsalixRes_det_ext = welsalixReq_det_ext.GetResponse()
                        Dim welsalixSR_det_ext As New StreamReader(welsalixRes_det_ext.GetResponseStream())
                    Loop
                    ' Closed before the payment query runs on cmd2.
                    readerDet.Close()

                    '---------------POS PAYMENT
                    cmd2.CommandText = "Select pos_payment_id, transno, companyid, posid, posuuid, payment_type, amount, paidamount, cc_no, card_type, bank_name, check_no, cc_code, cc_fname, cc_lname, cc_authorization, insertby,discount,voucher,otax_type,otax_amount, s_charge_type, s_charge_amount, custom_voucher_no, custom_voucher_value, otax_value, s_charge_value, coupon_value, third_voucher_value, rounding_adjustment, prepaid_value, redeem_value, tourism_tax_enabled, tourism_tax_type, tourism_tax_amount, tourism_tax_value From pos_payment where posuuid=@posuuid"

                    ' Payment rows for the receipt, sent one request each.
                    Dim readerPayment As Object = cmd2.ExecuteReader
                    Do While readerPayment.Read
                        Dim welsalixReq_payment As WebRequest
                        Dim welsalixRes_payment As WebResponse
                        Dim welsalixAddress_payment As Uri
                        welsalixAddress_payment = New Uri(varWELSALIXLink & "API/set_pos_payment.php")
                        welsalixReq_payment = WebRequest.Create(welsalixAddress_payment)
                        welsalixReq_payment.ContentType = "application/x-www-form-urlencoded"
                        welsalixReq_payment.Method = "POST"

                        ' The payment body has no cc_expiration or insertdate, since those columns
                        ' are not in the select above.
                        Dim welsalixByteArray_payment() As Byte = Encoding.ASCII.GetBytes("key=" & apikey &
                            "&transno=" & readerPayment.Item("transno").ToString.Replace("'", "") &
                            "&posid=" & readerPayment.Item("posid").ToString.Replace("'", "") &
                            "&posuuid=" & readerPayment.Item("posuuid").ToString.Replace("'", "") &
                            "&payment_type=" & readerPayment.Item("payment_type").ToString.Replace("'", "") &
                            "&amount=" & readerPayment.Item("amount").ToString.Replace("'", "") &
                            "&paidamount=" & readerPayment.Item("paidamount").ToString.Replace("'", "") &
                            "&cc_no=" & readerPayment.Item("cc_no").ToString.Replace("'", "") &
                            "&card_type=" & readerPayment.Item("card_type").ToString.Replace("'", "") &
                            "&bank_name=" & readerPayment.Item("bank_name").ToString.Replace("'", "") &
                            "&check_no=" & readerPayment.Item("check_no").ToString.Replace("'", "") &
                            "&cc_code=" & readerPayment.Item("cc_code").ToString.Replace("'", "") &
                            "&cc_fname=" & readerPayment.Item("cc_fname").ToString.Replace("'", "") &
                            "&cc_lname=" & readerPayment.Item("cc_lname").ToString.Replace("'", "") &
                            "&cc_authorization=" & readerPayment.Item("cc_authorization").ToString.Replace("'", "") &
                            "&insertby=" & readerPayment.Item("insertby").ToString.Replace("'", "") &
                            "&discount=" & readerPayment.Item("discount").ToString.Replace("'", "") &
                            "&voucher=" & readerPayment.Item("voucher").ToString.Replace("'", "") &
                            "&otax_type=" & readerPayment.Item("otax_type").ToString.Replace("'", "") &
                            "&otax_amount=" & readerPayment.Item("otax_amount").ToString.Replace("'", "") &
                            "&s_charge_type=" & readerPayment.Item("s_charge_type").ToString.Replace("'", "") &
                            "&s_charge_amount=" & readerPayment.Item("s_charge_amount").ToString.Replace("'", "") &
                            "&custom_voucher_no=" & readerPayment.Item("custom_voucher_no").ToString.Replace("'", "") &
                            "&custom_voucher_value=" & readerPayment.Item("custom_voucher_value").ToString.Replace("'", "") &
                            "&otax_value=" & readerPayment.Item("otax_value").ToString.Replace("'", "") &
                            "&s_charge_value=" & readerPayment.Item("s_charge_value").ToString.Replace("'", "") &
                            "&coupon_value=" & readerPayment.Item("coupon_value").ToString.Replace("'", "") &
                            "&third_voucher_value=" & readerPayment.Item("third_voucher_value").ToString.Replace("'", "") &
                            "&rounding_adjustment=" & readerPayment.Item("rounding_adjustment").ToString.Replace("'", "") &
                            "&prepaid_value=" & readerPayment.Item("prepaid_value").ToString.Replace("'", "") &
                            "&redeem_value=" & readerPayment.Item("redeem_value").ToString.Replace("'", "") &
                            "&tourism_tax_enabled=" & readerPayment.Item("tourism_tax_enabled").ToString.Replace("'", "") &
                            "&tourism_tax_type=" & readerPayment.Item("tourism_tax_type").ToString.Replace("'", "") &
                            "&tourism_tax_amount=" & readerPayment.Item("tourism_tax_amount").ToString.Replace("'", "") &
                            "&tourism_tax_value=" & readerPayment.Item("tourism_tax_value").ToString.Replace("'", ""))
                        welsalixReq_payment.ContentLength = welsalixByteArray_payment.Length
                        Dim welsalixDataStream_payment As System.IO.Stream = welsalixReq_payment.GetRequestStream()
                        welsalixDataStream_payment.Write(welsalixByteArray_payment, 0, welsalixByteArray_payment.Length)
                        welsalixRes_payment = welsalixReq_payment.GetResponse()
                        Dim welsalixSR_payment As New StreamReader(welsalixRes_payment.GetResponseStream())
                        Dim welsalixRaw_payment As String = Strip(welsalixSR_payment.ReadToEnd.Trim).Trim

                        Try
                            welsalixDataStream_payment.Close()
                        Catch ex As Exception
                            MsgBox(ex.Message)
                        End Try
                    Loop
                    ' Closed before the history query runs on cmd2.
                    readerPayment.Close()

                    '---------------POS PAYMENT HIST
                    Dim welsalixAddress6 As Uri
                    ' The address is built once and shared by every history request for this
                    ' receipt.
                    welsalixAddress6 = New Uri(varWELSALIXLink & "API/set_pos_payment_hist.php")

                    ' Only history rows flagged offline 1, 2 or 3 are uploaded. Rows written by
                    ' the download phase carry 0.
                    cmd2.CommandText = "select * from pos_payment_hist where posuuid = @posuuid and (offline = '1' or offline= '2' or offline = '3');"
                    Dim pphReader As Object = cmd2.ExecuteReader
                    Dim res As String = ""
                    Dim j As Integer = 1
                    Dim tLabel2 As String = tLabel
                    Do While pphReader.Read
                        Dim welsalixReq6 As WebRequest
                        Dim welsalixRes6 As WebResponse
                        ' Each row gets its own request object to the shared address.
                        welsalixReq6 = WebRequest.Create(welsalixAddress6)
                        welsalixReq6.ContentType = "application/x-www-form-urlencoded"
                        welsalixReq6.Method = "POST"

                        Dim cc_expiration As String = str_parsedate_empty(pphReader.Item("cc_expiration").ToString)
                        Dim insertdate As String = str_parsedate_empty(pphReader.Item("insertdate").ToString)

                        ' History values are sent with ToString only, without the apostrophe
                        ' removal used for the other tables.
                        Dim welsalixByteArray6() As Byte = Encoding.ASCII.GetBytes("key=" & apikey &
                            "&pos_payment_hist_id=" & pphReader.Item("pos_payment_hist_id").ToString &
                            "&pos_payment_hist_uuid=" & pphReader.Item("pos_payment_hist_uuid").ToString &
                            "&transno=" & pphReader.Item("transno").ToString &
                            "&companyid=" & pphReader.Item("companyid").ToString &
                            "&posid=" & pphReader.Item("posid").ToString &
                            "&posuuid=" & pphReader.Item("posuuid").ToString &
                            "&payment_type=" & pphReader.Item("payment_type").ToString &
                            "&amount=" & pphReader.Item("amount").ToString &
                            "&paidamount=" & pphReader.Item("paidamount").ToString &
                            "&cc_no=" & pphReader.Item("cc_no").ToString &
                            "&card_type=" & pphReader.Item("card_type").ToString &
                            "&bank_name=" & pphReader.Item("bank_name").ToString &
                            "&check_no=" & pphReader.Item("check_no").ToString &
                            "&cc_code=" & pphReader.Item("cc_code").ToString &
                            "&cc_expiration=" & cc_expiration &
                            "&cc_fname=" & pphReader.Item("cc_fname").ToString &
                            "&cc_lname=" & pphReader.Item("cc_lname").ToString &
                            "&cc_authorization=" & pphReader.Item("cc_authorization").ToString &
                            "&insertby=" & pphReader.Item("insertby").ToString &
                            "&insertdate=" & insertdate &
                            "&discount=" & pphReader.Item("discount").ToString &
                            "&voucher=" & pphReader.Item("voucher").ToString &
                            "&otax_type=" & pphReader.Item("otax_type").ToString &
                            "&otax_amount=" & pphReader.Item("otax_amount").ToString &
                            "&s_charge_type=" & pphReader.Item("s_charge_type").ToString &
                            "&s_charge_amount=" & pphReader.Item("s_charge_amount").ToString &
                            "&remark=" & pphReader.Item("remark").ToString &
                            "&tendered=" & pphReader.Item("tendered").ToString &
                            "&allowance_employee_uuid=" & pphReader.Item("allowance_employee_uuid").ToString &
                            "&room_no=" & pphReader.Item("room_no").ToString &
                            "&privilege_card_no=" & pphReader.Item("privilege_card_no").ToString &
                            "&payment_type_name=" & pphReader.Item("payment_type_name").ToString &
                            "&cc_service_percent=" & pphReader.Item("cc_service_percent").ToString &
                            "&cc_service_amount=" & pphReader.Item("cc_service_amount").ToString &
                            "&cc_trace_no=" & pphReader.Item("cc_trace_no").ToString &
                            "&cc_approval_code=" & pphReader.Item("cc_approval_code").ToString &
                            "&other_percent=" & pphReader.Item("other_percent").ToString &
                            "&other_amount=" & pphReader.Item("other_amount").ToString &
                            "&ipay88_refno=" & pphReader.Item("ipay88_refno").ToString &
                            "&ipay88_transid=" & pphReader.Item("ipay88_transid").ToString &
                            "&offline=" & pphReader.Item("offline").ToString)
                        Dim welsalixDataStream6 As Stream = Nothing
                        welsalixReq6.ContentLength = welsalixByteArray6.Length
                        welsalixDataStream6 = welsalixReq6.GetRequestStream()
                        welsalixDataStream6.Write(welsalixByteArray6, 0, welsalixByteArray6.Length)
                        ' The request stream is closed after the reply arrives, as in the other
                        ' upload calls.
                        welsalixRes6 = welsalixReq6.GetResponse()
                        Dim welsalixStreamReader6 As New StreamReader(welsalixRes6.GetResponseStream())
                        Dim html_online6 As String = Strip(welsalixStreamReader6.ReadToEnd().Trim()).Trim()

                        Try
                            welsalixDataStream6.Close()
                        Catch ex As Exception
                            MsgBox(ex.Message)
                        End Try
                    Loop
                    ' Closed before the item_cost query reuses pphReader and cmd2.
                    pphReader.Close()
                    ' End Set Pos Hist Payment

                    ' Insert pos item cost
                    Dim welsalix62Address As Uri
                    welsalix62Address = New Uri(varWELSALIXLink & "API/set_pos_item_cost.php")

                    ' Item-cost rows linked to the receipt through refuuid1 and flagged offline 1,
                    ' 2 or 3.
                    cmd2.CommandText = "select * from item_cost where refuuid1 = @posuuid and (offline = '1' or offline= '2' or offline = '3');"
                    pphReader = cmd2.ExecuteReader
                    Do While pphReader.Read
                        Dim welsalixReq62 As WebRequest
                        Dim welsalixRes62 As WebResponse

                        welsalixReq62 = WebRequest.Create(welsalix62Address)
                        welsalixReq62.ContentType = "application/x-www-form-urlencoded"
                        welsalixReq62.Method = "POST"
                        ' datecreation uses str_parsedate here, not the _empty variant used for
                        ' the other uploaded dates.
                        Dim datecreation As String = str_parsedate(pphReader.Item("datecreation").ToString)

                        ' Cost values go as ToString text, the same as history rows.
                        Dim welsalixByteArray62() As Byte = Encoding.ASCII.GetBytes("key=" & apikey &
                            "&item_cost_id=" & pphReader.Item("item_cost_id").ToString &
                            "&item_cost_uuid=" & pphReader.Item("item_cost_uuid").ToString &
                            "&companyid=" & pphReader.Item("companyid").ToString &
                            "&refuuid1=" & pphReader.Item("refuuid1").ToString &
                            "&refuuid2=" & pphReader.Item("refuuid2").ToString &
                            "&ref=" & pphReader.Item("ref").ToString &
                            "&itemuuid=" & pphReader.Item("itemuuid").ToString &
                            "&cost_price=" & pphReader.Item("cost_price").ToString &
                            "&costtypeuuid=" & pphReader.Item("costtypeuuid").ToString &
                            "&description=" & pphReader.Item("description").ToString &
                            "&datecreation=" & datecreation &
                            "&created_by=" & pphReader.Item("created_by").ToString &
                            "&offline=" & pphReader.Item("offline").ToString)
                        Dim welsalixDataStream62 As Stream = Nothing

                        welsalixReq62.ContentLength = welsalixByteArray62.Length
                        welsalixDataStream62 = welsalixReq62.GetRequestStream()
                        welsalixDataStream62.Write(welsalixByteArray62, 0, welsalixByteArray62.Length)
                        welsalixRes62 = welsalixReq62.GetResponse()

                        Dim welsalixStreamReader62 As New StreamReader(welsalixRes62.GetResponseStream())
                        Dim html_online62 As String = Strip(welsalixStreamReader62.ReadToEnd().Trim()).Trim()

                        Try
                            welsalixDataStream62.Close()
                        Catch ex As Exception
                            MsgBox(ex.Message)
                        End Try
                    Loop
                    ' Closed before cmd2 runs the flag updates below.
                    pphReader.Close()

                    ' Marks the receipt as uploaded. The filter also requires the current branch,
                    ' so a receipt from another branch keeps its offline flag.
                    cmd2.CommandText = "update pos set offline=0 where companyid=" & companyid & " AND branchuuid='" & currentBranchUUID & "' and posuuid = @posuuid;"
                    cmd2.ExecuteNonQuery()
                    ' Only history rows with offline 1 are reset to 0. Rows flagged 2 or 3 keep
                    ' their flag.
                    cmd2.CommandText = "update pos_payment_hist set offline=0 where companyid=" & companyid & " and posuuid = @posuuid and offline = '1';"
                    cmd2.ExecuteNonQuery()
                    ' Item-cost rows flagged 1 or 2 are reset to 0. Rows flagged 3 keep their
                    ' flag.
                    cmd2.CommandText = "update item_cost set offline=0 where companyid=" & companyid & " and refuuid1 = @posuuid and (offline = '1' or offline = '2');"
                    cmd2.ExecuteNonQuery()

                    ' After an upload, the receipt gets a POS_UUID row if it lacks one. That takes
                    ' it out of the missing-uuid branch of the next selection.
                    cmd2.CommandText = "select count(*) from pos_uuid where pos_uuid = @posuuid;"
                    Dim posuuidCount As Integer = cmd2.ExecuteScalar()

                    If posuuidCount = 0 Then
                        ' The placeholder post date lies before 2010, so the final stage's year
                        ' filter ignores these rows.
                        cmd2.CommandText = "INSERT INTO pos_uuid (pos_uuid, to_sync, sync_done, post_date) values (@posuuid, '0', '1', '1900-01-01 00:00:00');"
                        cmd2.ExecuteNonQuery()
                    End If
                    '--------------------------------------------
                Catch ex As Exception
                    ' Logs the failure with the fifth column of the joined row, the message and
                    ' the stack trace. The loop then continues with the next receipt.
                    saveSyncHistory("Failed to upload receipt " & row(4).ToString.Replace("'", "") & vbNewLine & vbNewLine & ex.Message & vbNewLine & vbNewLine & ex.StackTrace)
                End Try
            Next
' Reached when the loop finishes or when upload_count is exceeded.
next_set:
            ' The post-date refresh runs only when runnerQwhere is empty.
            If runnerQwhere = "" Then
                ' Counts POS_UUID rows whose post date falls in a year after 2010 and differs from
                ' the POS post date, where a NULL POS post date counts as the placeholder. The
                ' company filter is on the POS side.
                cmd.CommandText = "SELECT count(pos_uuid) from pos_uuid pu left join pos p on pu.pos_uuid = p.posuuid where datepart(year, pu.post_date) > 2010 and coalesce(p.post_date, '1900-01-01 00:00:00') != pu.post_date and p.companyid = '" & companyid & "';"
                ' The count text passes through tsql_mysql.t_my_select before running.
                cmd.CommandText = tsql_mysql.t_my_select(cmd.CommandText)
                Dim ttlrow As Integer = cmd.ExecuteScalar
                If ttlrow > 0 Then
                    ' Same filter as the count, returning the uuid and the post date formatted by
                    ' CONVERT style 20 as yyyy-mm-dd hh:mi:ss text.
                    cmd.CommandText = "SELECT pos_uuid, convert(nvarchar(50), pu.post_date, 20) as post_date from pos_uuid pu left join pos p on pu.pos_uuid = p.posuuid where datepart(year, pu.post_date) > 2010 and coalesce(p.post_date, '1900-01-01 00:00:00') != pu.post_date and p.companyid = '" & companyid & "';"
                    cmd.CommandText = tsql_mysql.t_my_select(cmd.CommandText)
                    ' This reader stays open on cmd while cmd2 runs each update, which is why the
                    ' updates go through cmd2.
                    Dim updateReader As SqlDataReader = cmd.ExecuteReader
                    Dim icnt As Integer = 0
                    Do While updateReader.Read
                        tLabel = "Updating receipt " & (icnt + 1).ToString & "/" & ttlrow.ToString
                        ' Copies the POS_UUID post date, which was set from downloaded field 41,
                        ' into the matching POS row.
                        cmd2.CommandText = "update pos set post_date = @post_date where posuuid = @pos_uuid;"
                        cmd2.Parameters.Clear()
                        cmd2.Parameters.AddWithValue("@post_date", updateReader.Item("post_date"))
                        cmd2.Parameters.AddWithValue("@pos_uuid", updateReader.Item("pos_uuid"))
                        cmd2.ExecuteNonQuery()
                        icnt += 1
                    Loop
                    updateReader.Close()
                End If
            End If
            ' End runner

            cmd.Connection.Close()
            ' The normal exit closes both connections.
            cmd2.Connection.Close()
        Catch ex As Exception
            ' Any exception outside the per-receipt Try lands here, including download-phase
            ' failures. Both connections are closed and the error is logged through
            ' saveSyncHistory.
            cmd.Connection.Close()
            saveSyncHistory("Uploading receipts " & ex.Message & vbNewLine & vbNewLine & ex.StackTrace())
            cmd2.Connection.Close()
        End Try
        ' The result is 0 whether the sync succeeded or failed.
        Return 0
    End Function

End Class
