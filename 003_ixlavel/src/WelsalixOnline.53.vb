' Copies CRM cases between the local crm_case table and a remote web API, in both directions, over
' form-encoded HTTP POSTs. uploadCRMCase reads every row whose offline flag is 1, 2 or 3 and posts
' each row on its own, with dates reformatted to a fixed text pattern. importCRMCase fetches the
' whole remote list in one response, decodes it with gUnZip_php, empties crm_case and inserts each
' record with offline set to 0. Because imported rows get offline 0, the next upload skips them
' and sends only rows flagged 1 to 3. Both methods write a running row counter into the caller's
' tLabel.
Imports System.Net
Imports System.IO
Imports System.Text
Imports System.Security.Cryptography
Imports System.Data.SqlClient
Imports ixlavel.tsql_mysql
Imports System.Globalization
Imports System.Linq
Partial Public Class WelsalixOnline
    ''' <summary>
    ''' Sends one POST per pending row. tLabel is ByRef, so the caller sees the counter change while
    ''' the loop runs. The reader stays open on the command's connection for the whole loop, and the
    ''' connection is closed only after the last row.
    ''' </summary>
    Public Sub uploadCRMCase(ByRef tLabel As String)
        Dim cmd As SqlCommand = getCmd()
        cmd.Connection.Open()
        Dim url As New Uri(varWELSALIXLink & "API/set_crm_case.php")
        ' Only rows with offline 1, 2 or 3 are selected, which leaves out the offline = 0 rows
        ' written by importCRMCase.
        cmd.CommandText = "select * from crm_case where offline = '1' or offline= '2' or offline = '3';"
        Dim rs As SqlDataReader = cmd.ExecuteReader
        Dim successString As String = ""
        Dim idx As Integer = 1
        ' The starting label text is kept so each pass rebuilds the label from it instead of
        ' adding onto the previous count. With a starting label "Uploading", the third row shows
        ' "Uploading" followed by a new line and "3".
        Dim tmplbl As String = tLabel
        While rs.Read
            tLabel = tmplbl & vbNewLine & idx
            idx += 1
            Dim temp_now As DateTime
            Dim temp_case_date As String = ""
            Try
                ' DateTime.TryParse does not throw on bad input. It returns False and sets
                ' temp_now to DateTime.MinValue. An empty or DBNull column (DBNull.ToString gives
                ' "") is therefore sent as "0001-01-01 00:00:00", not as the empty string the
                ' Catch assigns. Each of the eight date columns below goes through the same steps.
                DateTime.TryParse(rs("case_date").ToString, temp_now)
                temp_case_date = temp_now.ToString("yyyy-MM-dd HH:mm:ss")
            Catch ex As Exception
                temp_case_date = ""
            End Try
            Dim temp_completion_date As String = ""
            Try
                DateTime.TryParse(rs("completion_date").ToString, temp_now)
                temp_completion_date = temp_now.ToString("yyyy-MM-dd HH:mm:ss")
            Catch ex As Exception
                temp_completion_date = ""
            End Try
            Dim temp_appointment_date As String = ""
            Try
                DateTime.TryParse(rs("appointment_date").ToString, temp_now)
                temp_appointment_date = temp_now.ToString("yyyy-MM-dd HH:mm:ss")
            Catch ex As Exception
                temp_appointment_date = ""
            End Try
            Dim temp_created_on As String = ""
            Try
                DateTime.TryParse(rs("created_on").ToString, temp_now)
                temp_created_on = temp_now.ToString("yyyy-MM-dd HH:mm:ss")
            Catch ex As Exception
                temp_created_on = ""
            End Try
            Dim temp_updated_on As String = ""
            Try
                DateTime.TryParse(rs("updated_on").ToString, temp_now)
                temp_updated_on = temp_now.ToString("yyyy-MM-dd HH:mm:ss")
            Catch ex As Exception
                temp_updated_on = ""
            End Try
            Dim temp_reminder As String = ""
            Try
                DateTime.TryParse(rs("reminder").ToString, temp_now)
                temp_reminder = temp_now.ToString("yyyy-MM-dd HH:mm:ss")
            Catch ex As Exception
                temp_reminder = ""
            End Try
            Dim temp_reminder2 As String = ""
            Try
                DateTime.TryParse(rs("reminder2").ToString, temp_now)
                temp_reminder2 = temp_now.ToString("yyyy-MM-dd HH:mm:ss")
            Catch ex As Exception
                temp_reminder2 = ""
            End Try
            Dim temp_reminder3 As String = ""
            Try
                DateTime.TryParse(rs("reminder3").ToString, temp_now)
                temp_reminder3 = temp_now.ToString("yyyy-MM-dd HH:mm:ss")
            Catch ex As Exception
                temp_reminder3 = ""
            End Try

            ' ASCII encoding turns every character outside the 7-bit range into "?", so
            ' non-English text in subject or description reaches the server changed.
            Dim enc As Encoding = Encoding.ASCII
            ' A new WebRequest is made for every row because a WebRequest object can be sent only
            ' once.
            Dim request As WebRequest = WebRequest.Create(url)
            request.ContentType = "application/x-www-form-urlencoded"
            request.Method = "POST"
            ' The body is raw name=value pairs joined with "&". Values are sent exactly as stored,
            ' so a value that itself contains "&" or "=" changes how the server splits the fields.
            ' The row's own offline value goes out as the last field.
            Dim postBody As String = "key=" & apikey & _
            "&crm_cases_id=" & rs("crm_cases_id").ToString & _
            "&crmuuid=" & rs("crmuuid").ToString & _
            "&case_no=" & rs("case_no").ToString & _
            "&company_id=" & rs("company_id").ToString & _
            "&branch_id=" & rs("branch_id").ToString & _
            "&department_id=" & rs("department_id").ToString & _
            "&section_id=" & rs("section_id").ToString & _
            "&priority=" & rs("priority").ToString & _
            "&case_type=" & rs("case_type").ToString & _
            "&case_type_id=" & rs("case_type_id").ToString & _
            "&assign_to=" & rs("assign_to").ToString & _
            "&customer_id=" & rs("customer_id").ToString & _
            "&customeruuid=" & rs("customeruuid").ToString & _
            "&country_id=" & rs("country_id").ToString & _
            "&cpid=" & rs("cpid").ToString & _
            "&subject=" & rs("subject").ToString & _
            "&description=" & rs("description").ToString & _
            "&case_date=" & temp_case_date & _
            "&completion_date=" & temp_completion_date & _
            "&appointment_date=" & temp_appointment_date & _
            "&Resolution=" & rs("Resolution").ToString & _
            "&show_in_portal=" & rs("show_in_portal").ToString & _
            "&file_path=" & rs("file_path").ToString & _
            "&file_path2=" & rs("file_path2").ToString & _
            "&file_path3=" & rs("file_path3").ToString & _
            "&file_path4=" & rs("file_path4").ToString & _
            "&file_path5=" & rs("file_path5").ToString & _
            "&file_remark=" & rs("file_remark").ToString & _
            "&order_no=" & rs("order_no").ToString & _
            "&created_by=" & rs("created_by").ToString & _
            "&created_on=" & temp_created_on & _
            "&updated_by=" & rs("updated_by").ToString & _
            "&updated_on=" & temp_updated_on & _
            "&status=" & rs("status").ToString & _
            "&souuid=" & rs("souuid").ToString & _
            "&properties=" & rs("properties").ToString & _
            "&propertyid=" & rs("propertyid").ToString & _
            "&itemuuid=" & rs("itemuuid").ToString & _
            "&reminder_chk=" & rs("reminder_chk").ToString & _
            "&reminder=" & temp_reminder & _
            "&reminder2_chk=" & rs("reminder2_chk").ToString & _
            "&reminder2=" & temp_reminder2 & _
            "&reminder3_chk=" & rs("reminder3_chk").ToString & _
            "&reminder3=" & temp_reminder3 & _
            "&reminder_sms=" & rs("reminder_sms").ToString & _
            "&reminder_email=" & rs("reminder_email").ToString & _
            "&alert_customer=" & rs("alert_customer").ToString & _
            "&contact_custuuid=" & rs("contact_custuuid").ToString & _
            "&client_ref=" & rs("client_ref").ToString & _
            "&agent_ref=" & rs("agent_ref").ToString & _
            "&sub_agent_ref=" & rs("sub_agent_ref").ToString & _
            "&calendar=" & rs("calendar").ToString & _
            "&other_status_id=" & rs("other_status_id").ToString & _
            "&case_location=" & rs("case_location").ToString & _
            "&offline=" & rs("offline").ToString
            ' ContentLength is set from this byte count. It must equal the number of bytes
            ' written, or the request fails.
            Dim data As Byte() = enc.GetBytes(postBody)

            Dim newStream As Stream = Nothing
            Dim responseStream As StreamReader
            Dim backstr As String
            ' A failure anywhere in sending or reading the response is swallowed, so one bad row
            ' does not stop the loop and the next row is still tried. backstr gets the trimmed
            ' reply but is not read later in this method.
            Try
                request.ContentLength = data.Length
                newStream = request.GetRequestStream()
                newStream.Write(data, 0, data.Length)
                ' Send the request and wait for response.

                Dim response As WebResponse = request.GetResponse
                responseStream = New StreamReader(response.GetResponseStream())
                backstr = string_func_cls.Strip(responseStream.ReadToEnd.Trim).Trim
            Catch ex As Exception
            End Try
            ' If GetRequestStream threw, newStream is still Nothing, so Close raises an exception
            ' and the user sees its message in a box. Otherwise the stream is closed once the
            ' response has been read.
            Try
                newStream.Close()
            Catch ex2 As Exception
                MsgBox(ex2.Message)
            End Try
        End While
        ' The reader is closed before the connection, following the order in which they were
        ' opened.
        rs.Close()
        cmd.Connection.Close()
    End Sub
    ''' <summary>
    ''' Replaces the whole local crm_case table with the server's list. The steps run in this order:
    ''' fetch, check the reply, delete, prepare one parameterized insert, then loop over the
    ''' records.
    ''' </summary>
    Public Sub importCRMCase(ByRef tLabel As String)
        Dim cmd As SqlCommand = getCmd()
        cmd.Connection.Open()
        Dim url As New Uri(varWELSALIXLink & "APIv2/get_crm_case.php")
        Dim request As WebRequest = WebRequest.Create(url)
        request.ContentType = "application/x-www-form-urlencoded"
        request.Method = "POST"
        ' Only the API key is posted. The server returns every case, and nothing here filters
        ' them.
        Dim postBody As String = "key=" & apikey
        Dim enc As Encoding = Encoding.ASCII
        Dim data As Byte() = enc.GetBytes(postBody)
        Dim newStream As Stream = Nothing
        request.ContentLength = data.Length
        newStream = request.GetRequestStream()
        newStream.Write(data, 0, data.Length)
        ' The request stream has to be closed before GetResponse. A failure here is only shown in
        ' a message box, and the method goes on to request the response.
        Try
            newStream.Close()
        Catch ex2 As Exception
            MsgBox(ex2.Message)
        End Try
        Dim response As WebResponse = request.GetResponse
        Dim responseStream As StreamReader = New StreamReader(response.GetResponseStream())
        ' The reply is trimmed, passed through string_func_cls.Strip and trimmed again. gUnZip_php
        ' then turns it into retstr, and the records are split out of retstr.
        Dim backstr As String = string_func_cls.Strip(responseStream.ReadToEnd.Trim).Trim
        Dim retstr As String = gUnZip_php(backstr)
        ' These checks run before the DELETE, so an empty or "account expired" reply returns with
        ' the existing local rows untouched.
        If backstr = vbNullString Then Exit Sub
        If backstr = "Your account expired." Then Exit Sub
        ' "(^|^)" is a literal separator between records, because VB's Split does not treat it as
        ' a pattern. A trailing separator leaves empty entries, and the loop skips them.
        Dim allList() As String = Split(retstr, "(^|^)")

        ' Every local case is removed here, including rows still flagged for upload. From this
        ' point the table holds only what the loop inserts.
        cmd.CommandText = "DELETE FROM crm_case;"
        cmd.ExecuteNonQuery()

        cmd.CommandText = "INSERT INTO crm_case (crm_cases_id, crmuuid, case_no, company_id, branch_id, department_id, section_id, priority, case_type, case_type_id, assign_to, customer_id, customeruuid, country_id, cpid, subject, description, case_date, completion_date, appointment_date, Resolution, show_in_portal, file_path, file_path2, file_path3, file_path4, file_path5, file_remark, order_no, created_by, created_on, updated_by, updated_on, [status], souuid, properties, propertyid, itemuuid, reminder_chk, reminder, reminder2_chk, reminder2, reminder3_chk, reminder3, reminder_sms, reminder_email, alert_customer, contact_custuuid, client_ref, agent_ref, sub_agent_ref, calendar, other_status_id, case_location, offline ) values (@crm_cases_id, @crmuuid, @case_no, @company_id, @branch_id, @department_id, @section_id, @priority, @case_type, @case_type_id, @assign_to, @customer_id, @customeruuid, @country_id, @cpid, @subject, @description, @case_date, @completion_date, @appointment_date, @Resolution, @show_in_portal, @file_path, @file_path2, @file_path3, @file_path4, @file_path5, @file_remark, @order_no, @created_by, @created_on, @updated_by, @updated_on, @status, @souuid, @properties, @propertyid, @itemuuid, @reminder_chk, @reminder, @reminder2_chk, @reminder2, @reminder3_chk, @reminder3, @reminder_sms, @reminder_email, @alert_customer, @contact_custuuid, @client_ref, @agent_ref, @sub_agent_ref, @calendar, @other_status_id, @case_location, @offline)"
        ' The insert text is passed through t_my_insert, and its result replaces CommandText
        ' before the parameters are declared.
        cmd.CommandText = t_my_insert(cmd.CommandText)
        ' The parameters are cleared so that only the 54 declared below exist. Each one is then
        ' looked up by name inside the loop.
        cmd.Parameters.Clear()
        ' The order of these declarations does not have to match the record's field order. Values
        ' are assigned by name in the loop, using fixed field indexes.
        t_my_param(cmd, "@crm_cases_id", SqlDbType.Int, 0)
        t_my_param(cmd, "@crmuuid", SqlDbType.NVarChar, 40)
        t_my_param(cmd, "@case_no", SqlDbType.NVarChar, 255)
        t_my_param(cmd, "@company_id", SqlDbType.Int, 0)
        t_my_param(cmd, "@branch_id", SqlDbType.NVarChar, 50)
        t_my_param(cmd, "@department_id", SqlDbType.Int, 0)
        t_my_param(cmd, "@section_id", SqlDbType.Int, 0)
        t_my_param(cmd, "@priority", SqlDbType.NVarChar, 20)
        t_my_param(cmd, "@case_type", SqlDbType.NVarChar, 255)
        t_my_param(cmd, "@case_type_id", SqlDbType.Int, 0)
        t_my_param(cmd, "@assign_to", SqlDbType.Int, 0)
        t_my_param(cmd, "@customer_id", SqlDbType.Int, 0)
        t_my_param(cmd, "@customeruuid", SqlDbType.NVarChar, 40)
        t_my_param(cmd, "@country_id", SqlDbType.NVarChar, 5)
        t_my_param(cmd, "@cpid", SqlDbType.Int, 0)
        t_my_param(cmd, "@subject", SqlDbType.NVarChar, 255)
        ' A size is given for every variable-length type, because SqlCommand.Prepare needs an
        ' explicit size for NVarChar and NText parameters. Int and DateTime use 0.
        t_my_param(cmd, "@description", SqlDbType.NText, 3000)
        t_my_param(cmd, "@case_date", SqlDbType.DateTime, 0)
        t_my_param(cmd, "@completion_date", SqlDbType.DateTime, 0)
        t_my_param(cmd, "@appointment_date", SqlDbType.DateTime, 0)
        t_my_param(cmd, "@Resolution", SqlDbType.NText, 3000)
        t_my_param(cmd, "@show_in_portal", SqlDbType.NVarChar, 255)
        t_my_param(cmd, "@file_path", SqlDbType.NVarChar, 255)
        t_my_param(cmd, "@file_path2", SqlDbType.NVarChar, 255)
        t_my_param(cmd, "@file_path3", SqlDbType.NVarChar, 255)
        t_my_param(cmd, "@file_path4", SqlDbType.NVarChar, 255)
        t_my_param(cmd, "@file_path5", SqlDbType.NVarChar, 255)
        t_my_param(cmd, "@file_remark", SqlDbType.NVarChar, 255)
        t_my_param(cmd, "@order_no", SqlDbType.NVarChar, 255)
        t_my_param(cmd, "@created_by", SqlDbType.NVarChar, 50)
        t_my_param(cmd, "@created_on", SqlDbType.DateTime, 0)
        t_my_param(cmd, "@updated_by", SqlDbType.NVarChar, 50)
        t_my_param(cmd, "@updated_on", SqlDbType.DateTime, 0)
        t_my_param(cmd, "@status", SqlDbType.NVarChar, 20)
        t_my_param(cmd, "@souuid", SqlDbType.NVarChar, 40)
        t_my_param(cmd, "@properties", SqlDbType.Int, 0)
        t_my_param(cmd, "@propertyid", SqlDbType.Int, 0)
        t_my_param(cmd, "@itemuuid", SqlDbType.NVarChar, 40)
        t_my_param(cmd, "@reminder_chk", SqlDbType.Int, 0)
        t_my_param(cmd, "@reminder", SqlDbType.DateTime, 0)
        t_my_param(cmd, "@reminder2_chk", SqlDbType.Int, 0)
        t_my_param(cmd, "@reminder2", SqlDbType.DateTime, 0)
        t_my_param(cmd, "@reminder3_chk", SqlDbType.Int, 0)
        t_my_param(cmd, "@reminder3", SqlDbType.DateTime, 0)
        t_my_param(cmd, "@reminder_sms", SqlDbType.Int, 0)
        t_my_param(cmd, "@reminder_email", SqlDbType.Int, 0)
        t_my_param(cmd, "@alert_customer", SqlDbType.Int, 0)
        t_my_param(cmd, "@contact_custuuid", SqlDbType.NVarChar, 40)
        t_my_param(cmd, "@client_ref", SqlDbType.NVarChar, 100)
        t_my_param(cmd, "@agent_ref", SqlDbType.NVarChar, 100)
        t_my_param(cmd, "@sub_agent_ref", SqlDbType.NVarChar, 100)
        t_my_param(cmd, "@calendar", SqlDbType.Int, 0)
        t_my_param(cmd, "@other_status_id", SqlDbType.Int, 0)
        t_my_param(cmd, "@case_location", SqlDbType.NText, 3000)
        t_my_param(cmd, "@offline", SqlDbType.Int, 0)
        ' The command is prepared once. Each loop pass only changes the parameter values and runs
        ' it again.
        cmd.Prepare()
        Dim idx As Integer = 1
        Dim tmplbl As String = tLabel
        ' Each record must split into at least 54 "~~" fields, indexes 0 to 53. The date fields
        ' sit at 17, 18, 19, 30, 32, 39, 41 and 43.
        For Each trow As String In allList
            If trow = "" Then Continue For
            ' An expiry marker inside the list stops the import. Records inserted before it stay,
            ' but the table was already emptied, so any later records are missing.
            If trow = "Your account expired." Then
                MsgBox("Your online account expired, please do not use serial online.")
                Exit For
            End If
            ' The counter counts only records that reach this point, so skipped empty entries do
            ' not move the label.
            tLabel = tmplbl & vbNewLine & idx
            idx += 1
            ' "~~" splits on the whole two-character string. A single "~" inside a value does not
            ' split it.
            Dim r() As String = Split(trow, "~~")
            Dim temp_now As Date
            Dim temp_case_date As String
            Try
                ' Single quotes are removed before parsing, so a date sent wrapped in quotes still
                ' parses. A failed parse gives DateTime.MinValue (year 1), which fails the year
                ' test below and is stored as the 1900 floor. For example, an empty field becomes
                ' "1900-01-01 00:00:00". The same rule applies to all eight dates.
                DateTime.TryParse(r(17).ToString.Replace("'", ""), temp_now)
                ' Any parsed year under 1900 is raised to the floor, so no stored date is earlier
                ' than 1900-01-01. If the field is missing, the Catch also gives the floor.
                If temp_now.Year < 1900 Then
                    temp_case_date = "1900-01-01 00:00:00"
                Else
                    temp_case_date = temp_now.ToString("yyyy-MM-dd HH:mm:ss")
                End If
            Catch ex As Exception
                temp_case_date = "1900-01-01 00:00:00"
            End Try
            Dim temp_completion_date As String
            Try
                DateTime.TryParse(r(18).ToString.Replace("'", ""), temp_now)
                If temp_now.Year < 1900 Then
                    temp_completion_date = "1900-01-01 00:00:00"
                Else
                    temp_completion_date = temp_now.ToString("yyyy-MM-dd HH:mm:ss")
                End If
            Catch ex As Exception
                temp_completion_date = "1900-01-01 00:00:00"
            End Try
            Dim temp_appointment_date As String
            Try
                DateTime.TryParse(r(19).ToString.Replace("'", ""), temp_now)
                If temp_now.Year < 1900 Then
                    temp_appointment_date = "1900-01-01 00:00:00"
                Else
                    temp_appointment_date = temp_now.ToString("yyyy-MM-dd HH:mm:ss")
                End If
            Catch ex As Exception
                temp_appointment_date = "1900-01-01 00:00:00"
            End Try
            Dim temp_created_on As String
            Try
                DateTime.TryParse(r(30).ToString.Replace("'", ""), temp_now)
                If temp_now.Year < 1900 Then
                    temp_created_on = "1900-01-01 00:00:00"
                Else
                    temp_created_on = temp_now.ToString("yyyy-MM-dd HH:mm:ss")
                End If
            Catch ex As Exception
                temp_created_on = "1900-01-01 00:00:00"
            End Try
            Dim temp_updated_on As String
            Try
                DateTime.TryParse(r(32).ToString.Replace("'", ""), temp_now)
                If temp_now.Year < 1900 Then
                    temp_updated_on = "1900-01-01 00:00:00"
                Else
                    temp_updated_on = temp_now.ToString("yyyy-MM-dd HH:mm:ss")
                End If
            Catch ex As Exception
                temp_updated_on = "1900-01-01 00:00:00"
            End Try
            Dim temp_reminder As String
            Try
                DateTime.TryParse(r(39).ToString.Replace("'", ""), temp_now)
                If temp_now.Year < 1900 Then
                    temp_reminder = "1900-01-01 00:00:00"
                Else
                    temp_reminder = temp_now.ToString("yyyy-MM-dd HH:mm:ss")
                End If
            Catch ex As Exception
                temp_reminder = "1900-01-01 00:00:00"
            End Try
            Dim temp_reminder2 As String
            Try
                DateTime.TryParse(r(41).ToString.Replace("'", ""), temp_now)
                If temp_now.Year < 1900 Then
                    temp_reminder2 = "1900-01-01 00:00:00"
                Else
                    temp_reminder2 = temp_now.ToString("yyyy-MM-dd HH:mm:ss")
                End If
            Catch ex As Exception
                temp_reminder2 = "1900-01-01 00:00:00"
            End Try
            Dim temp_reminder3 As String
            Try
                DateTime.TryParse(r(43).ToString.Replace("'", ""), temp_now)
                If temp_now.Year < 1900 Then
                    temp_reminder3 = "1900-01-01 00:00:00"
                Else
                    temp_reminder3 = temp_now.ToString("yyyy-MM-dd HH:mm:ss")
                End If
            Catch ex As Exception
                temp_reminder3 = "1900-01-01 00:00:00"
            End Try
            ' Val reads the leading number and ignores the rest. "12abc" gives 12, and "" or "abc"
            ' gives 0. A non-numeric id therefore becomes 0 and does not raise an error. These
            ' assignments are outside any Try, so a record with too few fields throws here.
            cmd.Parameters("@crm_cases_id").Value = Val(r(0).ToString)
            cmd.Parameters("@crmuuid").Value = r(1).ToString
            cmd.Parameters("@case_no").Value = r(2).ToString
            cmd.Parameters("@company_id").Value = Val(r(3).ToString)
            cmd.Parameters("@branch_id").Value = r(4).ToString
            cmd.Parameters("@department_id").Value = Val(r(5).ToString)
            cmd.Parameters("@section_id").Value = Val(r(6).ToString)
            cmd.Parameters("@priority").Value = r(7).ToString
            cmd.Parameters("@case_type").Value = r(8).ToString
            cmd.Parameters("@case_type_id").Value = Val(r(9).ToString)
            cmd.Parameters("@assign_to").Value = Val(r(10).ToString)
            cmd.Parameters("@customer_id").Value = Val(r(11).ToString)
            cmd.Parameters("@customeruuid").Value = r(12).ToString
            cmd.Parameters("@country_id").Value = r(13).ToString
            cmd.Parameters("@cpid").Value = Val(r(14).ToString)
            cmd.Parameters("@subject").Value = r(15).ToString
            cmd.Parameters("@description").Value = r(16).ToString
            ' The dates are passed as formatted strings into DateTime parameters, and the provider
            ' converts them when the command runs.
            cmd.Parameters("@case_date").Value = temp_case_date
            cmd.Parameters("@completion_date").Value = temp_completion_date
            cmd.Parameters("@appointment_date").Value = temp_appointment_date
            cmd.Parameters("@Resolution").Value = r(20).ToString
            cmd.Parameters("@show_in_portal").Value = r(21).ToString
            cmd.Parameters("@file_path").Value = r(22).ToString
            cmd.Parameters("@file_path2").Value = r(23).ToString
            cmd.Parameters("@file_path3").Value = r(24).ToString
            cmd.Parameters("@file_path4").Value = r(25).ToString
            cmd.Parameters("@file_path5").Value = r(26).ToString
            cmd.Parameters("@file_remark").Value = r(27).ToString
            cmd.Parameters("@order_no").Value = r(28).ToString
            cmd.Parameters("@created_by").Value = r(29).ToString
            cmd.Parameters("@created_on").Value = temp_created_on
            cmd.Parameters("@updated_by").Value = r(31).ToString
            cmd.Parameters("@updated_on").Value = temp_updated_on
            cmd.Parameters("@status").Value = r(33).ToString
            cmd.Parameters("@souuid").Value = r(34).ToString
            cmd.Parameters("@properties").Value = Val(r(35).ToString)
            cmd.Parameters("@propertyid").Value = Val(r(36).ToString)
            cmd.Parameters("@itemuuid").Value = r(37).ToString
            cmd.Parameters("@reminder_chk").Value = Val(r(38).ToString)
            cmd.Parameters("@reminder").Value = temp_reminder
            cmd.Parameters("@reminder2_chk").Value = Val(r(40).ToString)
            cmd.Parameters("@reminder2").Value = temp_reminder2
            cmd.Parameters("@reminder3_chk").Value = Val(r(42).ToString)
            cmd.Parameters("@reminder3").Value = temp_reminder3
            cmd.Parameters("@reminder_sms").Value = Val(r(44).ToString)
            cmd.Parameters("@reminder_email").Value = Val(r(45).ToString)
            cmd.Parameters("@alert_customer").Value = Val(r(46).ToString)
            cmd.Parameters("@contact_custuuid").Value = r(47).ToString
            cmd.Parameters("@client_ref").Value = r(48).ToString
            cmd.Parameters("@agent_ref").Value = r(49).ToString
            cmd.Parameters("@sub_agent_ref").Value = r(50).ToString
            cmd.Parameters("@calendar").Value = Val(r(51).ToString)
            cmd.Parameters("@other_status_id").Value = Val(r(52).ToString)
            cmd.Parameters("@case_location").Value = r(53).ToString
            ' Every imported row gets offline 0, whatever the server sent. That keeps it out of
            ' uploadCRMCase's selection until something locally sets it to 1, 2 or 3.
            cmd.Parameters("@offline").Value = 0
            ' One insert runs per record, and no transaction surrounds the loop. An exception
            ' partway through leaves the rows already inserted in the table.
            cmd.ExecuteNonQuery()
        Next
        ' The response stream and reader are not closed here. Only the database connection is
        ' closed on the normal path.
        cmd.Connection.Close()
    End Sub
End Class
