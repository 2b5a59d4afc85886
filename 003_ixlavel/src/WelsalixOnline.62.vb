' Keeps several local SQL Server tables in step with a remote web API by sending form-encoded HTTP
' POST requests in both directions. Upload methods read the rows whose offline column is 1, 2 or 3
' (1 or 2 for glacc) and post each row as its own request to a script under varWELSALIXLink.
' Import methods post only the api key and receive a packed reply. They pass it through
' gUnZip_php, split it into rows on "(^|^)" and into fields on "~~", then clear the local table
' and insert every row with offline 0. Each method gets its own command from getCmd, opens its
' connection and closes it at the end, and most of them show progress by rewriting the caller's
' ByRef label with a running row count.
Imports System.Data.SqlClient

Partial Public Class WelsalixOnline
    ''' <summary>
    ''' Posts each task_type row flagged 1, 2 or 3 to set_task_type.php, one request per row, while
    ''' the reader stays open on this command's connection. tLabel is rebuilt on every row as the
    ''' starting text, a line break and the row number, so a label of "Tasks" reads "Tasks" CRLF "3"
    ''' while the third row is sent.
    ''' </summary>
    Public Sub uploadTaskType(ByRef tLabel As String)
        Dim uploader = getCmd()
        uploader.Connection.Open()
        ' The endpoint is built once and reused for every row's request.
        Dim iLink As New Uri(varWELSALIXLink + "APIv2/set_task_type.php")
        Dim oReadr As SqlDataReader
        uploader.CommandText = "select * from task_type where offline = '1' or offline= '2' or offline = '3';"
        oReadr = uploader.ExecuteReader()
        Dim res = ""
        Dim ibb As Integer = 1
        ' The starting label is kept aside so each update replaces the previous count instead of
        ' adding another line.
        Dim tdumb = tLabel
        While (oReadr.Read())
            tLabel = tdumb & vbCrLf & ibb
            ibb = ibb + 1

            Dim strResponse2 As String
            Dim postData2 As String
            Dim requestWriter_posted2 As IO.Stream
            Dim byteArray2() As Byte

            Dim req2 As System.Net.WebRequest
            ' A new WebRequest is created per row because one request object can carry only one
            ' body and one response.
            req2 = System.Net.WebRequest.Create(iLink)

            req2.ContentType = "application/x-www-form-urlencoded"
            req2.Method = "POST"
            ' Encoding.ASCII turns every character outside the ASCII range into '?' before it is
            ' sent.
            Dim encoding2 As System.Text.Encoding = System.Text.Encoding.ASCII
            ' The body is the api key followed by the row's columns in a fixed order, for example
            ' key=...&task_type_uuid=...&companyid=...&task_type_name=...&offline=2, with each
            ' value inserted as it is read.
            postData2 = "key=" & apikey & "&" _
                         & "task_type_uuid" & "=" & oReadr("task_type_uuid").ToString() & "&" _
                          & "companyid" & "=" & oReadr("companyid").ToString() & "&" _
                            & "task_type_name" & "=" & oReadr("task_type_name").ToString() & "&" _
                              & "offline" & "=" & oReadr("offline").ToString()

            byteArray2 = encoding2.GetBytes(postData2)
            ' Set to Nothing before the Try so the Close below always has a defined value; if
            ' GetRequestStream failed, Close on Nothing raises and the second Try absorbs it.
            requestWriter_posted2 = Nothing
            Dim responce2 As System.Net.WebResponse
            Dim srResponse2 As IO.StreamReader

            Try
                ' ContentLength has to be set before GetRequestStream, because the headers are
                ' fixed once the request stream is opened.
                req2.ContentLength = byteArray2.Length
                requestWriter_posted2 = req2.GetRequestStream()
                requestWriter_posted2.Write(byteArray2, 0, byteArray2.Length)

                ' GetResponse completes the request and waits for the server; any network or HTTP
                ' error up to the read is caught, and the loop moves on to the next row.
                responce2 = req2.GetResponse

                srResponse2 = New IO.StreamReader(responce2.GetResponseStream())
                strResponse2 = string_func_cls.Strip(srResponse2.ReadToEnd().Trim).Trim()

            Catch ex As Exception
            End Try

            Try
                requestWriter_posted2.Close()
            Catch ex As Exception

            End Try
        End While

        ' The reader is closed before the connection because the open reader holds that
        ' connection.
        oReadr.Close()
        uploader.Connection.Close()
    End Sub

    ''' <summary>
    ''' Runs the same per-row upload as uploadTaskType for contacthistory_task_member, posting
    ''' memuuid, companyid, adminid, adminuuid and taskuuid to the API path. A failure while closing
    ''' the request stream is shown in a message box here.
    ''' </summary>
    Public Sub uploadContactHistoryTaskMember(ByRef tLabel As String)
        Dim uploader = getCmd()
        uploader.Connection.Open()
        Dim iLink As New Uri(varWELSALIXLink + "API/set_contacthistory_task_member.php")
        Dim oReadr As SqlDataReader
        uploader.CommandText = "select * from contacthistory_task_member where offline = '1' or offline= '2' or offline = '3';"
        oReadr = uploader.ExecuteReader()
        Dim res = ""
        Dim ibb As Integer = 1
        Dim tdumb = tLabel
        While (oReadr.Read())
            tLabel = tdumb & vbCrLf & ibb
            ibb = ibb + 1

            Dim strResponse2 As String
            Dim postData2 As String
            Dim requestWriter_posted2 As IO.Stream
            Dim byteArray2() As Byte

            Dim req2 As System.Net.WebRequest
            req2 = System.Net.WebRequest.Create(iLink)

            req2.ContentType = "application/x-www-form-urlencoded"
            req2.Method = "POST"
            Dim encoding2 As System.Text.Encoding = System.Text.Encoding.ASCII
            postData2 = "key=" & apikey & "&" _
                        & "memuuid" & "=" & oReadr("memuuid").ToString() & "&" _
                        & "companyid" & "=" & oReadr("companyid").ToString() & "&" _
                        & "adminid" & "=" & oReadr("adminid").ToString() & "&" _
                        & "adminuuid" & "=" & oReadr("adminuuid").ToString() & "&" _
                        & "taskuuid" & "=" & oReadr("taskuuid").ToString() & "&" _
                        & "offline" & "=" & oReadr("offline").ToString()

            byteArray2 = encoding2.GetBytes(postData2)
            requestWriter_posted2 = Nothing
            Dim responce2 As System.Net.WebResponse
            Dim srResponse2 As IO.StreamReader

            Try
                req2.ContentLength = byteArray2.Length
                requestWriter_posted2 = req2.GetRequestStream()
                requestWriter_posted2.Write(byteArray2, 0, byteArray2.Length)

                responce2 = req2.GetResponse

                srResponse2 = New IO.StreamReader(responce2.GetResponseStream())
                strResponse2 = string_func_cls.Strip(srResponse2.ReadToEnd().Trim).Trim()

            Catch ex As Exception
            End Try

            Try
                requestWriter_posted2.Close()
            Catch ex As Exception
                MsgBox(ex.Message)
            End Try
        End While

        oReadr.Close()
        uploader.Connection.Close()
    End Sub

    ''' <summary>
    ''' Downloads the full contacthistory_task_member list and rebuilds the local table from it. The
    ''' request body holds only the key. The reply is stripped and unpacked with gUnZip_php, and
    ''' then each record is inserted through one prepared statement.
    ''' </summary>
    Public Sub importContactHistoryTaskMember(ByRef tLabel As String)
        Dim cmd3 = getCmd()
        cmd3.Connection.Open()

        Dim iLink As New Uri(varWELSALIXLink + "APIv2/get_contacthistory_task_member.php")
        Dim req As System.Net.WebRequest
        req = System.Net.WebRequest.Create(iLink)

        req.ContentType = "application/x-www-form-urlencoded"
        req.Method = "POST"
        Dim encoding As System.Text.Encoding = System.Text.Encoding.ASCII
        Dim byteArray() As Byte = encoding.GetBytes("key=" & apikey)

        req.ContentLength = byteArray.Length

        ' The key is written and the stream is closed before GetResponse, which is where the
        ' request is actually completed and read.
        Dim requestWriter As IO.Stream = req.GetRequestStream()
        requestWriter.Write(byteArray, 0, byteArray.Length)
        Try
            requestWriter.Close()
        Catch ex As Exception
            MsgBox(ex.Message)
        End Try
        Dim responce As System.Net.WebResponse = req.GetResponse
        Dim srResponse As IO.StreamReader = New IO.StreamReader(responce.GetResponseStream())

        ' The checks below test this raw reply, not the unpacked text. An empty reply or the exact
        ' text "Your account expired." therefore exits before the table is touched.
        Dim encrypted = string_func_cls.Strip(srResponse.ReadToEnd().Trim).Trim()
        Dim decryptedString As String
        decryptedString = gUnZip_php(encrypted)

        ' Each element of rowGLAcc is one record. Two records joined by "(^|^)" give two entries,
        ' and a separator at the start or end adds an empty entry, which the loop skips.
        Dim rowGLAcc = Split(decryptedString, "(^|^)")

        If encrypted = "" Then
            Exit Sub
        ElseIf encrypted = "Your account expired." Then
            Exit Sub
        End If

        ' The table is emptied before the inserts so it ends as a copy of the server list. Local
        ' rows not yet uploaded are removed too, which is why this runs only after the empty and
        ' expired checks.
        cmd3.CommandText = "DELETE FROM contacthistory_task_member;"
        cmd3.ExecuteNonQuery()

        ' One parameterised INSERT is set up once, and only the parameter values change inside the
        ' loop.
        cmd3.CommandText = "INSERT INTO contacthistory_task_member(memid, memuuid, companyid, adminid, adminuuid, taskuuid, offline) values (@memid, @memuuid, @companyid, @adminid, @adminuuid, @taskuuid, @offline);"
        cmd3.Parameters.Clear()
        t_my_param(cmd3, "@memid", SqlDbType.BigInt, 0)
        t_my_param(cmd3, "@memuuid", SqlDbType.NVarChar, 40)
        t_my_param(cmd3, "@companyid", SqlDbType.BigInt, 0)
        t_my_param(cmd3, "@adminid", SqlDbType.BigInt, 0)
        t_my_param(cmd3, "@adminuuid", SqlDbType.NVarChar, 40)
        t_my_param(cmd3, "@taskuuid", SqlDbType.NVarChar, 40)
        t_my_param(cmd3, "@offline", SqlDbType.Int, 0)
        ' Prepare comes after every parameter has been given its type and size through t_my_param,
        ' so the prepared statement matches those declarations.
        cmd3.Prepare()

        Dim ibb As Integer = 1
        Dim tdumb = tLabel
        For Each detLine As String In rowGLAcc
            ' An expired notice appearing among the records stops the loop. Rows inserted before
            ' it stay, while the old rows have already been deleted.
            If detLine = "" Then
                Continue For
            ElseIf detLine = "Your account expired." Then
                Exit For
            End If

            tLabel = tdumb & vbCrLf & ibb
            ibb = ibb + 1

            ' Fields are read by position (0 memid, 1 memuuid, 2 companyid, 3 adminid, 4
            ' adminuuid, 5 taskuuid), so every non-empty line needs at least six "~~"-separated
            ' parts or the indexing throws.
            Dim detField = Split(detLine, "~~")

            ' Val reads a leading number and gives 0 for text without one: Val("42") is 42 and
            ' Val("") is 0. The other fields are passed as strings and converted to the
            ' parameter's declared type when the insert runs.
            cmd3.Parameters("@memid").Value = Val(detField(0).ToString())
            cmd3.Parameters("@memuuid").Value = detField(1).ToString()
            cmd3.Parameters("@companyid").Value = detField(2).ToString()
            cmd3.Parameters("@adminid").Value = detField(3).ToString()
            cmd3.Parameters("@adminuuid").Value = detField(4).ToString()
            cmd3.Parameters("@taskuuid").Value = detField(5).ToString()
            ' Every imported row is stored with offline 0, whatever the server sent.
            cmd3.Parameters("@offline").Value = 0 'offline

            cmd3.ExecuteNonQuery()
        Next

        cmd3.Connection.Close()
    End Sub

    ''' <summary>
    ''' Sets chk to '1' on the posdetail row with the given uuid, passing the uuid as a parameter.
    ''' An unknown uuid updates no rows and raises no error.
    ''' </summary>
    Private Sub updatePosDetailChk(posdetailuuid As String)
        Dim cmdbmo = getCmd()
        Dim insStmt As String
        cmdbmo.Connection.Open()
        insStmt = ""

        insStmt = "update posdetail set chk = '1' where posdetailuuid = @posdetailuuid;"
        cmdbmo.CommandText = insStmt
        cmdbmo.Parameters.AddWithValue("@posdetailuuid", posdetailuuid)
        cmdbmo.ExecuteNonQuery()
        cmdbmo.Connection.Close()
    End Sub

    ''' <summary>
    ''' Uploads pos_payment_room rows flagged 1, 2 or 3 with one POST per row, as uploadTaskType
    ''' does. This loop never assigns tLabel, so the caller's label keeps the value it had on entry.
    ''' </summary>
    Public Sub uploadPosPaymentRoom(ByRef tLabel As String)
        Dim uploader = getCmd()
        uploader.Connection.Open()

        Dim iLink As New Uri(varWELSALIXLink + "API/set_pos_payment_room.php")
        Dim oReadr As SqlDataReader
        uploader.CommandText = "select * from pos_payment_room where offline = '1' or offline= '2' or offline = '3';"
        oReadr = uploader.ExecuteReader()
        Dim res = ""
        Dim ibb As Integer = 1
        Dim tdumb = tLabel
        While (oReadr.Read())
            Dim strResponse2 As String
            Dim postData2 As String
            Dim requestWriter_posted2 As IO.Stream
            Dim byteArray2() As Byte

            Dim req2 As System.Net.WebRequest
            req2 = System.Net.WebRequest.Create(iLink)

            req2.ContentType = "application/x-www-form-urlencoded"
            req2.Method = "POST"
            Dim encoding2 As System.Text.Encoding = System.Text.Encoding.ASCII
            ' The body sends the row id, uuid, room name, companyid and offline value after the
            ' key, in this order.
            postData2 = "key=" & apikey & "&" _
                        & "pos_payment_room_id" & "=" & oReadr("pos_payment_room_id").ToString() & "&" _
                          & "pos_payment_room_uuid" & "=" & oReadr("pos_payment_room_uuid").ToString() & "&" _
                        & "pos_payment_room" & "=" & oReadr("pos_payment_room").ToString() & "&" _
                        & "companyid" & "=" & oReadr("companyid").ToString() & "&" _
                        & "offline" & "=" & oReadr("offline").ToString()


            byteArray2 = encoding2.GetBytes(postData2)
            requestWriter_posted2 = Nothing
            Dim responce2 As System.Net.WebResponse
            Dim srResponse2 As IO.StreamReader

            Try
                req2.ContentLength = byteArray2.Length
                requestWriter_posted2 = req2.GetRequestStream()
                requestWriter_posted2.Write(byteArray2, 0, byteArray2.Length)

                responce2 = req2.GetResponse

                srResponse2 = New IO.StreamReader(responce2.GetResponseStream())
                strResponse2 = string_func_cls.Strip(srResponse2.ReadToEnd().Trim).Trim()

            Catch ex As Exception
            End Try

            Try
                requestWriter_posted2.Close()
            Catch ex As Exception
                MsgBox(ex.Message)
            End Try
        End While

        oReadr.Close()
        uploader.Connection.Close()
    End Sub

    ''' <summary>
    ''' Performs the same replace-all import as importContactHistoryTaskMember for pos_payment_room.
    ''' The split here waits until after the empty and expired checks, and an expired notice inside
    ''' the records is announced with a message box before the loop stops.
    ''' </summary>
    Public Sub importPosPaymentRoom(ByRef tLabel As String)
        Dim cmd3 = getCmd()
        cmd3.Connection.Open()

        Dim iLink As New Uri(varWELSALIXLink + "APIv2/get_pos_payment_room.php")
        Dim req As System.Net.WebRequest
        req = System.Net.WebRequest.Create(iLink)

        req.ContentType = "application/x-www-form-urlencoded"
        req.Method = "POST"
        Dim encoding As System.Text.Encoding = System.Text.Encoding.ASCII
        Dim byteArray() As Byte = encoding.GetBytes("key=" & apikey)

        req.ContentLength = byteArray.Length

        Dim requestWriter As IO.Stream = req.GetRequestStream()
        requestWriter.Write(byteArray, 0, byteArray.Length)
        Try
            requestWriter.Close()
        Catch ex As Exception
            MsgBox(ex.Message)
        End Try
        Dim responce As System.Net.WebResponse = req.GetResponse
        Dim srResponse As IO.StreamReader = New IO.StreamReader(responce.GetResponseStream())

        Dim encrypted = string_func_cls.Strip(srResponse.ReadToEnd().Trim).Trim()
        Dim decryptedString As String
        decryptedString = gUnZip_php(encrypted)


        If encrypted = "" Then
            Exit Sub
        ElseIf encrypted = "Your account expired." Then
            Exit Sub
        End If

        Dim rowGLAcc = Split(decryptedString, "(^|^)")

        cmd3.CommandText = "DELETE FROM pos_payment_room;"
        cmd3.ExecuteNonQuery()

        ' The INSERT keeps the server's pos_payment_room_id instead of letting the database assign
        ' one.
        cmd3.CommandText = "INSERT INTO pos_payment_room (pos_payment_room_id,pos_payment_room_uuid,pos_payment_room, companyid, offline ) values (@pos_payment_room_id, @pos_payment_room_uuid,@pos_payment_room, @companyid, @offline)"

        cmd3.Parameters.Clear()
        ' The id and companyid parameters are Int, not BigInt, so a value above 2147483647 fails
        ' when the insert executes.
        t_my_param(cmd3, "@pos_payment_room_id", SqlDbType.Int, 0)
        t_my_param(cmd3, "@pos_payment_room_uuid", SqlDbType.NVarChar, 40)
        t_my_param(cmd3, "@pos_payment_room", SqlDbType.NVarChar, 50)
        t_my_param(cmd3, "@companyid", SqlDbType.Int, 0)
        t_my_param(cmd3, "@offline", SqlDbType.Int, 0)
        cmd3.Prepare()

        Dim ibb As Integer = 1
        Dim tdumb = tLabel
        For Each detLine As String In rowGLAcc
            If detLine = "" Then
                Continue For
            ElseIf detLine = "Your account expired." Then
                MsgBox("Your online account expired, please do not use serial online.")
                Exit For
            End If

            tLabel = tdumb & vbCrLf & ibb
            ibb = ibb + 1

            Dim detField = Split(detLine, "~~")
            ' Fields are taken by position (0 id, 1 uuid, 2 room name, 3 companyid), so each
            ' non-empty line needs at least four parts.
            cmd3.Parameters("@pos_payment_room_id").Value = Val(detField(0).ToString())
            cmd3.Parameters("@pos_payment_room_uuid").Value = detField(1).ToString()
            cmd3.Parameters("@pos_payment_room").Value = detField(2).ToString()
            cmd3.Parameters("@companyid").Value = detField(3).ToString()
            cmd3.Parameters("@offline").Value = 0 'offline

            cmd3.ExecuteNonQuery()
        Next

        cmd3.Connection.Close()
    End Sub

    ''' <summary>
    ''' Uploads petty_cash_custom_type rows flagged 1, 2 or 3 with one POST per row. The company
    ''' column here is company_id, and default_type and type are sent as well. Like
    ''' uploadPosPaymentRoom, it leaves tLabel unchanged.
    ''' </summary>
    Public Sub uploadPettyCashCustomType(ByRef tLabel As String)
        Dim uploader = getCmd()
        uploader.Connection.Open()

        Dim iLink As New Uri(varWELSALIXLink + "API/set_petty_cash_custom_type.php")
        Dim oReadr As SqlDataReader
        uploader.CommandText = "select * from petty_cash_custom_type where offline = '1' or offline= '2' or offline = '3';"
        oReadr = uploader.ExecuteReader()
        Dim res = ""
        Dim ibb As Integer = 1
        Dim tdumb = tLabel
        While (oReadr.Read())

            Dim strResponse2 As String
            Dim postData2 As String
            Dim requestWriter_posted2 As IO.Stream
            Dim byteArray2() As Byte

            Dim req2 As System.Net.WebRequest
            req2 = System.Net.WebRequest.Create(iLink)

            req2.ContentType = "application/x-www-form-urlencoded"
            req2.Method = "POST"
            Dim encoding2 As System.Text.Encoding = System.Text.Encoding.ASCII
            postData2 = "key=" & apikey & "&" _
                        & "pc_custom_type_uuid" & "=" & oReadr("pc_custom_type_uuid").ToString() & "&" _
                          & "pc_custom_type_name" & "=" & oReadr("pc_custom_type_name").ToString() & "&" _
                            & "company_id" & "=" & oReadr("company_id").ToString() & "&" _
                            & "default_type" & "=" & oReadr("default_type").ToString() & "&" _
                            & "type" & "=" & oReadr("type").ToString() & "&" _
                        & "offline" & "=" & oReadr("offline").ToString()


            byteArray2 = encoding2.GetBytes(postData2)
            requestWriter_posted2 = Nothing
            Dim responce2 As System.Net.WebResponse
            Dim srResponse2 As IO.StreamReader

            Try
                req2.ContentLength = byteArray2.Length
                requestWriter_posted2 = req2.GetRequestStream()
                requestWriter_posted2.Write(byteArray2, 0, byteArray2.Length)

                responce2 = req2.GetResponse

                srResponse2 = New IO.StreamReader(responce2.GetResponseStream())
                strResponse2 = string_func_cls.Strip(srResponse2.ReadToEnd().Trim).Trim()

            Catch ex As Exception
            End Try

            Try
                requestWriter_posted2.Close()
            Catch ex As Exception
                MsgBox(ex.Message)
            End Try
        End While

        oReadr.Close()
        uploader.Connection.Close()
    End Sub

    ''' <summary>
    ''' Rebuilds petty_cash_custom_type from the server in the same way as the other imports, using
    ''' the key-only request, the raw-reply checks, then delete and prepared inserts with offline 0.
    ''' </summary>
    Public Sub importPettyCashCustomType(ByRef tLabel As String)
        Dim cmd3 = getCmd()
        cmd3.Connection.Open()

        Dim iLink As New Uri(varWELSALIXLink + "APIv2/get_petty_cash_custom_type.php")
        Dim req As System.Net.WebRequest
        req = System.Net.WebRequest.Create(iLink)

        req.ContentType = "application/x-www-form-urlencoded"
        req.Method = "POST"
        Dim encoding As System.Text.Encoding = System.Text.Encoding.ASCII
        Dim byteArray() As Byte = encoding.GetBytes("key=" & apikey)

        req.ContentLength = byteArray.Length

        Dim requestWriter As IO.Stream = req.GetRequestStream()
        requestWriter.Write(byteArray, 0, byteArray.Length)
        Try
            requestWriter.Close()
        Catch ex As Exception
            MsgBox(ex.Message)
        End Try
        Dim responce As System.Net.WebResponse = req.GetResponse
        Dim srResponse As IO.StreamReader = New IO.StreamReader(responce.GetResponseStream())

        Dim encrypted = string_func_cls.Strip(srResponse.ReadToEnd().Trim).Trim()
        Dim decryptedString As String
        decryptedString = gUnZip_php(encrypted)


        If encrypted = "" Then
            Exit Sub
        ElseIf encrypted = "Your account expired." Then
            Exit Sub
        End If

        Dim rowGLAcc = Split(decryptedString, "(^|^)")

        cmd3.CommandText = "DELETE FROM petty_cash_custom_type;"
        cmd3.ExecuteNonQuery()

        ' The INSERT lists company_id before the name, while the line carries id, uuid,
        ' company_id, name, default_type and type. Values are matched by parameter name below, so
        ' the column order here does not have to follow the field order.
        cmd3.CommandText = "INSERT INTO petty_cash_custom_type (pc_custom_type_id, pc_custom_type_uuid, company_id, pc_custom_type_name, default_type, type, offline ) values (@pc_custom_type_id, @pc_custom_type_uuid, @company_id, @pc_custom_type_name, @default_type, @type, @offline)"
        cmd3.Parameters.Clear()
        t_my_param(cmd3, "@pc_custom_type_id", SqlDbType.BigInt, 0)
        t_my_param(cmd3, "@pc_custom_type_uuid", SqlDbType.NVarChar, 40)
        t_my_param(cmd3, "@company_id", SqlDbType.BigInt, 0)
        t_my_param(cmd3, "@pc_custom_type_name", SqlDbType.NVarChar, 255)
        t_my_param(cmd3, "@default_type", SqlDbType.Int, 0)
        ' The name is limited to 255 characters and type to 50, so longer text is cut or rejected
        ' by the parameter or the column when the insert runs.
        t_my_param(cmd3, "@type", SqlDbType.NVarChar, 50)
        t_my_param(cmd3, "@offline", SqlDbType.Int, 0)
        cmd3.Prepare()

        Dim ibb As Integer = 1
        Dim tdumb = tLabel
        For Each detLine As String In rowGLAcc
            If detLine = "" Then
                Continue For
            ElseIf detLine = "Your account expired." Then
                MsgBox("Your online account expired, please do not use serial online.")
                Exit For
            End If

            tLabel = tdumb & vbCrLf & ibb
            ibb = ibb + 1

            Dim detField = Split(detLine, "~~")
            cmd3.Parameters("@pc_custom_type_id").Value = Val(detField(0).ToString())
            cmd3.Parameters("@pc_custom_type_uuid").Value = detField(1).ToString()
            cmd3.Parameters("@company_id").Value = detField(2).ToString()
            cmd3.Parameters("@pc_custom_type_name").Value = detField(3).ToString()
            ' default_type goes through Val to suit its Int parameter: "1" becomes 1, and empty or
            ' non-numeric text becomes 0.
            cmd3.Parameters("@default_type").Value = Val(detField(4).ToString())
            cmd3.Parameters("@type").Value = detField(5).ToString()
            cmd3.Parameters("@offline").Value = 0 'offline

            cmd3.ExecuteNonQuery()
        Next

        cmd3.Connection.Close()
    End Sub

    ''' <summary>
    ''' Uploads glacc rows whose offline value is 1 or 2, sending one POST per row with all account
    ''' columns and three formatted dates. After each answered request it passes the row's uuid to
    ''' updateOfflineValue, and it makes one final call once the reader and connection are closed.
    ''' </summary>
    Public Sub uploadGLAcc(ByRef tLabel As String)
        Dim uploader = getCmd()
        uploader.Connection.Open()


        uploader.CommandText = "select * from glacc where offline = '1' or offline = '2';"
        Dim oReadr As SqlDataReader = uploader.ExecuteReader()
        Dim ibb As Integer = 1
        Dim tdumb = tLabel
        ' results and uploaded are passed to every updateOfflineValue call, including the closing
        ' one.
        Dim results As String = ""
        Dim uploaded As Integer = 0

        While (oReadr.Read())
            ' Same progress pattern as the other methods: the saved label, a line break and the
            ' running row number.
            tLabel = tdumb + vbCrLf + ibb.ToString
            ibb = ibb + 1

            ' One DateTime is reused for all three dates. TryParse overwrites it each time, so no
            ' value carries over from the previous column.
            Dim time As DateTime


            'FOR WEBSITE SQL DATETIME
            Dim datecreation As String
            Try
                ' TryParse does not throw. For an empty or unreadable value, including a database
                ' null read as "", it sets time to DateTime.MinValue, which formats as 0001-01-01
                ' 00:00:00. The 1900 fallback applies only when reading the column or formatting
                ' raises.
                DateTime.TryParse(oReadr("datecreation").ToString(), time)
                ' The fixed pattern gives a four-digit year, two-digit month and day, and 24-hour
                ' time, which is the text form of an SQL datetime.
                datecreation = time.ToString("yyyy-MM-dd HH:mm:ss")
            Catch ex As Exception
                datecreation = "1900-01-01 00:00:00"
            End Try
            Dim datedelete As String
            Try
                DateTime.TryParse(oReadr("datedelete").ToString(), time)
                datedelete = time.ToString("yyyy-MM-dd HH:mm:ss")
            Catch ex As Exception
                datedelete = "1900-01-01 00:00:00"
            End Try
            Dim dateupdate As String
            Try
                DateTime.TryParse(oReadr("dateupdate").ToString(), time)
                dateupdate = time.ToString("yyyy-MM-dd HH:mm:ss")
            Catch ex As Exception
                dateupdate = "1900-01-01 00:00:00"
            End Try

            ' Unlike the other uploads, the link and the request are built again inside the loop
            ' for each row.
            Dim iLink As New Uri(varWELSALIXLink + "API/set_glacc.php")
            Dim req As System.Net.WebRequest
            req = System.Net.WebRequest.Create(iLink)

            req.ContentType = "application/x-www-form-urlencoded"
            req.Method = "POST"
            Dim encoding As System.Text.Encoding = System.Text.Encoding.ASCII
            ' Single quotes are removed from every column read here. The three dates are already
            ' formatted and are added unchanged.
            Dim postData As String = "key=" & apikey & "&" _
                & "glaccuuid" & "=" & oReadr("glaccuuid").ToString().Replace("'", "") & "&" _
                  & "companyid" & "=" & oReadr("companyid").ToString().Replace("'", "") & "&" _
                    & "parent_code" & "=" & oReadr("parent_code").ToString().Replace("'", "") & "&" _
                    & "GLacc" & "=" & oReadr("GLacc").ToString().Replace("'", "") & "&" _
                    & "accdesc" & "=" & oReadr("accdesc").ToString().Replace("'", "") & "&" _
                    & "acctypeid" & "=" & oReadr("acctypeid").ToString().Replace("'", "") & "&" _
                    & "remark" & "=" & oReadr("remark").ToString().Replace("'", "") & "&" _
                    & "GLcostcenter" & "=" & oReadr("GLcostcenter").ToString().Replace("'", "") & "&" _
                     & "begining_dr" & "=" & oReadr("begining_dr").ToString().Replace("'", "") & "&" _
                    & "begining_cr" & "=" & oReadr("begining_cr").ToString().Replace("'", "") & "&" _
                    & "datecreation" & "=" & datecreation & "&" _
                    & "datedelete" & "=" & datedelete & "&" _
                    & "status" & "=" & oReadr("status").ToString().Replace("'", "") & "&" _
                    & "ledgerfor" & "=" & oReadr("ledgerfor").ToString().Replace("'", "") & "&" _
                    & "deleted" & "=" & oReadr("deleted").ToString().Replace("'", "") & "&" _
                    & "deleteby" & "=" & oReadr("deleteby").ToString().Replace("'", "") & "&" _
                    & "insertby" & "=" & oReadr("insertby").ToString().Replace("'", "") & "&" _
                    & "dateupdate" & "=" & dateupdate & "&" _
                    & "updateby" & "=" & oReadr("updateby").ToString().Replace("'", "") & "&" _
                    & "offline" & "=" & oReadr("offline").ToString().Replace("'", "") & "&" _
                    & "msic" & "=" & oReadr("msic").ToString().Replace("'", "") & "&" _
                    & "acctypeuuid" & "=" & oReadr("acctypeuuid").ToString().Replace("'", "") & "&" _
                    & "industrial_code" & "=" & oReadr("industrial_code").ToString().Replace("'", "") & "&" _
                    & "industrial_code_desc" & "=" & oReadr("industrial_code_desc").ToString().Replace("'", "") & "&" _
                    & "taxcodeuuid" & "=" & oReadr("taxcodeuuid").ToString().Replace("'", "") & "&" _
                    & "taxratepcs" & "=" & oReadr("taxratepcs").ToString().Replace("'", "") & "&" _
                    & "accspecialuuid" & "=" & oReadr("accspecialuuid").ToString().Replace("'", "")

            Dim byteArray() As Byte = encoding.GetBytes(postData)
            req.ContentLength = byteArray.Length

            ' This upload has no Try around the network calls, so a connection or HTTP error
            ' leaves the method at once instead of skipping to the next row.
            Dim requestWriter As IO.Stream = req.GetRequestStream()
            requestWriter.Write(byteArray, 0, byteArray.Length)

            Dim responce As System.Net.WebResponse = req.GetResponse
            Dim srResponse As IO.StreamReader = New IO.StreamReader(responce.GetResponseStream())
            Dim strResponse As String = string_func_cls.Strip(srResponse.ReadToEnd().Trim).Trim()


            Try
                requestWriter.Close()
            Catch ex As Exception
                MsgBox(ex.Message)
            End Try

            ' Reached only after the server has answered, so a row's uuid is handed on only when
            ' its POST produced a response.
            updateOfflineValue(results, uploaded, "glacc", "glaccuuid", oReadr("glaccuuid").ToString(), False)
        End While

        oReadr.Close()
        uploader.Connection.Close()

        ' The final call comes after the reader and the connection are closed, and passes an empty
        ' uuid with True as the last argument.
        updateOfflineValue(results, uploaded, "glacc", "glaccuuid", "", True)
    End Sub

End Class
