' Synchronises local SQL Server tables with a remote web API through form-encoded POSTs that carry
' apikey. Contact relations and inventory balances are downloaded, decoded with gUnZip_php, split
' into records on "(^|^)" and into fields on "~~", and inserted after the local table is emptied.
' Locally changed balance rows (offline 1, 2 or 3) are posted one at a time and passed to
' updateOfflineValue. importInventoryItemBalanceMulti is the incremental path: it fills temp_table
' with the server's ids, deletes synced local rows the server no longer lists, and fetches missing
' rows in batches of 20. Every method takes tLabel ByRef and rewrites it as the starting text plus
' a running count, so the caller can show progress.
Imports System.Data.SqlClient
Imports System.Windows.Forms
Imports System.IO
Imports MySql.Data.MySqlClient
Imports System.Runtime.Serialization.Formatters.Binary


Partial Public Class WelsalixOnline


    ''' <summary>
    ''' Replaces the whole local contact_relation table with the server's copy. The empty and expiry
    ''' checks run before the DELETE, so those responses leave the table untouched. Each record
    ''' needs at least ten "~~"-separated fields: uuid, company id, customer uuid, parent customer
    ''' uuid, relation, remark, three dates and insert_by.
    ''' </summary>
    Sub importContactRelation(ByRef tLabel As String)
        Dim cmd As SqlClient.SqlCommand = getCmd()
        cmd.Connection.Open()
        Dim i As Integer

        Dim str As String
        Dim resultStr, tempStr As String
        Dim postReqStream As IO.Stream
        Dim postbytes() As Byte
        Dim getAddressInfo As New Uri(varWELSALIXLink & "APIv2/get_contact_relation.php")
        Dim postReq As System.Net.WebRequest = Net.WebRequest.Create(getAddressInfo)
        Dim postResp As System.Net.WebResponse
        Dim reader As IO.StreamReader
        Dim builder, result As String
        Dim resultArr() As String
        postReq.ContentType = "application/x-www-form-urlencoded"
        postReq.Method = "POST"
        ' The body carries only the API key. It is ASCII-encoded, and ContentLength must equal its
        ' byte count before the request stream is opened.
        postbytes = System.Text.Encoding.ASCII.GetBytes("key=" & apikey)
        postReq.ContentLength = postbytes.Length()
        postReqStream = postReq.GetRequestStream()
        postReqStream.Write(postbytes, 0, postbytes.Length)
        Try
            postReqStream.Close()
        Catch ex As Exception
            MsgBox(ex.Message)
        End Try

        postResp = postReq.GetResponse()
        reader = New IO.StreamReader(postResp.GetResponseStream())
        ' Strip and the trims clean the raw text, and gUnZip_php then turns it into the delimited
        ' payload. The empty and expiry checks below test the raw text, not the decoded one.
        result = string_func_cls.Strip(reader.ReadToEnd().Trim).Trim()
        tempStr = gUnZip_php(result)


        If result = "" Then
            Exit Sub
        ElseIf result = "Your account expired." Then
            Exit Sub
        End If

        ' Records are separated by the literal "(^|^)" with exact, case-sensitive matching. A
        ' trailing separator yields an empty last element, which the loop skips.
        resultArr = Split(tempStr, "(^|^)", , CompareMethod.Binary)

        ''remove all data 
        cmd.CommandText = "DELETE FROM contact_relation;"
        ' Clearing the table first makes the import a full replacement. Every inserted row then
        ' gets offline = 0.
        cmd.ExecuteNonQuery()

        With cmd
            ' The INSERT is prepared once with typed, sized parameters from t_my_param, and only
            ' the parameter values change per record.
            .CommandText = "INSERT INTO contact_relation (cr_uuid, companyid, customeruuid, parent_customeruuid, relation, remark, insert_date, update_date, delete_date, insert_by, offline ) " +
                "values (@cr_uuid, @companyid, @customeruuid, @parent_customeruuid, @relation, @remark, @insert_date, @update_date, @delete_date, @insert_by, @offline)"
            .Parameters.Clear()

            t_my_param(cmd, "@cr_uuid", SqlDbType.NVarChar, 40)
            t_my_param(cmd, "@companyid", SqlDbType.Int, 0)
            t_my_param(cmd, "@customeruuid", SqlDbType.NVarChar, 40)
            t_my_param(cmd, "@parent_customeruuid", SqlDbType.NVarChar, 40)
            t_my_param(cmd, "@relation", SqlDbType.NVarChar, 50)
            t_my_param(cmd, "@remark", SqlDbType.NVarChar, 255)
            t_my_param(cmd, "@insert_date", SqlDbType.DateTime, 0)
            t_my_param(cmd, "@update_date", SqlDbType.DateTime, 0)
            t_my_param(cmd, "@delete_date", SqlDbType.DateTime, 0)
            t_my_param(cmd, "@insert_by", SqlDbType.Int, 0)
            t_my_param(cmd, "@offline", SqlDbType.Int, 0)
            .Prepare()
        End With
        i = 1
        str = tLabel
        For Each line As String In resultArr
            ' Empty records insert nothing and do not advance the progress counter.
            If line = "" Then

            ElseIf line = "Your account expired." Then
                ' The expiry text can also arrive inside the payload. The loop stops there and
                ' keeps the rows already inserted, while the rest of the table stays empty.
                MsgBox("Your online account expired, please do not use serial online.")
                Exit For
            Else
                ' Progress text is the caller's original label, a new line and the number of the
                ' record being inserted, for example the label followed by 3 for the third
                ' non-empty record.
                tLabel = str & vbNewLine & i
                i = i + 1
                Dim lineArr() As String
                lineArr = Split(line, "~~", , CompareMethod.Binary)

                Dim insert_date, update_date, delete_date As String
                Dim tempDate As Date
                Try
                    ' Quotes are removed before parsing. When TryParse fails it sets tempDate to
                    ' Date.MinValue (year 1), so the year check also catches unparseable text and
                    ' stores the 1900 fallback. The Catch covers a record with too few fields.
                    Date.TryParse(lineArr(6).ToString.Replace("'", ""), tempDate)
                    If tempDate.Year < 1900 Then
                        insert_date = "1900-01-01 00:00:00"
                    Else
                        insert_date = tempDate.ToString("yyyy-MM-dd HH:mm:ss")
                    End If
                Catch ex As Exception
                    insert_date = "1900-01-01 00:00:00"
                End Try

                Try
                    ' tempDate is reused, but each TryParse overwrites it, with MinValue on
                    ' failure, so no value carries over from the previous date field.
                    Date.TryParse(lineArr(7).ToString.Replace("'", ""), tempDate)
                    If tempDate.Year < 1900 Then
                        update_date = "1900-01-01 00:00:00"
                    Else
                        update_date = tempDate.ToString("yyyy-MM-dd HH:mm:ss")
                    End If
                Catch ex As Exception
                    update_date = "1900-01-01 00:00:00"
                End Try

                Try
                    Date.TryParse(lineArr(8).ToString.Replace("'", ""), tempDate)
                    If tempDate.Year < 1900 Then
                        delete_date = "1900-01-01 00:00:00"
                    Else
                        delete_date = tempDate.ToString("yyyy-MM-dd HH:mm:ss")
                    End If
                Catch ex As Exception
                    delete_date = "1900-01-01 00:00:00"
                End Try


                cmd.Parameters("@cr_uuid").Value = lineArr(0).ToString
                ' Val reads the leading numeric part and returns 0 for non-numeric text, so
                ' "12abc" stores 12 and "" stores 0.
                cmd.Parameters("@companyid").Value = Val(lineArr(1).ToString)
                cmd.Parameters("@customeruuid").Value = lineArr(2).ToString
                cmd.Parameters("@parent_customeruuid").Value = lineArr(3).ToString
                cmd.Parameters("@relation").Value = lineArr(4).ToString
                cmd.Parameters("@remark").Value = lineArr(5).ToString
                cmd.Parameters("@insert_date").Value = insert_date
                cmd.Parameters("@update_date").Value = update_date
                cmd.Parameters("@delete_date").Value = delete_date
                cmd.Parameters("@insert_by").Value = Val(lineArr(9).ToString)
                ' offline = 0 marks the row as matching the server. This differs from the values 1
                ' to 3 that uploadInventoryitemBalance picks up for sending.
                cmd.Parameters("@offline").Value = 0

                cmd.ExecuteNonQuery()
            End If
        Next
        cmd.Connection.Close()
    End Sub

    ''' <summary>
    ''' Pushes each local balance row whose offline flag is 1, 2 or 3 to the server, sending one
    ''' POST per row, and passes each row to updateOfflineValue as it goes.
    ''' </summary>
    Sub uploadInventoryitemBalance(ByRef tLabel As String)
        Dim cmd As SqlClient.SqlCommand = getCmd()

        Dim balance_str As String
        Dim i As Integer
        cmd.Connection.Open()
        Dim reader As SqlDataReader
        Dim postReq As System.Net.WebRequest

        Dim builder, result, str_createdate, str_datereceive, str_balance_usage, str_original_mfg As String
        Dim str As String
        Dim get_result As System.Net.WebResponse
        Dim apiHandlerUri As Uri
        Dim postbytes() As Byte


        Dim count As Integer
        Dim time_startstr As String
        Dim postReqStream As IO.Stream

        Dim getresult_str As String

        Dim tempuuid As String
        Dim tempint As Integer

        apiHandlerUri = New Uri(varWELSALIXLink + "API/set_inventoryitem_balance.php")

        cmd.CommandText = "select * from inventoryitem_balance where offline = '1' or offline= '2' or offline = '3';"
        reader = cmd.ExecuteReader()

        balance_str = ""
        i = 1

        str = tLabel
        tempuuid = ""
        tempint = 0
        Do While reader.Read()
            tLabel = str & vbNewLine & i
            i = i + 1

            postReq = System.Net.WebRequest.Create(apiHandlerUri)
            postReq.ContentType = "application/x-www-form-urlencoded"
            postReq.Method = "POST"
            ' Each date column goes through parseDateTime with a 1949 fallback for empty or
            ' unparseable values before it is added to the body.
            str_datereceive = parseDateTime(reader("datereceive").ToString, "1949-01-01 00:00:01")
            str_createdate = parseDateTime(reader("creation_date").ToString, "1949-01-01 00:00:01")
            str_original_mfg = parseDateTime(reader("mfg_expiry_date").ToString, "1949-01-01 00:00:01")
            str_balance_usage = parseDateTime(reader("expiry_date").ToString, "1949-01-01 00:00:01")
            ' Values are appended to the form body as read, using the same column set the download
            ' side inserts. The row's current offline flag is added at the end.
            postbytes = System.Text.Encoding.ASCII.GetBytes("key=" & apikey & _
                                                            "&balanceid=" & reader("balanceid").ToString & _
                                                             "&balanceuuid=" & reader("balanceuuid").ToString & _
                                                             "&receiveuuid=" & reader("receiveuuid").ToString & _
                                                             "&locid=" & reader("locid").ToString & _
                                                             "&locuuid=" & reader("locuuid").ToString & _
                                                             "&itemid=" & reader("itemid").ToString & _
                                                             "&itemuuid=" & reader("itemuuid").ToString & _
                                                             "&vendoruuid=" & reader("vendoruuid").ToString & _
                                                             "&initialqty=" & reader("initialqty").ToString & _
                                                             "&balance=" & reader("balance").ToString & _
                                                             "&balance_usage=" & reader("balance_usage").ToString & _
                                                             "&itemcost=" & reader("itemcost").ToString & _
                                                             "&priceuuid=" & reader("priceuuid").ToString & _
                                                             "&track=" & reader("track").ToString & _
                                                             "&companyid=" & reader("companyid").ToString & _
                                                             "&datereceive=" & str_datereceive & _
                                                             "&creation_date=" & str_createdate & _
                                                             "&mfg_expiry_date=" & str_original_mfg & _
                                                             "&expiry_date=" & str_balance_usage & _
                                                             "&receive_tax=" & reader("receive_tax").ToString & _
                                                             "&offline=" & reader("offline").ToString _
                                                            )

            Dim postReqStream2 As System.IO.Stream = Nothing
            ' Errors from sending the body or reading the response are swallowed, so one failed
            ' row does not stop the loop.
            Try
                postReq.ContentLength = postbytes.Length()
                postReqStream2 = postReq.GetRequestStream()
                postReqStream2.Write(postbytes, 0, postbytes.Length)
                get_result = postReq.GetResponse()
                Dim reader2223 As New IO.StreamReader(get_result.GetResponseStream())
                getresult_str = string_func_cls.Strip(reader2223.ReadToEnd().Trim).Trim
            Catch ex As Exception
            End Try
            Try
                ' Closing has its own Try, so a failure here is shown to the user instead of being
                ' ignored.
                postReqStream2.Close()
            Catch ex As Exception
                MsgBox(ex.Message)
            End Try

            'write on offline 2 online 
            updateOfflineValue(tempuuid, tempint, "inventoryitem_balance", "balanceuuid", reader("balanceuuid").ToString, False)
        Loop
        reader.Close()

        ' After all rows have been passed in and the reader is closed, one final call follows with
        ' an empty uuid and True.
        updateOfflineValue(tempuuid, tempint, "inventoryitem_balance", "balanceuuid", "", True)
        cmd.Connection.Close()

    End Sub

    ''' <summary>
    ''' Fully reloads inventoryitem_balance from the server, in the same shape as the contact import
    ''' but with twenty fields per record. The 600-second command timeout covers the DELETE and the
    ''' inserts. The DELETE has no condition, so local rows with unsent changes are removed too.
    ''' </summary>
    Sub importInventoryitemBalance(ByRef tLabel As String)
        Dim cmd As SqlClient.SqlCommand = getCmd()
        cmd.Connection.Open()
        cmd.CommandTimeout = 600
        Dim i As Integer

        Dim str As String
        Dim resultStr, tempStr As String
        Dim postReqStream As IO.Stream
        Dim postbytes() As Byte
        Dim getAddressInfo As New Uri(varWELSALIXLink & "APIv2/get_inventoryitem_balance.php")
        Dim postReq As System.Net.WebRequest = Net.WebRequest.Create(getAddressInfo)
        Dim postResp As System.Net.WebResponse
        Dim reader As IO.StreamReader
        Dim builder, result As String
        Dim resultArr() As String
        postReq.ContentType = "application/x-www-form-urlencoded"
        postReq.Method = "POST"
        postbytes = System.Text.Encoding.ASCII.GetBytes("key=" & apikey)
        postReq.ContentLength = postbytes.Length()
        postReqStream = postReq.GetRequestStream()
        postReqStream.Write(postbytes, 0, postbytes.Length)
        Try
            postReqStream.Close()
        Catch ex As Exception
            MsgBox(ex.Message)
        End Try

        postResp = postReq.GetResponse()
        reader = New IO.StreamReader(postResp.GetResponseStream())
        result = string_func_cls.Strip(reader.ReadToEnd().Trim).Trim()
        tempStr = gUnZip_php(result)


        If result = "" Then
            Exit Sub
        ElseIf result = "Your account expired." Then
            Exit Sub
        End If

        resultArr = Split(tempStr, "(^|^)", , CompareMethod.Binary)

        ''remove all data 
        cmd.CommandText = "DELETE FROM inventoryitem_balance;"
        cmd.ExecuteNonQuery()



        With cmd
            .CommandText = "INSERT INTO inventoryitem_balance (balanceid, balanceuuid, receiveuuid, locid, locuuid, " +
                            " itemid, itemuuid, vendoruuid, initialqty, balance, " +
                            " balance_usage, itemcost, priceuuid, track, companyid, " +
                            " datereceive, creation_date, mfg_expiry_date, expiry_date, " +
                            " receive_tax, offline ) " +
                "values (@balanceid, @balanceuuid, @receiveuuid, @locid, @locuuid, " +
                        " @itemid, @itemuuid, @vendoruuid, @initialqty, @balance, " +
                        " @balance_usage, @itemcost, @priceuuid, @track, @companyid, " +
                        " @datereceive, @creation_date, @mfg_expiry_date, @expiry_date, " +
                        " @receive_tax, @offline)"
            .Parameters.Clear()

            t_my_param(cmd, "@balanceid", SqlDbType.Int, 0)
            t_my_param(cmd, "@balanceuuid", SqlDbType.NVarChar, 40)
            t_my_param(cmd, "@receiveuuid", SqlDbType.NVarChar, 40)
            t_my_param(cmd, "@locid", SqlDbType.Int, 0)
            t_my_param(cmd, "@locuuid", SqlDbType.NVarChar, 255)
            t_my_param(cmd, "@itemid", SqlDbType.Int, 0)
            t_my_param(cmd, "@itemuuid", SqlDbType.NVarChar, 255)
            t_my_param(cmd, "@vendoruuid", SqlDbType.NVarChar, 40)
            t_my_param(cmd, "@initialqty", SqlDbType.Float, 0)
            t_my_param(cmd, "@balance", SqlDbType.Float, 0)
            t_my_param(cmd, "@balance_usage", SqlDbType.Float, 0)
            t_my_param(cmd, "@itemcost", SqlDbType.Float, 0)
            t_my_param(cmd, "@priceuuid", SqlDbType.NVarChar, 255)
            t_my_param(cmd, "@track", SqlDbType.NVarChar, 255)
            t_my_param(cmd, "@companyid", SqlDbType.Int, 0)
            t_my_param(cmd, "@datereceive", SqlDbType.DateTime, 0)
            t_my_param(cmd, "@creation_date", SqlDbType.DateTime, 0)
            t_my_param(cmd, "@mfg_expiry_date", SqlDbType.DateTime, 0)
            t_my_param(cmd, "@expiry_date", SqlDbType.DateTime, 0)
            t_my_param(cmd, "@receive_tax", SqlDbType.Float, 0)
            t_my_param(cmd, "@offline", SqlDbType.Int, 0)
            .Prepare()
        End With
        i = 1
        str = tLabel
        For Each line As String In resultArr
            ' Unlike the contact import, the counter advances for every element, including empty
            ' ones and the expiry message.
            tLabel = str & vbNewLine & i
            i = i + 1

            If line = "" Then

            ElseIf line = "Your account expired." Then
                MsgBox("Your online account expired, please do not use serial online.")
                Exit For
            Else

                Dim lineArr() As String
                lineArr = Split(line, "~~", , CompareMethod.Binary)

                Dim datereceive, creation_date, mfg_expiry_date, expiry_date As String
                ' Fields 15 to 18 are the four dates. parseDateTime uses the same 1949 fallback as
                ' the upload, so both directions use the same value for a missing date.
                datereceive = parseDateTime(lineArr(15).ToString.Replace("'", ""), "1949-01-01 00:00:01")
                creation_date = parseDateTime(lineArr(16).ToString.Replace("'", ""), "1949-01-01 00:00:01")
                mfg_expiry_date = parseDateTime(lineArr(17).ToString.Replace("'", ""), "1949-01-01 00:00:01")
                expiry_date = parseDateTime(lineArr(18).ToString.Replace("'", ""), "1949-01-01 00:00:01")

                ' The index order must match the server's field order: 0 balanceid, 1 balanceuuid,
                ' up to 14 companyid and 19 receive_tax. Val returns a Double, so "3.5" stores 3.5
                ' in the Float columns and non-numeric text stores 0.
                cmd.Parameters("@balanceid").Value = Val(lineArr(0).ToString)
                cmd.Parameters("@balanceuuid").Value = lineArr(1).ToString
                cmd.Parameters("@receiveuuid").Value = lineArr(2).ToString
                cmd.Parameters("@locid").Value = Val(lineArr(3).ToString)
                cmd.Parameters("@locuuid").Value = lineArr(4).ToString
                cmd.Parameters("@itemid").Value = Val(lineArr(5).ToString)
                cmd.Parameters("@itemuuid").Value = lineArr(6).ToString
                cmd.Parameters("@vendoruuid").Value = lineArr(7).ToString
                cmd.Parameters("@initialqty").Value = Val(lineArr(8).ToString)
                cmd.Parameters("@balance").Value = Val(lineArr(9).ToString)
                cmd.Parameters("@balance_usage").Value = Val(lineArr(10).ToString)
                cmd.Parameters("@itemcost").Value = Val(lineArr(11).ToString)
                cmd.Parameters("@priceuuid").Value = lineArr(12).ToString
                cmd.Parameters("@track").Value = lineArr(13).ToString
                cmd.Parameters("@companyid").Value = Val(lineArr(14).ToString)
                cmd.Parameters("@datereceive").Value = datereceive
                cmd.Parameters("@creation_date").Value = creation_date
                cmd.Parameters("@mfg_expiry_date").Value = mfg_expiry_date
                cmd.Parameters("@expiry_date").Value = expiry_date
                cmd.Parameters("@receive_tax").Value = Val(lineArr(19).ToString)
                cmd.Parameters("@offline").Value = 0

                cmd.ExecuteNonQuery()
            End If
        Next
        cmd.Connection.Close()
    End Sub

    ''' <summary>
    ''' Loads the server's balance ids and uuids into temp_table, replacing its contents. It returns
    ''' an empty string on success or when the response is empty. It returns the raw response text
    ''' when the account has expired or the decoded text is "Authentication failed". temp_table is
    ''' cleared only when none of these early returns happen.
    ''' </summary>
    Function importInventoryItemBalanceTemp(ByRef tLabel As String) As String
        Dim cmd As SqlClient.SqlCommand = getCmd()
        cmd.Connection.Open()
        Dim i As Integer

        Dim str As String
        Dim resultStr, tempStr As String
        Dim postReqStream As IO.Stream
        Dim postbytes() As Byte
        Dim getAddressInfo As New Uri(varWELSALIXLink & "APIv2/get_inventoryitem_balance_temp.php")
        Dim postReq As System.Net.WebRequest = Net.WebRequest.Create(getAddressInfo)
        Dim postResp As System.Net.WebResponse
        Dim reader As IO.StreamReader
        Dim builder, result As String
        Dim resultArr() As String
        postReq.ContentType = "application/x-www-form-urlencoded"
        postReq.Method = "POST"
        postbytes = System.Text.Encoding.ASCII.GetBytes("key=" & apikey)
        postReq.ContentLength = postbytes.Length()
        postReqStream = postReq.GetRequestStream()
        postReqStream.Write(postbytes, 0, postbytes.Length)
        Try
            postReqStream.Close()
        Catch ex As Exception
            MsgBox(ex.Message)
        End Try

        postResp = postReq.GetResponse()
        reader = New IO.StreamReader(postResp.GetResponseStream())
        result = string_func_cls.Strip(reader.ReadToEnd().Trim).Trim()
        tempStr = gUnZip_php(result)


        If result = "" Then
            Return ""
        ElseIf result = "Your account expired." Then
            Return result
        ElseIf tempStr = "Authentication failed" Then
            Return result
        End If

        resultArr = Split(tempStr, "(^|^)", , CompareMethod.Binary)

        ''remove all data 
        cmd.CommandText = "DELETE FROM temp_table;"
        cmd.ExecuteNonQuery()

        With cmd
            .CommandText = "INSERT INTO temp_table (tempid, tempuuid) " +
                            "values (@tempid, @tempuuid)"
            .Parameters.Clear()

            ' tempid is BigInt and tempuuid is 40 characters wide, so each record needs at least
            ' two fields.
            t_my_param(cmd, "@tempid", SqlDbType.BigInt, 0)
            t_my_param(cmd, "@tempuuid", SqlDbType.NVarChar, 40)
            .Prepare()
        End With
        i = 1
        str = tLabel
        For Each line As String In resultArr
            If line = "" Then

            ElseIf line = "Your account expired." Then
                MsgBox("Your online account expired, please do not use serial online.")
                Exit For
            Else
                tLabel = str & vbNewLine & i
                i = i + 1
                Dim lineArr() As String
                lineArr = Split(line, "~~", , CompareMethod.Binary)


                cmd.Parameters("@tempid").Value = Val(lineArr(0).ToString)
                cmd.Parameters("@tempuuid").Value = lineArr(1).ToString

                cmd.ExecuteNonQuery()
            End If
        Next
        cmd.Connection.Close()

        ' Success returns "", the same value as an empty response, so callers cannot tell the two
        ' apart by the result.
        Return ""
    End Function

    ''' <summary>
    ''' Incremental balance sync. It refreshes temp_table, drops synced local rows the server no
    ''' longer lists, then fetches only the rows the server has and the local table lacks. Rows
    ''' whose offline value is not 0 are never deleted here, so unsent local changes survive.
    ''' </summary>
    Sub importInventoryItemBalanceMulti(ByRef tLabel As String)
        Dim str, tempStr, tempStrLabel As String

        str = tLabel
        tempStr = importInventoryItemBalanceTemp(tLabel)
        If tempStr = "Your account expired." Then
            Exit Sub
        ElseIf tempStr = "Authentication failed" Then
            MsgBox(tempStr)
            Exit Sub
        End If

        ' The temp load advanced tLabel, so it is reset and the next phase's counter starts from
        ' the original text.
        tLabel = str

        ''delete records not in temp_table but offline value = 0
        Dim cmd As SqlClient.SqlCommand = getCmd()
        cmd.Connection.Open()
        ' The deletes use a second command with its own connection, because the reader on cmd
        ' occupies that connection until it is closed.
        Dim cmd2 As SqlClient.SqlCommand = getCmd()
        cmd2.Connection.Open()
        ' The left join with tt.tempuuid is null selects local rows missing from temp_table, and
        ' the offline = '0' filter keeps rows with pending changes. The query text is passed
        ' through t_my_select before it runs.
        cmd.CommandText = "select ib.balanceuuid as tempuuid from inventoryitem_balance ib left join temp_table tt on tt.tempuuid = ib.balanceuuid where (tt.tempuuid is null and ib.offline = '0');"
        cmd.CommandText = t_my_select(cmd.CommandText)
        Dim reader As SqlDataReader = cmd.ExecuteReader()
        Do While reader.Read()
            cmd2.CommandText = "delete from inventoryitem_balance where balanceuuid = @balanceuuid;"
            cmd2.Parameters.Clear()
            cmd2.Parameters.AddWithValue("@balanceuuid", reader("tempuuid").ToString)
            cmd2.ExecuteNonQuery()
        Loop
        reader.Close()
        cmd2.Connection.Close()

        ''get all the records from the temp_table and not in inventoryitem_balance 
        cmd.CommandText = "select tt.tempuuid from temp_table tt left join inventoryitem_balance ib on ib.balanceuuid = tt.tempuuid where ib.balanceuuid is null;"
        reader = cmd.ExecuteReader()
        Dim countrec, t As Integer
        countrec = 0
        t = 0

        tempStr = ""
        tempStrLabel = tLabel
        Do While reader.Read()
            ' Each uuid is wrapped in colons and joined with commas, so three rows give
            ' ":a:,:b:,:c:".
            If tempStr = "" Then
                tempStr = tempStr + ":" + reader("tempuuid").ToString + ":"
            Else
                tempStr = tempStr + ",:" + reader("tempuuid").ToString + ":"
            End If
            countrec = countrec + 1
            t = t + 1
            tLabel = tempStrLabel & vbNewLine & t
            ' Every 20 uuids the batch goes to importInventoryItemBalanceViaBalanceuuid and the
            ' buffer is reset. t keeps the overall count for progress.
            If countrec = 20 Then
                importInventoryItemBalanceViaBalanceuuid(tempStr)
                tempStr = ""
                countrec = 0
            End If
        Loop
        reader.Close()
        ' Sends the remainder after the loop: 45 missing rows give batches of 20, 20 and 5. When
        ' the count is a multiple of 20, including zero, this call receives an empty string.
        importInventoryItemBalanceViaBalanceuuid(tempStr)

        cmd.Connection.Close()
    End Sub


End Class
