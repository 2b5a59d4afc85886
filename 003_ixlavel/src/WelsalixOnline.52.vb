' Keeps three SQL Server tables (customer_family_relation, contact_assignto,
' customer_group_matrix) in step with a remote web API in both directions. Each upload method
' reads the local rows whose offline column is 1, 2 or 3 and POSTs them one by one, as form fields
' with the apikey, to a set_ endpoint under varWELSALIXLink. Each import method POSTs only the key
' to a get_ endpoint, passes the reply through gUnZip_php, splits it into records and fields, then
' empties the local table and re-inserts every record with offline 0. An import wipes rows still
' marked 1, 2 or 3, so the matching upload has to run before it. Every method gets its command
' from getCmd, opens that command's connection itself, and rewrites the ByRef tLabel with a
' running count as progress text.
Imports System.Data.SqlClient
Imports System.IO
Imports System.Net

Partial Public Class WelsalixOnline

#Region "customer_family_relation"
    ''' <summary>
    ''' Sends each pending customer_family_relation row to the server as a separate POST. tLabel is
    ''' rewritten per row and ends up holding its original text followed by the count of the last
    ''' row sent.
    ''' </summary>
    Public Sub uploadCustomerFamilyRelation(ByRef tLabel As String)
        Dim cmd As SqlClient.SqlCommand
        Dim dr As SqlClient.SqlDataReader
        Dim varText As String
        Dim i As Integer
        Dim varOrignText As String
        Dim appUri As Uri
        ' The reader and every later statement share this one command and its connection, so the
        ' connection stays open until the reader is closed at the end.
        cmd = getCmd()
        cmd.Connection.Open()
        appUri = New Uri(varWELSALIXLink & "API/set_customer_family_relation.php")
        ' Only rows flagged 1, 2 or 3 are sent, and they are compared as text literals. Rows
        ' already synced by an import carry 0 and are skipped.
        cmd.CommandText = "select * from customer_family_relation where offline = '1' or offline= '2' or offline = '3';"
        dr = cmd.ExecuteReader
        varText = ""
        i = 1
        varOrignText = tLabel
        ' A new WebRequest is built for every row because a WebRequest object can be sent only
        ' once.
        Do While dr.Read
            ' Progress text: if tLabel came in as "Uploading", the third row sets it to
            ' "Uploading", a CR/LF line break and then "3".
            tLabel = varOrignText & vbCrLf & i
            i = i + 1
            Dim appstream As Stream = Nothing
            Dim appResponse As WebResponse
            Dim appreader As StreamReader

            Dim appByteData As Byte()
            Dim apprequestFromServer As String
            Dim apprequest As WebRequest = WebRequest.Create(appUri)
            ' Set the Method property of the request to POST. 
            apprequest.ContentType = "application/x-www-form-urlencoded"
            apprequest.Method = "POST"
            Dim AppEncoding As System.Text.Encoding = System.Text.Encoding.ASCII
            ' Form body in the field order the endpoint reads. ASCII encoding turns any non-ASCII
            ' character in relation_name into "?" before sending. ContentLength below is the byte
            ' count of this array.
            appByteData = AppEncoding.GetBytes("key=" & apikey & "&relation_id=" & dr.Item("relation_id").ToString & "&relation_uuid=" & dr.Item("relation_uuid").ToString & "&relation_name=" & dr.Item("relation_name").ToString & "&companyid=" & dr.Item("companyid").ToString & "&offline=" & dr.Item("offline").ToString)
            ' Any network or HTTP error for this row is swallowed, so one failed row does not stop
            ' the rest. The server reply is read into apprequestFromServer.
            Try
                ' Set the ContentLength property of the WebRequest. 
                apprequest.ContentLength = appByteData.Length
                ' Get the request stream. 
                appstream = apprequest.GetRequestStream()
                'Write the data to the request Stream.
                appstream.Write(appByteData, 0, appByteData.Length)
                appResponse = apprequest.GetResponse()
                appreader = New StreamReader(appResponse.GetResponseStream())
                apprequestFromServer = string_func_cls.Strip(appreader.ReadToEnd().Trim).Trim
            Catch ex As Exception
            End Try
            ' The request stream is closed in its own Try, so a close error is only shown in a
            ' message box and the loop carries on with the next row.
            Try
                appstream.Close()
            Catch ex As Exception
                MsgBox(ex.Message)
            End Try
        Loop
        ' The reader has to be closed before the connection, because the command's connection
        ' belongs to it while it is open.
        dr.Close()
        cmd.Connection.Close()
    End Sub

    ''' <summary>
    ''' Replaces the whole local customer_family_relation table with the server's copy. The server
    ''' is called once with the key and answers with delimited text. That text is parsed and
    ''' inserted row by row through one prepared INSERT.
    ''' </summary>
    Public Sub importCustomerFamilyRelation(ByRef tLabel As String)
        Dim i As Integer

        Dim request As WebRequest
        Dim response As WebResponse
        Dim reader As StreamReader

        Dim byteData As Byte()
        Dim requestFromServer As String
        Dim dataStream As Stream
        Dim unencodetext As String

        Dim cmd As SqlClient.SqlCommand
        cmd = getCmd()
        cmd.Connection.Open()

        Dim apprequest As New Uri(varWELSALIXLink & "APIv2/get_customer_family_relation.php")
        request = System.Net.WebRequest.Create(apprequest)

        request.ContentType = "application/x-www-form-urlencoded"
        request.Method = "POST"
        ' The request carries only the key. The server works out which records to return from that
        ' key alone.
        byteData = System.Text.Encoding.ASCII.GetBytes("key=" & apikey)
        request.ContentLength = byteData.Length
        dataStream = request.GetRequestStream()
        dataStream.Write(byteData, 0, byteData.Length)

        Try
            ' The body has to be written and the stream closed before GetResponse below, which is
            ' what actually sends the request.
            dataStream.Close()
        Catch ex As Exception
            MsgBox(ex.Message)
        End Try

        response = request.GetResponse()
        reader = New StreamReader(response.GetResponseStream())
        requestFromServer = string_func_cls.Strip(reader.ReadToEnd().Trim).Trim
        ' The reply is decoded before the checks below. Those checks test the raw text
        ' (requestFromServer), not the decoded text.
        unencodetext = gUnZip_php(requestFromServer)

        ' An empty reply or the expiry message ends the method before the DELETE, so the local
        ' table keeps its current rows in those cases.
        If requestFromServer = "" Then Exit Sub
        If requestFromServer = "Your account expired." Then Exit Sub

        Dim items() As String
        ' Records are separated by the literal "(^|^)". The empty pieces produced by a leading or
        ' trailing separator are skipped in the loop.
        items = Split(unencodetext, "(^|^)")

        ' The whole table is cleared before any insert. From here on, a failure part-way leaves
        ' the table holding only the records inserted so far.
        cmd.CommandText = "DELETE FROM customer_family_relation;"
        cmd.ExecuteNonQuery()

        ' One INSERT is prepared once and reused for every record. Only the parameter values
        ' change inside the loop.
        cmd.CommandText = "INSERT INTO customer_family_relation (relation_id, relation_uuid, relation_name, companyid, offline ) values (@relation_id, @relation_uuid, @relation_name, @companyid, @offline)"
        cmd.Parameters.Clear()

        ' t_my_param registers each parameter by name, type and size. The loop later looks them up
        ' by these exact names, so any rename here has to be made there too.
        t_my_param(cmd, "@relation_id", SqlDbType.Int, 0)
        t_my_param(cmd, "@relation_uuid", SqlDbType.NVarChar, 40)
        t_my_param(cmd, "@relation_name", SqlDbType.NVarChar, 200)
        t_my_param(cmd, "@companyid", SqlDbType.Int, 0)
        t_my_param(cmd, "@offline", SqlDbType.Int, 0)
        cmd.Prepare()


        i = 1
        Dim tLabelTemp As String
        tLabelTemp = tLabel

        ' Loop over the records. Each iteration either skips an empty record, stops on the expiry
        ' message, or inserts one row.
        For Each item In items
            ' An empty record does nothing and does not advance the progress counter.
            If item = "" Then
            ElseIf item = "Your account expired." Then
                ' The expiry message can also arrive as a record. Exit For stops the loop, but the
                ' table was already cleared and any earlier records stay inserted.
                MsgBox("Your online account expired, please do not use serial online.")
                Exit For
            Else

                tLabel = tLabelTemp & vbCrLf & i
                i = i + 1
                Dim values As String()
                ' Fields are separated by "~~" and read by position: 0 relation_id, 1
                ' relation_uuid, 2 relation_name, 3 companyid. A record with fewer than four
                ' fields raises IndexOutOfRangeException here, which this method does not catch.
                values = Split(item, "~~")
                ' Val reads leading digits and stops at the first character that is not a number:
                ' "42" gives 42, "42abc" gives 42, and "" gives 0.
                cmd.Parameters.Item("@relation_id").Value = Val(values(0).ToString)
                cmd.Parameters.Item("@relation_uuid").Value = values(1).ToString
                cmd.Parameters.Item("@relation_name").Value = values(2).ToString
                cmd.Parameters.Item("@companyid").Value = Val(values(3).ToString)
                ' Imported rows are stored as offline 0, so the upload query, which selects only
                ' 1, 2 or 3, will not send them back.
                cmd.Parameters.Item("@offline").Value = 0

                cmd.ExecuteNonQuery()
            End If

        Next

        cmd.Connection.Close()

    End Sub
#End Region

#Region "contact_assignto"
    ''' <summary>
    ''' Same per-row upload pattern as uploadCustomerFamilyRelation, for contact_assignto. It also
    ''' turns the two date columns into text before sending.
    ''' </summary>
    Public Sub uploadContactAssignto(ByRef tLabel As String)
        Dim cmd As SqlClient.SqlCommand
        Dim dr As SqlClient.SqlDataReader
        Dim varText As String
        Dim i As Integer
        Dim varOrignText As String
        Dim appUri As Uri
        cmd = getCmd()
        cmd.Connection.Open()
        appUri = New Uri(varWELSALIXLink & "API/set_contact_assignto.php")
        cmd.CommandText = "select * from contact_assignto where offline = '1' or offline= '2' or offline = '3';"
        dr = cmd.ExecuteReader
        varText = ""
        i = 1
        varOrignText = tLabel
        Do While dr.Read
            tLabel = varOrignText & vbCrLf & i
            i = i + 1
            Dim appstream As Stream = Nothing
            Dim appResponse As WebResponse
            Dim appreader As StreamReader

            Dim appByteData As Byte()
            Dim apprequestFromServer As String
            Dim apprequest As WebRequest = WebRequest.Create(appUri)
            ' Set the Method property of the request to POST. 
            apprequest.ContentType = "application/x-www-form-urlencoded"
            apprequest.Method = "POST"
            Dim AppEncoding As System.Text.Encoding = System.Text.Encoding.ASCII
            Dim insertdate As String
            ' TryParse does not throw. When the column is NULL or cannot be parsed, dt stays at
            ' DateTime's default (year 1), so "0001-01-01 00:00:00" is sent rather than "". The
            ' Catch fires only if something else fails, such as a missing column.
            Try
                Dim dt As DateTime
                DateTime.TryParse(dr("insertdate").ToString, dt)
                insertdate = dt.ToString("yyyy-MM-dd HH:mm:ss")
            Catch ex As Exception
                insertdate = ""
            End Try
            Dim updateon As String
            Try
                Dim dt As DateTime
                DateTime.TryParse(dr("updateon").ToString, dt)
                updateon = dt.ToString("yyyy-MM-dd HH:mm:ss")
            Catch ex As Exception
                updateon = ""
            End Try
            ' Same form layout as the family-relation upload, with twelve fields after the key.
            ' Both dates go in the yyyy-MM-dd HH:mm:ss text built above.
            appByteData = AppEncoding.GetBytes("key=" & apikey & "&id=" & dr.Item("id").ToString & "&id=" & dr.Item("id").ToString & "&contactuuid=" & dr.Item("contactuuid").ToString & "&admin_id=" & dr.Item("admin_id").ToString & "&customerid=" & dr.Item("customerid").ToString & "&adminuuid=" & dr.Item("adminuuid").ToString & "&customeruuid=" & dr.Item("customeruuid").ToString & "&companyid=" & dr.Item("companyid").ToString & "&insertby=" & dr.Item("insertby").ToString & "&updateby=" & dr.Item("updateby").ToString & "&insertdate=" & insertdate & "&updateon=" & updateon & "&offline=" & dr.Item("offline").ToString)
            Try
                ' Set the ContentLength property of the WebRequest. 
                apprequest.ContentLength = appByteData.Length
                ' Get the request stream. 
                appstream = apprequest.GetRequestStream()
                'Write the data to the request Stream.
                appstream.Write(appByteData, 0, appByteData.Length)
                appResponse = apprequest.GetResponse()
                appreader = New StreamReader(appResponse.GetResponseStream())
                apprequestFromServer = string_func_cls.Strip(appreader.ReadToEnd().Trim).Trim
            Catch ex As Exception
            End Try
            Try
                appstream.Close()
            Catch ex As Exception
                MsgBox(ex.Message)
            End Try
        Loop
        dr.Close()
        cmd.Connection.Close()
    End Sub

    ''' <summary>
    ''' Replaces the local contact_assignto table with the server's records. It uses the same
    ''' request, delete and prepared-insert sequence as importCustomerFamilyRelation.
    ''' </summary>
    Public Sub importContactAssignto(ByRef tLabel As String)
        Dim i As Integer

        Dim request As WebRequest
        Dim response As WebResponse
        Dim reader As StreamReader

        Dim byteData As Byte()
        Dim requestFromServer As String

        Dim dataStream As Stream
        Dim unencodetext As String

        Dim cmd As SqlClient.SqlCommand
        cmd = getCmd()
        cmd.Connection.Open()

        Dim apprequest As New Uri(varWELSALIXLink & "APIv2/get_contact_assignto.php")
        request = System.Net.WebRequest.Create(apprequest)

        request.ContentType = "application/x-www-form-urlencoded"
        request.Method = "POST"
        byteData = System.Text.Encoding.ASCII.GetBytes("key=" & apikey)
        request.ContentLength = byteData.Length
        dataStream = request.GetRequestStream()
        dataStream.Write(byteData, 0, byteData.Length)

        Try
            dataStream.Close()
        Catch ex As Exception
            MsgBox(ex.Message)
        End Try

        response = request.GetResponse()
        reader = New StreamReader(response.GetResponseStream())
        requestFromServer = string_func_cls.Strip(reader.ReadToEnd().Trim).Trim
        unencodetext = gUnZip_php(requestFromServer)

        ' Both checks run before the DELETE, so an empty or expired reply leaves contact_assignto
        ' untouched.
        If requestFromServer = "" Then Exit Sub
        If requestFromServer = "Your account expired." Then Exit Sub

        Dim items() As String
        items = Split(unencodetext, "(^|^)")

        cmd.CommandText = "DELETE FROM contact_assignto;"
        cmd.ExecuteNonQuery()

        ' Twelve columns. The two DateTime parameters receive formatted strings, which SqlClient
        ' converts when the command runs.
        cmd.CommandText = "INSERT INTO contact_assignto (id,contactuuid,admin_id,customerid,adminuuid, customeruuid,companyid,insertby,updateby,insertdate, updateon, offline ) values (@id,@contactuuid,@admin_id,@customerid,@adminuuid, @customeruuid,@companyid,@insertby,@updateby,@insertdate, @updateon, @offline)"
        cmd.Parameters.Clear()

        t_my_param(cmd, "@id", SqlDbType.Int, 0)
        t_my_param(cmd, "@contactuuid", SqlDbType.NVarChar, 40)
        t_my_param(cmd, "@admin_id", SqlDbType.Int, 0)
        t_my_param(cmd, "@customerid", SqlDbType.Int, 0)
        t_my_param(cmd, "@adminuuid", SqlDbType.NVarChar, 40)
        t_my_param(cmd, "@customeruuid", SqlDbType.NVarChar, 40)
        t_my_param(cmd, "@companyid", SqlDbType.Int, 0)
        t_my_param(cmd, "@insertby", SqlDbType.Int, 0)
        t_my_param(cmd, "@updateby", SqlDbType.Int, 0)
        t_my_param(cmd, "@insertdate", SqlDbType.DateTime, 0)
        t_my_param(cmd, "@updateon", SqlDbType.DateTime, 0)
        t_my_param(cmd, "@offline", SqlDbType.Int, 0)
        cmd.Prepare()


        i = 1
        Dim tLabelTemp As String
        tLabelTemp = tLabel

        For Each item In items
            If item = "" Then
            ElseIf item = "Your account expired." Then
                MsgBox("Your online account expired, please do not use serial online.")
                Exit For
            Else

                tLabel = tLabelTemp & vbCrLf & i
                i = i + 1
                Dim values As String()
                ' Field positions: 0 id, 1 contactuuid, 2 admin_id, 3 customerid, 4 adminuuid, 5
                ' customeruuid, 6 companyid, 7 insertby, 8 updateby, 9 insertdate, 10 updateon.
                values = Split(item, "~~")

                Dim insertdate As String
                ' Single quotes are removed before parsing, so a value sent as a quoted timestamp
                ' still parses. Reading values(9) inside the Try means a record too short to have
                ' it falls to the default instead of throwing.
                Try
                    Dim dt As DateTime
                    DateTime.TryParse(values(9).ToString.Replace("'", ""), dt)
                    ' Any year before 1900 becomes "1900-01-01 00:00:00". This covers parse
                    ' failures: an empty field leaves dt at year 1, which is below 1900, so the
                    ' floor value is stored. It also keeps values before 1753, the lower limit of
                    ' SQL Server's DateTime type, out of the insert.
                    If dt.Year < 1900 Then
                        insertdate = "1900-01-01 00:00:00"
                    Else
                        insertdate = dt.ToString("yyyy-MM-dd HH:mm:ss")
                    End If
                Catch ex As Exception
                    insertdate = "1900-01-01 00:00:00"
                End Try

                Dim updateon As String
                Try
                    Dim dt As DateTime
                    DateTime.TryParse(values(10).ToString.Replace("'", ""), dt)
                    If dt.Year < 1900 Then
                        updateon = "1900-01-01 00:00:00"
                    Else
                        updateon = dt.ToString("yyyy-MM-dd HH:mm:ss")
                    End If
                Catch ex As Exception
                    updateon = "1900-01-01 00:00:00"
                End Try
                ' The non-date fields are read outside any Try, so a record missing one of indexes
                ' 0 to 8 throws out of the method. In that case, rows inserted before it remain in
                ' the table.
                cmd.Parameters.Item("@id").Value = Val(values(0).ToString)
                cmd.Parameters.Item("@contactuuid").Value = values(1).ToString
                cmd.Parameters.Item("@admin_id").Value = Val(values(2).ToString)
                cmd.Parameters.Item("@customerid").Value = Val(values(3).ToString)
                cmd.Parameters.Item("@adminuuid").Value = values(4).ToString
                cmd.Parameters.Item("@customeruuid").Value = values(5).ToString
                cmd.Parameters.Item("@companyid").Value = Val(values(6).ToString)
                cmd.Parameters.Item("@insertby").Value = Val(values(7).ToString)
                cmd.Parameters.Item("@updateby").Value = Val(values(8).ToString)
                cmd.Parameters.Item("@insertdate").Value = insertdate
                cmd.Parameters.Item("@updateon").Value = updateon
                ' As with the other imports, offline 0 marks these rows as already in sync, so the
                ' upload query ignores them.
                cmd.Parameters.Item("@offline").Value = 0

                cmd.ExecuteNonQuery()
            End If

        Next

        cmd.Connection.Close()

    End Sub

#End Region

#Region "customer_group_matrix"
    ''' <summary>
    ''' Per-row upload of customer_group_matrix. It converts three date columns to text and sends
    ''' recurrencefee as the reader's ToString of the stored number.
    ''' </summary>
    Public Sub uploadCustomerGroupMatrix(ByRef tLabel As String)
        Dim cmd As SqlClient.SqlCommand
        Dim dr As SqlClient.SqlDataReader
        Dim varText As String
        Dim i As Integer
        Dim varOrignText As String
        Dim appUri As Uri
        cmd = getCmd()
        cmd.Connection.Open()
        appUri = New Uri(varWELSALIXLink & "API/set_customer_group_matrix.php")
        cmd.CommandText = "select * from customer_group_matrix where offline = '1' or offline= '2' or offline = '3';"
        dr = cmd.ExecuteReader
        varText = ""
        i = 1
        varOrignText = tLabel
        Do While dr.Read
            tLabel = varOrignText & vbCrLf & i
            i = i + 1
            Dim appstream As Stream = Nothing
            Dim appResponse As WebResponse
            Dim appreader As StreamReader

            Dim appByteData As Byte()
            Dim apprequestFromServer As String
            Dim apprequest As WebRequest = WebRequest.Create(appUri)
            ' Set the Method property of the request to POST. 
            apprequest.ContentType = "application/x-www-form-urlencoded"
            apprequest.Method = "POST"
            Dim AppEncoding As System.Text.Encoding = System.Text.Encoding.ASCII
            Dim created_on As String
            ' Same TryParse behaviour as in uploadContactAssignto: a NULL or unparsable
            ' created_on, joindate or stopdate is sent as "0001-01-01 00:00:00", not as an empty
            ' value.
            Try
                Dim dt As DateTime
                DateTime.TryParse(dr("created_on").ToString, dt)
                created_on = dt.ToString("yyyy-MM-dd HH:mm:ss")
            Catch ex As Exception
                created_on = ""
            End Try
            Dim joindate As String
            Try
                Dim dt As DateTime
                DateTime.TryParse(dr("joindate").ToString, dt)
                joindate = dt.ToString("yyyy-MM-dd HH:mm:ss")
            Catch ex As Exception
                joindate = ""
            End Try
            Dim stopdate As String
            Try
                Dim dt As DateTime
                DateTime.TryParse(dr("stopdate").ToString, dt)
                stopdate = dt.ToString("yyyy-MM-dd HH:mm:ss")
            Catch ex As Exception
                stopdate = ""
            End Try
            ' Eleven fields after the key. recurrencefee is sent using the current culture's
            ' number format, because it comes from ToString on the column value.
            appByteData = AppEncoding.GetBytes("key=" & apikey & "&cgid=" & dr.Item("cgid").ToString & "&cguuid=" & dr.Item("cguuid").ToString & "&customeruuid=" & dr.Item("customeruuid").ToString & "&groupuuid=" & dr.Item("groupuuid").ToString & "&companyid=" & dr.Item("companyid").ToString & "&created_on=" & created_on & "&created_by=" & dr.Item("created_by").ToString & "&joindate=" & joindate & "&stopdate=" & stopdate & "&recurrencefee=" & dr.Item("recurrencefee").ToString & "&offline=" & dr.Item("offline").ToString)
            Try
                ' Set the ContentLength property of the WebRequest. 
                apprequest.ContentLength = appByteData.Length
                ' Get the request stream. 
                appstream = apprequest.GetRequestStream()
                'Write the data to the request Stream.
                appstream.Write(appByteData, 0, appByteData.Length)
                appResponse = apprequest.GetResponse()
                appreader = New StreamReader(appResponse.GetResponseStream())
                apprequestFromServer = string_func_cls.Strip(appreader.ReadToEnd().Trim).Trim
            Catch ex As Exception
            End Try
            Try
                appstream.Close()
            Catch ex As Exception
                MsgBox(ex.Message)
            End Try
        Loop
        dr.Close()
        cmd.Connection.Close()
    End Sub

    ''' <summary>
    ''' Replaces the local customer_group_matrix table with the server's records, using the same
    ''' sequence as the other two imports. The added steps are three date fields and a
    ''' floating-point fee.
    ''' </summary>
    Public Sub importCustomerGroupMatrix(ByRef tLabel As String)
        Dim i As Integer

        Dim request As WebRequest
        Dim response As WebResponse
        Dim reader As StreamReader

        Dim byteData As Byte()
        Dim requestFromServer As String
        Dim dataStream As Stream
        Dim unencodetext As String

        Dim cmd As SqlClient.SqlCommand
        cmd = getCmd()
        cmd.Connection.Open()

        Dim apprequest As New Uri(varWELSALIXLink & "APIv2/get_customer_group_matrix.php")
        request = System.Net.WebRequest.Create(apprequest)

        request.ContentType = "application/x-www-form-urlencoded"
        request.Method = "POST"
        byteData = System.Text.Encoding.ASCII.GetBytes("key=" & apikey)
        request.ContentLength = byteData.Length
        dataStream = request.GetRequestStream()
        dataStream.Write(byteData, 0, byteData.Length)

        Try
            dataStream.Close()
        Catch ex As Exception
            MsgBox(ex.Message)
        End Try

        response = request.GetResponse()
        reader = New StreamReader(response.GetResponseStream())
        requestFromServer = string_func_cls.Strip(reader.ReadToEnd().Trim).Trim
        unencodetext = gUnZip_php(requestFromServer)

        If requestFromServer = "" Then Exit Sub
        If requestFromServer = "Your account expired." Then Exit Sub

        Dim items() As String
        items = Split(unencodetext, "(^|^)")

        cmd.CommandText = "DELETE FROM customer_group_matrix;"
        cmd.ExecuteNonQuery()

        ' Eleven columns. created_on, joindate and stopdate are DateTime parameters, and
        ' recurrencefee is a Float parameter.
        cmd.CommandText = "INSERT INTO customer_group_matrix (cgid, cguuid, customeruuid, groupuuid, companyid, created_on, created_by, joindate, stopdate, recurrencefee, offline ) values (@cgid, @cguuid, @customeruuid, @groupuuid, @companyid, @created_on, @created_by, @joindate, @stopdate, @recurrencefee, @offline)"
        cmd.Parameters.Clear()

        t_my_param(cmd, "@cgid", SqlDbType.Int, 0)
        t_my_param(cmd, "@cguuid", SqlDbType.NVarChar, 40)
        t_my_param(cmd, "@customeruuid", SqlDbType.NVarChar, 40)
        t_my_param(cmd, "@groupuuid", SqlDbType.NVarChar, 40)
        t_my_param(cmd, "@companyid", SqlDbType.Int, 0)
        t_my_param(cmd, "@created_on", SqlDbType.DateTime, 0)
        t_my_param(cmd, "@created_by", SqlDbType.Int, 0)
        t_my_param(cmd, "@joindate", SqlDbType.DateTime, 0)
        t_my_param(cmd, "@stopdate", SqlDbType.DateTime, 0)
        t_my_param(cmd, "@recurrencefee", SqlDbType.Float, 0)
        t_my_param(cmd, "@offline", SqlDbType.Int, 0)
        cmd.Prepare()


        i = 1
        Dim tLabelTemp As String
        tLabelTemp = tLabel

        For Each item In items
            If item = "" Then
            ElseIf item = "Your account expired." Then
                MsgBox("Your online account expired, please do not use serial online.")
                Exit For
            Else

                tLabel = tLabelTemp & vbCrLf & i
                i = i + 1
                Dim values As String()
                ' Field positions: 0 cgid, 1 cguuid, 2 customeruuid, 3 groupuuid, 4 companyid, 5
                ' created_on, 6 created_by, 7 joindate, 8 stopdate, 9 recurrencefee.
                values = Split(item, "~~")

                Dim created_on As String
                ' Each date is cleaned and floored at 1900 in the same way as in
                ' importContactAssignto. An empty or missing stopdate is therefore stored as
                ' "1900-01-01 00:00:00", not as NULL.
                Try
                    Dim dt As DateTime
                    DateTime.TryParse(values(5).ToString.Replace("'", ""), dt)
                    If dt.Year < 1900 Then
                        created_on = "1900-01-01 00:00:00"
                    Else
                        created_on = dt.ToString("yyyy-MM-dd HH:mm:ss")
                    End If
                Catch ex As Exception
                    created_on = "1900-01-01 00:00:00"
                End Try
                Dim joindate As String
                Try
                    Dim dt As DateTime
                    DateTime.TryParse(values(7).ToString.Replace("'", ""), dt)
                    If dt.Year < 1900 Then
                        joindate = "1900-01-01 00:00:00"
                    Else
                        joindate = dt.ToString("yyyy-MM-dd HH:mm:ss")
                    End If
                Catch ex As Exception
                    joindate = "1900-01-01 00:00:00"
                End Try
                Dim stopdate As String
                Try
                    Dim dt As DateTime
                    DateTime.TryParse(values(8).ToString.Replace("'", ""), dt)
                    If dt.Year < 1900 Then
                        stopdate = "1900-01-01 00:00:00"
                    Else
                        stopdate = dt.ToString("yyyy-MM-dd HH:mm:ss")
                    End If
                Catch ex As Exception
                    stopdate = "1900-01-01 00:00:00"
                End Try
                cmd.Parameters.Item("@cgid").Value = Val(values(0).ToString)
                cmd.Parameters.Item("@cguuid").Value = values(1).ToString
                cmd.Parameters.Item("@customeruuid").Value = values(2).ToString
                cmd.Parameters.Item("@groupuuid").Value = values(3).ToString
                cmd.Parameters.Item("@companyid").Value = Val(values(4).ToString)
                cmd.Parameters.Item("@created_on").Value = created_on
                cmd.Parameters.Item("@created_by").Value = Val(values(6).ToString)
                cmd.Parameters.Item("@joindate").Value = joindate
                cmd.Parameters.Item("@stopdate").Value = stopdate
                ' Val always treats "." as the decimal point and stops at the first other
                ' character. "12.50" gives 12.5, but "1,250.00" gives 1.
                cmd.Parameters.Item("@recurrencefee").Value = Val(values(9).ToString)
                cmd.Parameters.Item("@offline").Value = 0

                cmd.ExecuteNonQuery()
            End If

        Next

        ' Only the connection is closed here. The WebResponse and StreamReader opened above are
        ' left as they are.
        cmd.Connection.Close()

    End Sub
#End Region


End Class
