' Synchronises three leave-approval tables between the local SQL Server database and a remote web
' API over HTTP POST. The upload methods read each row whose offline column is 1, 2 or 3 and post
' it as its own form-encoded request. The import methods fetch a whole table in one request, empty
' the local table and insert the received records with offline set to 0, which keeps them out of
' the upload selects. Every method opens the connection from getCmd itself and closes it on its
' normal exit path. Every method reports progress by rewriting the ByRef tLabel with its starting
' text plus a running row count. The base address varWELSALIXLink and the apikey value are shared
' by every request.
Imports System.IO
Imports System.Net

Partial Public Class WelsalixOnline

    ''' <summary>
    ''' Posts each leave_approval_history row with offline 1, 2 or 3 to
    ''' set_leave_approval_history.php, one request per row. A failed request is absorbed and the
    ''' loop moves on to the next row. No local row is changed here, so the offline values stay as
    ''' they were whatever the server answered.
    ''' </summary>
    Public Sub uploadLeaveApprovalHistory(ByRef tLabel As String)
        Dim cmd As SqlClient.SqlCommand
        cmd = Me.getCmd
        ' The connection stays open for the whole loop because the data reader reads from it while
        ' each row is posted. It is closed only after the reader.
        cmd.Connection.Open()

        Dim row As SqlClient.SqlDataReader
        ' varWELSALIXLink is joined directly to the path, so it must end with "/".
        Dim url As New System.Uri(varWELSALIXLink & "API/set_leave_approval_history.php")

        ' Imported rows carry offline 0, so rows written by importLeaveApprovalHistory are never
        ' selected here.
        cmd.CommandText = "select * from leave_approval_history where offline = '1' or offline= '2' or offline = '3';"
        row = cmd.ExecuteReader()
        Dim filter As String
        filter = ""
        Dim i As Integer = 1
        Dim tt As String
        ' tt keeps the caller's starting label so each pass can rebuild it. For example, with
        ' tLabel "Uploading", the third row sets it to "Uploading", a line break, then "3".
        ' Because tLabel is ByRef, the caller's variable sees each update.
        tt = tLabel
        While row.Read
            tLabel = tt & vbCrLf & i
            i = i + 1

            ' A new WebRequest is created for every row because a WebRequest instance can be sent
            ' only once.
            Dim request As System.Net.WebRequest = System.Net.WebRequest.Create(url)
            request.ContentType = "application/x-www-form-urlencoded"
            request.Method = "POST"

            Dim insert_date As String
            Dim dt1 As Date

            Try
                ' When parsing fails, TryParse sets dt1 to Date.MinValue. A null column becomes ""
                ' through ToString, so it is sent as "0001-01-01 00:00:00" rather than the empty
                ' string from the Catch branch. The same reset happens before updated_date is
                ' parsed, so one row's date never carries into the other field.
                Date.TryParse(row("insert_date").ToString, dt1)
                insert_date = dt1.ToString("yyyy-MM-dd HH:mm:ss")
            Catch ex As Exception
                insert_date = ""
            End Try

            Dim updated_date As String

            Try
                Date.TryParse(row("updated_date").ToString, dt1)
                updated_date = dt1.ToString("yyyy-MM-dd HH:mm:ss")
            Catch ex As Exception
                updated_date = ""
            End Try

            ' ASCII encoding replaces every character outside the 0–127 range with "?". Such
            ' characters in reason or other text columns arrive at the server as "?".
            Dim encoding As System.Text.Encoding = System.Text.Encoding.ASCII
            ' Each column is read by name from the reader. A missing column raises an exception
            ' outside any Try, which ends the whole upload and leaves the connection open.
            Dim byteData() As Byte = encoding.GetBytes("key=" & apikey & "&leave_approv_uuid=" & row("leave_approv_uuid").ToString & "&eclaim_id=" & row("eclaim_id").ToString & "&group_event_id=" & row("group_event_id").ToString & "&approval_user_id=" & row("approval_user_id").ToString & "&leave_approval_type_id=" & row("leave_approval_type_id").ToString & "&group_id=" & row("group_id").ToString & "&level_id=" & row("level_id").ToString & "&approval_status=" & row("approval_status").ToString & "&status_id=" & row("status_id").ToString & "&reason=" & row("reason").ToString & "&companyid=" & row("companyid").ToString & "&insert_date=" & insert_date & "&updated_date=" & updated_date & "&updated_by=" & row("updated_by").ToString & "&offline=" & row("offline").ToString & "&leave_approval_type_uuid=" & row("leave_approval_type_uuid").ToString & "&eventuuid=" & row("eventuuid").ToString & "&adminuuid=" & row("adminuuid").ToString)
            Dim postStream As Stream = Nothing
            Dim reader As StreamReader
            Dim responseString As String
            Try
                ' ContentLength must be set before GetRequestStream is called. It is the byte
                ' count, which with ASCII equals the character count.
                request.ContentLength = byteData.Length
                ' Any network or server failure from here through reading the reply lands in the
                ' empty Catch, so one failing row does not stop the rows after it.
                postStream = request.GetRequestStream()
                postStream.Write(byteData, 0, byteData.Length)

                Dim response As WebResponse = request.GetResponse()
                reader = New StreamReader(response.GetResponseStream)
                responseString = string_func_cls.Strip(reader.ReadToEnd.Trim).Trim
            Catch ex As Exception

            End Try
            ' If GetRequestStream failed, postStream is still Nothing and Close throws. This empty
            ' Catch absorbs that exception.
            Try
                postStream.Close()
            Catch ex As Exception

            End Try
        End While
        ' The reader is closed before the connection. While a reader is open, the command cannot
        ' run another statement.
        row.Close()
        cmd.Connection.Close()
    End Sub


    ''' <summary>
    ''' Replaces the local leave_approval_history table with the server's copy. One POST carrying
    ''' only the key returns the whole table. The reply is unpacked with gUnZip_php and split into
    ''' records on "(^|^)" and into fields on "~~". Network errors up to the reply are not caught
    ''' here and reach the caller before anything is deleted.
    ''' </summary>
    Public Sub importLeaveApprovalHistory(ByRef tLabel As String)
        Dim cmd As SqlClient.SqlCommand
        cmd = Me.getCmd
        cmd.Connection.Open()

        Dim tmp As String
        Dim value As String

        Dim url As New System.Uri(varWELSALIXLink & "APIv2/get_leave_approval_history.php")
        Dim request As WebRequest = WebRequest.Create(url)

        request.ContentType = "application/x-www-form-urlencoded"
        request.Method = "POST"

        Dim byteData() As Byte = System.Text.Encoding.ASCII.GetBytes("key=" & apikey)
        request.ContentLength = byteData.Length

        Dim postStream As Stream = request.GetRequestStream()
        postStream.Write(byteData, 0, byteData.Length)

        ' Closing the request stream completes the body before GetResponse is called. A failure
        ' here is only shown in a message box, and the method carries on to GetResponse.
        Try
            postStream.Close()
        Catch ex As Exception
            MsgBox(ex.Message)
        End Try

        Dim response As WebResponse = request.GetResponse()
        Dim reader As New StreamReader(response.GetResponseStream)
        ' tmp holds the stripped raw reply and value holds the unpacked text. Both early-exit
        ' checks below test tmp, not value.
        tmp = string_func_cls.Strip(reader.ReadToEnd.Trim).Trim
        value = gUnZip_php(tmp)

        Dim key As String() = Split(value, "(^|^)")

        ' Both early exits leave the local table untouched. Only a non-empty reply that is not the
        ' expiry message reaches the DELETE.
        If tmp = "" Then
            cmd.Connection.Close()
            Exit Sub
        End If
        If tmp = "Your account expired." Then
            cmd.Connection.Close()
            Exit Sub
        End If

        ' The table is emptied before any record is inserted. If a later record throws, the table
        ' holds only the records inserted before it.
        cmd.CommandText = "DELETE FROM leave_approval_history;"
        cmd.ExecuteNonQuery()

        cmd.CommandText = "INSERT INTO leave_approval_history(leave_trx_id, leave_approv_uuid, eclaim_id, group_event_id, approval_user_id, leave_approval_type_id, group_id, level_id, approval_status, status_id, reason, companyid, insert_date, updated_date, updated_by, offline, leave_approval_type_uuid,eventuuid,adminuuid) " &
                    "values (@leave_trx_id, @leave_approv_uuid, @eclaim_id, @group_event_id, @approval_user_id, @leave_approval_type_id, @group_id, @level_id, @approval_status, @status_id, @reason, @companyid, @insert_date, @updated_date, @updated_by, @offline, @leave_approval_type_uuid, @eventuuid,@adminuuid)"
        ' The parameters are cleared, declared once and the command is prepared. Each loop pass
        ' then only assigns values and executes.
        cmd.Parameters.Clear()

        TSQL_MYSQL.t_my_param(cmd, "@leave_trx_id", SqlDbType.Int, 0)
        TSQL_MYSQL.t_my_param(cmd, "@leave_approv_uuid", SqlDbType.NVarChar, 40)
        TSQL_MYSQL.t_my_param(cmd, "@eclaim_id", SqlDbType.Int, 0)
        TSQL_MYSQL.t_my_param(cmd, "@group_event_id", SqlDbType.Int, 0)
        TSQL_MYSQL.t_my_param(cmd, "@approval_user_id", SqlDbType.Int, 0)
        TSQL_MYSQL.t_my_param(cmd, "@leave_approval_type_id", SqlDbType.Int, 0)
        TSQL_MYSQL.t_my_param(cmd, "@group_id", SqlDbType.Int, 0)
        TSQL_MYSQL.t_my_param(cmd, "@level_id", SqlDbType.Int, 0)
        TSQL_MYSQL.t_my_param(cmd, "@approval_status", SqlDbType.NVarChar, 50)
        TSQL_MYSQL.t_my_param(cmd, "@status_id", SqlDbType.Int, 0)
        TSQL_MYSQL.t_my_param(cmd, "@reason", SqlDbType.NVarChar, 255)
        TSQL_MYSQL.t_my_param(cmd, "@companyid", SqlDbType.Int, 0)
        TSQL_MYSQL.t_my_param(cmd, "@insert_date", SqlDbType.DateTime, 0)
        TSQL_MYSQL.t_my_param(cmd, "@updated_date", SqlDbType.DateTime, 0)
        TSQL_MYSQL.t_my_param(cmd, "@updated_by", SqlDbType.Int, 0)
        TSQL_MYSQL.t_my_param(cmd, "@offline", SqlDbType.Int, 0)
        TSQL_MYSQL.t_my_param(cmd, "@leave_approval_type_uuid", SqlDbType.NVarChar, 40)
        TSQL_MYSQL.t_my_param(cmd, "@eventuuid", SqlDbType.NVarChar, 40)
        TSQL_MYSQL.t_my_param(cmd, "@adminuuid", SqlDbType.NVarChar, 40)

        cmd.Prepare()
        Dim i As Integer = 1
        Dim tt As String
        tt = tLabel
        For Each keyy As String In key
            ' Split yields empty entries, for example after a trailing "(^|^)". These are skipped
            ' and do not advance the progress number.
            If keyy = "" Then
                Continue For
            End If
            ' An expiry message among the records ends the loop. Records already inserted stay in
            ' the table.
            If keyy = "Your account expired." Then
                Exit For
            End If
            tLabel = tt & vbCrLf & i
            i = i + 1


            ' Each record must split into at least 18 parts, indices 0 to 17. If field 12 or 13 is
            ' missing, the Try falls back to the default date. A missing field 0 to 11 or 14 to 17
            ' throws outside any Try and ends the method.
            Dim field As String() = Split(keyy, "~~")
            Dim insert_date As String
            Dim updated_date As String
            Dim dt1 As Date

            Try
                ' Single quotes are removed before parsing. An empty or unparsable value leaves
                ' dt1 at Date.MinValue, whose year 1 is below 1900, so the 1900-01-01 default is
                ' stored. A parsed date keeps its value, written with seconds.
                Date.TryParse(field(12).ToString.Replace("'", ""), dt1)
                If dt1.Year < 1900 Then
                    insert_date = "1900-01-01 00:00:00"
                Else
                    insert_date = dt1.ToString("yyyy-MM-dd HH:mm:ss")
                End If
            Catch ex As Exception
                insert_date = "1900-01-01 00:00:00"
            End Try

            Try
                Date.TryParse(field(13).ToString.Replace("'", ""), dt1)
                If dt1.Year < 1900 Then
                    updated_date = "1900-01-01 00:00:00"
                Else
                    updated_date = dt1.ToString("yyyy-MM-dd HH:mm:ss")
                End If
            Catch ex As Exception
                updated_date = "1900-01-01 00:00:00"
            End Try

            ' Every value is passed as a string with single quotes stripped. Each value is
            ' converted to its parameter's declared type when the command executes, so a
            ' non-numeric text in an Int field throws at ExecuteNonQuery.
            cmd.Parameters("@leave_trx_id").Value = field(0).ToString.Replace("'", "")
            cmd.Parameters("@leave_approv_uuid").Value = field(1).ToString.Replace("'", "")
            cmd.Parameters("@eclaim_id").Value = field(2).ToString.Replace("'", "")
            cmd.Parameters("@group_event_id").Value = field(3).ToString.Replace("'", "")
            cmd.Parameters("@approval_user_id").Value = field(4).ToString.Replace("'", "")
            cmd.Parameters("@leave_approval_type_id").Value = field(5).ToString.Replace("'", "")
            cmd.Parameters("@group_id").Value = field(6).ToString.Replace("'", "")
            cmd.Parameters("@level_id").Value = field(7).ToString.Replace("'", "")
            cmd.Parameters("@approval_status").Value = field(8).ToString.Replace("'", "")
            cmd.Parameters("@status_id").Value = field(9).ToString.Replace("'", "")
            cmd.Parameters("@reason").Value = field(10).ToString.Replace("'", "")
            cmd.Parameters("@companyid").Value = field(11).ToString.Replace("'", "")
            cmd.Parameters("@insert_date").Value = insert_date
            cmd.Parameters("@updated_date").Value = updated_date
            ' Only updated_by goes through Val, which reads the leading number and gives 0 when
            ' there is none. For example, "12" gives 12, "12x" gives 12, and "" gives 0.
            cmd.Parameters("@updated_by").Value = Val(field(14).ToString.Replace("'", ""))
            ' Every imported row is stored with offline 0, whatever the server sent. The upload
            ' selects take only 1, 2 or 3, so these rows are not posted back.
            cmd.Parameters("@offline").Value = 0
            cmd.Parameters("@leave_approval_type_uuid").Value = field(15).ToString.Replace("'", "")
            cmd.Parameters("@eventuuid").Value = field(16).ToString.Replace("'", "")
            cmd.Parameters("@adminuuid").Value = field(17).ToString.Replace("'", "")
            cmd.ExecuteNonQuery()
        Next

        cmd.Connection.Close()
    End Sub


    ''' <summary>
    ''' Applies the same per-row upload as uploadLeaveApprovalHistory to leave_approval_setting rows
    ''' with offline 1, 2 or 3, posting to set_leave_approval_setting.php. Failures are absorbed per
    ''' row, and no local row is changed.
    ''' </summary>
    Public Sub uploadLeaveApprovalSetting(ByRef tLabel As String)
        Dim cmd As SqlClient.SqlCommand
        cmd = Me.getCmd
        cmd.Connection.Open()

        Dim row As SqlClient.SqlDataReader
        Dim url As New System.Uri(varWELSALIXLink & "API/set_leave_approval_setting.php")

        cmd.CommandText = "select * from leave_approval_setting where offline = '1' or offline= '2' or offline = '3';"
        row = cmd.ExecuteReader()
        Dim filter As String
        filter = ""
        Dim i As Integer = 1
        Dim tt As String
        tt = tLabel
        While row.Read
            tLabel = tt & vbCrLf & i
            i = i + 1

            Dim request As System.Net.WebRequest = System.Net.WebRequest.Create(url)
            request.ContentType = "application/x-www-form-urlencoded"
            request.Method = "POST"

            Dim created_on As String
            Dim dt1 As Date

            Try
                ' A null created_on becomes "", fails to parse and is sent as "0001-01-01
                ' 00:00:00". The Catch branch with "" is reached only if ToString itself throws.
                Date.TryParse(row("created_on").ToString, dt1)
                created_on = dt1.ToString("yyyy-MM-dd HH:mm:ss")
            Catch ex As Exception
                created_on = ""
            End Try

            Dim updated_on As String

            Try
                Date.TryParse(row("updated_on").ToString, dt1)
                updated_on = dt1.ToString("yyyy-MM-dd HH:mm:ss")
            Catch ex As Exception
                updated_on = ""
            End Try

            Dim encoding As System.Text.Encoding = System.Text.Encoding.ASCII
            ' Columns are read by name. A missing column throws outside any Try and ends the
            ' upload with the reader and connection open.
            Dim byteData() As Byte = encoding.GetBytes("key=" & apikey & "&approval_group_id=" & row("approval_group_id").ToString & "&companyid=" & row("companyid").ToString & "&leave_approval_type_id=" & row("leave_approval_type_id").ToString & "&user_id=" & row("user_id").ToString & "&group_id=" & row("group_id").ToString & "&group_level_id=" & row("group_level_id").ToString & "&apply_for_staff=" & row("apply_for_staff").ToString & "&created_by=" & row("created_by").ToString & "&created_on=" & created_on & "&updated_by=" & row("updated_by").ToString & "&updated_on=" & updated_on & "&approval_group_uuid=" & row("approval_group_uuid").ToString & "&leave_approval_type_uuid=" & row("leave_approval_type_uuid").ToString & "&adminuuid=" & row("adminuuid").ToString & "&offline=" & row("offline").ToString)
            Dim postStream As Stream = Nothing
            Dim reader As StreamReader
            Dim responseString As String
            Try
                request.ContentLength = byteData.Length
                ' A failed request or reply is absorbed by the empty Catch below, and the next row
                ' is still sent.
                postStream = request.GetRequestStream()
                postStream.Write(byteData, 0, byteData.Length)

                Dim response As WebResponse = request.GetResponse()
                reader = New StreamReader(response.GetResponseStream)
                responseString = string_func_cls.Strip(reader.ReadToEnd.Trim).Trim
            Catch ex As Exception

            End Try
            Try
                ' postStream is still Nothing if GetRequestStream failed. The resulting exception
                ' from Close is absorbed here.
                postStream.Close()
            Catch ex As Exception

            End Try
        End While
        ' The reader must be closed before the connection, as in the other upload methods.
        row.Close()
        cmd.Connection.Close()
    End Sub


    ''' <summary>
    ''' Replaces the local leave_approval_setting table with the server's copy, using the same
    ''' request, unpacking, early exits and delete-then-insert order as importLeaveApprovalHistory.
    ''' Each record here must split into at least 14 parts, indices 0 to 13.
    ''' </summary>
    Public Sub importLeaveApprovalSetting(ByRef tLabel As String)
        Dim cmd As SqlClient.SqlCommand
        cmd = Me.getCmd
        cmd.Connection.Open()

        Dim tmp As String
        Dim value As String

        Dim url As New System.Uri(varWELSALIXLink & "APIv2/get_leave_approval_setting.php")
        Dim request As WebRequest = WebRequest.Create(url)

        request.ContentType = "application/x-www-form-urlencoded"
        request.Method = "POST"

        Dim byteData() As Byte = System.Text.Encoding.ASCII.GetBytes("key=" & apikey)
        request.ContentLength = byteData.Length

        Dim postStream As Stream = request.GetRequestStream()
        postStream.Write(byteData, 0, byteData.Length)

        Try
            postStream.Close()
        Catch ex As Exception
            MsgBox(ex.Message)
        End Try

        Dim response As WebResponse = request.GetResponse()
        Dim reader As New StreamReader(response.GetResponseStream)
        tmp = string_func_cls.Strip(reader.ReadToEnd.Trim).Trim
        value = gUnZip_php(tmp)

        Dim key As String() = Split(value, "(^|^)")

        ' Both checks test the raw reply tmp. A reply that is neither empty nor the expiry message
        ' leads to the DELETE even if it holds no usable records.
        If tmp = "" Then
            cmd.Connection.Close()
            Exit Sub
        End If
        If tmp = "Your account expired." Then
            cmd.Connection.Close()
            Exit Sub
        End If

        ' The DELETE runs before any insert. An exception on a later record leaves the table with
        ' only the rows inserted before it.
        cmd.CommandText = "DELETE FROM leave_approval_setting;"
        cmd.ExecuteNonQuery()

        cmd.CommandText = "INSERT INTO leave_approval_setting(approval_group_id, companyid, leave_approval_type_id, user_id, group_id, group_level_id, apply_for_staff, created_by, created_on, " & _
            "updated_by, updated_on, offline, approval_group_uuid, leave_approval_type_uuid, adminuuid) " &
                    "values (@approval_group_id, @companyid, @leave_approval_type_id, @user_id, @group_id, @group_level_id, @apply_for_staff, @created_by, @created_on, @updated_by, @updated_on, @offline, @approval_group_uuid, @leave_approval_type_uuid, @adminuuid)"
        cmd.Parameters.Clear()

        TSQL_MYSQL.t_my_param(cmd, "@approval_group_id", SqlDbType.Int, 0)
        TSQL_MYSQL.t_my_param(cmd, "@companyid", SqlDbType.Int, 0)
        TSQL_MYSQL.t_my_param(cmd, "@leave_approval_type_id", SqlDbType.Int, 0)
        TSQL_MYSQL.t_my_param(cmd, "@user_id", SqlDbType.Int, 0)
        TSQL_MYSQL.t_my_param(cmd, "@group_id", SqlDbType.Int, 0)
        TSQL_MYSQL.t_my_param(cmd, "@group_level_id", SqlDbType.Int, 0)
        TSQL_MYSQL.t_my_param(cmd, "@apply_for_staff", SqlDbType.NVarChar, 10)
        TSQL_MYSQL.t_my_param(cmd, "@created_by", SqlDbType.Int, 0)
        TSQL_MYSQL.t_my_param(cmd, "@created_on", SqlDbType.DateTime, 0)
        TSQL_MYSQL.t_my_param(cmd, "@updated_by", SqlDbType.Int, 0)
        TSQL_MYSQL.t_my_param(cmd, "@updated_on", SqlDbType.DateTime, 0)
        TSQL_MYSQL.t_my_param(cmd, "@offline", SqlDbType.Int, 0)
        TSQL_MYSQL.t_my_param(cmd, "@approval_group_uuid", SqlDbType.NVarChar, 40)
        TSQL_MYSQL.t_my_param(cmd, "@leave_approval_type_uuid", SqlDbType.NVarChar, 40)
        TSQL_MYSQL.t_my_param(cmd, "@adminuuid", SqlDbType.NVarChar, 40)

        cmd.Prepare()
        Dim i As Integer = 1
        Dim tt As String
        tt = tLabel
        For Each keyy As String In key
            If keyy = "" Then
                Continue For
            End If
            If keyy = "Your account expired." Then
                Exit For
            End If
            tLabel = tt & vbCrLf & i
            i = i + 1


            Dim field As String() = Split(keyy, "~~")
            Dim dt1 As Date

            Try
                ' The normalised dates are written back into field(8) and field(10), and the
                ' parameter lines below read them from there. An unparsable or pre-1900 value
                ' becomes the 1900-01-01 default.
                Date.TryParse(field(8).ToString.Replace("'", ""), dt1)
                If dt1.Year < 1900 Then
                    field(8) = "1900-01-01 00:00:00"
                Else
                    field(8) = dt1.ToString("yyyy-MM-dd HH:mm:ss")
                End If
            Catch ex As Exception
                field(8) = "1900-01-01 00:00:00"
            End Try

            Try
                Date.TryParse(field(10).ToString.Replace("'", ""), dt1)
                If dt1.Year < 1900 Then
                    field(10) = "1900-01-01 00:00:00"
                Else
                    field(10) = dt1.ToString("yyyy-MM-dd HH:mm:ss")
                End If
            Catch ex As Exception
                field(10) = "1900-01-01 00:00:00"
            End Try

            cmd.Parameters("@approval_group_id").Value = field(0).ToString.Replace("'", "")
            cmd.Parameters("@companyid").Value = field(1).ToString.Replace("'", "")
            cmd.Parameters("@leave_approval_type_id").Value = field(2).ToString.Replace("'", "")
            cmd.Parameters("@user_id").Value = field(3).ToString.Replace("'", "")
            cmd.Parameters("@group_id").Value = field(4).ToString.Replace("'", "")
            cmd.Parameters("@group_level_id").Value = field(5).ToString.Replace("'", "")
            cmd.Parameters("@apply_for_staff").Value = field(6).ToString.Replace("'", "")
            ' An empty created_by or updated_by becomes 0. Other values pass as text and must
            ' convert to Int when the command executes.
            cmd.Parameters("@created_by").Value = If(field(7).ToString.Replace("'", "") = "", 0, field(7).ToString.Replace("'", ""))
            cmd.Parameters("@created_on").Value = field(8).ToString.Replace("'", "")
            cmd.Parameters("@updated_by").Value = If(field(9).ToString.Replace("'", "") = "", 0, field(9).ToString.Replace("'", ""))
            cmd.Parameters("@updated_on").Value = field(10).ToString.Replace("'", "")
            ' Every imported row is stored with offline 0, so the setting upload does not select
            ' it.
            cmd.Parameters("@offline").Value = 0
            cmd.Parameters("@approval_group_uuid").Value = field(11).ToString.Replace("'", "")
            cmd.Parameters("@leave_approval_type_uuid").Value = field(12).ToString.Replace("'", "")
            cmd.Parameters("@adminuuid").Value = field(13).ToString.Replace("'", "")
            cmd.ExecuteNonQuery()
        Next

        cmd.Connection.Close()
    End Sub


    ''' <summary>
    ''' Applies the same per-row upload to leave_approval_type rows with offline 1, 2 or 3, posting
    ''' to set_leave_approval_type.php. Failures are absorbed per row, and the offline values are
    ''' left unchanged.
    ''' </summary>
    Public Sub uploadLeaveApprovalType(ByRef tLabel As String)
        Dim cmd As SqlClient.SqlCommand
        cmd = Me.getCmd
        cmd.Connection.Open()

        Dim row As SqlClient.SqlDataReader
        Dim url As New System.Uri(varWELSALIXLink & "API/set_leave_approval_type.php")

        cmd.CommandText = "select * from leave_approval_type where offline = '1' or offline= '2' or offline = '3';"
        row = cmd.ExecuteReader()
        Dim filter As String
        filter = ""
        Dim i As Integer = 1
        Dim tt As String
        tt = tLabel
        While row.Read
            tLabel = tt & vbCrLf & i
            i = i + 1

            Dim request As System.Net.WebRequest = System.Net.WebRequest.Create(url)
            request.ContentType = "application/x-www-form-urlencoded"
            request.Method = "POST"

            Dim created_on As String
            Dim dt1 As Date

            Try
                ' A null created_on or updated_on fails to parse and is sent as "0001-01-01
                ' 00:00:00", because TryParse leaves dt1 at Date.MinValue.
                Date.TryParse(row("created_on").ToString, dt1)
                created_on = dt1.ToString("yyyy-MM-dd HH:mm:ss")
            Catch ex As Exception
                created_on = ""
            End Try

            Dim updated_on As String

            Try
                Date.TryParse(row("updated_on").ToString, dt1)
                updated_on = dt1.ToString("yyyy-MM-dd HH:mm:ss")
            Catch ex As Exception
                updated_on = ""
            End Try

            Dim encoding As System.Text.Encoding = System.Text.Encoding.ASCII
            ' Columns are read by name. A missing column throws outside any Try and ends the
            ' upload. Non-ASCII characters in leave_approval_type become "?".
            Dim byteData() As Byte = encoding.GetBytes("key=" & apikey & "&leave_approval_type_id=" & row("leave_approval_type_id").ToString & "&companyid=" & row("companyid").ToString & "&leave_approval_type=" & row("leave_approval_type").ToString & "&created_by=" & row("created_by").ToString & "&created_on=" & created_on & "&updated_by=" & row("updated_by").ToString & "&updated_on=" & updated_on & "&leave_approval_type_uuid=" & row("leave_approval_type_uuid").ToString & "&offline=" & row("offline").ToString)
            Dim postStream As Stream = Nothing
            Dim reader As StreamReader
            Dim responseString As String
            Try
                request.ContentLength = byteData.Length
                postStream = request.GetRequestStream()
                postStream.Write(byteData, 0, byteData.Length)

                Dim response As WebResponse = request.GetResponse()
                reader = New StreamReader(response.GetResponseStream)
                responseString = string_func_cls.Strip(reader.ReadToEnd.Trim).Trim
            Catch ex As Exception

            End Try
            Try
                ' If the request stream was never obtained, postStream is Nothing and the
                ' exception from Close is absorbed.
                postStream.Close()
            Catch ex As Exception

            End Try
        End While
        ' The reader is closed before the connection so the connection is released only after the
        ' last row has been read.
        row.Close()
        cmd.Connection.Close()
    End Sub

End Class
