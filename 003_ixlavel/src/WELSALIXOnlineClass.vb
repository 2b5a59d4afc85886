' Keeps the local leave_apply_history table in step with a remote web service through form-encoded
' HTTP POSTs. uploadLeaveApplyHistory reads local rows whose offline flag is 1, 2 or 3 and posts
' each one as a separate request with its dates reformatted as text. importLeaveApplyHistory
' fetches the whole remote set in one request, decodes it with gUnZip_php, splits it into records
' and fields, empties the local table and inserts every record with offline set to 0. Both methods
' share varWELSALIXLink, apikey and getCmd for the connection. Because the import deletes every
' local row, any rows still waiting to upload are lost unless the upload runs first.
Imports MySql.Data
Imports MySql.Data.MySqlClient
Imports System.IO
Imports System.Net
Imports System.Text
Imports System.Security.Cryptography
Imports System.Web

Partial Public Class WelsalixOnline
    ''' <summary>
    ''' Posts each pending local row in turn and reports progress through the ByRef tLabel. Each row
    ''' sets tLabel to the caller's original text, a line break and a running count, so a label
    ''' "Uploading" with three matching rows ends as "Uploading", a line break and "3".
    ''' </summary>
    Public Sub uploadLeaveApplyHistory(ByRef tLabel As String)
        ' The connection opened here stays open while every HTTP post runs and is closed only
        ' after the reader, at the end of the method.
        Dim cmdx As SqlClient.SqlCommand = getCmd()
        cmdx.Connection.Open()

        ' The path is appended directly to varWELSALIXLink, so it must end with "/". The upload
        ' posts under API/ and the import under APIv2/.
        Dim apiUri As Uri = New Uri(varWELSALIXLink + "API/set_leave_apply_history.php")
        ' The flag values are compared as quoted text. Rows written by importLeaveApplyHistory
        ' carry offline 0, so this filter never selects them again.
        cmdx.CommandText = "select * from leave_apply_history where offline = '1' or offline= '2' or offline = '3';"
        Dim reader As SqlClient.SqlDataReader = cmdx.ExecuteReader()
        Dim str As String = ""
        Dim ic As Integer = 1
        Dim lbl As String = tLabel
        While reader.Read
            tLabel = lbl + vbNewLine + CStr(ic)
            ic = ic + 1

            ' A new request object is created for every row because one WebRequest can be sent
            ' only once.
            Dim request As WebRequest = WebRequest.Create(apiUri)
            ' Set properties of the HttpWebRequest
            request.ContentType = "application/x-www-form-urlencoded"
            request.Method = "POST"

            Dim date1 As Date
            Dim dateString1, dateString2, datex, dateString3, dateString4 As String
            Try
                ' Date.TryParse does not throw on text it cannot read; it sets date1 to
                ' Date.MinValue instead. An empty or DBNull column (DBNull.ToString gives "") is
                ' therefore sent as "0001-01-01" and does not reach the Catch branch. Reusing
                ' date1 for every field does no harm, because each TryParse overwrites it.
                Date.TryParse(reader("leave_date").ToString, date1)
                dateString1 = date1.ToString("yyyy-MM-dd")
            Catch ex As Exception
                dateString1 = ""
            End Try

            Try
                Date.TryParse(reader("from_date").ToString, date1)
                dateString4 = date1.ToString("yyyy-MM-dd")
            Catch ex As Exception
                dateString4 = ""
            End Try

            Try
                Date.TryParse(reader("to_date").ToString, date1)
                dateString2 = date1.ToString("yyyy-MM-dd")
            Catch ex As Exception
                dateString2 = ""
            End Try

            Try
                Date.TryParse(reader("leave_resume_date").ToString, date1)
                dateString3 = date1.ToString("yyyy-MM-dd")
            Catch ex As Exception
                dateString3 = ""
            End Try

            Try
                Date.TryParse(reader("date_apply").ToString, date1)
                datex = date1.ToString("yyyy-MM-dd")
            Catch ex As Exception
                datex = ""
            End Try

            Dim leave_time, leave_time_to As String
            Try
                Date.TryParse(reader("leave_time").ToString, date1)
                ' Only the time part is sent for the two time columns, so a stored value carrying
                ' 14:30 becomes "14:30:00". A value that cannot be parsed becomes "00:00:00".
                leave_time = date1.ToString("HH:mm:ss")
            Catch ex As Exception
                leave_time = ""
            End Try

            Try
                Date.TryParse(reader("leave_time_to").ToString, date1)
                leave_time_to = date1.ToString("HH:mm:ss")
            Catch ex As Exception
                leave_time_to = ""
            End Try

            Dim dateString5, dateString6 As String

            Try
                Date.TryParse(reader("created_date").ToString, date1)
                ' The created and updated stamps keep both date and time, unlike the date-only
                ' fields above.
                dateString5 = date1.ToString("yyyy-MM-dd HH:mm:ss")
            Catch ex As Exception
                dateString5 = ""
            End Try

            Try
                Date.TryParse(reader("updated_date").ToString, date1)
                dateString6 = date1.ToString("yyyy-MM-dd HH:mm:ss")
            Catch ex As Exception
                dateString6 = ""
            End Try

            ' Create a new stream to write to the request body
            Dim enc As ASCIIEncoding = New ASCIIEncoding()
            ' Each value is joined as name=value and separated by "&", with the API key first. The
            ' names are the form keys the endpoint receives. events_id and the branch, department,
            ' section and approval-type uuid columns are not sent, even though the import fills
            ' them in.
            Dim postData As String = "key=" + apikey _
                   + "&group_event=" + reader("group_event").ToString _
                   + "&histuuid=" + reader("histuuid").ToString _
                   + "&eventuuid=" + reader("eventuuid").ToString _
                   + "&adminuuid=" + reader("adminuuid").ToString _
                   + "&approvaluuid=" + reader("approvaluuid").ToString _
                   + "&refuuid=" + reader("refuuid").ToString _
                   + "&refuuid2=" + reader("refuuid2").ToString _
                   + "&company_id=" + reader("company_id").ToString _
                   + "&user_id=" + reader("user_id").ToString _
                   + "&branch_id=" + reader("branch_id").ToString _
                   + "&department_id=" + reader("department_id").ToString _
                   + "&section_id=" + reader("section_id").ToString _
                   + "&employee_type_id=" + reader("employee_type_id").ToString _
                   + "&employee_type_uuid=" + reader("employee_type_uuid").ToString _
                   + "&leave_approval_type_id=" + reader("leave_approval_type_id").ToString _
                   + "&leave_heading=" + reader("leave_heading").ToString _
                   + "&numeric_date=" + reader("numeric_date").ToString _
                   + "&leave_no_of_day=" + reader("leave_no_of_day").ToString _
                   + "&leave_date=" + dateString1 _
                   + "&from_date=" + dateString4 _
                   + "&to_date=" + dateString2 _
                   + "&leave_resume_date=" + dateString3 _
                   + "&is_leave_adjustment=" + reader("is_leave_adjustment").ToString _
                   + "&is_leave_replacement=" + reader("is_leave_replacement").ToString _
                   + "&is_burn_leave=" + reader("is_burn_leave").ToString _
                   + "&reason_adjustment=" + reader("reason_adjustment").ToString _
                   + "&date_apply=" + datex _
                   + "&leave_time=" + leave_time _
                   + "&leave_time_to=" + leave_time_to _
                   + "&leave_day_period=" + reader("leave_day_period").ToString _
                   + "&leave_body=" + reader("leave_body").ToString _
                   + "&leave_status=" + reader("leave_status").ToString _
                   + "&created_date=" + dateString5 _
                   + "&leave_type_id=" + reader("leave_type_id").ToString _
                   + "&leavetypeuuid=" + reader("leavetypeuuid").ToString _
                   + "&relief_person=" + reader("relief_person").ToString _
                   + "&emergency_contact=" + reader("emergency_contact").ToString _
                   + "&reason_reject=" + reader("reason_reject").ToString _
                   + "&leave_attachment=" + reader("leave_attachment").ToString _
                    + "&created_by=" + reader("created_by").ToString _
                    + "&updated_date=" + dateString6 _
                    + "&updated_by=" + reader("updated_by").ToString _
                    + "&event_type_id=" + reader("event_type_id").ToString _
                   + "&offline=" + reader("offline").ToString
            ' ASCII encoding gives one byte per character, so the byte count used for
            ' ContentLength equals the length of postData.
            Dim postArray() As Byte = enc.GetBytes(postData)
            Dim sw As Stream = Nothing

            ' Sending and reading share one Try. A connection failure, or an HTTP error status
            ' that GetResponse raises as a WebException, skips only this row, and the loop moves
            ' on to the next one.
            Try
                ' Set the ContentLength property of the HttpWebRequest.
                request.ContentLength = postArray.Length
                ' Get the request stream.
                sw = request.GetRequestStream()
                ' Write the data to the request stream.
                sw.Write(postArray, 0, postArray.Length)

                'Get a response and read the response stream.
                Dim gResponse As WebResponse = request.GetResponse()
                Dim newStream2 As StreamReader = New StreamReader(gResponse.GetResponseStream)
                Dim respon As String = string_func_cls.Strip(newStream2.ReadToEnd.Trim).Trim
            Catch tx As Exception
            End Try

            ' Close the stream object.
            Try
                ' sw is still Nothing when GetRequestStream failed. The NullReferenceException
                ' from Close is caught so the loop can continue.
                sw.Close()
            Catch ex As Exception

            End Try
        End While

        ' The reader must be closed before the connection that it holds.
        reader.Close()

        cmdx.Connection.Close()
    End Sub
    ''' <summary>
    ''' Replaces all local leave_apply_history rows with the server's full set. It reports progress
    ''' through tLabel in the same form as the upload: original text, a line break and a running
    ''' count.
    ''' </summary>
    Public Sub importLeaveApplyHistory(ByRef tLabel As String)
        Dim cmd As SqlClient.SqlCommand = getCmd()
        cmd.Connection.Open()
        ' A single request fetches every record; only the API key is posted in the body.
        Dim uri2 As Uri = New Uri(varWELSALIXLink + "APIv2/get_leave_apply_history.php")
        Dim webRequest2 As WebRequest = WebRequest.Create(uri2)
        ' Set properties of the HttpWebRequest
        webRequest2.ContentType = "application/x-www-form-urlencoded"
        webRequest2.Method = "POST"
        ' Create a new stream to write to the request body
        Dim encoding2 As ASCIIEncoding = New ASCIIEncoding()
        Dim postData2 As String = "key=" + (apikey)
        Dim postArray2() As Byte = encoding2.GetBytes(postData2)
        Dim sw2 As Stream = Nothing

        ' Set the ContentLength property of the HttpWebRequest.
        webRequest2.ContentLength = postArray2.Length
        ' Get the request stream.
        sw2 = webRequest2.GetRequestStream()
        ' Write the data to the request stream.
        sw2.Write(postArray2, 0, postArray2.Length)
        ' Close the stream object.
        Try
            ' Closing the request stream completes the body before GetResponse. A failure here
            ' shows a message box, and execution still goes on to GetResponse.
            sw2.Close()
        Catch exw As Exception
            MsgBox(exw.Message)
        End Try
        ' GetResponse is outside any Try, so a network or HTTP error reaches the caller before any
        ' local row has been touched.
        Dim gResponse2 As WebResponse = webRequest2.GetResponse()
        Dim sr As StreamReader = New StreamReader(gResponse2.GetResponseStream)
        Dim str As String = string_func_cls.Strip(sr.ReadToEnd.Trim).Trim

        ' Records are separated by "(^|^)" and fields by "~~". A decoded text "a~~b(^|^)c~~d(^|^)"
        ' gives two records and a trailing empty string, which the loop skips.
        Dim str2 As String = gUnZip_php(str)
        Dim arr_str As String() = Split(str2, "(^|^)")
        ' These checks test the raw response, not the decoded text. They return before the DELETE,
        ' so an empty or expired reply leaves local data as it was.
        If (str = "") Then
            cmd.Connection.Close()
            Exit Sub
        End If
        If (str = "Your account expired.") Then
            cmd.Connection.Close()
            Exit Sub
        End If

        ' Every local row is removed, including rows still flagged 1 to 3 that have not yet been
        ' posted. Call uploadLeaveApplyHistory first to keep them.
        cmd.CommandText = "DELETE FROM leave_apply_history;"
        cmd.ExecuteNonQuery()

        ' The statement has one placeholder per column. Record fields 0 to 47 fill the first 48,
        ' and offline gets a constant.
        cmd.CommandText = "INSERT INTO leave_apply_history(events_id, group_event, histuuid, eventuuid, adminuuid, approvaluuid, refuuid, refuuid2, company_id, user_id, branch_id, department_id, section_id, employee_type_id, leave_approval_type_id, leave_heading, numeric_date, leave_no_of_day, leave_date, from_date, to_date, leave_resume_date, is_leave_adjustment, is_leave_replacement, is_burn_leave, reason_adjustment, date_apply, leave_time, leave_time_to, leave_day_period, leave_body, leave_status, created_date, leave_type_id, relief_person, emergency_contact, reason_reject, leave_attachment, created_by, updated_date, updated_by, event_type_id, employee_type_uuid, leavetypeuuid, branchuuid, departmentuuid, sectionuuid, leave_approval_type_uuid, offline) values (@events_id, @group_event, @histuuid, @eventuuid, @adminuuid, @approvaluuid, @refuuid, @refuuid2, @company_id, @user_id, @branch_id, @department_id, @section_id, @employee_type_id, @leave_approval_type_id, @leave_heading, @numeric_date, @leave_no_of_day, @leave_date, @from_date, @to_date, @leave_resume_date, @is_leave_adjustment, @is_leave_replacement, @is_burn_leave, @reason_adjustment, @date_apply, @leave_time, @leave_time_to, @leave_day_period, @leave_body, @leave_status, @created_date, @leave_type_id, @relief_person, @emergency_contact, @reason_reject, @leave_attachment, @created_by, @updated_date, @updated_by, @event_type_id, @employee_type_uuid, @leavetypeuuid, @branchuuid, @departmentuuid, @sectionuuid, @leave_approval_type_uuid, @offline);"
        ' Clearing first means each name below is added once to an empty collection.
        cmd.Parameters.Clear()
        ' Each parameter is declared here once with a type and size, and the loop only sets Value
        ' by name. Every name must therefore match a placeholder in the INSERT and an assignment
        ' further down.
        tsql_mysql.t_my_param(cmd, "@events_id", SqlDbType.Int, 0)
        tsql_mysql.t_my_param(cmd, "@group_event", SqlDbType.Int, 0)
        tsql_mysql.t_my_param(cmd, "@histuuid", SqlDbType.NVarChar, 40)
        tsql_mysql.t_my_param(cmd, "@eventuuid", SqlDbType.NVarChar, 40)
        tsql_mysql.t_my_param(cmd, "@adminuuid", SqlDbType.NVarChar, 40)
        tsql_mysql.t_my_param(cmd, "@approvaluuid", SqlDbType.NVarChar, 40)
        tsql_mysql.t_my_param(cmd, "@refuuid", SqlDbType.NVarChar, 40)
        tsql_mysql.t_my_param(cmd, "@refuuid2", SqlDbType.NVarChar, 40)
        tsql_mysql.t_my_param(cmd, "@company_id", SqlDbType.Int, 0)
        tsql_mysql.t_my_param(cmd, "@user_id", SqlDbType.Int, 0)
        tsql_mysql.t_my_param(cmd, "@branch_id", SqlDbType.NVarChar, 40)
        tsql_mysql.t_my_param(cmd, "@department_id", SqlDbType.Int, 0)
        tsql_mysql.t_my_param(cmd, "@section_id", SqlDbType.Int, 0)
        tsql_mysql.t_my_param(cmd, "@employee_type_id", SqlDbType.Int, 0)
        tsql_mysql.t_my_param(cmd, "@leave_approval_type_id", SqlDbType.Int, 0)
        tsql_mysql.t_my_param(cmd, "@leave_heading", SqlDbType.NVarChar, 255)
        tsql_mysql.t_my_param(cmd, "@numeric_date", SqlDbType.Int, 0)
        tsql_mysql.t_my_param(cmd, "@leave_no_of_day", SqlDbType.Float, 0)
        tsql_mysql.t_my_param(cmd, "@leave_date", SqlDbType.DateTime, 0)
        tsql_mysql.t_my_param(cmd, "@from_date", SqlDbType.DateTime, 0)
        tsql_mysql.t_my_param(cmd, "@to_date", SqlDbType.DateTime, 0)
        tsql_mysql.t_my_param(cmd, "@leave_resume_date", SqlDbType.DateTime, 0)
        tsql_mysql.t_my_param(cmd, "@is_leave_adjustment", SqlDbType.NVarChar, 10)
        tsql_mysql.t_my_param(cmd, "@is_leave_replacement", SqlDbType.NVarChar, 10)
        tsql_mysql.t_my_param(cmd, "@is_burn_leave", SqlDbType.NVarChar, 10)
        tsql_mysql.t_my_param(cmd, "@reason_adjustment", SqlDbType.NVarChar, 255)
        tsql_mysql.t_my_param(cmd, "@date_apply", SqlDbType.DateTime, 0)
        tsql_mysql.t_my_param(cmd, "@leave_time", SqlDbType.DateTime, 0)
        tsql_mysql.t_my_param(cmd, "@leave_time_to", SqlDbType.DateTime, 0)
        tsql_mysql.t_my_param(cmd, "@leave_day_period", SqlDbType.NVarChar, 10)
        tsql_mysql.t_my_param(cmd, "@leave_body", SqlDbType.NText, 3000)
        tsql_mysql.t_my_param(cmd, "@leave_status", SqlDbType.Int, 0)
        tsql_mysql.t_my_param(cmd, "@created_date", SqlDbType.DateTime, 0)
        tsql_mysql.t_my_param(cmd, "@leave_type_id", SqlDbType.Int, 0)
        tsql_mysql.t_my_param(cmd, "@relief_person", SqlDbType.NVarChar, 50)
        tsql_mysql.t_my_param(cmd, "@emergency_contact", SqlDbType.NVarChar, 50)
        tsql_mysql.t_my_param(cmd, "@reason_reject", SqlDbType.NVarChar, 255)
        tsql_mysql.t_my_param(cmd, "@leave_attachment", SqlDbType.NVarChar, 255)
        tsql_mysql.t_my_param(cmd, "@created_by", SqlDbType.Int, 0)
        tsql_mysql.t_my_param(cmd, "@updated_date", SqlDbType.DateTime, 0)
        tsql_mysql.t_my_param(cmd, "@updated_by", SqlDbType.Int, 0)
        tsql_mysql.t_my_param(cmd, "@event_type_id", SqlDbType.Int, 0)
        tsql_mysql.t_my_param(cmd, "@employee_type_uuid", SqlDbType.NVarChar, 40)
        tsql_mysql.t_my_param(cmd, "@leavetypeuuid", SqlDbType.NVarChar, 40)
        tsql_mysql.t_my_param(cmd, "@branchuuid", SqlDbType.NVarChar, 40)
        tsql_mysql.t_my_param(cmd, "@departmentuuid", SqlDbType.NVarChar, 40)
        tsql_mysql.t_my_param(cmd, "@sectionuuid", SqlDbType.NVarChar, 40)
        tsql_mysql.t_my_param(cmd, "@leave_approval_type_uuid", SqlDbType.NVarChar, 40)
        tsql_mysql.t_my_param(cmd, "@offline", SqlDbType.Int, 0)
        ' The command is prepared once and re-executed for every record with new values.
        cmd.Prepare()

        Dim ic As Integer = 1
        Dim lbl As String = tLabel
        For Each line2 In arr_str
            If (line2 = "") Then
                Continue For
            End If
            ' The expiry marker can also appear among the records. Rows inserted before it stay,
            ' and the table has already been emptied.
            If (line2 = "Your account expired.") Then
                Exit For
            End If
            tLabel = lbl + vbNewLine + CStr(ic)
            ic = ic + 1
            ' Field i corresponds to the i-th column in the INSERT, with fields 0 to 47 used. A
            ' record with fewer than 48 fields throws at the parameter assignments, which have no
            ' Try, and the rows inserted so far remain in the table.
            Dim arr_std As String() = Split(line2, "~~")

            Dim date1 As Date
            Dim dateString1, dateString2, dateString3, dateString4, dateString5, dateString6, dateString7, dateString8, dateString9 As String
            Try
                ' Single quotes are removed before parsing. Any year below 1900, including the
                ' year 1 that a failed parse leaves, is replaced by 1900-01-01, so "0000-00-00"
                ' becomes "1900-01-01". Fields 18, 19, 20 and 21 go to dateString2, 1, 6 and 3,
                ' which hold leave_date, from_date, to_date and leave_resume_date.
                Date.TryParse(arr_std(18).ToString.Replace("'", ""), date1)
                If (date1.Year < 1900) Then
                    dateString2 = "1900-01-01"
                Else
                    dateString2 = date1.ToString("yyyy-MM-dd")
                End If
            Catch ex As Exception
                dateString2 = "1900-01-01"
            End Try
            Try
                Date.TryParse(arr_std(19).ToString.Replace("'", ""), date1)
                If (date1.Year < 1900) Then
                    dateString1 = "1900-01-01"
                Else
                    dateString1 = date1.ToString("yyyy-MM-dd")
                End If
            Catch ex As Exception
                dateString1 = "1900-01-01"
            End Try
            Try
                Date.TryParse(arr_std(20).ToString.Replace("'", ""), date1)
                If (date1.Year < 1900) Then
                    dateString6 = "1900-01-01"
                Else
                    dateString6 = date1.ToString("yyyy-MM-dd")
                End If
            Catch ex As Exception
                dateString6 = "1900-01-01"
            End Try
            Try
                Date.TryParse(arr_std(21).ToString.Replace("'", ""), date1)
                If (date1.Year < 1900) Then
                    dateString3 = "1900-01-01"
                Else
                    dateString3 = date1.ToString("yyyy-MM-dd")
                End If
            Catch ex As Exception
                dateString3 = "1900-01-01"
            End Try
            Try
                ' Field 26 is date_apply and keeps only its date part.
                Date.TryParse(arr_std(26).ToString.Replace("'", ""), date1)
                If (date1.Year < 1900) Then
                    dateString4 = "1900-01-01"
                Else
                    dateString4 = date1.ToString("yyyy-MM-dd")
                End If
            Catch ex As Exception
                dateString4 = "1900-01-01"
            End Try
            Try
                Date.TryParse(arr_std(27).ToString.Replace("'", ""), date1)
                ' Fields 27 and 28 are the leave times and are stored with date and time. A
                ' time-only text such as "08:30:00" parses onto the current date, so it passes the
                ' 1900 check.
                If (date1.Year < 1900) Then
                    dateString5 = "1900-01-01 00:00:00"
                Else
                    dateString5 = date1.ToString("yyyy-MM-dd HH:mm:ss")
                End If
            Catch ex As Exception
                dateString5 = "1900-01-01 00:00:00"
            End Try
            Try
                Date.TryParse(arr_std(28).ToString.Replace("'", ""), date1)
                If (date1.Year < 1900) Then
                    dateString7 = "1900-01-01 00:00:00"
                Else
                    dateString7 = date1.ToString("yyyy-MM-dd HH:mm:ss")
                End If
            Catch ex As Exception
                dateString7 = "1900-01-01 00:00:00"
            End Try
            Try
                ' Field 32 is created_date and field 39 is updated_date, and both keep their time
                ' of day.
                Date.TryParse(arr_std(32).ToString.Replace("'", ""), date1)
                If (date1.Year < 1900) Then
                    dateString8 = "1900-01-01 00:00:00"
                Else
                    dateString8 = date1.ToString("yyyy-MM-dd HH:mm:ss")
                End If
            Catch ex As Exception
                dateString8 = "1900-01-01 00:00:00"
            End Try

            Try
                Date.TryParse(arr_std(39).ToString.Replace("'", ""), date1)
                If (date1.Year < 1900) Then
                    dateString9 = "1900-01-01 00:00:00"
                Else
                    dateString9 = date1.ToString("yyyy-MM-dd HH:mm:ss")
                End If
            Catch ex As Exception
                dateString9 = "1900-01-01 00:00:00"
            End Try

            ' events_id, company_id, branch_id and leave_no_of_day are assigned as raw strings,
            ' without Val.
            cmd.Parameters("@events_id").Value = arr_std(0).ToString
            ' Val reads leading numeric text and gives 0 when there is none, so "12abc" becomes 12
            ' and "" becomes 0.
            cmd.Parameters("@group_event").Value = Val(arr_std(1).ToString)
            cmd.Parameters("@histuuid").Value = arr_std(2).ToString
            cmd.Parameters("@eventuuid").Value = arr_std(3).ToString
            cmd.Parameters("@adminuuid").Value = arr_std(4).ToString
            cmd.Parameters("@approvaluuid").Value = arr_std(5).ToString
            cmd.Parameters("@refuuid").Value = arr_std(6).ToString
            cmd.Parameters("@refuuid2").Value = arr_std(7).ToString
            cmd.Parameters("@company_id").Value = arr_std(8).ToString
            cmd.Parameters("@user_id").Value = Val(arr_std(9).ToString)
            cmd.Parameters("@branch_id").Value = arr_std(10).ToString
            cmd.Parameters("@department_id").Value = Val(arr_std(11).ToString)
            cmd.Parameters("@section_id").Value = Val(arr_std(12).ToString)
            cmd.Parameters("@employee_type_id").Value = Val(arr_std(13).ToString)
            cmd.Parameters("@leave_approval_type_id").Value = Val(arr_std(14).ToString)
            cmd.Parameters("@leave_heading").Value = arr_std(15).ToString
            cmd.Parameters("@numeric_date").Value = Val(arr_std(16).ToString)
            cmd.Parameters("@leave_no_of_day").Value = arr_std(17).ToString
            cmd.Parameters("@leave_date").Value = dateString2
            cmd.Parameters("@from_date").Value = dateString1
            cmd.Parameters("@to_date").Value = dateString6
            cmd.Parameters("@leave_resume_date").Value = dateString3
            cmd.Parameters("@is_leave_adjustment").Value = arr_std(22).ToString
            cmd.Parameters("@is_leave_replacement").Value = arr_std(23).ToString
            cmd.Parameters("@is_burn_leave").Value = arr_std(24).ToString
            cmd.Parameters("@reason_adjustment").Value = arr_std(25).ToString
            cmd.Parameters("@date_apply").Value = dateString4
            cmd.Parameters("@leave_time").Value = dateString5
            cmd.Parameters("@leave_time_to").Value = dateString7
            cmd.Parameters("@leave_day_period").Value = arr_std(29).ToString
            cmd.Parameters("@leave_body").Value = arr_std(30).ToString
            cmd.Parameters("@leave_status").Value = Val(arr_std(31).ToString)
            cmd.Parameters("@created_date").Value = dateString8
            cmd.Parameters("@leave_type_id").Value = Val(arr_std(33).ToString)
            cmd.Parameters("@relief_person").Value = arr_std(34).ToString
            cmd.Parameters("@emergency_contact").Value = arr_std(35).ToString
            cmd.Parameters("@reason_reject").Value = arr_std(36).ToString
            cmd.Parameters("@leave_attachment").Value = arr_std(37).ToString
            cmd.Parameters("@created_by").Value = Val(arr_std(38).ToString)
            cmd.Parameters("@updated_date").Value = dateString9
            cmd.Parameters("@updated_by").Value = Val(arr_std(40).ToString)
            cmd.Parameters("@event_type_id").Value = Val(arr_std(41).ToString)
            cmd.Parameters("@employee_type_uuid").Value = arr_std(42).ToString
            cmd.Parameters("@leavetypeuuid").Value = arr_std(43).ToString
            cmd.Parameters("@branchuuid").Value = arr_std(44).ToString
            cmd.Parameters("@departmentuuid").Value = arr_std(45).ToString
            cmd.Parameters("@sectionuuid").Value = arr_std(46).ToString
            cmd.Parameters("@leave_approval_type_uuid").Value = arr_std(47).ToString
            ' Offline 0 marks the row as matching the server, so the upload filter will not send
            ' it back.
            cmd.Parameters("@offline").Value = 0
            cmd.ExecuteNonQuery()
        Next
        ' The connection opened at the start is closed only after every record has been inserted.
        cmd.Connection.Close()

    End Sub
End Class
