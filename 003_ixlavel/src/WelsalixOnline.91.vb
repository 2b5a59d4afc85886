' Synchronises utility records and related tables between the local SQL database and the online
' service over HTTP POST. Upload routines read rows whose offline flag is 1, 2 or 3. Each row
' becomes key=value pairs joined by "~~", records are joined with "(^|^)", and uploadGZippedData
' sends them in batches of 20. Import routines post the API key, decompress the reply with
' gUnZip_php and split it the same way, then clear the local table and reinsert every record
' through one prepared, parameterised command. Hash-aware imports skip the rewrite when the
' server's hash matches the stored one, and importInventoryItemAdjustMulti stages server keys in
' temp_table before pruning and refetching adjustments; each routine writes a running record count
' into its ByRef label.
Imports System.Data.SqlServerCe
Imports MySql.Data.MySqlClient
Imports System.IO
Imports System.Net
Imports System.Text
Imports System.IO.Compression


Partial Public Class WelsalixOnline

#Region "Exporting"
    ''' <summary>
    ''' Sends locally changed utilities_entry rows to the set_utilities_entry endpoint, then clears
    ''' their change flag. tLabel is ByRef so the caller sees progress: with an initial label
    ''' "Uploading", after the third row it holds "Uploading", a newline and 3.
    ''' </summary>
    Public Sub uploadUtilitiesEntry(ByRef tLabel As String)
        Dim i As Integer
        Dim mycommand As SqlClient.SqlCommand = getCmd()
        mycommand.Connection.Open()

        Dim mydata As SqlClient.SqlDataReader
        Dim tk As String
        Dim uri As New Uri(varWELSALIXLink & "APIv2/set_utilities_entry.php")

        ' Flags 1, 2 and 3 mark rows not yet synchronised; rows flagged 0 are not sent. The flag
        ' is compared as text.
        mycommand.CommandText = "select * from utilities_entry where offline = '1' or offline= '2' or offline = '3';"
        mydata = mycommand.ExecuteReader

        tk = ""
        i = 1

        Dim orgLabel As String
        orgLabel = tLabel
        Dim s As String = ""
        Dim cnt As Integer = 0
        ' Records accumulate in s and are posted every 20, so 45 pending rows go out as posts of
        ' 20 and 20, then 5 after the loop.
        Dim max_cnt As Integer = 20

        While mydata.Read

            tLabel = orgLabel & vbNewLine & i
            i += 1
            Dim datedeletetmp As Date
            Dim datedelete As String
            Dim refdatetmp As Date
            Dim refdate As String
            Dim inserton As String
            Dim updateon As String
            Try
                ' DateTime.TryParse does not throw; on empty or unparsable text it sets the target
                ' to DateTime.MinValue, so a missing date is sent as 0001-01-01 00:00:00 rather
                ' than as an empty field. refdatetmp is reused for inserton and updateon, each
                ' parse overwriting it.
                Date.TryParse(mydata.Item("refdate").ToString, refdatetmp)
                refdate = refdatetmp.ToString("yyyy-MM-dd HH:mm:ss")
            Catch ex As Exception
                refdate = ""
            End Try
            Try
                Date.TryParse(mydata.Item("inserton").ToString, refdatetmp)
                inserton = refdatetmp.ToString("yyyy-MM-dd HH:mm:ss")
            Catch ex As Exception
                inserton = ""
            End Try
            Try
                Date.TryParse(mydata.Item("updateon").ToString, refdatetmp)
                updateon = refdatetmp.ToString("yyyy-MM-dd HH:mm:ss")
            Catch ex As Exception
                updateon = ""
            End Try
            Try
                Date.TryParse(mydata.Item("datedelete").ToString, datedeletetmp)
                datedelete = datedeletetmp.ToString("yyyy-MM-dd HH:mm:ss")
            Catch ex As Exception
                datedelete = ""
            End Try


            ' The "(^|^)" separator goes only between records, so a batch of three reads
            ' r1(^|^)r2(^|^)r3 with no trailing marker; s is emptied after each post so every
            ' batch starts fresh.
            If s <> "" Then
                s &= "(^|^)"
            End If
            ' Each record repeats the API key and carries name=value pairs separated by "~~"; the
            ' four dates are the strings normalised above in yyyy-MM-dd HH:mm:ss form, other
            ' fields are sent as their raw text.
            s &= "key=" & apikey &
                "~~utid=" & mydata.Item("utid").ToString &
                "~~utuuid=" & mydata.Item("utuuid").ToString &
                "~~companyid=" & mydata.Item("companyid").ToString &
                "~~branchuuid=" & mydata.Item("branchuuid").ToString &
                "~~glaccuuid=" & mydata.Item("glaccuuid").ToString &
                "~~GLacc=" & mydata.Item("GLacc").ToString &
                "~~utiltype=" & mydata.Item("utiltype").ToString &
                "~~refno=" & mydata.Item("refno").ToString &
                "~~refuuid=" & mydata.Item("refuuid").ToString &
                "~~reftype=" & mydata.Item("reftype").ToString &
                "~~refdate=" & refdate &
                "~~uttype_uuid=" & mydata.Item("uttype_uuid").ToString &
                "~~description=" & mydata.Item("description").ToString &
                "~~totalamount=" & mydata.Item("totalamount").ToString &
                "~~paymentStatus=" & mydata.Item("paymentStatus").ToString &
                "~~paymentRemark=" & mydata.Item("paymentRemark").ToString &
                "~~paymentGLacc=" & mydata.Item("paymentGLacc").ToString &
                "~~paymentglaccuuid=" & mydata.Item("paymentglaccuuid").ToString &
                "~~tax_rate=" & mydata.Item("tax_rate").ToString &
                "~~tax_type=" & mydata.Item("tax_type").ToString &
                "~~insertby=" & mydata.Item("insertby").ToString &
                "~~inserton=" & inserton &
                "~~updateby=" & mydata.Item("updateby").ToString &
                "~~updateon=" & updateon &
                "~~parent_utuuid=" & mydata.Item("parent_utuuid").ToString &
                "~~parent_utno=" & mydata.Item("parent_utno").ToString &
                "~~datedelete=" & datedelete &
                "~~imagepath=" & mydata.Item("imagepath").ToString &
                "~~offline=" & mydata.Item("offline").ToString

            cnt += 1
            ' Equality rather than a remainder is enough because cnt returns to 0 right after each
            ' post.
            If cnt = max_cnt Then
                uploadGZippedData(uri, s)
                s = ""
                cnt = 0
            End If

        End While

        ' The reader must be closed before the update below, because the connection cannot run
        ' another command while a data reader on it is open. Any partial batch still in s is then
        ' posted.
        mydata.Close()
        If s <> "" Then
            uploadGZippedData(uri, s)
        End If

        ' Only flags 1 and 2 are reset to 0; rows flagged 3 were uploaded above but keep their
        ' flag, so they are selected and sent again on the next run.
        mycommand.CommandText = "update utilities_entry set offline = '0' where (offline = '1' or offline = '2')"
        mycommand.ExecuteNonQuery()

        mycommand.Connection.Close()
    End Sub

    ''' <summary>
    ''' Uploads utilities_type rows with the same batching scheme as uploadUtilitiesEntry, with only
    ''' datedelete normalised as a date; the connection is closed before the final partial batch is
    ''' posted.
    ''' </summary>
    Public Sub uploadUtilitiesType(ByRef tLabel As String)
        Dim i As Integer

        Dim mycommand As SqlClient.SqlCommand = getCmd()
        mycommand.Connection.Open()

        Dim mydata As SqlClient.SqlDataReader
        Dim tk As String
        Dim uri As New Uri(varWELSALIXLink & "APIv2/set_utilities_type.php")

        mycommand.CommandText = "select * from utilities_type where offline = '1' or offline= '2' or offline = '3';"
        mydata = mycommand.ExecuteReader

        tk = ""
        i = 1

        Dim orgLabel As String
        orgLabel = tLabel
        Dim s As String = ""
        Dim cnt As Integer = 0
        Dim max_cnt As Integer = 20

        While mydata.Read

            tLabel = orgLabel & vbNewLine & i
            i += 1
            Dim datedeletetmp As Date
            Dim datedelete As String
            Try
                ' As above, an unparsable or empty datedelete becomes 0001-01-01 00:00:00 because
                ' TryParse yields DateTime.MinValue on failure.
                Date.TryParse(mydata.Item("datedelete").ToString, datedeletetmp)
                datedelete = datedeletetmp.ToString("yyyy-MM-dd HH:mm:ss")
            Catch ex As Exception
                datedelete = ""
            End Try


            If s <> "" Then
                s &= "(^|^)"
            End If
            s &= "key=" & apikey &
                "~~utiltypeid=" & mydata.Item("utiltypeid").ToString &
                "~~companyid=" & mydata.Item("companyid").ToString &
                "~~utiltypeuuid=" & mydata.Item("utiltypeuuid").ToString &
                "~~datedelete=" & datedelete &
                "~~utiltype=" & mydata.Item("utiltype").ToString &
                "~~offline=" & mydata.Item("offline").ToString

            cnt += 1
            If cnt = max_cnt Then
                uploadGZippedData(uri, s)
                s = ""
                cnt = 0
            End If
        End While

        mydata.Close()
        mycommand.Connection.Close()
        If s <> "" Then
            uploadGZippedData(uri, s)
        End If
    End Sub
#End Region
#Region "Importing"
    ''' <summary>
    ''' Replaces the local utilities_type table with the server's list. It posts the API key and
    ''' decompresses the reply; unless the reply is empty or the expiry message, it deletes every
    ''' local row and inserts each received record with offline set to 0.
    ''' </summary>
    Public Sub importUtilitiesType(ByRef tLabel As String)
        Dim i As Integer

        Dim mycommand As SqlClient.SqlCommand = getCmd()
        mycommand.Connection.Open()
        Dim uri As New Uri(varWELSALIXLink & "APIv2/get_utilities_type.php")
        Dim request As WebRequest = WebRequest.Create(uri)
        request.ContentType = "application/x-www-form-urlencoded"
        request.Method = "POST"


        ' The body is form-encoded and holds only the key; with ASCII encoding ContentLength
        ' equals the character count.
        Dim postData As String = "key=" & apikey
        Dim byteArray As Byte() = Encoding.ASCII.GetBytes(postData)
        request.ContentLength = byteArray.Length
        Dim dataStream As Stream = request.GetRequestStream()
        dataStream.Write(byteArray, 0, byteArray.Length)
        Try
            dataStream.Close()
        Catch ex As Exception
            MsgBox(ex.Message)
        End Try


        Dim response As WebResponse = request.GetResponse()

        Dim reader As StreamReader = New StreamReader(response.GetResponseStream())

        ' The empty and expiry checks below test this stripped reply before decompression, not tk.
        Dim tk_result As String = string_func_cls.Strip(reader.ReadToEnd().Trim()).Trim()

        Dim tk As String = gUnZip_php(tk_result)
        Dim ts() As String = Split(tk, "(^|^)")

        ' An empty reply or the expiry message returns before any DELETE, so the local table keeps
        ' its previous contents.
        If tk_result = "" Then
            Exit Sub
        End If
        If tk_result = "Your account expired." Then
            Exit Sub
        End If


        ' From here the import is a full replace: deleted rows come back only through the inserts
        ' in the loop, so an exception mid-loop leaves the table partly filled.
        mycommand.CommandText = "DELETE FROM utilities_type;"
        mycommand.ExecuteNonQuery()

        mycommand.CommandText = "INSERT INTO utilities_type (utiltypeid, companyid, utiltypeuuid, datedelete, utiltype, offline ) " &
                                    "values (@utiltypeid, @companyid, @utiltypeuuid, @datedelete, @utiltype, @offline)"

        ' Parameters are declared once with their types and sizes and the command is prepared;
        ' only their values change per record.
        mycommand.Parameters.Clear()
        t_my_param(mycommand, "@utiltypeid", SqlDbType.Int, 0)
        t_my_param(mycommand, "@companyid", SqlDbType.Int, 0)
        t_my_param(mycommand, "@utiltypeuuid", SqlDbType.NVarChar, 40)
        t_my_param(mycommand, "@datedelete", SqlDbType.DateTime, 0)
        t_my_param(mycommand, "@utiltype", SqlDbType.NVarChar, 40)
        t_my_param(mycommand, "@offline", SqlDbType.Int, 0)

        mycommand.Prepare()



        i = 1
        Dim orgLabel As String
        orgLabel = tLabel
        For Each t In ts
            ' Empty pieces, such as one after a trailing "(^|^)" or from an empty payload, are
            ' skipped; an expiry message appearing as a record stops the import and keeps the rows
            ' inserted so far.
            If t = "" Then
                Continue For
            End If
            If t = "Your account expired." Then
                Exit For
            End If

            tLabel = orgLabel & vbNewLine & i
            i += 1

            ' Fields are positional here, unlike the named pairs sent on upload: 0 id, 1 company,
            ' 2 uuid, 3 delete date, 4 type name.
            Dim t2() As String = Split(t, "~~")

            ' Single quotes are removed before CDate, which raises an exception on text it cannot
            ' convert and so ends the import.
            Dim datedelete As String = parseDatetime2(CDate(t2(3).ToString.Replace("'", "")))

            ' Val returns 0 for non-numeric text, so a malformed id is stored as 0 rather than
            ' failing.
            mycommand.Parameters("@utiltypeid").Value = Val(t2(0).ToString)
            mycommand.Parameters("@companyid").Value = Val(t2(1).ToString)
            mycommand.Parameters("@utiltypeuuid").Value = t2(2).ToString
            mycommand.Parameters("@datedelete").Value = datedelete
            mycommand.Parameters("@utiltype").Value = t2(4).ToString
            ' Imported rows are marked 0 so the upload routines, which select only flags 1 to 3,
            ' do not send them back.
            mycommand.Parameters("@offline").Value = 0

            mycommand.ExecuteNonQuery()
        Next

        mycommand.Connection.Close()
    End Sub

    ''' <summary>
    ''' Refreshes lazada_product from the server unless the server's hash equals the stored one.
    ''' Every path returns True; with no declared return type the value is returned as Object.
    ''' </summary>
    Public Function importLazadaProduct(ByRef tLabel As String)
        Dim mycommand As SqlClient.SqlCommand = getCmd()
        mycommand.Connection.Open()

        Dim uri As New Uri(varWELSALIXLink & "APIv2/get_lazada_product.php")
        Dim request As WebRequest = WebRequest.Create(uri)
        request.ContentType = "application/x-www-form-urlencoded"
        request.Method = "POST"

        ' The last stored hash is sent in the request and also compared with the reply below.
        Dim last_hash As String = getLastHash("importLazadaProduct")
        Dim postData As String = "key=" & apikey & "&last_hash=" & last_hash
        Dim byteArray As Byte() = Encoding.ASCII.GetBytes(postData)
        request.ContentLength = byteArray.Length
        Dim dataStream As Stream = request.GetRequestStream()
        dataStream.Write(byteArray, 0, byteArray.Length)
        Try
            dataStream.Close()
        Catch ex As Exception
            MsgBox(ex.Message)
        End Try

        Dim response As WebResponse = request.GetResponse()

        Dim reader As StreamReader = New StreamReader(response.GetResponseStream())

        Dim tk_result As String = string_func_cls.Strip(reader.ReadToEnd().Trim()).Trim()
        Dim tk As String = gUnZip_php(tk_result)

        ' This check runs on the stripped reply, before decompressed text is split on the hash
        ' marker.
        If tk_result = "" Or tk_result = "Your account expired." Then
            Return True
        End If


        ' A reply of the form hash(^hash^)records carries a version hash. If it equals last_hash
        ' nothing is rewritten; otherwise the new hash is saved and only the part after the marker
        ' is parsed. A reply without the marker is parsed whole and leaves the stored hash
        ' unchanged.
        If tk.Contains("(^hash^)") Then
            Dim hash_values() As String = Split(tk, "(^hash^)")

            Dim new_hash As String = hash_values(0)
            If new_hash = last_hash Then
                mycommand.Connection.Close()
                Return True
            End If
            ' The hash is stored before the inserts run, so a failure during them still records
            ' this version as seen.
            setLastHash(new_hash, "importLazadaProduct")
            tk = hash_values(1)
        End If

        Dim ts() As String = Split(tk, "(^|^)")

        ' Full replace, as in importUtilitiesType: every row is deleted and rebuilt from the
        ' reply.
        mycommand.CommandText = "Delete from lazada_product"
        mycommand.ExecuteNonQuery()

        mycommand.CommandText = "Insert into lazada_product(lazproduuid, lazitemid, companyid, itemuuid, priceuuid,lazsellersku, lazskuid, shopeesellersku, shopeesellersku_child, shopee_item_id," _
                                                     & "shopee_child_item_id, shopsku, laz_onhand, shopee_onhand, offline) values(@lazproduuid, @lazitemid, @companyid, @itemuuid, @priceuuid," _
                                                     & "@lazsellersku, @lazskuid, @shopeesellersku, @shopeesellersku_child, @shopee_item_id," _
                                                     & "@shopee_child_item_id, @shopsku, @laz_onhand, @shopee_onhand, @offline);"
        mycommand.CommandText = t_my_insert(mycommand.CommandText)
        mycommand.Parameters.Clear()

        ' Values are assigned by parameter name in the loop, so each name here must match a
        ' placeholder in the insert text.
        t_my_param(mycommand, "@lazproduuid", SqlDbType.NVarChar, 40)
        t_my_param(mycommand, "@lazitemid", SqlDbType.Int, 0)
        t_my_param(mycommand, "@companyid", SqlDbType.Int, 0)
        t_my_param(mycommand, "@itemuuid", SqlDbType.NVarChar, 100)
        t_my_param(mycommand, "@priceuuid", SqlDbType.NVarChar, 100)
        t_my_param(mycommand, "@lazsellersku", SqlDbType.NVarChar, 100)
        t_my_param(mycommand, "@lazskuid", SqlDbType.NVarChar, 100)
        t_my_param(mycommand, "@shopeesellersku", SqlDbType.NVarChar, 100)
        t_my_param(mycommand, "@shopeesellersku_child", SqlDbType.NVarChar, 100)
        t_my_param(mycommand, "@shopee_item_id", SqlDbType.NVarChar, 100)
        t_my_param(mycommand, "@shopee_child_item_id", SqlDbType.NVarChar, 100)
        t_my_param(mycommand, "@shopsku", SqlDbType.NVarChar, 100)
        t_my_param(mycommand, "@laz_onhand", SqlDbType.Float, 0)
        t_my_param(mycommand, "@shopee_onhand", SqlDbType.Float, 0)
        t_my_param(mycommand, "@offline", SqlDbType.Int, 0)
        mycommand.Prepare()

        Dim i As Integer = 1

        Dim orgLabel As String
        orgLabel = tLabel

        For Each t In ts
            If t = "" Then
                Continue For
            End If
            If t = "Your account expired." Then
                Exit For
            End If

            tLabel = orgLabel & vbNewLine & i
            i += 1

            Dim t2() As String = Split(t, "~~")

            ' Each field drops single quotes before use; fields 1, 12 and 13 go through Val, so
            ' "12.5" becomes 12.5 and empty text becomes 0.
            mycommand.Parameters("@lazproduuid").Value = t2(0).ToString.Replace("'", "")
            mycommand.Parameters("@lazitemid").Value = Val(t2(1).ToString.Replace("'", ""))
            mycommand.Parameters("@companyid").Value = t2(2).ToString.Replace("'", "")
            mycommand.Parameters("@itemuuid").Value = t2(3).ToString.Replace("'", "")
            mycommand.Parameters("@priceuuid").Value = t2(4).ToString.Replace("'", "")
            mycommand.Parameters("@lazsellersku").Value = t2(5).ToString.Replace("'", "")
            mycommand.Parameters("@lazskuid").Value = t2(6).ToString.Replace("'", "")
            mycommand.Parameters("@shopeesellersku").Value = t2(7).ToString.Replace("'", "")
            mycommand.Parameters("@shopeesellersku_child").Value = t2(8).ToString.Replace("'", "")
            mycommand.Parameters("@shopee_item_id").Value = t2(9).ToString.Replace("'", "")
            mycommand.Parameters("@shopee_child_item_id").Value = t2(10).ToString.Replace("'", "")
            mycommand.Parameters("@shopsku").Value = t2(11).ToString.Replace("'", "")
            mycommand.Parameters("@laz_onhand").Value = Val(t2(12).ToString.Replace("'", ""))
            mycommand.Parameters("@shopee_onhand").Value = Val(t2(13).ToString.Replace("'", ""))
            mycommand.Parameters("@offline").Value = 0
            mycommand.ExecuteNonQuery()
        Next

        mycommand.Connection.Close()
        Return True
    End Function

    ''' <summary>
    ''' Loads the server's adjustment keys and their creation, update and delete dates into
    ''' temp_table, replacing its contents. The returned string is a status for
    ''' importInventoryItemAdjustMulti: "" after a load or on an empty reply, the expiry text, the
    ''' reply on authentication failure, or "Hash match" when the server reports no change.
    ''' </summary>
    Public Function importInventoryItemAdjustTemp(ByRef tLabel As String) As String
        Dim mycommand As SqlClient.SqlCommand = getCmd()
        mycommand.Connection.Open()

        Dim uri As New Uri(varWELSALIXLink & "APIv2/get_inventoryitem_adjust_temp.php")
        Dim request As WebRequest = WebRequest.Create(uri)
        request.ContentType = "application/x-www-form-urlencoded"
        request.Method = "POST"

        Dim last_hash As String = getLastHash("importLazadaProduct")
        Dim postData As String = "key=" & apikey & "&last_hash=" & last_hash
        Dim byteArray As Byte() = Encoding.ASCII.GetBytes(postData)
        request.ContentLength = byteArray.Length
        Dim dataStream As Stream = request.GetRequestStream()
        dataStream.Write(byteArray, 0, byteArray.Length)
        Try
            dataStream.Close()
        Catch ex As Exception
            MsgBox(ex.Message)
        End Try

        Dim response As WebResponse = request.GetResponse()

        Dim reader As StreamReader = New StreamReader(response.GetResponseStream())

        Dim tk_result As String = string_func_cls.Strip(reader.ReadToEnd().Trim()).Trim()
        Dim tk As String = gUnZip_php(tk_result)

        If tk_result = "" Then
            Return ""
        End If
        If tk_result = "Your account expired." Then
            Return tk_result
        End If
        ' Authentication failure is tested on the decompressed text, unlike the two checks above.
        If tk = "Authentication failed" Then
            Return tk_result
        End If


        If tk.Contains("(^hash^)") Then
            Dim hash_values() As String = Split(tk, "(^hash^)")

            Dim new_hash As String = hash_values(0)
            If new_hash = last_hash Then
                mycommand.Connection.Close()
                ' The caller treats this text as nothing to do and skips pruning and refetching.
                Return "Hash match"
            End If
            setLastHash(new_hash, "importLazadaProduct")
            tk = hash_values(1)
        End If

        Dim ts() As String = Split(tk, "(^|^)")

        ' temp_table is cleared whenever the hash differs, so after a load it holds only the
        ' latest server list.
        mycommand.CommandText = "DELETE FROM temp_table;"
        mycommand.ExecuteNonQuery()

        mycommand.CommandText = "INSERT INTO temp_table (tempid, tempuuid, datecreation, dateupdate, datedelete) values (@tempid, @tempuuid, @datecreation, @dateupdate, @datedelete)"
        mycommand.Parameters.Clear()

        t_my_param(mycommand, "@tempid", SqlDbType.BigInt, 0)
        t_my_param(mycommand, "@tempuuid", SqlDbType.NVarChar, 40)
        t_my_param(mycommand, "@datecreation", SqlDbType.DateTime, 0)
        t_my_param(mycommand, "@dateupdate", SqlDbType.DateTime, 0)
        t_my_param(mycommand, "@datedelete", SqlDbType.DateTime, 0)

        mycommand.Prepare()

        Dim i As Integer = 1


        Dim orgLabel As String
        orgLabel = tLabel

        For Each t In ts
            If t = "" Then
                Continue For
            End If
            If t = "Your account expired." Then
                ' Unlike the other imports, an expiry record here also shows a message before
                ' stopping.
                MsgBox("Your online account expired, please do not use serial online.")
                Exit For
            End If

            tLabel = orgLabel & vbNewLine & i
            i += 1

            Dim t2() As String = Split(t, "~~")

            ' Positions: 0 id, 1 uuid, 2 creation, 3 update, 4 delete date. Each date must convert
            ' with CDate or the exception ends the load.
            Dim datecreation As String = parseDatetime2(CDate(t2(2).ToString))
            Dim dateupdate As String = parseDatetime2(CDate(t2(3).ToString))
            Dim datedelete As String = parseDatetime2(CDate(t2(4).ToString))

            mycommand.Parameters("@tempid").Value = Val(t2(0).ToString)
            mycommand.Parameters("@tempuuid").Value = t2(1).ToString
            mycommand.Parameters("@datecreation").Value = datecreation
            mycommand.Parameters("@dateupdate").Value = dateupdate
            mycommand.Parameters("@datedelete").Value = datedelete

            mycommand.ExecuteNonQuery()
        Next

        mycommand.Connection.Close()
        Return ""
    End Function
    ''' <summary>
    ''' Synchronises inventoryitem_adjust with the server in three steps. It refreshes temp_table,
    ''' then deletes local adjustments the server has since changed or dropped. Finally it fetches
    ''' every adjustment the server lists that is not present locally, 20 keys per request.
    ''' </summary>
    Public Sub importInventoryItemAdjustMulti(ByRef tLabel As String)
        Dim orgLabel As String = tLabel
        Dim s As String = importInventoryItemAdjustTemp(tLabel)

        ' Any status other than these three, including "" after a successful load, continues to
        ' the sync.
        If s = "Your account expired." Then
            Exit Sub
        End If
        If s = "Authentication failed" Then
            MsgBox(s)
            Exit Sub
        End If

        If s = "Hash match" Then
            Exit Sub
        End If

        ' The label is reset because importInventoryItemAdjustTemp left its own row count in it.
        tLabel = orgLabel

        Dim mycommand As SqlClient.SqlCommand = getCmd()
        mycommand.Connection.Open()

        ' A second connection is needed because mycommand's reader stays open while the deletes
        ' run.
        Dim mycommand2 As SqlClient.SqlCommand = getCmd()
        mycommand2.Connection.Open()

        ' First branch: a server row whose delete or update date has a year after 2000 and is
        ' later than the local second or first approval date. Years of 2000 or earlier count as
        ' unset, so a delete date of 1900-01-01 never qualifies. Server rows with no local match
        ' give NULL comparisons and drop out. Second branch: local rows flagged offline 0 that the
        ' server no longer lists; local rows with other flags are kept.
        mycommand.CommandText = "select tt.tempuuid as tempuuid from temp_table tt " _
                                & " left join inventoryitem_adjust ia on ia.adjustuuid = tt.tempuuid " _
                                & " where (datepart(year, tt.datedelete) > 2000 and tt.datedelete > ia.approval2_date) or " _
                                & " (datepart(year, tt.dateupdate) > 2000 and tt.dateupdate > ia.approval1_date) " _
                                & " union" _
                                & " select ia.adjustuuid as tempuuid from inventoryitem_adjust ia " _
                                & " left join temp_table tt on tt.tempuuid = ia.adjustuuid " _
                                & " where (tt.tempuuid is null and ia.offline = '0');"
        mycommand.CommandText = t_my_select(mycommand.CommandText)

        Dim mydata As SqlClient.SqlDataReader = mycommand.ExecuteReader

        While mydata.Read
            mycommand2.CommandText = "delete from inventoryitem_adjust where adjustuuid = @adjustuuid;"
            mycommand2.Parameters.Clear()
            mycommand2.Parameters.AddWithValue("@adjustuuid", mydata.Item("tempuuid").ToString)
            mycommand2.ExecuteNonQuery()
        End While
        mydata.Close()
        mycommand2.Connection.Close()

        ' This runs after the deletes, so it picks up both keys new on the server and the ones
        ' just removed above, which are reloaded in their server form.
        mycommand.CommandText = "select tt.tempuuid from temp_table tt " _
                                & " left join inventoryitem_adjust ia on ia.adjustuuid = tt.tempuuid" _
                                & " where ia.adjustuuid is null;"
        mydata = mycommand.ExecuteReader

        Dim n As Integer = 0
        Dim m As Integer = 0
        Dim s2 As String = ""

        Dim orgLabel2 As String = tLabel
        While mydata.Read
            ' Keys are wrapped in colons and comma-separated, so three keys give :a:,:b:,:c:. n
            ' counts the current batch and m the running total shown in the label.
            If s2 = "" Then
                s2 &= ":" & mydata.Item("tempuuid").ToString & ":"
            Else
                s2 &= ",:" & mydata.Item("tempuuid").ToString & ":"
            End If
            n += 1
            m += 1
            tLabel = orgLabel2 & vbNewLine & m
            ' Every 20 keys the batch is sent and reset, so 45 missing keys are fetched as 20 and
            ' 20, then 5 after the loop.
            If n = 20 Then
                importInventoryItemAdjustViaadjustuuid(s2)
                s2 = ""
                n = 0
            End If
        End While
        mydata.Close()
        ' This final call runs even when s2 is empty, which happens when no key is missing or the
        ' count is an exact multiple of 20.
        importInventoryItemAdjustViaadjustuuid(s2)

        mycommand.Connection.Close()
    End Sub
#End Region
End Class
