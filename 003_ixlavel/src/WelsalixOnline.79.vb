' Keeps the local inventory_barcode and customer_locker_trans tables in step with a remote HTTP
' API reached through varWELSALIXLink and keyed by apikey. Downloads arrive as one text body. It
' is passed through string_func_cls.Strip and gUnZip_php, split into records on "(^|^)" and into
' fields on "~~", and the records are inserted with offline set to 0. Uploads go the other way:
' rows whose offline column is not '0' are posted, one form per row for barcodes and batches of 20
' records through uploadGZippedData for locker transactions. importInventoryBarcodeMulti drives
' the barcode import, calling importInventoryBarcodeTemp first and then
' importInventoryBarcodeViaserialuuid in batches. The methods taking a ByRef tLabel append a
' running row count to it.
Imports System.IO
Imports System.Net
Imports System.Text
Imports System.Data.SqlClient
Imports ixlavel.Sync
Imports MySql.Data.MySqlClient
Imports MySql.Data
Imports DevExpress.Utils
Imports System.IO.Compression
Partial Public Class WelsalixOnline

    ''' <summary>
    ''' Refreshes local barcodes in two passes. The first deletes local rows that temp_table shows
    ''' as newer, and synced local rows that temp_table no longer lists. The second fetches from the
    ''' server every temp_table id missing locally, 20 ids per request. temp_table is read only
    ''' after importInventoryBarcodeTemp has returned.
    ''' </summary>
    Public Sub importInventoryBarcodeMulti(ByRef tLabel As String)
        ' The caller's label is saved so it can be restored after importInventoryBarcodeTemp,
        ' whatever that call leaves in it.
        Dim tmp_tlabel As String = tLabel
        Dim tnotif As String
        tnotif = importInventoryBarcodeTemp(tLabel)
        ' An expired account stops silently, an authentication failure is shown to the user, and
        ' any other notice lets the sync go on.
        If tnotif = "Your account expired." Then
            Exit Sub

        ElseIf tnotif = "Authentication failed" Then
            MsgBox(tnotif)
            Exit Sub
        End If
        tLabel = tmp_tlabel

        ' Two connections are opened because the delete loop runs commands while rdr2 still holds
        ' its connection for reading: pk_sqlcmd2 reads and pk_sqlCmd3 writes.
        Dim pk_sqlcmd2 As SqlCommand = getCmd()
        pk_sqlcmd2.Connection.Open()

        Dim pk_sqlCmd3 As SqlCommand = getCmd()
        pk_sqlCmd3.Connection.Open()

        ' The first branch picks ids whose temp_table dateupdate is later than the local
        ' updated_date, with years up to 2000 excluded. Temp ids with no local row compare against
        ' null and drop out. The second branch picks synced local rows (offline '0') that have no
        ' temp_table entry, and UNION removes duplicates.
        pk_sqlcmd2.CommandText = "select tt.tempuuid as tempuuid from temp_table tt left join inventory_barcode ib on ib.serialuuid = tt.tempuuid " & _
                "where (datepart(year, tt.dateupdate) > 2000 and tt.dateupdate > ib.updated_date) " & _
                "union select ib.serialuuid as tempuuid from inventory_barcode ib left join temp_table tt on tt.tempuuid = ib.serialuuid " & _
                "where (tt.tempuuid is null and ib.offline = '0');"
        pk_sqlcmd2.CommandText = t_my_select(pk_sqlcmd2.CommandText)
        Dim rdr2 As SqlDataReader
        rdr2 = pk_sqlcmd2.ExecuteReader
        While rdr2.Read = True
            ' Ids from the first branch then count as missing and are fetched again by the second
            ' pass; ids from the second branch are simply removed.
            pk_sqlCmd3.CommandText = "delete from inventory_barcode where serialuuid = @serialuuid;"
            pk_sqlCmd3.Parameters.Clear()
            pk_sqlCmd3.Parameters.AddWithValue("@serialuuid", rdr2("tempuuid").ToString)
            pk_sqlCmd3.ExecuteNonQuery()
        End While
        rdr2.Close()
        ' Only the delete connection closes here; pk_sqlcmd2's connection is reused for the next
        ' query once rdr2 is closed.
        pk_sqlCmd3.Connection.Close()

        ' Ids in temp_table with no local row, which includes the ones just deleted for being
        ' outdated.
        pk_sqlcmd2.CommandText = "select tt.tempuuid from temp_table tt left join inventory_barcode ib on ib.serialuuid = tt.tempuuid " & _
                "where ib.serialuuid is null;"
        rdr2 = pk_sqlcmd2.ExecuteReader
        Dim counter As Integer
        Dim txt As Integer = 0
        Dim temp_serialuuid As String
        temp_serialuuid = ""
        Dim tmp_tlabel2 As String = tLabel
        While rdr2.Read = True

            ' Ids are wrapped in colons and joined by commas, so ids a, b and c become
            ' ":a:,:b:,:c:".
            If temp_serialuuid = "" Then
                temp_serialuuid = temp_serialuuid & ":" & rdr2("tempuuid").ToString & ":"
            Else
                temp_serialuuid = temp_serialuuid & ",:" & rdr2("tempuuid").ToString & ":"
            End If
            counter = counter + 1
            txt = txt + 1
            tLabel = tmp_tlabel2 & vbCrLf & txt
            ' Every 20 ids the list is sent and reset; with 45 ids the requests carry 20, 20 and,
            ' after the loop, 5.
            If counter = 20 Then
                importInventoryBarcodeViaserialuuid(temp_serialuuid)
                temp_serialuuid = ""
                counter = 0
            End If
        End While

        rdr2.Close()
        ' Sends the ids left over after the last full batch of 20.
        importInventoryBarcodeViaserialuuid(temp_serialuuid)
        pk_sqlcmd2.Connection.Close()
    End Sub

    ''' <summary>
    ''' Posts a colon-wrapped, comma-joined id list and inserts the returned barcode records into
    ''' inventory_barcode. It opens and closes its own connection, so it can run while the caller
    ''' holds a reader open on another connection.
    ''' </summary>
    Public Sub importInventoryBarcodeViaserialuuid(ByVal serialuuid_multi As String)
        Dim pk_sqlcmd As SqlCommand = getCmd()
        pk_sqlcmd.Connection.Open()

        Dim pk_counters As Int32
        Dim pk_streamWriter As Stream
        Dim pk_byteData As Byte()
        Dim pk_request As WebRequest
        Dim pk_response As WebResponse
        Dim pk_strLine2 As String
        Dim pk_uri As New Uri(varWELSALIXLink & "APIv2/get_inventory_barcode_multi.php")

        pk_request = WebRequest.Create(pk_uri)

        pk_request.ContentType = "application/x-www-form-urlencoded"
        pk_request.Method = "POST"

        ' The form body is ASCII-encoded, and ContentLength is set from its byte count before the
        ' request stream is opened and written.
        pk_byteData = System.Text.Encoding.ASCII.GetBytes("key=" & apikey & _
                                                          "&serialuuid_multi=" & serialuuid_multi)
        pk_request.ContentLength = pk_byteData.Length
        pk_streamWriter = pk_request.GetRequestStream()
        pk_streamWriter.Write(pk_byteData, 0, pk_byteData.Length)

        Try
            pk_streamWriter.Close()
        Catch ex As Exception
            MsgBox(ex.Message)
        End Try

        pk_response = pk_request.GetResponse()
        Dim pk_strReader As New StreamReader(pk_response.GetResponseStream())
        ' The reply is trimmed and stripped, then decompressed. The empty and expired checks below
        ' test the raw text, and the authentication check tests the decompressed text.
        pk_strLine2 = string_func_cls.Strip(pk_strReader.ReadToEnd().Trim()).Trim()
        Dim pk_arr_str() As String
        Dim pk_strLine As String
        pk_strLine = gUnZip_php(pk_strLine2)

        ' An empty or expired raw reply ends the call before any insert. A decompressed
        ' "Authentication failed" is shown to the user first.
        If pk_strLine2 = "" Then
            Exit Sub
        ElseIf pk_strLine2 = "Your account expired." Then
            Exit Sub
        ElseIf pk_strLine = "Authentication failed" Then
            MsgBox(pk_strLine)
            Exit Sub
        End If

        ' Records are separated by "(^|^)". Empty pieces, such as the one after a trailing
        ' separator, are skipped in the loop.
        pk_arr_str = Split(pk_strLine, "(^|^)")

        ' One prepared INSERT serves every record: parameters are declared once with their types
        ' and sizes, and only their values change per row.
        pk_sqlcmd.CommandText = "INSERT INTO inventory_barcode " & _
                "(serial_id, serialuuid, balanceuuid, companyid, itemuuid, [serial], mfgcode, imei, " & _
                "status_2, insertion_date, updated_date, pin, dtluuid, [type], " & _
                "recvuuid, customeruuid, activedate, expirydate, mfg_expirydate, mfg_activedate, " & _
                "parent_serialuuid, remark, waranty_expirydate, insert_by, [status], " & _
                "date_issue, offline) " & _
                "values (@serial_id, @serialuuid, @balanceuuid, @companyid, @itemuuid, @serial, @mfgcode, @imei, " & _
                "@status_2, @insertion_date, @updated_date, @pin, @dtluuid, @type, " & _
                "@recvuuid, @customeruuid, @activedate, @expirydate, @mfg_expirydate, @mfg_activedate, " & _
                "@parent_serialuuid, @remark, @waranty_expirydate, @insert_by, @status, " & _
                "@date_issue, @offline)"
        pk_sqlcmd.CommandText = t_my_insert(pk_sqlcmd.CommandText)
        pk_sqlcmd.Parameters.Clear()
        t_my_param(pk_sqlcmd, "@serial_id", SqlDbType.BigInt, 0)
        t_my_param(pk_sqlcmd, "@serialuuid", SqlDbType.NVarChar, 40)
        t_my_param(pk_sqlcmd, "@balanceuuid", SqlDbType.NVarChar, 40)
        t_my_param(pk_sqlcmd, "@companyid", SqlDbType.BigInt, 0)
        t_my_param(pk_sqlcmd, "@itemuuid", SqlDbType.NVarChar, 40)
        t_my_param(pk_sqlcmd, "@serial", SqlDbType.NVarChar, 50)
        t_my_param(pk_sqlcmd, "@mfgcode", SqlDbType.NVarChar, 50)
        t_my_param(pk_sqlcmd, "@imei", SqlDbType.NVarChar, 50)
        t_my_param(pk_sqlcmd, "@status_2", SqlDbType.NVarChar, 25)
        t_my_param(pk_sqlcmd, "@insertion_date", SqlDbType.DateTime, 0)
        t_my_param(pk_sqlcmd, "@updated_date", SqlDbType.DateTime, 0)
        t_my_param(pk_sqlcmd, "@pin", SqlDbType.NVarChar, 50)
        t_my_param(pk_sqlcmd, "@dtluuid", SqlDbType.NVarChar, 40)
        t_my_param(pk_sqlcmd, "@type", SqlDbType.NVarChar, 3)
        t_my_param(pk_sqlcmd, "@recvuuid", SqlDbType.NVarChar, 40)
        t_my_param(pk_sqlcmd, "@customeruuid", SqlDbType.NVarChar, 40)
        t_my_param(pk_sqlcmd, "@activedate", SqlDbType.DateTime, 0)
        t_my_param(pk_sqlcmd, "@expirydate", SqlDbType.DateTime, 0)
        t_my_param(pk_sqlcmd, "@mfg_expirydate", SqlDbType.DateTime, 0)
        t_my_param(pk_sqlcmd, "@mfg_activedate", SqlDbType.DateTime, 0)

        t_my_param(pk_sqlcmd, "@parent_serialuuid", SqlDbType.NVarChar, 40)
        t_my_param(pk_sqlcmd, "@remark", SqlDbType.NVarChar, 255)

        t_my_param(pk_sqlcmd, "@waranty_expirydate", SqlDbType.DateTime, 0)
        t_my_param(pk_sqlcmd, "@insert_by", SqlDbType.BigInt, 0)
        t_my_param(pk_sqlcmd, "@status", SqlDbType.NVarChar, 20)
        t_my_param(pk_sqlcmd, "@date_issue", SqlDbType.DateTime, 0)
        t_my_param(pk_sqlcmd, "@offline", SqlDbType.Int, 0)
        pk_sqlcmd.Prepare()

        pk_counters = 1

        For Each pk_result As String In pk_arr_str
            If pk_result = "" Then
                Continue For
            End If
            ' A record reading "Your account expired." shows a message and stops further inserts,
            ' while rows already inserted stay.
            If pk_result = "Your account expired." Then
                MsgBox("Your online account expired, please do not use serial online.")
                Exit For
            End If
            pk_counters = pk_counters + 1

            Dim str_arr() As String
            Dim insert_datetime As String
            Dim updated_datetime As String
            Dim activedate_datetime As String
            Dim expirydate_datetime As String
            Dim mfg_expirydate_datetime As String
            Dim mfg_activedate_datetime As String
            Dim waranty_expirydate_datetime As String
            Dim date_issue_datetime As String
            Dim dtluuid As String

            ' Fields are read by position, 0 to 25, in the same order as the INSERT column list. A
            ' record with fewer than 26 fields throws IndexOutOfRangeException.
            str_arr = Split(pk_result, "~~")
            ' Single quotes are removed before CDate, which throws on text it cannot read as a
            ' date. parseDatetime2 then gives the string that is bound to the DateTime parameter.
            insert_datetime = parseDatetime2(CDate(str_arr(9).ToString.Replace("'", "")))
            updated_datetime = parseDatetime2(CDate(str_arr(10).ToString.Replace("'", "")))
            activedate_datetime = parseDatetime2(CDate(str_arr(16).ToString.Replace("'", "")))
            expirydate_datetime = parseDatetime2(CDate(str_arr(17).ToString.Replace("'", "")))
            mfg_expirydate_datetime = parseDatetime2(CDate(str_arr(18).ToString.Replace("'", "")))
            mfg_activedate_datetime = parseDatetime2(CDate(str_arr(19).ToString.Replace("'", "")))
            waranty_expirydate_datetime = parseDatetime2(CDate(str_arr(22).ToString.Replace("'", "")))
            date_issue_datetime = parseDatetime2(CDate(str_arr(25).ToString.Replace("'", "")))
            dtluuid = str_arr(12).ToString

            ' Rows whose dtluuid checkDontSync reports as True are left out of the import.
            If checkDontSync("inventory_barcode", "dtluuid", dtluuid) = True Then
                Continue For
            End If

            ' Val reads the leading number and ignores the rest, so "12abc" gives 12 and an empty
            ' field gives 0.
            pk_sqlcmd.Parameters("@serial_id").Value = Val(str_arr(0).ToString)
            pk_sqlcmd.Parameters("@serialuuid").Value = str_arr(1).ToString
            pk_sqlcmd.Parameters("@balanceuuid").Value = str_arr(2).ToString
            pk_sqlcmd.Parameters("@companyid").Value = Val(str_arr(3).ToString)
            pk_sqlcmd.Parameters("@itemuuid").Value = str_arr(4).ToString
            pk_sqlcmd.Parameters("@serial").Value = str_arr(5).ToString
            pk_sqlcmd.Parameters("@mfgcode").Value = str_arr(6).ToString
            pk_sqlcmd.Parameters("@imei").Value = str_arr(7).ToString
            pk_sqlcmd.Parameters("@status_2").Value = str_arr(8).ToString
            pk_sqlcmd.Parameters("@insertion_date").Value = insert_datetime
            pk_sqlcmd.Parameters("@updated_date").Value = updated_datetime
            pk_sqlcmd.Parameters("@pin").Value = str_arr(11).ToString
            pk_sqlcmd.Parameters("@dtluuid").Value = dtluuid
            pk_sqlcmd.Parameters("@type").Value = str_arr(13).ToString
            pk_sqlcmd.Parameters("@recvuuid").Value = str_arr(14).ToString
            pk_sqlcmd.Parameters("@customeruuid").Value = str_arr(15).ToString
            pk_sqlcmd.Parameters("@activedate").Value = activedate_datetime
            pk_sqlcmd.Parameters("@expirydate").Value = expirydate_datetime
            pk_sqlcmd.Parameters("@mfg_expirydate").Value = mfg_expirydate_datetime
            pk_sqlcmd.Parameters("@mfg_activedate").Value = mfg_activedate_datetime
            pk_sqlcmd.Parameters("@parent_serialuuid").Value = str_arr(20).ToString
            pk_sqlcmd.Parameters("@remark").Value = str_arr(21).ToString
            pk_sqlcmd.Parameters("@waranty_expirydate").Value = waranty_expirydate_datetime
            pk_sqlcmd.Parameters("@insert_by").Value = Val(str_arr(23).ToString)
            pk_sqlcmd.Parameters("@status").Value = str_arr(24).ToString
            pk_sqlcmd.Parameters("@date_issue").Value = date_issue_datetime
            ' offline 0 marks the row as matching the server, which keeps it out of
            ' uploadInventoryBarcode's selection.
            pk_sqlcmd.Parameters("@offline").Value = 0

            pk_sqlcmd.ExecuteNonQuery()

        Next

        pk_sqlcmd.Connection.Close()


    End Sub

    ''' <summary>
    ''' Posts each pending barcode row as its own form request, then marks the whole table as
    ''' synced.
    ''' </summary>
    Public Sub uploadInventoryBarcode(ByRef tLabel As String)

        Dim pk_sqlcmd3 As SqlCommand = getCmd()
        pk_sqlcmd3.Connection.Open()

        Dim rdr3 As SqlDataReader
        Dim pk_uri As New Uri(varWELSALIXLink & "API/set_inventory_barcode.php")
        Dim pk_byteData As Byte()
        Dim pk_strLine As String
        Dim pk_counters As Int32

        ' Rows with offline other than '0', or with offline null, count as pending.
        pk_sqlcmd3.CommandText = "select * from inventory_barcode where (offline != '0' or offline is null);"

        rdr3 = pk_sqlcmd3.ExecuteReader
        pk_strLine = ""
        pk_counters = 1
        Dim tmp_tLabel As String
        tmp_tLabel = tLabel
        While rdr3.Read = True
            tLabel = tmp_tLabel & vbCrLf & pk_counters
            pk_counters = pk_counters + 1

            Dim pk_request2 As WebRequest = WebRequest.Create(pk_uri)
            pk_request2.ContentType = "application/x-www-form-urlencoded"
            pk_request2.Method = "POST"

            ' When the text is not a date, TryParse leaves DateTime.MinValue, so that date is sent
            ' as "0001-01-01 00:00:00". This includes a NULL column, whose ToString is empty. The
            ' Catch that returns "" covers only exceptions, such as a missing column.
            Dim insertion_date As String
            Try
                Dim datetime_temp_format As DateTime
                DateTime.TryParse(rdr3("insertion_date").ToString(), datetime_temp_format)
                insertion_date = datetime_temp_format.ToString("yyyy-MM-dd HH:mm:ss")
            Catch ex As Exception
                insertion_date = ""
            End Try

            Dim updated_date As String
            Try
                Dim datetime_temp_format As DateTime
                DateTime.TryParse(rdr3("updated_date").ToString(), datetime_temp_format)
                updated_date = datetime_temp_format.ToString("yyyy-MM-dd HH:mm:ss")
            Catch ex As Exception
                updated_date = ""
            End Try

            Dim activedate As String
            Try
                Dim datetime_temp_format As DateTime
                DateTime.TryParse(rdr3("activedate").ToString(), datetime_temp_format)
                activedate = datetime_temp_format.ToString("yyyy-MM-dd HH:mm:ss")
            Catch ex As Exception
                activedate = ""
            End Try

            Dim expirydate As String
            Try
                Dim datetime_temp_format As DateTime
                DateTime.TryParse(rdr3("expirydate").ToString(), datetime_temp_format)
                expirydate = datetime_temp_format.ToString("yyyy-MM-dd HH:mm:ss")
            Catch ex As Exception
                expirydate = ""
            End Try

            Dim mfg_expirydate As String
            Try
                Dim datetime_temp_format As DateTime
                DateTime.TryParse(rdr3("mfg_expirydate").ToString(), datetime_temp_format)
                mfg_expirydate = datetime_temp_format.ToString("yyyy-MM-dd HH:mm:ss")
            Catch ex As Exception
                mfg_expirydate = ""
            End Try

            Dim mfg_activedate As String
            Try
                Dim datetime_temp_format As DateTime
                DateTime.TryParse(rdr3("mfg_activedate").ToString(), datetime_temp_format)
                mfg_activedate = datetime_temp_format.ToString("yyyy-MM-dd HH:mm:ss")
            Catch ex As Exception
                mfg_activedate = ""
            End Try

            Dim waranty_expirydate As String
            Try
                Dim datetime_temp_format As DateTime
                DateTime.TryParse(rdr3("waranty_expirydate").ToString(), datetime_temp_format)
                waranty_expirydate = datetime_temp_format.ToString("yyyy-MM-dd HH:mm:ss")
            Catch ex As Exception
                waranty_expirydate = ""
            End Try

            Dim date_issue As String
            Try
                Dim datetime_temp_format As DateTime
                DateTime.TryParse(rdr3("date_issue").ToString(), datetime_temp_format)
                date_issue = datetime_temp_format.ToString("yyyy-MM-dd HH:mm:ss")
            Catch ex As Exception
                date_issue = ""
            End Try

            ' Values are appended as they are, in form-field order, with dates in yyyy-MM-dd
            ' HH:mm:ss and the key first.
            pk_byteData = Encoding.ASCII.GetBytes("key=" & apikey & _
                                                "&serial_id=" & rdr3("serial_id").ToString() & _
                                                "&serialuuid=" & rdr3("serialuuid").ToString() & _
                                                "&balanceuuid=" & rdr3("balanceuuid").ToString() & _
                                                "&companyid=" & rdr3("companyid").ToString() & _
                                                "&itemuuid=" & rdr3("itemuuid").ToString() & _
                                                "&serial=" & rdr3("serial").ToString() & _
                                                "&mfgcode=" & rdr3("mfgcode").ToString() & _
                                                "&imei=" & rdr3("imei").ToString() & _
                                                "&status_2=" & rdr3("status_2").ToString() & _
                                                "&insertion_date=" & insertion_date & _
                                                "&updated_date=" & updated_date & _
                                                "&pin=" & rdr3("pin").ToString() & _
                                                "&dtluuid=" & rdr3("dtluuid").ToString() & _
                                                "&type=" & rdr3("type").ToString() & _
                                                "&recvuuid=" & rdr3("recvuuid").ToString() & _
                                                "&customeruuid=" & rdr3("customeruuid").ToString() & _
                                                "&activedate=" & activedate & _
                                                "&expirydate=" & expirydate & _
                                                "&mfg_expirydate=" & mfg_expirydate & _
                                                "&mfg_activedate=" & mfg_activedate & _
                                                "&parent_serialuuid=" & rdr3("parent_serialuuid").ToString() & _
                                                "&remark=" & rdr3("remark").ToString() & _
                                                "&waranty_expirydate=" & waranty_expirydate & _
                                                "&insert_by=" & rdr3("insert_by").ToString() & _
                                                "&status=" & rdr3("status").ToString() & _
                                                "&date_issue=" & date_issue & _
                                                "&offline=" & rdr3("offline").ToString())

            Dim pk_streamWriter2 As Stream = Nothing
            ' Errors while posting one row are caught so the loop moves on to the next row.
            Try
                pk_request2.ContentLength = pk_byteData.Length
                pk_streamWriter2 = pk_request2.GetRequestStream()
                pk_streamWriter2.Write(pk_byteData, 0, pk_byteData.Length)

                Dim pk_response2 As WebResponse = pk_request2.GetResponse()
                Dim pk_strReader2 As New StreamReader(pk_response2.GetResponseStream())
                Dim pk_strLine2 As String = string_func_cls.Strip(pk_strReader2.ReadToEnd().Trim()).Trim()
            Catch ex As Exception
            End Try

            Try
                pk_streamWriter2.Close()
            Catch ex As Exception
                MsgBox(ex.Message)
            End Try

        End While
        rdr3.Close()

        ' The update has no filter, so every row ends with offline '0' and none are selected by
        ' the next upload.
        pk_sqlcmd3.CommandText = "update inventory_barcode set offline = '0';"
        pk_sqlcmd3.ExecuteNonQuery()
        pk_sqlcmd3.Connection.Close()


    End Sub

    ''' <summary>
    ''' Sends pending locker transactions (offline 1, 2 or 3) to the server in batches of 20 through
    ''' uploadGZippedData.
    ''' </summary>
    Public Sub uploadCustomerLockerTrans(ByRef tLabel As String)
        Dim pk_sqlcmd3 As SqlCommand = getCmd()
        pk_sqlcmd3.Connection.Open()

        Dim rdr3 As SqlDataReader
        Dim pk_uri As New Uri(varWELSALIXLink & "APIv2/set_customer_locker_trans.php")
        Dim pk_counters As Int32

        pk_sqlcmd3.CommandText = "select * from customer_locker_trans where offline = '1' or offline= '2' or offline = '3';"

        rdr3 = pk_sqlcmd3.ExecuteReader

        Dim pk_strLine As String
        pk_strLine = ""
        pk_counters = 1
        Dim tmp_tlabel As String = tLabel
        Dim params As String = ""
        Dim params_list As Integer = 20
        Dim params_cur As Integer = 0
        While rdr3.Read = True
            tLabel = tmp_tlabel & vbCrLf & pk_counters
            pk_counters = pk_counters + 1

            ' locker_trans_id, lockertransuuid, companyid, lockeruuid, qty, 
            '    date_created, remark, adminuuid, amount
            Dim date_created As String
            Try
                Dim datetime_temp_format As DateTime
                DateTime.TryParse(rdr3("date_created").ToString(), datetime_temp_format)
                date_created = datetime_temp_format.ToString("yyyy-MM-dd HH:mm:ss")
            Catch ex As Exception
                date_created = ""
            End Try

            ' Records are joined with "(^|^)", and fields with "~~" as name=value pairs, each
            ' record repeating the key. Two rows give
            ' "key=...~~locker_trans_id=...(^|^)key=...~~locker_trans_id=...".
            If params <> "" Then
                params = params & "(^|^)"
            End If
            params = params & "key=" & apikey & _
                                                "~~locker_trans_id=" & rdr3("locker_trans_id").ToString() & _
                                                "~~lockertransuuid=" & rdr3("lockertransuuid").ToString() & _
                                                "~~companyid=" & rdr3("companyid").ToString() & _
                                                "~~lockeruuid=" & rdr3("lockeruuid").ToString() & _
                                                "~~qty=" & rdr3("qty").ToString() & _
                                                "~~date_created=" & date_created & _
                                                "~~remark=" & rdr3("remark").ToString() & _
                                                "~~adminuuid=" & rdr3("adminuuid").ToString() & _
                                                "~~amount=" & rdr3("amount").ToString() & _
                                                "~~offline=" & rdr3("offline").ToString()
            params_cur = params_cur + 1
            ' Each batch of 20 records is sent and reset; 45 rows send 20, 20, and then 5 after
            ' the loop.
            If params_cur = params_list Then
                Call uploadGZippedData(pk_uri, params)
                params = ""
                params_cur = 0
            End If

        End While
        rdr3.Close()

        pk_sqlcmd3.Connection.Close()
        ' The final partial batch is sent after the connection closes, since it needs only the uri
        ' and the built text.
        If params <> "" Then
            Call uploadGZippedData(pk_uri, params)
        End If


    End Sub

    ''' <summary>
    ''' Replaces the whole local customer_locker_trans table with the rows the server returns.
    ''' </summary>
    Public Sub importCustomerLockerTrans(ByRef tLabel As String)
        Dim pk_sqlcmd As SqlCommand = getCmd()
        pk_sqlcmd.Connection.Open()

        Dim pk_counters As Int32
        Dim pk_streamWriter As Stream
        Dim pk_byteData As Byte()
        Dim pk_request As WebRequest
        Dim pk_response As WebResponse
        Dim pk_strLine2 As String
        Dim pk_uri As New Uri(varWELSALIXLink & "APIv2/get_customer_locker_trans.php")

        pk_request = WebRequest.Create(pk_uri)
        pk_request.ContentType = "application/x-www-form-urlencoded"
        pk_request.Method = "POST"

        ' Only the key is posted, so the server decides which rows come back.
        pk_byteData = Encoding.ASCII.GetBytes("key=" & apikey)
        pk_request.ContentLength = pk_byteData.Length
        pk_streamWriter = pk_request.GetRequestStream()
        pk_streamWriter.Write(pk_byteData, 0, pk_byteData.Length)

        Try
            pk_streamWriter.Close()
        Catch ex As Exception
            MsgBox(ex.Message)
        End Try


        pk_response = pk_request.GetResponse()
        Dim pk_strReader As New StreamReader(pk_response.GetResponseStream())
        pk_strLine2 = string_func_cls.Strip(pk_strReader.ReadToEnd().Trim()).Trim()
        Dim pk_arr_str() As String
        Dim pk_strLine As String
        pk_strLine = gUnZip_php(pk_strLine2)

        pk_arr_str = Split(pk_strLine, "(^|^)")
        ' An empty or expired raw reply returns before the DELETE, so local rows stay as they
        ' were.
        If pk_strLine2 = "" Then
            Exit Sub
        ElseIf pk_strLine2 = "Your account expired." Then
            Exit Sub
        End If


        ' Every local row is deleted before the inserts, including rows still pending upload with
        ' offline 1 to 3. uploadCustomerLockerTrans has to run first if those rows must reach the
        ' server.
        pk_sqlcmd.CommandText = "DELETE FROM customer_locker_trans;"
        pk_sqlcmd.ExecuteNonQuery()

        ' locker_trans_id, lockertransuuid, companyid, lockeruuid, qty, 
        '    date_created, remark, adminuuid, amount
        pk_sqlcmd.CommandText = "INSERT INTO customer_locker_trans " & _
                "(locker_trans_id, lockertransuuid, companyid, lockeruuid, qty, " & _
                "date_created, remark, adminuuid, amount, offline) " & _
                "values (@locker_trans_id, @lockertransuuid, @companyid, @lockeruuid, @qty, " & _
                "@date_created, @remark, @adminuuid, @amount, @offline)"
        pk_sqlcmd.Parameters.Clear()
        t_my_param(pk_sqlcmd, "@locker_trans_id", SqlDbType.Int, 0)
        t_my_param(pk_sqlcmd, "@lockertransuuid", SqlDbType.NVarChar, 40)
        t_my_param(pk_sqlcmd, "@companyid", SqlDbType.Int, 0)
        t_my_param(pk_sqlcmd, "@lockeruuid", SqlDbType.NVarChar, 40)
        t_my_param(pk_sqlcmd, "@qty", SqlDbType.Float, 0)
        t_my_param(pk_sqlcmd, "@date_created", SqlDbType.DateTime, 0)
        t_my_param(pk_sqlcmd, "@remark", SqlDbType.NVarChar, 255)
        t_my_param(pk_sqlcmd, "@adminuuid", SqlDbType.NVarChar, 40)
        t_my_param(pk_sqlcmd, "@amount", SqlDbType.Float, 0)
        t_my_param(pk_sqlcmd, "@offline", SqlDbType.Int, 0)
        pk_sqlcmd.Prepare()

        pk_counters = 1
        Dim tmp_tlabel As String = tLabel
        For Each pk_result As String In pk_arr_str
            If pk_result = "" Then
                Continue For
            End If

            ' An expired-account record stops the loop, and the earlier DELETE and the rows
            ' inserted so far remain.
            If pk_result = "Your account expired." Then
                Exit For
            End If
            tLabel = tmp_tlabel & vbCrLf & pk_counters
            pk_counters = pk_counters + 1

            Dim str_arr() As String
            Dim date_created As String

            ' Fields 0 to 8 follow the column list in order. The ids pass as text to Int
            ' parameters, while qty and amount go through Val, so a non-numeric amount becomes 0.
            str_arr = Split(pk_result, "~~")
            date_created = parseDatetime2(CDate(str_arr(5).ToString.Replace("'", "")))

            pk_sqlcmd.Parameters("@locker_trans_id").Value = str_arr(0).ToString
            pk_sqlcmd.Parameters("@lockertransuuid").Value = str_arr(1).ToString
            pk_sqlcmd.Parameters("@companyid").Value = str_arr(2).ToString
            pk_sqlcmd.Parameters("@lockeruuid").Value = str_arr(3).ToString
            pk_sqlcmd.Parameters("@qty").Value = Val(str_arr(4).ToString)
            pk_sqlcmd.Parameters("@date_created").Value = date_created
            pk_sqlcmd.Parameters("@remark").Value = str_arr(6).ToString
            pk_sqlcmd.Parameters("@adminuuid").Value = str_arr(7).ToString
            pk_sqlcmd.Parameters("@amount").Value = Val(str_arr(8).ToString)
            ' offline 0 keeps the inserted rows out of uploadCustomerLockerTrans, which selects
            ' only offline 1 to 3.
            pk_sqlcmd.Parameters("@offline").Value = 0
            pk_sqlcmd.ExecuteNonQuery()

        Next

        pk_sqlcmd.Connection.Close()


    End Sub
End Class
