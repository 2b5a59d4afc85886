' Keeps per-company and per-branch configuration key/value rows and keeps several local item
' tables in step with a remote web API through form-encoded POSTs. Each method gets its own
' command from getCmd, opens its connection, and closes it before returning. The shared fields
' companyid, currentBranchUUID, apikey and varBMOLink scope the queries and build the request URLs
' and bodies. Rows carry an offline flag: local inserts write 1, local updates write 2, rows at 3
' are sent to a delete endpoint and then removed, and 0 marks a row as synced. Upload methods POST
' each flagged row on its own and then reset or delete the flags. Import methods replace a whole
' table with the rows the server returns, and every sync method reports a running row count
' through its ByRef tLabel.
Imports System.Data.SqlClient
Imports System.Net
Imports System.IO
Imports System.Text

Partial Public Class WelsalixOnline


    ''' <summary>
    ''' Counts the configuration rows that match this key for the current company; setConfigPara
    ''' uses the result to choose between INSERT and UPDATE.
    ''' </summary>
    Function countConfigPara(ByVal confKey As String) As Integer
        Dim cmd As SqlCommand = getCmd()
        cmd.Connection.Open()
        cmd.CommandText = "SELECT count(configuration_key) FROM configuration WHERE configuration_key = @confKey AND companyid = @companyid"
        ' A Nothing key or company id is sent as an empty string, so each parameter always carries
        ' a value.
        cmd.Parameters.AddWithValue("@confKey", If(confKey, ""))
        cmd.Parameters.AddWithValue("@companyid", If(companyid, ""))
        Dim rtVal As Integer = 0
        Try
            ' COUNT always returns exactly one row, so ExecuteScalar yields a number that is
            ' converted implicitly to Integer; if the query throws, the exception is swallowed and
            ' the result stays 0.
            rtVal = cmd.ExecuteScalar()
        Catch ex As Exception
        End Try
        cmd.Connection.Close()
        Return rtVal
    End Function

    ''' <summary>
    ''' Reads a branch-level setting keyed by company, branch and key, and always returns a String,
    ''' never Nothing.
    ''' </summary>
    Function getConfigPara_branch(ByVal confKey As String) As String
        Dim cmd As SqlCommand = getCmd()
        cmd.Connection.Open()
        ' COALESCE turns a stored NULL value into '', so a found row never hands DBNull to the
        ' String assignment.
        cmd.CommandText = "SELECT COALESCE(configuration_value,'') FROM configuration_branch WHERE configuration_key = @confKey AND companyid = @companyid AND branchuuid = @branchuuid"
        cmd.Parameters.AddWithValue("@confKey", If(confKey, ""))
        cmd.Parameters.AddWithValue("@companyid", If(companyid, ""))
        cmd.Parameters.AddWithValue("@branchuuid", If(currentBranchUUID, ""))
        Dim rtVal As String = ""
        Try
            rtVal = cmd.ExecuteScalar()
        Catch ex As Exception
        End Try
        cmd.Connection.Close()
        ' When no row matches, ExecuteScalar returns Nothing; a query that throws also leaves the
        ' value as "". Both cases come back as an empty string, the same result as a row holding
        ' NULL or ''.
        If rtVal Is Nothing Then
            rtVal = ""
        End If
        Return rtVal
    End Function

    ''' <summary>
    ''' Same count as countConfigPara, narrowed to the current branch; setConfigPara_branch uses it
    ''' to choose between INSERT and UPDATE.
    ''' </summary>
    Function countConfigPara_branch(ByVal confKey As String) As Integer
        Dim cmd As SqlCommand = getCmd()
        cmd.Connection.Open()
        cmd.CommandText = "SELECT count(configuration_key) FROM configuration_branch WHERE configuration_key = @confKey AND companyid = @companyid AND branchuuid = @branchuuid"
        cmd.Parameters.AddWithValue("@confKey", If(confKey, ""))
        cmd.Parameters.AddWithValue("@companyid", If(companyid, ""))
        cmd.Parameters.AddWithValue("@branchuuid", If(currentBranchUUID, ""))
        Dim rtVal As Integer = 0
        Try
            rtVal = cmd.ExecuteScalar()
        Catch ex As Exception
        End Try
        cmd.Connection.Close()
        Return rtVal
    End Function

    ''' <summary>
    ''' Writes a company-level setting. For example, a key with no row yet gets a count of 0 and is
    ''' inserted with offline 1; a key that already exists is updated and its offline flag set to 2,
    ''' so later sync code can tell new rows from changed ones.
    ''' </summary>
    Sub setConfigPara(ByVal confKey As String, ByVal configuration_value As String)
        Dim cmd As SqlCommand = getCmd()
        cmd.Connection.Open()

        ' The existence check runs on its own command before this command's text is chosen.
        Dim cntint As Integer = countConfigPara(confKey)
        If cntint = 0 Then
            cmd.CommandText = "INSERT INTO configuration (configuration_value, configuration_key, companyid, offline) " &
                            "values (@configuration_value, @confKey, @companyid, 1)"
        Else
            cmd.CommandText = "UPDATE configuration set configuration_value = @configuration_value, offline =2 where configuration_key = @confKey and companyid = @companyid"
        End If
        ' The INSERT and the UPDATE use the same three parameter names, so one set of AddWithValue
        ' calls serves whichever statement was picked.
        cmd.Parameters.AddWithValue("@configuration_value", If(configuration_value, ""))
        cmd.Parameters.AddWithValue("@confKey", If(confKey, ""))
        cmd.Parameters.AddWithValue("@companyid", If(companyid, ""))
        cmd.ExecuteNonQuery()
        cmd.Connection.Close()


    End Sub
    ''' <summary>
    ''' Branch-scoped version of setConfigPara: it inserts with offline 1 or updates with offline 2,
    ''' and matches on company, branch and key.
    ''' </summary>
    Sub setConfigPara_branch(ByVal confKey As String, ByVal configuration_value As String)
        Dim cmd As SqlCommand = getCmd()
        cmd.Connection.Open()

        Dim cntint As Integer = countConfigPara_branch(confKey)
        If cntint = 0 Then
            cmd.CommandText = "INSERT INTO configuration_branch (configuration_value, configuration_key, companyid, branchuuid, offline) " &
                            "values (@configuration_value, @confKey, @companyid, @branchuuid, 1)"
        Else
            cmd.CommandText = "UPDATE configuration_branch set configuration_value = @configuration_value, offline =2 where configuration_key = @confKey and branchuuid = @branchuuid and companyid = @companyid"
        End If
        cmd.Parameters.AddWithValue("@configuration_value", If(configuration_value, ""))
        cmd.Parameters.AddWithValue("@confKey", If(confKey, ""))
        cmd.Parameters.AddWithValue("@companyid", If(companyid, ""))
        cmd.Parameters.AddWithValue("@branchuuid", If(currentBranchUUID, ""))
        cmd.ExecuteNonQuery()
        cmd.Connection.Close()

    End Sub
    ''' <summary>
    ''' Pushes each locally new or changed item type (offline 1 or 2) to the API, one POST per row,
    ''' and then marks them all as synced.
    ''' </summary>
    Sub upload_itemtype(ByRef tLabel As String)
        Dim cmd As SqlCommand = getCmd()
        cmd.Connection.Open()

        Dim url1 As New Uri(varBMOLink & "API/set_itemtype.php")
        ' The reader stays open on this connection for the whole loop, so no other statement can
        ' run on cmd until reader.Close().
        cmd.CommandText = "select * from itemtype where offline = 1 or offline=2"
        Dim reader As SqlDataReader = cmd.ExecuteReader()
        Dim x As String = ""
        Dim y As Integer = 1
        Dim tstr As String = tLabel
        While reader.Read = True
            ' The caller sees the label text it passed in, followed by a new line and the current
            ' row number. For example, "Uploading" becomes "Uploading" CRLF "1", then "Uploading"
            ' CRLF "2", and so on.
            tLabel = tstr & Chr(13) & Chr(10) & y

            y += 1
            Dim request1 As WebRequest = WebRequest.Create(url1)
            request1.ContentType = "application/x-www-form-urlencoded"
            request1.Method = "POST"

            ' Setup the request post data
            Dim data1 As Byte() = Encoding.UTF8.GetBytes("key=" & apikey & "&typeuuid=" & reader("typeuuid").ToString() & "&typename=" & reader("typename").ToString & "&item_type_colour=" & reader("item_type_colour").ToString())

            ' Get length, set it to the request content length
            Dim stream1 As Stream = Nothing
            ' Any failure on a row (connection, write or response) is caught here, so the loop
            ' goes on to the next row.
            Try
                request1.ContentLength = data1.Length
                ' Get request stream
                stream1 = request1.GetRequestStream()
                ' Write the data to upload to the request stream
                stream1.Write(data1, 0, data1.Length)
                'response
                Dim response1 As WebResponse = request1.GetResponse()
                Dim reader1 As StreamReader = New StreamReader(response1.GetResponseStream)
                Dim s1 As String = string_func_cls.Strip(reader1.ReadToEnd().Trim()).Trim()
            Catch ex As Exception

            End Try
            ' If GetRequestStream failed, stream1 is still Nothing and Close throws; this separate
            ' Try keeps that from ending the loop.
            Try
                stream1.Close()
            Catch exclose As Exception

            End Try
        End While
        reader.Close()

        ' This runs after every row has been attempted, whether or not its POST succeeded, so all
        ' rows at offline 1 or 2 end at 0.
        cmd.CommandText = "update itemtype set offline = 0 where offline=1 or offline=2"
        cmd.ExecuteNonQuery()
        cmd.Connection.Close()

    End Sub

    ''' <summary>
    ''' Same upload pattern as upload_itemtype, applied to item_set rows flagged 1 or 2. It sends
    ''' the set's name, item, price, parent, status, colour and sequence fields.
    ''' </summary>
    Sub upload_item_set(ByRef tLabel As String)
        Dim cmd As SqlCommand = getCmd()
        cmd.Connection.Open()

        Dim url1 As New Uri(varBMOLink & "API/set_item_set.php")
        cmd.CommandText = "select * from item_set where offline = 1 or offline=2"
        Dim reader As SqlDataReader = cmd.ExecuteReader()
        Dim x As String = ""

        Dim y As Integer = 1
        Dim tstr As String = tLabel
        While reader.Read = True
            tLabel = tstr & Chr(13) & Chr(10) & y

            y += 1
            Dim request1 As WebRequest = WebRequest.Create(url1)
            request1.ContentType = "application/x-www-form-urlencoded"
            request1.Method = "POST"

            ' Setup the request post data
            Dim data1 As Byte() = Encoding.UTF8.GetBytes("key=" & apikey & _
                                                         "&itemsetuuid=" & reader("itemsetuuid").ToString() &
                                                         "&setname=" & reader("setname").ToString() & _
                                                         "&itemuuid=" & reader("itemuuid").ToString() & _
                                                         "&status=" & reader("status").ToString() & _
                                                         "&priceuuid=" & reader("priceuuid").ToString() & _
                                                         "&parentuuid=" & reader("parentuuid").ToString() & _
                                                         "&item_set_colour=" & reader("item_set_colour").ToString() & _
                                                         "&item_set_sequence=" & reader("item_set_sequence").ToString())

            ' Get length, set it to the request content length
            Dim stream1 As Stream = Nothing
            Try
                request1.ContentLength = data1.Length
                ' Get request stream
                stream1 = request1.GetRequestStream()
                ' Write the data to upload to the request stream
                stream1.Write(data1, 0, data1.Length)
                'response
                Dim response1 As WebResponse = request1.GetResponse()
                Dim reader1 As StreamReader = New StreamReader(response1.GetResponseStream)
                Dim s1 As String = string_func_cls.Strip(reader1.ReadToEnd().Trim()).Trim()
            Catch ex As Exception

            End Try
            Try
                stream1.Close()
            Catch exclose As Exception

            End Try
        End While
        reader.Close()

        cmd.CommandText = "update item_set set offline = 0 where offline=1 or offline=2"
        cmd.ExecuteNonQuery()
        cmd.Connection.Close()

    End Sub

    ''' <summary>
    ''' Replaces the whole local item_set table with the server's copy. It POSTs only the API key,
    ''' unpacks the reply, splits it into rows and fields, and inserts each row with one prepared
    ''' command.
    ''' </summary>
    Sub Import_item_set(ByRef tLabel As String)
        Dim cmd As SqlCommand = getCmd()
        cmd.Connection.Open()

        Dim url As New Uri(varBMOLink & "APIv2/get_item_set.php")
        'THE URL OF THE PAGE WE ARE POSTING TO....
        Dim request As WebRequest = Net.WebRequest.Create(url)
        'THE DATA TO SEND.....
        'URL ENCODING USED...
        request.ContentType = "application/x-www-form-urlencoded"
        'THE METHOD....
        request.Method = "POST"
        'THE DATA...KEY1=VALUE1&KEY2=VALUE2...
        Dim data As Byte() = Encoding.ASCII.GetBytes("key=" & apikey)
        'Create write stream...
        request.ContentLength = data.Length
        'POST IT..
        Dim newStream As Stream = request.GetRequestStream()
        ' The body is ASCII-encoded "key=" plus apikey, and ContentLength was set to its exact
        ' byte count before the stream was opened.
        newStream.Write(data, 0, data.Length)
        'CLOSE IT..
        Try
            newStream.Close()
        Catch ex As Exception
            MsgBox(ex.Message)
        End Try
        'GET RESPONSE .....
        Dim response As WebResponse = request.GetResponse()
        Dim reader As New StreamReader(response.GetResponseStream)
        'READ RESPONSE..
        Dim ret_value1 As String = string_func_cls.Strip(reader.ReadToEnd().Trim()).Trim()
        ' The stripped reply is passed through gUnZip_php, and everything below parses that result
        ' rather than the raw text.
        Dim ret_value As String = gUnZip_php(ret_value1)
        ' An empty reply or the expired-account message ends the sub before the DELETE, so the
        ' existing local rows stay as they were.
        If ret_value = "" Then
            Exit Sub
        End If
        If ret_value = "Your account expired." Then
            Exit Sub
        End If
        ' From here on the table is emptied first. If a later row fails with an exception, the
        ' table is left holding only the rows inserted before it.
        cmd.CommandText = "DELETE FROM item_set"
        cmd.ExecuteNonQuery()
        ' Rows are separated by the literal "(^|^)" and fields by "~~"; empty pieces, such as the
        ' one after a trailing separator, are skipped in the loop.
        Dim Rows() As String = Split(ret_value, "(^|^)")
        cmd.CommandText = "INSERT INTO item_set (itemsetid, itemsetuuid, companyid, setname ,itemuuid,priceuuid,[status],parentuuid,item_set_colour,item_set_sequence) values (@itemsetid, @itemsetuuid, @companyid, @setname, @itemuuid, @priceuuid, @status, @parentuuid, @item_set_colour, @item_set_sequence)"
        ' The INSERT text is passed through tsql_mysql.t_my_insert before the parameters are
        ' declared and the command is prepared.
        cmd.CommandText = tsql_mysql.t_my_insert(cmd.CommandText)
        cmd.Parameters.Clear()
        Call tsql_mysql.t_my_param(cmd, "@itemsetid", SqlDbType.Int, 0)
        Call tsql_mysql.t_my_param(cmd, "@itemsetuuid", SqlDbType.NVarChar, 40)
        Call tsql_mysql.t_my_param(cmd, "@companyid", SqlDbType.Int, 0)
        Call tsql_mysql.t_my_param(cmd, "@setname", SqlDbType.NVarChar, 50)
        Call tsql_mysql.t_my_param(cmd, "@itemuuid", SqlDbType.NVarChar, 40)
        Call tsql_mysql.t_my_param(cmd, "@priceuuid", SqlDbType.NVarChar, 40)
        Call tsql_mysql.t_my_param(cmd, "@status", SqlDbType.NVarChar, 10)
        Call tsql_mysql.t_my_param(cmd, "@parentuuid", SqlDbType.NVarChar, 40)
        Call tsql_mysql.t_my_param(cmd, "@item_set_colour", SqlDbType.NVarChar, 50)
        Call tsql_mysql.t_my_param(cmd, "@item_set_sequence", SqlDbType.Int, 0)
        ' Prepare runs once after all ten parameters exist; each loop pass then only sets their
        ' Values and executes, so the names set here must match those assigned in the loop.
        cmd.Prepare()
        Dim cnti As Integer = 1
        Dim ttmp As String = tLabel
        For Each Row As String In Rows
            ' A row that is exactly the expired-account message stops the import; rows already
            ' inserted are kept.
            If Row = "" Then
                Continue For
            End If
            If Row = "Your account expired." Then
                Exit For
            End If
            tLabel = ttmp & Chr(13) & Chr(10) & cnti
            cnti = cnti + 1
            ' Each row needs at least ten "~~"-separated fields, or indexing cols(9) throws out of
            ' the sub.
            Dim cols() As String = Split(Row, "~~")
            cmd.Parameters("@itemsetid").Value = cols(0).ToString()
            cmd.Parameters("@itemsetuuid").Value = cols(1).ToString()
            cmd.Parameters("@companyid").Value = cols(2).ToString()
            ' Only the set name is run through replaceSpecialChar; every other field is stored as
            ' received.
            cmd.Parameters("@setname").Value = replaceSpecialChar(cols(3).ToString())
            cmd.Parameters("@itemuuid").Value = cols(4).ToString()
            cmd.Parameters("@priceuuid").Value = cols(5).ToString()
            cmd.Parameters("@status").Value = cols(6).ToString()
            cmd.Parameters("@parentuuid").Value = cols(7).ToString()
            cmd.Parameters("@item_set_colour").Value = cols(8).ToString()
            ' Val reads only the leading number, so "12abc" stores 12 and an empty field stores 0.
            cmd.Parameters("@item_set_sequence").Value = Val(cols(9).ToString())
            cmd.ExecuteNonQuery()
        Next
        cmd.Connection.Close()
    End Sub

    ''' <summary>
    ''' Same full-replace import as Import_item_set, for item_set_item rows. It writes offline 0 on
    ''' every imported row, so uploaditem_set_item does not resend them as new.
    ''' </summary>
    Sub Import_item_set_item(ByRef tLabel As String)
        Dim cmd As SqlCommand = getCmd()
        cmd.Connection.Open()

        Dim url As New Uri(varBMOLink & "APIv2/get_item_set_item.php")
        'THE URL OF THE PAGE WE ARE POSTING TO....
        Dim request As WebRequest = Net.WebRequest.Create(url)
        'THE DATA TO SEND.....
        'URL ENCODING USED...
        request.ContentType = "application/x-www-form-urlencoded"
        'THE METHOD....
        request.Method = "POST"
        'THE DATA...KEY1=VALUE1&KEY2=VALUE2...
        Dim data As Byte() = Encoding.ASCII.GetBytes("key=" & apikey)
        'Create write stream...
        request.ContentLength = data.Length
        'POST IT..
        Dim newStream As Stream = request.GetRequestStream()
        newStream.Write(data, 0, data.Length)
        'CLOSE IT..
        Try
            newStream.Close()
        Catch ex As Exception
            MsgBox(ex.Message)
        End Try
        'GET RESPONSE .....
        Dim response As WebResponse = request.GetResponse()
        Dim reader As New StreamReader(response.GetResponseStream)
        'READ RESPONSE..
        Dim ret_value1 As String = string_func_cls.Strip(reader.ReadToEnd().Trim()).Trim()
        Dim ret_value As String = gUnZip_php(ret_value1)
        ' The split happens before the empty or expired checks, but Rows is used only after both
        ' checks have passed.
        Dim Rows() As String = Split(ret_value, "(^|^)")
        If ret_value = "" Then
            Exit Sub
        End If
        If ret_value = "Your account expired." Then
            Exit Sub
        End If
        cmd.CommandText = "DELETE FROM item_set_item"
        cmd.ExecuteNonQuery()
        cmd.CommandText = "INSERT INTO item_set_item (isetid, isetuuid, companyid, itemsetuuid, itemuuid, qty, offline) values (@isetid, @isetuuid, @companyid, @itemsetuuid, @itemuuid, @qty, @offline)"

        cmd.Parameters.Clear()
        Call tsql_mysql.t_my_param(cmd, "@isetid", SqlDbType.Int, 0)
        Call tsql_mysql.t_my_param(cmd, "@isetuuid", SqlDbType.NVarChar, 40)
        Call tsql_mysql.t_my_param(cmd, "@companyid", SqlDbType.Int, 0)
        Call tsql_mysql.t_my_param(cmd, "@itemsetuuid", SqlDbType.NVarChar, 40)
        Call tsql_mysql.t_my_param(cmd, "@itemuuid", SqlDbType.NVarChar, 40)
        ' qty is declared as Float, and the loop fills it through Val, so an empty or non-numeric
        ' quantity is stored as 0.
        Call tsql_mysql.t_my_param(cmd, "@qty", SqlDbType.Float, 0)
        Call tsql_mysql.t_my_param(cmd, "@offline", SqlDbType.Int, 0)

        cmd.Prepare()
        Dim cnti As Integer = 1
        Dim ttmp As String = tLabel
        For Each Row As String In Rows
            If Row = "" Then
                Continue For
            End If
            If Row = "Your account expired." Then
                Exit For
            End If
            tLabel = ttmp & Chr(13) & Chr(10) & cnti
            cnti = cnti + 1
            Dim cols() As String = Split(Row, "~~")
            cmd.Parameters("@isetid").Value = cols(0)
            cmd.Parameters("@isetuuid").Value = cols(1)
            cmd.Parameters("@companyid").Value = cols(2)
            cmd.Parameters("@itemsetuuid").Value = cols(3)
            cmd.Parameters("@itemuuid").Value = cols(4)
            cmd.Parameters("@qty").Value = Val(cols(5).ToString)
            cmd.Parameters("@offline").Value = 0
            cmd.ExecuteNonQuery()
        Next
        cmd.Connection.Close()
    End Sub

    ''' <summary>
    ''' Two passes over item_set_item. Every row not flagged 3, including NULL flags, is POSTed to
    ''' the insert endpoint. Then rows flagged 3 are POSTed to the delete endpoint and removed
    ''' locally for the current company.
    ''' </summary>
    Sub uploaditem_set_item(ByRef tLabel As String)
        Dim cmd As SqlCommand = getCmd()
        cmd.Connection.Open()

        Dim url1 As New Uri(varBMOLink & "API/set_item_set_item_insert.php")
        ' offline is compared as a string here; the "or offline is null" clause is needed because
        ' NULL never satisfies !=.
        cmd.CommandText = "select * from item_set_item where offline != '3' or offline is null"
        Dim reader As SqlDataReader = cmd.ExecuteReader()
        Dim x As String = ""
        Dim y As Integer = 1
        Dim tstr As String = tLabel
        While reader.Read = True
            tLabel = tstr & Chr(13) & Chr(10) & y
            y += 1
            Dim request1 As WebRequest = WebRequest.Create(url1)
            request1.ContentType = "application/x-www-form-urlencoded"
            request1.Method = "POST"
            Dim data1 As Byte() = Encoding.ASCII.GetBytes("key=" & apikey & "&isetuuid=" & reader("isetuuid").ToString() & "&itemsetuuid=" & reader("itemsetuuid").ToString() & "&itemuuid=" & reader("itemuuid").ToString() & "&qty=" & reader("qty").ToString)
            Dim stream1 As Stream = Nothing
            Try
                request1.ContentLength = data1.Length
                'GET NEW STREAM
                stream1 = request1.GetRequestStream()
                stream1.Write(data1, 0, data1.Length)
                Dim response1 As WebResponse = request1.GetResponse()
                Dim reader1 As StreamReader = New StreamReader(response1.GetResponseStream)
                Dim s1 As String = string_func_cls.Strip(reader1.ReadToEnd().Trim()).Trim()
            Catch ex As Exception

            End Try
            Try
                stream1.Close()
            Catch exclose As Exception

            End Try
        End While
        ' The first reader has to be closed before ExecuteNonQuery can run on the same connection.
        reader.Close()

        ' Only rows flagged 1 are reset to 0; rows flagged 2 keep their flag after this pass.
        cmd.CommandText = "update item_set_item set offline = 0 where offline=1"
        cmd.ExecuteNonQuery()

        Dim url2 As New Uri(varBMOLink & "API/set_item_set_item_delete.php")
        ' The command's text is changed and it is reused for the second reader; no parameters have
        ' been added yet, so none are sent.
        cmd.CommandText = "select * from item_set_item where offline = 3"
        reader = cmd.ExecuteReader()
        x = ""
        ' This loop sends the same four fields to the delete endpoint and does not update tLabel.
        While reader.Read = True
            Dim request1 As WebRequest = WebRequest.Create(url2)
            request1.ContentType = "application/x-www-form-urlencoded"
            request1.Method = "POST"
            Dim data1 As Byte() = Encoding.ASCII.GetBytes("key=" & apikey & "&isetuuid=" & reader("isetuuid").ToString() & "&itemsetuuid=" & reader("itemsetuuid").ToString() & "&itemuuid=" & reader("itemuuid").ToString() & "&qty=" & reader("qty").ToString)
            Dim stream1 As Stream = Nothing
            Try
                request1.ContentLength = data1.Length
                'GET NEW STREAM
                stream1 = request1.GetRequestStream()
                stream1.Write(data1, 0, data1.Length)
                Dim response1 As WebResponse = request1.GetResponse()
                Dim reader1 As StreamReader = New StreamReader(response1.GetResponseStream)
                Dim s1 As String = string_func_cls.Strip(reader1.ReadToEnd().Trim()).Trim()
            Catch ex As Exception

            End Try
            Try
                stream1.Close()
            Catch exclose As Exception

            End Try
        End While
        reader.Close()
        ' The local delete is limited to the current company, unlike the select above, which read
        ' flagged rows for every company.
        cmd.CommandText = "delete from item_set_item where offline=3 and companyid = @companyid"
        cmd.Parameters.AddWithValue("@companyid", If(companyid, ""))
        cmd.ExecuteNonQuery()
        cmd.Connection.Close()

    End Sub

    ''' <summary>
    ''' Sends the priceuuid of each itemprice row flagged 3 to the member-price delete endpoint,
    ''' then removes every flagged row locally.
    ''' </summary>
    Sub deletemember_price(ByRef tLabel As String)
        Dim cmd As SqlCommand = getCmd()
        cmd.Connection.Open()

        Dim url2 As New Uri(varBMOLink & "API/set_member_price_delete.php")
        cmd.CommandText = "select * from itemprice where offline = 3"
        Dim reader As SqlDataReader = cmd.ExecuteReader()
        Dim x As String = ""
        Dim y As Integer = 1
        Dim tstr As String = tLabel
        While reader.Read = True
            tLabel = tstr & Chr(13) & Chr(10) & y
            y += 1
            Dim request1 As WebRequest = WebRequest.Create(url2)
            request1.ContentType = "application/x-www-form-urlencoded"
            request1.Method = "POST"
            Dim data1 As Byte() = Encoding.ASCII.GetBytes("key=" & apikey & "&priceuuid=" & reader("priceuuid").ToString)
            Dim stream1 As Stream = Nothing
            Try
                request1.ContentLength = data1.Length
                'GET NEW STREAM
                stream1 = request1.GetRequestStream()
                stream1.Write(data1, 0, data1.Length)
                Dim response1 As WebResponse = request1.GetResponse()
                Dim reader1 As StreamReader = New StreamReader(response1.GetResponseStream)
                Dim s1 As String = string_func_cls.Strip(reader1.ReadToEnd().Trim()).Trim()
            Catch ex As Exception

            End Try
            Try
                stream1.Close()
            Catch exclose As Exception

            End Try
        End While
        reader.Close()
        ' As with the other uploads, the local delete runs whether or not each row's POST
        ' succeeded.
        cmd.CommandText = "delete from itemprice where offline=3"
        cmd.ExecuteNonQuery()
        cmd.Connection.Close()

    End Sub

End Class
