' Synchronises the local tables event_apply, event_category and events_attendance with a remote
' HTTP API under varWELSALIXLink. Import methods POST the apikey, split the reply into records on
' "(^|^)" and into fields on "~~", empty the local table, then insert every record with offline
' '0'. Upload methods read local rows whose offline is '1', '2' or '3' and POST each one as its
' own form to the matching set_ endpoint. Every method opens the connection it gets from getCmd
' and closes it on a normal exit. Each method reports progress by setting the ByRef tLabel to its
' starting text plus a newline and the current record number.
Imports MySql.Data.MySqlClient
Imports System.Data.SqlServerCe
Imports System.Web
Imports System.Net
Imports System.IO
Imports System.Data.SqlClient

Partial Public Class WelsalixOnline

    ''' <summary>
    ''' Replaces event_apply with the server's copy. tLabel ends as the caller's text plus the
    ''' number of the last record handled, so "Sync" becomes "Sync" &amp; vbNewLine &amp; "3" after
    ''' three records. With no records, tLabel stays as it was passed.
    ''' </summary>
    Public Sub importEventApply(ByRef tLabel As String)
        Dim mysql_cmd As SqlCommand = getCmd()
        mysql_cmd.Connection.Open()
        Dim ApiUri As New Uri(varWELSALIXLink & "API/get_event_apply.php")
        Dim request As WebRequest
        Dim get_data As Byte()
        Dim post_stream As Stream
        Dim response As WebResponse
        Dim responseReader As StreamReader
        Dim responseData As String
        request = WebRequest.Create(ApiUri)
        request.ContentType = "application/x-www-form-urlencoded"
        request.Method = "POST"
        ' The API key is the only form field. ContentLength must equal the ASCII byte count before
        ' the request stream is opened.
        get_data = System.Text.Encoding.ASCII.GetBytes("key=" & apikey)
        request.ContentLength = get_data.Length
        post_stream = request.GetRequestStream()
        post_stream.Write(get_data, 0, get_data.Length)
        ' A failure to close the request body is shown in a message box, but the method still goes
        ' on to read the response.
        Try
            post_stream.Close()
        Catch ex As Exception
            MsgBox(ex.Message)
        End Try
        response = request.GetResponse()
        responseReader = New StreamReader(response.GetResponseStream())
        responseData = string_func_cls.Strip(responseReader.ReadToEnd().Trim()).Trim()
        ' The separator is matched as literal text, not as a pattern. An empty reply still yields
        ' one empty element, so the emptiness test below is what stops the import.
        Dim result_arr As String() = Split(responseData, "(^|^)")

        ' An empty reply or the expiry message leaves the local table untouched, so the existing
        ' rows survive a refused sync.
        If responseData = "" Then
            mysql_cmd.Connection.Close()
            Exit Sub
        ElseIf responseData = "Your account expired." Then
            mysql_cmd.Connection.Close()
            Exit Sub
        End If

        ' The table is emptied before any insert, and no transaction wraps the two steps. An
        ' exception inside the loop leaves only the rows inserted up to that point.
        mysql_cmd.CommandText = "DELETE FROM event_apply;"
        mysql_cmd.ExecuteNonQuery()

        Dim index As Integer = 1
        Dim tmpLabel As String = tLabel
        For Each items In result_arr
            ' Empty segments, such as one after a trailing separator, are skipped without
            ' advancing the counter. An expiry message found among the records stops the loop and
            ' keeps the rows already written.
            If items = "" Then
                Continue For
            ElseIf items = "Your account expired." Then
                Exit For
            End If
            tLabel = tmpLabel & vbNewLine & index
            index += 1
            ' Fields are positional and indexes 0 to 9 are read. A record with fewer fields throws
            ' once the INSERT reaches a missing index.
            Dim i As String() = Split(items, "~~")

            Dim created_on As String
            Try
                Dim _created_on As DateTime
                ' TryParse leaves DateTime.MinValue (year 1) when the text does not parse. The
                ' year test therefore sends both unparseable and pre-1900 dates to 1900-01-01
                ' 00:00:00. The Catch handles a missing field 8.
                DateTime.TryParse(i(8).ToString.Replace("'", ""), _created_on)
                If _created_on.Year < 1900 Then
                    created_on = "1900-01-01 00:00:00"
                Else
                    created_on = _created_on.ToString("yyyy-MM-dd HH:mm:ss")
                End If
            Catch ex As Exception
                created_on = "1900-01-01 00:00:00"
            End Try
            ' Single quotes are stripped from each value, not escaped, because the row is built as
            ' literal SQL text. The offline flag is stored as '0', a value the upload methods
            ' never select.
            mysql_cmd.CommandText = "INSERT INTO event_apply(apply_id, user_id, event_apply_uuid, events_id, companyid, events_uuid, [status], remark, created_on, adminuuid, offline) values ('" & i(0).ToString.Replace("'", "") & "','" & i(1).ToString.Replace("'", "") & "','" & i(2).ToString.Replace("'", "") & "','" & i(3).ToString.Replace("'", "") & "','" & i(4).ToString.Replace("'", "") & "','" & i(5).ToString.Replace("'", "") & "','" & i(6).ToString.Replace("'", "") & "','" & i(7).ToString.Replace("'", "") & "','" & created_on & "','" & i(9).ToString.Replace("'", "") & "', '0')"

            mysql_cmd.CommandText = tsql_mysql.t_my_insert(mysql_cmd.CommandText)
            mysql_cmd.ExecuteNonQuery()

        Next

        mysql_cmd.Connection.Close()
    End Sub

    ''' <summary>
    ''' Sends each pending event_category row (offline '1', '2' or '3') to the server as a separate
    ''' form POST. The data reader keeps the connection busy for the whole loop, while the web
    ''' requests run independently of it. This method does not modify any local rows.
    ''' </summary>
    Public Sub uploadEventCategory(ByRef tLabel As String)
        Dim sql_cmd As SqlCommand = getCmd()
        sql_cmd.Connection.Open()
        Dim ApiUri As New Uri(varWELSALIXLink & "API/set_event_category.php")
        sql_cmd.CommandText = "select * from event_category where offline = '1' or offline= '2' or offline = '3';"
        Dim mysql_reader As SqlDataReader = sql_cmd.ExecuteReader()
        Dim responseData As String = ""
        Dim index As Integer = 1
        Dim tmpLabel As String = tLabel
        While mysql_reader.Read()
            tLabel = tmpLabel & vbNewLine & index
            index += 1
            Dim request As WebRequest
            Dim get_data As Byte()
            Dim post_stream As Stream
            request = WebRequest.Create(ApiUri)
            request.ContentType = "application/x-www-form-urlencoded"
            request.Method = "POST"
            Dim created_on As String
            Try
                Dim _created_on As DateTime
                ' A null or unparseable value leaves DateTime.MinValue, so it is sent as
                ' 0001-01-01 00:00:00. The Catch fires only if the column is absent from the
                ' result.
                DateTime.TryParse(mysql_reader("created_on").ToString, _created_on)
                created_on = _created_on.ToString("yyyy-MM-dd HH:mm:ss")
            Catch ex As Exception
                created_on = ""
            End Try

            Dim updated_on As String
            Try
                Dim _updated_on As DateTime
                DateTime.TryParse(mysql_reader("updated_on").ToString, _updated_on)
                updated_on = _updated_on.ToString("yyyy-MM-dd HH:mm:ss")
            Catch ex As Exception
                updated_on = ""
            End Try
            ' Values are joined into the body as plain text and ASCII-encoded. The row's own
            ' offline value is forwarded, so the server receives the pending state of the row.
            get_data = System.Text.Encoding.ASCII.GetBytes("key=" & apikey & "&company_id=" & mysql_reader("company_id").ToString & "&event_catuuid=" & mysql_reader("event_catuuid").ToString & "&category_desc=" & mysql_reader("category_desc").ToString & "&bgcolor=" & mysql_reader("bgcolor").ToString & "&created_on=" & created_on & "&created_by=" & mysql_reader("created_by").ToString & "&updated_on=" & updated_on & "&updated_by=" & mysql_reader("updated_by").ToString & "&offline=" & mysql_reader("offline").ToString)

            ' VB keeps the value of a loop-local Dim without an initializer between iterations.
            ' Without this reset, a failed GetRequestStream would leave the previous row's stream
            ' to be closed a second time.
            post_stream = Nothing

            ' Any network or server error for this row is swallowed, and the loop moves on to the
            ' next row. One failing row therefore does not stop the upload.
            Try
                request.ContentLength = get_data.Length
                post_stream = request.GetRequestStream()
                post_stream.Write(get_data, 0, get_data.Length)
                Dim response As WebResponse
                response = request.GetResponse()
                Dim responseReader As StreamReader
                responseReader = New StreamReader(response.GetResponseStream())
                responseData = string_func_cls.Strip(responseReader.ReadToEnd().Trim()).Trim()

            Catch ex As Exception

            End Try

            ' This sits in its own Try because post_stream is Nothing when GetRequestStream
            ' failed. The resulting exception is swallowed here.
            Try
                post_stream.Close()
            Catch ex As Exception

            End Try

        End While
        mysql_reader.Close()
        sql_cmd.Connection.Close()
    End Sub

    ''' <summary>
    ''' Follows the same flow as importEventApply, but for event_category. Each record has nine
    ''' fields (indexes 0 to 8) and two dates. Unlike the other imports, the INSERT text runs
    ''' without passing through tsql_mysql.t_my_insert.
    ''' </summary>
    Public Sub importEventCategory(ByRef tLabel As String)
        Dim mysql_cmd As SqlCommand = getCmd()
        mysql_cmd.Connection.Open()
        Dim ApiUri As New Uri(varWELSALIXLink & "API/get_event_category.php")
        Dim request As WebRequest
        Dim get_data As Byte()
        Dim post_stream As Stream
        Dim response As WebResponse
        Dim responseReader As StreamReader
        Dim responseData As String
        request = WebRequest.Create(ApiUri)
        request.ContentType = "application/x-www-form-urlencoded"
        request.Method = "POST"
        get_data = System.Text.Encoding.ASCII.GetBytes("key=" & apikey)
        request.ContentLength = get_data.Length
        post_stream = request.GetRequestStream()
        post_stream.Write(get_data, 0, get_data.Length)
        Try
            post_stream.Close()
        Catch ex As Exception
            MsgBox(ex.Message)
        End Try
        response = request.GetResponse()
        responseReader = New StreamReader(response.GetResponseStream())
        responseData = string_func_cls.Strip(responseReader.ReadToEnd().Trim()).Trim()
        Dim result_arr As String() = Split(responseData, "(^|^)")

        If responseData = "" Then
            mysql_cmd.Connection.Close()
            Exit Sub
        ElseIf responseData = "Your account expired." Then
            mysql_cmd.Connection.Close()
            Exit Sub
        End If

        mysql_cmd.CommandText = "DELETE FROM event_category;"
        mysql_cmd.ExecuteNonQuery()

        Dim index As Integer = 1
        Dim tmpLabel As String = tLabel
        For Each items In result_arr
            If items = "" Then
                Continue For
            ElseIf items = "Your account expired." Then
                Exit For
            End If
            tLabel = tmpLabel & vbNewLine & index
            index += 1
            Dim i As String() = Split(items, "~~")

            Dim created_on As String
            Try
                Dim _created_on As DateTime
                ' Field 5 is created_on and field 7 is updated_on. Both fall back to 1900-01-01
                ' 00:00:00 when the text is unparseable or the date is before 1900.
                DateTime.TryParse(i(5).ToString.Replace("'", ""), _created_on)
                If _created_on.Year < 1900 Then
                    created_on = "1900-01-01 00:00:00"
                Else
                    created_on = _created_on.ToString("yyyy-MM-dd HH:mm:ss")
                End If
            Catch ex As Exception
                created_on = "1900-01-01 00:00:00"
            End Try

            Dim updated_on As String
            Try
                Dim _updated_on As DateTime
                DateTime.TryParse(i(7).ToString.Replace("'", ""), _updated_on)
                If _updated_on.Year < 1900 Then
                    updated_on = "1900-01-01 00:00:00"
                Else
                    updated_on = _updated_on.ToString("yyyy-MM-dd HH:mm:ss")
                End If
            Catch ex As Exception
                updated_on = "1900-01-01 00:00:00"
            End Try
            ' Fields 6 and 8 fill created_by and updated_by, which sit between the two normalised
            ' dates. The offline flag is fixed at '0'.
            mysql_cmd.CommandText = "INSERT INTO event_category(event_category_id, company_id, event_catuuid, category_desc, bgcolor, created_on, created_by, updated_on, updated_by, offline) values ('" & i(0).ToString.Replace("'", "") & "','" & i(1).ToString.Replace("'", "") & "','" & i(2).ToString.Replace("'", "") & "','" & i(3).ToString.Replace("'", "") & "','" & i(4).ToString.Replace("'", "") & "','" & created_on & "','" & i(6).ToString.Replace("'", "") & "','" & updated_on & "','" & i(8).ToString.Replace("'", "") & "', '0')"

            mysql_cmd.ExecuteNonQuery()

        Next

        mysql_cmd.Connection.Close()
    End Sub

    ''' <summary>
    ''' Uploads pending events_attendance rows the same way as uploadEventCategory: one POST per
    ''' row, with errors ignored. Its three dates are normalised like the import side. A value that
    ''' fails to parse, or falls before 1900, is sent as 1900-01-01 00:00:00 rather than the 0001
    ''' date the category upload sends.
    ''' </summary>
    Public Sub uploadEventsAttendance(ByRef tLabel As String)
        Dim sql_cmd As SqlCommand = getCmd()
        sql_cmd.Connection.Open()
        Dim ApiUri As New Uri(varWELSALIXLink & "API/set_events_attendance.php")
        sql_cmd.CommandText = "select * from events_attendance where offline = '1' or offline= '2' or offline = '3';"
        Dim mysql_reader As SqlDataReader = sql_cmd.ExecuteReader()
        Dim responseData As String = ""
        Dim index As Integer = 1
        Dim tmpLabel As String = tLabel
        While mysql_reader.Read()
            tLabel = tmpLabel & vbNewLine & index
            index += 1
            Dim request As WebRequest
            Dim get_data As Byte()
            Dim post_stream As Stream
            request = WebRequest.Create(ApiUri)
            request.ContentType = "application/x-www-form-urlencoded"
            request.Method = "POST"

            Dim created_on As String
            Try
                Dim _created_on As DateTime
                DateTime.TryParse(mysql_reader("created_on").ToString.Replace("'", ""), _created_on)
                If _created_on.Year < 1900 Then
                    created_on = "1900-01-01 00:00:00"
                Else
                    created_on = _created_on.ToString("yyyy-MM-dd HH:mm:ss")
                End If
            Catch ex As Exception
                created_on = "1900-01-01 00:00:00"
            End Try

            Dim attenddate As String
            Try
                Dim _attenddate As DateTime
                DateTime.TryParse(mysql_reader("attenddate").ToString.Replace("'", ""), _attenddate)
                If _attenddate.Year < 1900 Then
                    attenddate = "1900-01-01 00:00:00"
                Else
                    attenddate = _attenddate.ToString("yyyy-MM-dd HH:mm:ss")
                End If
            Catch ex As Exception
                attenddate = "1900-01-01 00:00:00"
            End Try

            Dim reservationdate As String
            Try
                Dim _reservationdate As DateTime
                DateTime.TryParse(mysql_reader("reservationdate").ToString.Replace("'", ""), _reservationdate)
                If _reservationdate.Year < 1900 Then
                    reservationdate = "1900-01-01 00:00:00"
                Else
                    reservationdate = _reservationdate.ToString("yyyy-MM-dd HH:mm:ss")
                End If
            Catch ex As Exception
                reservationdate = "1900-01-01 00:00:00"
            End Try

            ' The local companyid column is posted under the form name company_id. Each date is
            ' sent as its normalised string, not as the raw column value.
            get_data = System.Text.Encoding.ASCII.GetBytes("key=" & apikey & "&company_id=" & mysql_reader("companyid").ToString & "&events_id=" & mysql_reader("events_id").ToString & "&att_uuid=" & mysql_reader("att_uuid").ToString & "&status=" & mysql_reader("status").ToString & "&is_attend=" & mysql_reader("is_attend").ToString & "&created_on=" & created_on & "&created_by=" & mysql_reader("created_by").ToString & "&events_uuid=" & mysql_reader("events_uuid").ToString & "&customeruuid=" & mysql_reader("customeruuid").ToString & "&office_no=" & mysql_reader("office_no").ToString & "&attenddate=" & attenddate & "&remark=" & mysql_reader("remark").ToString & "&reservation=" & mysql_reader("reservation").ToString & "&reservationdate=" & reservationdate & "&offline=" & mysql_reader("offline").ToString)

            ' This is cleared for each row so a loop-local Dim cannot carry the previous row's
            ' stream into the Close below.
            post_stream = Nothing

            Try
                request.ContentLength = get_data.Length
                post_stream = request.GetRequestStream()
                post_stream.Write(get_data, 0, get_data.Length)
                Dim response As WebResponse
                response = request.GetResponse()
                Dim responseReader As StreamReader
                responseReader = New StreamReader(response.GetResponseStream())
                responseData = string_func_cls.Strip(responseReader.ReadToEnd().Trim()).Trim()

            Catch ex As Exception

            End Try

            Try
                post_stream.Close()
            Catch ex As Exception

            End Try

        End While
        mysql_reader.Close()
        sql_cmd.Connection.Close()
    End Sub

    ''' <summary>
    ''' Replaces events_attendance with the server's records, fifteen fields each (indexes 0 to 14).
    ''' Dates are converted with CDate outside any Try. An empty or unparseable date field therefore
    ''' throws and ends the import after the table has already been emptied.
    ''' </summary>
    Public Sub importEventsAttendance(ByRef tLabel As String)
        Dim mysql_cmd As SqlCommand = getCmd()
        mysql_cmd.Connection.Open()
        Dim ApiUri As New Uri(varWELSALIXLink & "API/get_events_attendance.php")
        Dim request As WebRequest
        Dim get_data As Byte()
        Dim post_stream As Stream
        Dim response As WebResponse
        Dim responseReader As StreamReader
        Dim responseData As String
        request = WebRequest.Create(ApiUri)
        request.ContentType = "application/x-www-form-urlencoded"
        request.Method = "POST"
        get_data = System.Text.Encoding.ASCII.GetBytes("key=" & apikey)
        request.ContentLength = get_data.Length
        post_stream = request.GetRequestStream()
        post_stream.Write(get_data, 0, get_data.Length)
        Try
            post_stream.Close()
        Catch ex As Exception
            MsgBox(ex.Message)
        End Try
        response = request.GetResponse()
        responseReader = New StreamReader(response.GetResponseStream())
        responseData = string_func_cls.Strip(responseReader.ReadToEnd().Trim()).Trim()
        Dim result_arr As String() = Split(responseData, "(^|^)")

        If responseData = "" Then
            mysql_cmd.Connection.Close()
            Exit Sub
        ElseIf responseData = "Your account expired." Then
            mysql_cmd.Connection.Close()
            Exit Sub
        End If

        mysql_cmd.CommandText = "DELETE FROM events_attendance;"
        mysql_cmd.ExecuteNonQuery()

        Dim index As Integer = 1
        Dim tmpLabel As String = tLabel
        ' These are declared once outside the loop and overwritten for every record.
        Dim reservationdate As String
        Dim attenddate As String
        Dim created_on As String
        Dim remark As String
        For Each items In result_arr
            If items = "" Then
                Continue For
            ElseIf items = "Your account expired." Then
                Exit For
            End If
            tLabel = tmpLabel & vbNewLine & index
            index += 1
            Dim i As String() = Split(items, "~~")

            ' Fields 6, 11 and 14 hold the dates. CDate parses them using the current culture
            ' settings before parseDatetime2 formats them.
            created_on = parseDatetime2(CDate(i(6).ToString.Replace("'", "")))
            reservationdate = parseDatetime2(CDate(i(11).ToString.Replace("'", "")))
            attenddate = parseDatetime2(CDate(i(14).ToString.Replace("'", "")))

            remark = ""
            ' remark carries its own quotes because the INSERT below concatenates it with no
            ' surrounding quotes.
            remark = "'" & i(13).ToString.Replace("'", "") & "'"
            ' Values map to columns by position, not by variable name. Field 11 (reservationdate)
            ' fills attenddate, field 12 fills remark, remark (field 13) fills reservation, and
            ' field 14 (attenddate) fills reservationdate. Val turns field 1 into a number:
            ' "12abc" becomes 12 and "" becomes 0.
            mysql_cmd.CommandText = "INSERT INTO events_attendance(events_attid, events_id, companyid, att_uuid, [status], is_attend, created_on, created_by, events_uuid, customeruuid, office_no, attenddate, remark, reservation, reservationdate, offline) values ('" & i(0).ToString.Replace("'", "") & "','" & Val(i(1).ToString.Replace("'", "")).ToString & "','" & i(2).ToString.Replace("'", "") & "','" & i(3).ToString.Replace("'", "") & "','" & i(4).ToString.Replace("'", "") & "','" & i(5).ToString.Replace("'", "") & "','" & created_on & "','" & i(7).ToString.Replace("'", "") & "','" & i(8).ToString.Replace("'", "") & "','" & i(9).ToString.Replace("'", "") & "','" & i(10).ToString.Replace("'", "") & "','" & reservationdate & "','" & i(12).ToString.Replace("'", "") & "'," & remark & ",'" & attenddate & "', '0')"

            mysql_cmd.CommandText = tsql_mysql.t_my_insert(mysql_cmd.CommandText)
            mysql_cmd.ExecuteNonQuery()

        Next

        mysql_cmd.Connection.Close()
    End Sub

End Class
