' Moves rows between a local SQL Server database and a remote web API in both directions. The
' upload methods read each local row whose offline flag is 1, 2 or 3 and post it to a set_ script
' under varBMOLink. Each row goes in its own request, as a form body that carries the apikey. The
' import methods post only the key to a get_ script and pass the reply through Strip and
' gUnZip_php. They then empty the local table and re-insert every row with offline 0, which keeps
' imported rows out of the upload selection. uploadPosTerminalInfo reports terminal state and
' returns an address taken from the reply; the database methods each open the connection from
' getCmd and close it at their end.
Partial Public Class WelsalixOnline
    ''' <summary>
    ''' Posts each pending bank_recondetail row to set_bank_recondetail.php, then resets the offline
    ''' flag. While a row is sent, tLabel holds the caller's text plus CR LF plus the row's 1-based
    ''' position, so "Syncing" becomes "Syncing" CR LF "3" for the third row.
    ''' </summary>
    Public Sub uploadBankReconDetail(ByRef tLabel As String)
        Dim cmd As SqlClient.SqlCommand = getCmd()
        cmd.Connection.Open()
        Dim req As System.Net.WebRequest
        Dim uploadData As Byte()
        Dim newStream As System.IO.Stream = Nothing
        Dim rs As SqlClient.SqlDataReader
        Dim Result As String
        Dim theUrl As New Uri(Me.varBMOLink + "API/set_bank_recondetail.php")
        Dim Encoding As System.Text.Encoding = System.Text.Encoding.ASCII
        ' Only rows flagged 1, 2 or 3 are sent; the update after the loop sets the flag to 0.
        cmd.CommandText = "select * from bank_recondetail " _
        & "where offline = '1' or offline= '2' or offline = '3';"
        rs = cmd.ExecuteReader
        Result = ""
        Dim rn As Integer = 1
        ' Keeping the entry text lets each row replace the counter instead of appending another
        ' one.
        Dim old_tLabel As String = tLabel
        While rs.Read
            tLabel = old_tLabel + vbCr + vbLf + CStr(rn)
            rn += 1
            ' A WebRequest carries one body, so a new request is built for every row.
            req = System.Net.WebRequest.Create(theUrl)
            req.ContentType = "application/x-www-form-urlencoded"
            req.Method = "POST"
            Dim tmp_reconcileOn, tmp_refdate, tmp_inserton, tmp_updateon As String
            Dim tmp_date As Date
            Try
                ' Date.TryParse writes DateTime.MinValue when parsing fails, so a NULL column
                ' (ToString gives "") is sent as "0001-01-01 00:00:00"; the Catch runs only if an
                ' exception is raised.
                Date.TryParse(rs.Item("reconcileon").ToString, tmp_date)
                tmp_reconcileOn = tmp_date.ToString("yyyy-MM-dd HH:mm:ss")
            Catch ex As Exception
                tmp_reconcileOn = ""
            End Try
            Try
                Date.TryParse(rs.Item("refdate").ToString, tmp_date)
                tmp_refdate = tmp_date.ToString("yyyy-MM-dd HH:mm:ss")
            Catch ex As Exception
                tmp_refdate = ""
            End Try
            Try
                Date.TryParse(rs.Item("inserton").ToString, tmp_date)
                tmp_inserton = tmp_date.ToString("yyyy-MM-dd HH:mm:ss")
            Catch ex As Exception
                tmp_inserton = ""
            End Try
            Try
                Date.TryParse(rs.Item("updateon").ToString, tmp_date)
                tmp_updateon = tmp_date.ToString("yyyy-MM-dd HH:mm:ss")
            Catch ex As Exception
                tmp_updateon = ""
            End Try
            ' Each key repeats its column name, and the row's own offline value is included. ASCII
            ' encoding replaces any character outside ASCII with '?', one byte per character.
            uploadData = Encoding.GetBytes( _
            "key=" + Me.apikey _
            & "&bankrecondtlid=" + rs.Item("bankrecondtlid").ToString _
            & "&bankrecondtluuid=" + rs.Item("bankrecondtluuid").ToString _
            & "&companyid=" + rs.Item("companyid").ToString _
            & "&glid=" + rs.Item("glid").ToString _
            & "&reconuuid=" + rs.Item("reconuuid").ToString _
            & "&reconcile=" + rs.Item("reconcile").ToString _
            & "&reconcileon=" + tmp_reconcileOn _
            & "&glaccuuid=" + rs.Item("glaccuuid").ToString _
            & "&refuuid=" + rs.Item("refuuid").ToString _
            & "&refno=" + rs.Item("refno").ToString _
            & "&refno2=" + rs.Item("refno2").ToString _
            & "&refdate=" + tmp_refdate _
            & "&dr=" + rs.Item("dr").ToString _
            & "&cr=" + rs.Item("cr").ToString _
            & "&description=" + rs.Item("description").ToString _
            & "&insertby=" + rs.Item("insertby").ToString _
            & "&inserton=" + tmp_inserton _
            & "&updateby=" + rs.Item("updateby").ToString _
            & "&updateon=" + tmp_updateon _
            & "&remark=" + rs.Item("remark").ToString _
            & "&offline=" + rs.Item("offline").ToString _
            )
            ' Cleared for each row so the Close below never targets the previous row's stream.
            newStream = Nothing
            Try
                ' ContentLength must be set before GetRequestStream and equals the byte count of
                ' the encoded body.
                req.ContentLength = uploadData.Length
                newStream = req.GetRequestStream
                newStream.Write(uploadData, 0, uploadData.Length)
                ' Any exception while writing the body or reading the reply is caught below, and
                ' the loop goes on with the next row.
                Dim response As System.Net.WebResponse = req.GetResponse()
                Dim theReader As New System.IO.StreamReader(response.GetResponseStream())
                Result = Me.string_func_cls.Strip(theReader.ReadToEnd.Trim()).Trim
            Catch ex As Exception
            End Try
            Try
                ' Close sits in its own Try so it is attempted even after a failed post; a Close
                ' error is shown in a message box and does not end the loop.
                newStream.Close()
            Catch ex As Exception
                MsgBox(ex.Message)
            End Try
        End While
        ' The reader must be closed before the same connection can run the update.
        rs.Close()
        ' Runs once after the loop, whatever each post returned, and touches every row in the
        ' table.
        cmd.CommandText = "update bank_recondetail set offline = '0';"
        cmd.ExecuteNonQuery()
        cmd.Connection.Close()
    End Sub
    ''' <summary>
    ''' Posts serial, version, database file size, sync times, branch and type to
    ''' set_pos_terminal.php. Returns the text after "remote_addr=" in the reply, or "" when the
    ''' reply lacks it or any step inside the Try fails.
    ''' </summary>
    Public Function uploadPosTerminalInfo(ByVal sn As String, ByVal version As String, ByVal dbPath As String, ByVal last_sync As String, ByVal last_save As String, ByVal terminalName As String, ByVal uType As String, Optional ByVal upgradeVersion As String = "") As String
        Dim theUrl As New Uri(Me.varBMOLink + "API/set_pos_terminal.php")
        Dim http As System.Net.WebRequest = System.Net.WebRequest.Create(theUrl)
        ' The 2000 ms limit covers getting the request stream and the response; a slower server
        ' makes the method return "".
        http.Timeout = 2000
        http.ContentType = "application/x-www-form-urlencoded"
        http.Method = "POST"
        Dim file As System.IO.FileInfo
        ' dbPath must name an existing file, since its Length is read outside the Try below and a
        ' missing file throws to the caller.
        file = My.Computer.FileSystem.GetFileInfo(dbPath)
        Dim client_version As String = ""
        ' The value sent is version, a space, this fixed label and terminalName, e.g. version
        ' "5.1" and terminal "T1" give "5.1 " followed by the label ending in "T1".
        client_version = "BMO Client Server Version " + terminalName
        Dim Encoding As System.Text.Encoding = System.Text.Encoding.ASCII
        Dim uploadData As Byte() = Encoding.GetBytes( _
        "key=" + Me.apikey _
        & "&sn=" + sn _
        & "&client_version=" + version + " " + client_version _
        & "&offline_db_size=" + file.Length.ToString _
        & "&companyid=" + Me.companyid _
        & "&last_sync=" + last_sync _
        & "&last_save=" + last_save _
        & "&branchid=" + Me.branchid _
        & "&utype=" + uType _
        & "&upgrade_version=" + upgradeVersion _
        )
        Dim newStream As System.IO.Stream = Nothing
        Dim Result As String
        Dim arrResult() As String
        Try
            http.ContentLength = uploadData.Length
            newStream = http.GetRequestStream
            newStream.Write(uploadData, 0, uploadData.Length)
            Dim response As System.Net.WebResponse = http.GetResponse()
            Dim theReader As New System.IO.StreamReader(response.GetResponseStream())
            Result = Me.string_func_cls.Strip(theReader.ReadToEnd.Trim()).Trim
            Dim remote_addr As String = ""
            ' Example: reply "remote_addr=abc" splits into "remote_addr" and "abc", returning
            ' "abc". Only the text between the first and second '=' is used; a reply with
            ' "remote_addr" but no '=' throws on index 1 and ends at the final Return "".
            If Result.Contains("remote_addr") Then
                arrResult = Result.Split("="c)
                If arrResult(1) <> "" Then
                    remote_addr = arrResult(1)
                    Return remote_addr
                End If
            End If
        Catch ex As Exception
        End Try
        Try
            newStream.Close()
        Catch ex As Exception
        End Try
        ' "" tells the caller no address was obtained.
        Return ""
    End Function
    ''' <summary>
    ''' Posts each item_cost_type row flagged 1, 2 or 3 to set_item_cost_type.php, one request per
    ''' row. The offline flags and tLabel are left as they are.
    ''' </summary>
    Public Sub uploadItemCostType(ByRef tLabel As String)
        Dim cmd As SqlClient.SqlCommand = getCmd()
        cmd.Connection.Open()
        Dim req As System.Net.WebRequest
        Dim uploadData As Byte()
        Dim newStream As System.IO.Stream = Nothing
        Dim rs As SqlClient.SqlDataReader
        Dim Result As String
        Dim theUrl As New Uri(Me.varBMOLink + "API/set_item_cost_type.php")
        Dim Encoding As System.Text.Encoding = System.Text.Encoding.ASCII
        cmd.CommandText = "select * from item_cost_type " _
        & "where offline = '1' or offline= '2' or offline = '3';"
        rs = cmd.ExecuteReader
        Result = ""
        Dim rn As Integer = 1
        Dim old_tLabel As String = tLabel
        While rs.Read
            ' A fresh request is needed for each row because a sent request cannot be reused.
            req = System.Net.WebRequest.Create(theUrl)
            req.ContentType = "application/x-www-form-urlencoded"
            req.Method = "POST"
            Dim tmp_date As Date
            Dim datecreated As String
            Try
                ' A NULL or unparsable datecreated becomes "0001-01-01 00:00:00" through
                ' TryParse's MinValue; the 1900 value applies only when an exception is raised.
                Date.TryParse(rs.Item("datecreated").ToString, tmp_date)
                datecreated = tmp_date.ToString("yyyy-MM-dd HH:mm:ss")
            Catch ex As Exception
                datecreated = "1900-01-01 00:00:00"
            End Try
            uploadData = Encoding.GetBytes( _
            "key=" + Me.apikey _
            & "&cost_type_id=" + rs.Item("cost_type_id").ToString _
            & "&companyid=" + rs.Item("companyid").ToString _
            & "&costtypeuuid=" + rs.Item("costtypeuuid").ToString _
            & "&costtypedesc=" + rs.Item("costtypedesc").ToString _
            & "&datecreated=" + datecreated _
            & "&created_by=" + rs.Item("created_by").ToString _
            & "&cost_value=" + rs.Item("cost_value").ToString _
            & "&offline=" + rs.Item("offline").ToString _
            )
            newStream = Nothing
            Try
                req.ContentLength = uploadData.Length
                newStream = req.GetRequestStream
                newStream.Write(uploadData, 0, uploadData.Length)
                Dim response As System.Net.WebResponse = req.GetResponse()
                Dim theReader As New System.IO.StreamReader(response.GetResponseStream())
                Result = Me.string_func_cls.Strip(theReader.ReadToEnd.Trim()).Trim
            Catch ex As Exception
            End Try
            Try
                newStream.Close()
            Catch ex As Exception
                MsgBox(ex.Message)
            End Try
        End While
        rs.Close()
        cmd.Connection.Close()
    End Sub
    ''' <summary>
    ''' Replaces the local item_cost_type table with the rows returned by get_item_cost_type.php.
    ''' </summary>
    Public Sub importItemCostType(ByRef tLabel As String)
        Dim cmd As SqlClient.SqlCommand = getCmd()
        cmd.Connection.Open()
        Dim req As System.Net.WebRequest
        Dim uploadData As Byte()
        Dim newStream As System.IO.Stream = Nothing
        Dim Result As String
        Dim theUrl As New Uri(Me.varBMOLink + "APIv2/get_item_cost_type.php")
        Dim Encoding As System.Text.Encoding = System.Text.Encoding.ASCII
        req = System.Net.WebRequest.Create(theUrl)
        req.ContentType = "application/x-www-form-urlencoded"
        req.Method = "POST"
        ' Only the key is posted; no filter is sent with it.
        uploadData = Encoding.GetBytes("key=" + Me.apikey)
        req.ContentLength = uploadData.Length
        newStream = req.GetRequestStream
        newStream.Write(uploadData, 0, uploadData.Length)
        ' The request stream is closed before GetResponse so the body is complete when the reply
        ' is requested.
        Try
            newStream.Close()
        Catch ex As Exception
            MsgBox(ex.Message)
        End Try
        ' This is outside any Try, so network or HTTP errors reach the caller before any local row
        ' is deleted.
        Dim response As System.Net.WebResponse = req.GetResponse()
        Dim theReader As New System.IO.StreamReader(response.GetResponseStream())
        Result = Me.string_func_cls.Strip(theReader.ReadToEnd.Trim()).Trim
        Dim unZipResult As String
        ' Decompression runs before the checks below, which test the raw Result and not
        ' unZipResult.
        unZipResult = gUnZip_php(Result)
        ' An empty or expired-account reply leaves the local table untouched.
        If Result = "" Then
            Exit Sub
        End If
        If Result = "Your account expired." Then
            Exit Sub
        End If
        Dim arr_result() As String
        ' Rows are separated by "(^|^)" and fields within a row by "~~"; empty pieces, such as one
        ' after a trailing separator, are skipped in the loop.
        arr_result = Split(unZipResult, "(^|^)")
        Dim arr_row() As String
        ' Every local row is removed first, so rows absent from the reply are gone. An error
        ' partway through the loop leaves only the rows inserted so far.
        cmd.CommandText = "DELETE FROM item_cost_type;"
        cmd.ExecuteNonQuery()
        cmd.CommandText = "INSERT INTO item_cost_type (cost_type_id, companyid, costtypeuuid, costtypedesc, datecreated, created_by, cost_value, offline) " _
            + "values (@cost_type_id, @companyid, @costtypeuuid, @costtypedesc, @datecreated, @created_by, @cost_value, @offline)"
        cmd.Parameters.Clear()
        tsql_mysql.t_my_param(cmd, "@cost_type_id", SqlDbType.Int, 0)
        tsql_mysql.t_my_param(cmd, "@companyid", SqlDbType.Int, 0)
        tsql_mysql.t_my_param(cmd, "@costtypeuuid", SqlDbType.NVarChar, 40)
        tsql_mysql.t_my_param(cmd, "@costtypedesc", SqlDbType.NVarChar, 100)
        tsql_mysql.t_my_param(cmd, "@cost_value", SqlDbType.Float, 0)
        tsql_mysql.t_my_param(cmd, "@datecreated", SqlDbType.DateTime, 0)
        tsql_mysql.t_my_param(cmd, "@created_by", SqlDbType.Int, 0)
        tsql_mysql.t_my_param(cmd, "@offline", SqlDbType.Int, 0)
        ' The command is prepared once with typed parameters and reused for every row; only the
        ' values change.
        cmd.Prepare()
        Dim rn As Integer = 1
        Dim old_tLabel As String = tLabel
        For Each strListTemp As String In arr_result
            If strListTemp = "" Then
                Continue For
            End If
            ' An expired-account row stops the import after a message and keeps the rows already
            ' inserted.
            If strListTemp = "Your account expired." Then
                MsgBox("Your online account expired, please do not use serial online.")
                Exit For
            End If
            tLabel = old_tLabel + vbCr + vbLf + CStr(rn)
            rn += 1
            ' Fields are positional: 0 id, 1 companyid, 2 uuid, 3 description, 4 datecreated, 5
            ' created_by, 6 cost_value. A row with fewer than seven fields throws
            ' IndexOutOfRangeException.
            arr_row = Split(strListTemp, "~~")
            Dim tmp_date As Date
            Dim datecreated As String
            Try
                ' Single quotes are stripped before parsing. A failed parse gives MinValue, whose
                ' year is below 1900, so "" is stored as "1900-01-01 00:00:00".
                Date.TryParse(arr_row(4).ToString.Replace("'", ""), tmp_date)
                If tmp_date.Year < 1900 Then
                    datecreated = "1900-01-01 00:00:00"
                Else
                    datecreated = tmp_date.ToString("yyyy-MM-dd HH:mm:ss")
                End If
            Catch ex As Exception
                datecreated = "1900-01-01 00:00:00"
            End Try
            ' Val reads the leading number and gives 0 for empty or non-numeric text, e.g. "12abc"
            ' becomes 12.
            cmd.Parameters("@cost_type_id").Value = Val(arr_row(0).ToString)
            cmd.Parameters("@companyid").Value = Val(arr_row(1).ToString)
            cmd.Parameters("@costtypeuuid").Value = arr_row(2).ToString
            cmd.Parameters("@costtypedesc").Value = arr_row(3).ToString
            cmd.Parameters("@datecreated").Value = datecreated
            cmd.Parameters("@created_by").Value = Val(arr_row(5).ToString)
            cmd.Parameters("@cost_value").Value = Val(arr_row(6).ToString)
            ' Imported rows get offline 0, so uploadItemCostType's selection skips them.
            cmd.Parameters("@offline").Value = 0
            cmd.ExecuteNonQuery()
        Next
        cmd.Connection.Close()
    End Sub
    ''' <summary>
    ''' Posts each doc_goods_exchange row flagged 1, 2 or 3 to set_doc_goods_exchange.php, one
    ''' request per row. The offline flags and tLabel are left as they are.
    ''' </summary>
    Public Sub uploadDocGoodsExchange(ByRef tLabel As String)
        Dim cmd As SqlClient.SqlCommand = getCmd()
        cmd.Connection.Open()
        Dim req As System.Net.WebRequest
        Dim uploadData As Byte()
        Dim newStream As System.IO.Stream = Nothing
        Dim rs As SqlClient.SqlDataReader
        Dim Result As String
        Dim theUrl As New Uri(Me.varBMOLink + "API/set_doc_goods_exchange.php")
        Dim Encoding As System.Text.Encoding = System.Text.Encoding.ASCII
        cmd.CommandText = "select * from doc_goods_exchange " _
        & "where offline = '1' or offline= '2' or offline = '3';"
        rs = cmd.ExecuteReader
        Result = ""
        Dim rn As Integer = 1
        Dim old_tLabel As String = tLabel
        While rs.Read
            req = System.Net.WebRequest.Create(theUrl)
            req.ContentType = "application/x-www-form-urlencoded"
            req.Method = "POST"
            uploadData = Encoding.GetBytes( _
            "key=" + Me.apikey _
            & "&doc_ge_id=" + rs.Item("doc_ge_id").ToString _
            & "&docgeuuid=" + rs.Item("docgeuuid").ToString _
            & "&companyid=" + rs.Item("companyid").ToString _
            & "&posuuid=" + rs.Item("posuuid").ToString _
            & "&posdetailuuid=" + rs.Item("posdetailuuid").ToString _
            & "&refposdetailuuid=" + rs.Item("refposdetailuuid").ToString _
            & "&itemqty=" + rs.Item("itemqty").ToString _
            & "&amount=" + rs.Item("amount").ToString _
            & "&return_onhand=" + rs.Item("return_onhand").ToString _
            & "&balanceuuid=" + rs.Item("balanceuuid").ToString _
            & "&serialuuid=" + rs.Item("serialuuid").ToString _
            & "&offline=" + rs.Item("offline").ToString _
            )
            ' Reset per row so the Close below never acts on the previous row's stream.
            newStream = Nothing
            Try
                req.ContentLength = uploadData.Length
                newStream = req.GetRequestStream
                newStream.Write(uploadData, 0, uploadData.Length)
                Dim response As System.Net.WebResponse = req.GetResponse()
                Dim theReader As New System.IO.StreamReader(response.GetResponseStream())
                Result = Me.string_func_cls.Strip(theReader.ReadToEnd.Trim()).Trim
            Catch ex As Exception
            End Try
            Try
                newStream.Close()
            Catch ex As Exception
                MsgBox(ex.Message)
            End Try
        End While
        rs.Close()
        cmd.Connection.Close()
    End Sub
    ''' <summary>
    ''' Replaces the local doc_goods_exchange table with the server's rows. It follows the same
    ''' request, unzip, delete and prepared-insert steps as importItemCostType.
    ''' </summary>
    Public Sub importDocGoodsExchange(ByRef tLabel As String)
        Dim cmd As SqlClient.SqlCommand = getCmd()
        cmd.Connection.Open()
        Dim req As System.Net.WebRequest
        Dim uploadData As Byte()
        Dim newStream As System.IO.Stream = Nothing
        Dim Result As String
        Dim theUrl As New Uri(Me.varBMOLink + "APIv2/get_doc_goods_exchange.php")
        Dim Encoding As System.Text.Encoding = System.Text.Encoding.ASCII
        req = System.Net.WebRequest.Create(theUrl)
        req.ContentType = "application/x-www-form-urlencoded"
        req.Method = "POST"
        uploadData = Encoding.GetBytes("key=" + Me.apikey)
        req.ContentLength = uploadData.Length
        newStream = req.GetRequestStream
        newStream.Write(uploadData, 0, uploadData.Length)
        Try
            newStream.Close()
        Catch ex As Exception
            MsgBox(ex.Message)
        End Try
        Dim response As System.Net.WebResponse = req.GetResponse()
        Dim theReader As New System.IO.StreamReader(response.GetResponseStream())
        ' The reply must be read before decompressing, and the raw text is what the empty and
        ' expired checks compare.
        Result = Me.string_func_cls.Strip(theReader.ReadToEnd.Trim()).Trim
        Dim unZipResult As String
        unZipResult = gUnZip_php(Result)
        If Result = "" Then
            Exit Sub
        End If
        If Result = "Your account expired." Then
            Exit Sub
        End If
        Dim arr_result() As String
        arr_result = Split(unZipResult, "(^|^)")
        Dim arr_row() As String
        ' All local rows are deleted before any insert, so a failure in the loop leaves the table
        ' partly filled.
        cmd.CommandText = "DELETE FROM doc_goods_exchange;"
        cmd.ExecuteNonQuery()
        cmd.CommandText = "INSERT INTO doc_goods_exchange (" _
            + "doc_ge_id, docgeuuid, companyid, posuuid, posdetailuuid, refposdetailuuid, " _
            + "itemqty, amount, return_onhand, balanceuuid, serialuuid, offline) " _
            + "values (@doc_ge_id, @docgeuuid, @companyid, @posuuid, @posdetailuuid, @refposdetailuuid, " _
            + "@itemqty, @amount, @return_onhand, @balanceuuid, @serialuuid, @offline)"
        cmd.Parameters.Clear()
        ' The ids here are BigInt, while item_cost_type uses Int for its id columns.
        tsql_mysql.t_my_param(cmd, "@doc_ge_id", SqlDbType.BigInt, 0)
        tsql_mysql.t_my_param(cmd, "@docgeuuid", SqlDbType.NVarChar, 40)
        tsql_mysql.t_my_param(cmd, "@companyid", SqlDbType.BigInt, 0)
        tsql_mysql.t_my_param(cmd, "@posuuid", SqlDbType.NVarChar, 40)
        tsql_mysql.t_my_param(cmd, "@posdetailuuid", SqlDbType.NVarChar, 40)
        tsql_mysql.t_my_param(cmd, "@refposdetailuuid", SqlDbType.NVarChar, 40)
        tsql_mysql.t_my_param(cmd, "@itemqty", SqlDbType.Float, 0)
        tsql_mysql.t_my_param(cmd, "@amount", SqlDbType.Float, 0)
        tsql_mysql.t_my_param(cmd, "@return_onhand", SqlDbType.Int, 0)
        tsql_mysql.t_my_param(cmd, "@balanceuuid", SqlDbType.NVarChar, 40)
        tsql_mysql.t_my_param(cmd, "@serialuuid", SqlDbType.NVarChar, 40)
        tsql_mysql.t_my_param(cmd, "@offline", SqlDbType.Int, 0)
        cmd.Prepare()
        Dim rn As Integer = 1
        Dim old_tLabel As String = tLabel
        For Each strListTemp As String In arr_result
            If strListTemp = "" Then
                Continue For
            End If
            If strListTemp = "Your account expired." Then
                MsgBox("Your online account expired, please do not use serial online.")
                Exit For
            End If
            tLabel = old_tLabel + vbCr + vbLf + CStr(rn)
            rn += 1
            ' Fields 0 to 10 follow the INSERT column order without offline; a row with fewer than
            ' eleven fields throws IndexOutOfRangeException.
            arr_row = Split(strListTemp, "~~")
            ' Val turns empty or non-numeric text into 0, so a missing number is stored as zero
            ' rather than failing.
            cmd.Parameters("@doc_ge_id").Value = Val(arr_row(0).ToString)
            cmd.Parameters("@docgeuuid").Value = arr_row(1).ToString
            cmd.Parameters("@companyid").Value = Val(arr_row(2).ToString)
            cmd.Parameters("@posuuid").Value = arr_row(3).ToString
            cmd.Parameters("@posdetailuuid").Value = arr_row(4).ToString
            cmd.Parameters("@refposdetailuuid").Value = arr_row(5).ToString
            cmd.Parameters("@itemqty").Value = Val(arr_row(6).ToString)
            cmd.Parameters("@amount").Value = Val(arr_row(7).ToString)
            cmd.Parameters("@return_onhand").Value = Val(arr_row(8).ToString)
            cmd.Parameters("@balanceuuid").Value = arr_row(9).ToString
            cmd.Parameters("@serialuuid").Value = arr_row(10).ToString
            ' offline 0 keeps imported rows out of uploadDocGoodsExchange's selection.
            cmd.Parameters("@offline").Value = 0
            cmd.ExecuteNonQuery()
        Next
        cmd.Connection.Close()
    End Sub
    ''' <summary>
    ''' Posts each offeritem row flagged 1, 2 or 3 to set_offeritem.php, one request per row. The
    ''' offline flags and tLabel are left as they are.
    ''' </summary>
    Public Sub uploadOfferItem(ByRef tLabel As String)
        Dim cmd As SqlClient.SqlCommand = getCmd()
        cmd.Connection.Open()
        Dim req As System.Net.WebRequest
        Dim uploadData As Byte()
        Dim newStream As System.IO.Stream = Nothing
        Dim rs As SqlClient.SqlDataReader
        Dim Result As String
        Dim theUrl As New Uri(Me.varBMOLink + "API/set_offeritem.php")
        Dim Encoding As System.Text.Encoding = System.Text.Encoding.ASCII
        cmd.CommandText = "select * from offeritem " _
        & "where offline = '1' or offline= '2' or offline = '3';"
        rs = cmd.ExecuteReader
        Result = ""
        Dim rn As Integer = 1
        Dim old_tLabel As String = tLabel
        While rs.Read
            req = System.Net.WebRequest.Create(theUrl)
            req.ContentType = "application/x-www-form-urlencoded"
            req.Method = "POST"
            uploadData = Encoding.GetBytes( _
            "key=" + Me.apikey _
            & "&offeritemid=" + rs.Item("offeritemid").ToString _
            & "&offeritemuuid=" + rs.Item("offeritemuuid").ToString _
            & "&companyid=" + rs.Item("companyid").ToString _
            & "&itemuuid=" + rs.Item("itemuuid").ToString _
            & "&offerqty=" + rs.Item("offerqty").ToString _
            & "&offerprice=" + rs.Item("offerprice").ToString _
            & "&offerdiscount=" + rs.Item("offerdiscount").ToString _
            & "&offerdiscounttype=" + rs.Item("offerdiscounttype").ToString _
            & "&up_net=" + rs.Item("up_net").ToString _
            & "&itempriceuuid=" + rs.Item("itempriceuuid").ToString _
            & "&offline=" + rs.Item("offline").ToString _
            )
            ' Cleared per row so a failed post does not close the previous row's stream again.
            newStream = Nothing
            Try
                req.ContentLength = uploadData.Length
                newStream = req.GetRequestStream
                newStream.Write(uploadData, 0, uploadData.Length)
                Dim response As System.Net.WebResponse = req.GetResponse()
                Dim theReader As New System.IO.StreamReader(response.GetResponseStream())
                Result = Me.string_func_cls.Strip(theReader.ReadToEnd.Trim()).Trim
            Catch ex As Exception
            End Try
            Try
                ' Closing is attempted even after a failed post; an error here shows a message box
                ' and the loop continues.
                newStream.Close()
            Catch ex As Exception
                MsgBox(ex.Message)
            End Try
        End While
        ' The reader must be closed before the connection is closed.
        rs.Close()
        cmd.Connection.Close()
    End Sub
End Class
