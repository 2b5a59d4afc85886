' Pulls contact-history tasks from the remote API into the local contacthistory_task table, and
' pushes locally flagged task rows back to the API one POST per row. Both methods open a
' SqlCommand from getCmd, talk to endpoints under varBMOLink, send apikey as the "key" form field,
' and write a running row counter into the caller's tLabel through ByRef. Importing replaces the
' whole table with the server's rows and marks each one offline = 0. Uploading only selects rows
' whose offline value is 1, 2 or 3, so freshly imported rows are never sent back.
Imports System.Data.SqlClient
Imports System.IO
Imports System.IO.Ports
Imports System.Net
Imports System.Net.Mail
Imports System.Text
Imports System.Web.HttpUtility
Imports System.Drawing.Image
Imports DPFP
Imports System.Data.SqlServerCe

Partial Public Class WelsalixOnline


    ''' <summary>
    ''' Downloads every task row from get_contacthistory_task.php and rebuilds contacthistory_task
    ''' from it. The response text is stripped, trimmed, passed through gUnZip_php and split into
    ''' rows on "(^|^)". Each row is split on "~~" into columns, its date columns are normalized,
    ''' and it is inserted with one prepared command. tLabel is overwritten with its starting text
    ''' plus a newline and the count of rows handled so far, so the caller sees that value when the
    ''' method returns.
    ''' </summary>
    Public Sub importContactHistoryTask(ByRef tLabel As String)
        ' The same command and connection serve the DELETE and every INSERT; the connection is
        ' opened here and closed after the loop.
        Dim cmd As SqlCommand = getCmd()
        cmd.Connection.Open()

        Dim item As System.Uri = New System.Uri(varBMOLink & "APIv2/get_contacthistory_task.php")

        Dim request As WebRequest = WebRequest.Create(item)

        request.ContentType = "application/x-www-form-urlencoded"
        request.Method = "POST"

        ' The request body carries only the API key; the server decides which rows to return.
        Dim byteArray As Byte() = Encoding.ASCII.GetBytes("key=" & apikey)
        ' ContentLength has to be set before GetRequestStream is called, so it is taken from the
        ' encoded body first.
        request.ContentLength = byteArray.Length

        'Get the Request Stream.
        Dim dataStream As Stream = request.GetRequestStream
        'Write the data to the request stream.
        dataStream.Write(byteArray, 0, byteArray.Length)

        'Close the Stream object.
        Try
            ' The body must be closed and complete before GetResponse is called, which is why
            ' Close comes ahead of reading the response.
            dataStream.Close()
        Catch ex As Exception
            MsgBox(ex.Message)
        End Try

        Dim response As WebResponse = request.GetResponse
        Dim reader As StreamReader = New StreamReader(response.GetResponseStream)
        ' The raw body is trimmed, passed through string_func_cls.Strip, then trimmed again; the
        ' checks below compare against this text.
        Dim result2 As String = string_func_cls.Strip(reader.ReadToEnd.Trim).Trim
        ' ar holds one element per task row; the split is done on the gUnZip_php output, not on
        ' result2.
        Dim getdcd As String = gUnZip_php(result2)
        Dim ar As String() = Split(getdcd, "(^|^)")

        ' The empty and "Your account expired." checks use result2 from before gUnZip_php, and
        ' either one leaves the existing table rows untouched because the DELETE has not run yet.
        If result2 = "" Then
            Exit Sub
        ElseIf result2 = "Your account expired." Then
            Exit Sub
        End If

        ' Every existing row is removed before inserting, so afterwards the table holds exactly
        ' the rows the server returned in this call.
        cmd.CommandText = "DELETE FROM contacthistory_task;"
        cmd.ExecuteNonQuery()
        cmd.CommandText = "INSERT INTO contacthistory_task(task_id, task_no, task_uuid, subject, companyid, branchuuid,department_id, section_id, customeruuid, task_desc, [status],priority, appointment, eventuuid, file_path, file_path1," _
                        & "file_path2, file_remark, file_remark1, file_remark2, reminder_date,reminder_chk, reminder_date2, reminder2_chk, reminder_date3, reminder3_chk," _
                        & "reminder_sms, reminder_email, alert_cust, reminded, refuuid,refuuid1, refuuid2, task_date, start_date, end_date," _
                        & "due_date, task_type_uuid, mileage, calendar, task_location,task_transport, created_by, created_byuuid, created_on, update_by," _
                        & "update_byuuid, update_on, invoiceuuid, offline) " _
                        & "values (@task_id, @task_no, @task_uuid, @subject, @companyid, @branchuuid, @department_id, @section_id, @customeruuid, @task_desc, @status,@priority, @appointment, @eventuuid, @file_path, @file_path1," _
                        & "@file_path2, @file_remark, @file_remark1, @file_remark2, @reminder_date,@reminder_chk, @reminder_date2, @reminder2_chk, @reminder_date3, @reminder3_chk," _
                        & "@reminder_sms, @reminder_email, @alert_cust, @reminded, @refuuid,@refuuid1, @refuuid2, @task_date, @start_date, @end_date," _
                        & "@due_date, @task_type_uuid, @mileage, @calendar, @task_location,@task_transport, @created_by, @created_byuuid, @created_on, @update_by," _
                        & "@update_byuuid, @update_on, @invoiceuuid, @offline)"

        ' t_my_insert may rewrite the SQL text, and its return value replaces it; the parameters
        ' are only declared after this, against the final text.
        cmd.CommandText = t_my_insert(cmd.CommandText)
        ' Each parameter is declared once with its type and size so the command can be prepared;
        ' the names must match the placeholders in the INSERT text.
        cmd.Parameters.Clear()
        t_my_param(cmd, "@task_id", SqlDbType.BigInt, 0)
        t_my_param(cmd, "@task_no", SqlDbType.NVarChar, 40)
        t_my_param(cmd, "@task_uuid", SqlDbType.NVarChar, 40)
        t_my_param(cmd, "@subject", SqlDbType.NVarChar, 255)
        t_my_param(cmd, "@companyid", SqlDbType.BigInt, 0)
        t_my_param(cmd, "@branchuuid", SqlDbType.NVarChar, 40)
        t_my_param(cmd, "@department_id", SqlDbType.BigInt, 0)
        t_my_param(cmd, "@section_id", SqlDbType.BigInt, 0)
        t_my_param(cmd, "@customeruuid", SqlDbType.NVarChar, 40)
        t_my_param(cmd, "@task_desc", SqlDbType.NText, 3000)
        t_my_param(cmd, "@status", SqlDbType.NVarChar, 40)
        t_my_param(cmd, "@priority", SqlDbType.NVarChar, 40)
        t_my_param(cmd, "@appointment", SqlDbType.NVarChar, 10)
        t_my_param(cmd, "@eventuuid", SqlDbType.NVarChar, 40)
        t_my_param(cmd, "@file_path", SqlDbType.NVarChar, 500)
        t_my_param(cmd, "@file_path1", SqlDbType.NVarChar, 500)
        t_my_param(cmd, "@file_path2", SqlDbType.NVarChar, 500)
        t_my_param(cmd, "@file_remark", SqlDbType.NVarChar, 500)
        t_my_param(cmd, "@file_remark1", SqlDbType.NVarChar, 500)
        t_my_param(cmd, "@file_remark2", SqlDbType.NVarChar, 500)
        t_my_param(cmd, "@reminder_date", SqlDbType.DateTime, 0)
        t_my_param(cmd, "@reminder_chk", SqlDbType.Int, 0)
        t_my_param(cmd, "@reminder_date2", SqlDbType.DateTime, 0)
        t_my_param(cmd, "@reminder2_chk", SqlDbType.Int, 0)
        t_my_param(cmd, "@reminder_date3", SqlDbType.DateTime, 0)
        t_my_param(cmd, "@reminder3_chk", SqlDbType.Int, 0)
        t_my_param(cmd, "@reminder_sms", SqlDbType.Int, 0)
        t_my_param(cmd, "@reminder_email", SqlDbType.Int, 0)
        t_my_param(cmd, "@alert_cust", SqlDbType.Int, 0)
        t_my_param(cmd, "@reminded", SqlDbType.Int, 0)
        t_my_param(cmd, "@refuuid", SqlDbType.NVarChar, 40)
        t_my_param(cmd, "@refuuid1", SqlDbType.NVarChar, 40)
        t_my_param(cmd, "@refuuid2", SqlDbType.NVarChar, 40)
        t_my_param(cmd, "@task_date", SqlDbType.DateTime, 0)
        t_my_param(cmd, "@start_date", SqlDbType.DateTime, 0)
        t_my_param(cmd, "@end_date", SqlDbType.DateTime, 0)
        t_my_param(cmd, "@due_date", SqlDbType.DateTime, 0)
        t_my_param(cmd, "@task_type_uuid", SqlDbType.NVarChar, 40)
        t_my_param(cmd, "@mileage", SqlDbType.NVarChar, 255)
        t_my_param(cmd, "@calendar", SqlDbType.Int, 0)
        t_my_param(cmd, "@task_location", SqlDbType.NText, 3000)
        t_my_param(cmd, "@task_transport", SqlDbType.NVarChar, 255)
        t_my_param(cmd, "@created_by", SqlDbType.BigInt, 0)
        t_my_param(cmd, "@created_byuuid", SqlDbType.NVarChar, 40)
        t_my_param(cmd, "@created_on", SqlDbType.DateTime, 0)
        t_my_param(cmd, "@update_by", SqlDbType.BigInt, 0)
        t_my_param(cmd, "@update_byuuid", SqlDbType.NVarChar, 40)
        t_my_param(cmd, "@update_on", SqlDbType.DateTime, 0)
        t_my_param(cmd, "@invoiceuuid", SqlDbType.NVarChar, 40)
        t_my_param(cmd, "@offline", SqlDbType.Int, 0)
        ' Preparing once lets the loop reuse the same statement, only changing parameter values
        ' for each row.
        cmd.Prepare()

        ' i counts only non-empty rows, so the progress number in tLabel is the number of rows
        ' actually inserted.
        Dim i As Integer = 1
        Dim tmpLabel As String = tLabel
        For Each row As String In ar

            ' Empty elements, such as the one left by a trailing "(^|^)" separator, are skipped;
            ' an "expired" marker inside the data stops the loop, keeping the rows already
            ' inserted.
            If row = "" Then
                Continue For
            ElseIf row = "Your account expired." Then
                Exit For
            End If
            ' Each pass writes the original caller text plus the current count, for example
            ' "Tasks" becomes "Tasks" followed by a newline and "3" on the third row.
            tLabel = tmpLabel & vbCrLf & i
            i += 1

            ' Columns are positional: col(0) is task_id, col(1) task_uuid, up to col(48)
            ' invoiceuuid, with task_no last at col(47). Any row shorter than 49 fields raises an
            ' exception in the parameter assignments below, which sit outside any Try.
            Dim col() As String = Split(row, "~~")

            Dim tmpDate As DateTime
            Dim reminder_date, reminder_date2, reminder_date3, task_date, start_date, end_date, created_on, update_on, due_date As String
            Try
                ' On a parse failure TryParse sets tmpDate to DateTime.MinValue (year 1), so both
                ' unparseable text and years before 1900 fall back to "1900-01-01 00:00:00".
                ' Because TryParse always overwrites tmpDate, no value carries over from the
                ' previous column. Single quotes are removed before parsing, and the Catch handles
                ' a row too short to reach the column.
                DateTime.TryParse(col(19).ToString().Replace("'", ""), tmpDate)
                If tmpDate.Year < 1900 Then
                    reminder_date = "1900-01-01 00:00:00"
                Else
                    reminder_date = tmpDate.ToString("yyyy-MM-dd HH:mm:ss")
                End If
            Catch ex As Exception
                reminder_date = "1900-01-01 00:00:00"
            End Try

            Try
                ' Same normalization for the second reminder date, column 21.
                DateTime.TryParse(col(21).ToString().Replace("'", ""), tmpDate)
                If tmpDate.Year < 1900 Then
                    reminder_date2 = "1900-01-01 00:00:00"
                Else
                    reminder_date2 = tmpDate.ToString("yyyy-MM-dd HH:mm:ss")
                End If
            Catch ex As Exception
                reminder_date2 = "1900-01-01 00:00:00"
            End Try

            Try
                DateTime.TryParse(col(23).ToString().Replace("'", ""), tmpDate)
                If tmpDate.Year < 1900 Then
                    reminder_date3 = "1900-01-01 00:00:00"
                Else
                    reminder_date3 = tmpDate.ToString("yyyy-MM-dd HH:mm:ss")
                End If
            Catch ex As Exception
                reminder_date3 = "1900-01-01 00:00:00"
            End Try


            Try
                ' Columns 32 to 35 are task_date, start_date, end_date and due_date; due_date is
                ' handled last below but reads column 35.
                DateTime.TryParse(col(32).ToString().Replace("'", ""), tmpDate)
                If tmpDate.Year < 1900 Then
                    task_date = "1900-01-01 00:00:00"
                Else
                    task_date = tmpDate.ToString("yyyy-MM-dd HH:mm:ss")
                End If
            Catch ex As Exception
                task_date = "1900-01-01 00:00:00"
            End Try

            Try
                DateTime.TryParse(col(33).ToString().Replace("'", ""), tmpDate)
                If tmpDate.Year < 1900 Then
                    start_date = "1900-01-01 00:00:00"
                Else
                    start_date = tmpDate.ToString("yyyy-MM-dd HH:mm:ss")
                End If
            Catch ex As Exception
                start_date = "1900-01-01 00:00:00"
            End Try

            Try
                DateTime.TryParse(col(34).ToString().Replace("'", ""), tmpDate)
                If tmpDate.Year < 1900 Then
                    end_date = "1900-01-01 00:00:00"
                Else
                    end_date = tmpDate.ToString("yyyy-MM-dd HH:mm:ss")
                End If
            Catch ex As Exception
                end_date = "1900-01-01 00:00:00"
            End Try

            Try
                ' created_on is column 43 and update_on column 46, each with the same 1900
                ' fallback.
                DateTime.TryParse(col(43).ToString().Replace("'", ""), tmpDate)
                If tmpDate.Year < 1900 Then
                    created_on = "1900-01-01 00:00:00"
                Else
                    created_on = tmpDate.ToString("yyyy-MM-dd HH:mm:ss")
                End If
            Catch ex As Exception
                created_on = "1900-01-01 00:00:00"
            End Try

            Try
                DateTime.TryParse(col(46).ToString().Replace("'", ""), tmpDate)
                If tmpDate.Year < 1900 Then
                    update_on = "1900-01-01 00:00:00"
                Else
                    update_on = tmpDate.ToString("yyyy-MM-dd HH:mm:ss")
                End If
            Catch ex As Exception
                update_on = "1900-01-01 00:00:00"
            End Try

            Try
                DateTime.TryParse(col(35).ToString().Replace("'", ""), tmpDate)
                If tmpDate.Year < 1900 Then
                    due_date = "1900-01-01 00:00:00"
                Else
                    due_date = tmpDate.ToString("yyyy-MM-dd HH:mm:ss")
                End If
            Catch ex As Exception
                due_date = "1900-01-01 00:00:00"
            End Try


            ' Val reads the leading numeric part of the text and returns 0 when there is none, so
            ' "12abc" gives 12 and an empty field gives 0 rather than an error.
            cmd.Parameters("@task_id").Value = Val(col(0).ToString())
            cmd.Parameters("@task_uuid").Value = (col(1).ToString())
            cmd.Parameters("@subject").Value = col(2).ToString()
            cmd.Parameters("@companyid").Value = Val(col(3).ToString())
            cmd.Parameters("@branchuuid").Value = (col(4).ToString())
            cmd.Parameters("@department_id").Value = Val(col(5).ToString())
            cmd.Parameters("@section_id").Value = Val(col(6).ToString())
            cmd.Parameters("@customeruuid").Value = col(7).ToString()
            cmd.Parameters("@task_desc").Value = col(8).ToString()
            cmd.Parameters("@status").Value = col(9).ToString()
            cmd.Parameters("@priority").Value = col(10).ToString()
            cmd.Parameters("@appointment").Value = col(11).ToString()
            cmd.Parameters("@eventuuid").Value = col(12).ToString()
            cmd.Parameters("@file_path").Value = col(13).ToString()
            cmd.Parameters("@file_path1").Value = col(14).ToString()
            cmd.Parameters("@file_path2").Value = col(15).ToString()
            cmd.Parameters("@file_remark").Value = col(16).ToString()
            cmd.Parameters("@file_remark1").Value = col(17).ToString()
            cmd.Parameters("@file_remark2").Value = col(18).ToString()
            ' Dates go in as "yyyy-MM-dd HH:mm:ss" strings and are converted to the DateTime
            ' parameter type when the command runs.
            cmd.Parameters("@reminder_date").Value = (reminder_date)
            cmd.Parameters("@reminder_chk").Value = Val(col(20).ToString())
            cmd.Parameters("@reminder_date2").Value = reminder_date2
            cmd.Parameters("@reminder2_chk").Value = Val(col(22).ToString())
            cmd.Parameters("@reminder_date3").Value = reminder_date3
            cmd.Parameters("@reminder3_chk").Value = Val(col(24).ToString())
            cmd.Parameters("@reminder_sms").Value = Val(col(25).ToString())
            cmd.Parameters("@reminder_email").Value = Val(col(26).ToString())
            cmd.Parameters("@alert_cust").Value = Val(col(27).ToString())
            cmd.Parameters("@reminded").Value = Val(col(28).ToString())
            cmd.Parameters("@refuuid").Value = col(29).ToString()
            cmd.Parameters("@refuuid1").Value = col(30).ToString()
            cmd.Parameters("@refuuid2").Value = col(31).ToString()
            cmd.Parameters("@task_date").Value = task_date
            cmd.Parameters("@start_date").Value = start_date
            cmd.Parameters("@end_date").Value = end_date
            cmd.Parameters("@due_date").Value = due_date
            cmd.Parameters("@task_type_uuid").Value = col(36).ToString()
            cmd.Parameters("@mileage").Value = col(37).ToString()
            cmd.Parameters("@calendar").Value = Val(col(38).ToString())
            cmd.Parameters("@task_location").Value = col(39).ToString()
            cmd.Parameters("@task_transport").Value = col(40).ToString()
            cmd.Parameters("@created_by").Value = Val(col(41).ToString())
            cmd.Parameters("@created_byuuid").Value = col(42).ToString()
            cmd.Parameters("@created_on").Value = created_on
            cmd.Parameters("@update_by").Value = Val(col(44).ToString())
            cmd.Parameters("@update_byuuid").Value = col(45).ToString()
            cmd.Parameters("@update_on").Value = update_on
            ' task_no is taken from column 47 through Val, so a non-numeric task number is stored
            ' as its leading digits or 0.
            cmd.Parameters("@task_no").Value = Val(col(47).ToString())
            cmd.Parameters("@invoiceuuid").Value = col(48).ToString()
            ' Downloaded rows are marked offline = 0, which keeps them out of the 1/2/3 selection
            ' used by uploadContactHistoryTask.
            cmd.Parameters("@offline").Value = 0
            ' One INSERT per row; a database error here propagates out of the method with the rows
            ' inserted so far kept.
            cmd.ExecuteNonQuery()

        Next
        cmd.Connection.Close()
    End Sub

    ''' <summary>
    ''' Sends each local task row whose offline value is 1, 2 or 3 to set_contacthistory_task.php as
    ''' a form-encoded POST, one request per row, while reading the rows with an open SqlDataReader.
    ''' tLabel is updated with a running row count, like in the import.
    ''' </summary>
    Public Sub uploadContactHistoryTask(ByRef tLabel As String)
        Dim cmdx As SqlCommand = getCmd()
        ' The connection stays open for the whole upload because the data reader below needs it
        ' until the loop ends.
        cmdx.Connection.Open()

        Dim item As System.Uri = New System.Uri(varBMOLink & "API/set_contacthistory_task.php")
        ' Only rows flagged 1, 2 or 3 are selected; rows with offline 0, such as those written by
        ' the import, are left out.
        cmdx.CommandText = "select * from contacthistory_task where offline = '1' or offline= '2' or offline = '3';"

        Dim reader As SqlDataReader = cmdx.ExecuteReader
        Dim result As String = ""
        Dim i As Integer = 1
        Dim tmpLabel As String = tLabel

        ' Each Read advances to the next flagged row; the counter in tLabel is bumped before the
        ' row is sent, so it also counts rows whose upload fails.
        While (reader.Read)
            tLabel = tmpLabel & vbCrLf & i
            i += 1

            ' A WebRequest can only be sent once, so a new one is created for every row.
            Dim request As WebRequest = WebRequest.Create(item)

            request.ContentType = "application/x-www-form-urlencoded"
            request.Method = "POST"

            Dim varReminderDate, varReminderDate2, varReminderDate3, varTaskDate, varStartDate, varEndDate, varCreatedOn, varUpdateOn, varDueDate As String
            Dim tmpDate As DateTime

            Try
                ' A DBNull column turns into an empty string, TryParse fails, and tmpDate becomes
                ' DateTime.MinValue, so the value sent is "0001-01-01 00:00:00" rather than blank.
                ' Valid dates are re-formatted to "yyyy-MM-dd HH:mm:ss" regardless of how the
                ' database returned them.
                DateTime.TryParse(reader("reminder_date").ToString(), tmpDate)
                varReminderDate = tmpDate.ToString("yyyy-MM-dd HH:mm:ss")
            Catch ex As Exception
                varReminderDate = ""
            End Try

            Try
                DateTime.TryParse(reader("reminder_date2").ToString(), tmpDate)
                varReminderDate2 = tmpDate.ToString("yyyy-MM-dd HH:mm:ss")
            Catch ex As Exception
                varReminderDate2 = ""
            End Try

            Try
                DateTime.TryParse(reader("reminder_date3").ToString(), tmpDate)
                varReminderDate3 = tmpDate.ToString("yyyy-MM-dd HH:mm:ss")
            Catch ex As Exception
                varReminderDate3 = ""
            End Try

            Try
                DateTime.TryParse(reader("task_date").ToString(), tmpDate)
                varTaskDate = tmpDate.ToString("yyyy-MM-dd HH:mm:ss")
            Catch ex As Exception
                varTaskDate = ""
            End Try

            Try
                DateTime.TryParse(reader("start_date").ToString(), tmpDate)
                varStartDate = tmpDate.ToString("yyyy-MM-dd HH:mm:ss")
            Catch ex As Exception
                varStartDate = ""
            End Try

            Try
                DateTime.TryParse(reader("end_date").ToString(), tmpDate)
                varEndDate = tmpDate.ToString("yyyy-MM-dd HH:mm:ss")
            Catch ex As Exception
                varEndDate = ""
            End Try

            Try
                DateTime.TryParse(reader("created_on").ToString(), tmpDate)
                varCreatedOn = tmpDate.ToString("yyyy-MM-dd HH:mm:ss")
            Catch ex As Exception
                varCreatedOn = ""
            End Try

            Try
                DateTime.TryParse(reader("update_on").ToString(), tmpDate)
                varUpdateOn = tmpDate.ToString("yyyy-MM-dd HH:mm:ss")
            Catch ex As Exception
                varUpdateOn = ""
            End Try

            Try
                DateTime.TryParse(reader("due_date").ToString(), tmpDate)
                varDueDate = tmpDate.ToString("yyyy-MM-dd HH:mm:ss")
            Catch ex As Exception
                varDueDate = ""
            End Try

            ' The body starts with the API key, then lists every column as name=value in table
            ' order, with the nine formatted dates in place of their raw columns; the offline
            ' value is sent as stored, so the server receives the 1, 2 or 3 flag.
            Dim dataPost As String = "key=" & apikey _
                & "&task_id=" & reader("task_id").ToString() _
                & "&task_no=" & reader("task_no").ToString() _
                & "&task_uuid=" & reader("task_uuid").ToString() _
                & "&subject=" & reader("subject").ToString() _
                & "&companyid=" & reader("companyid").ToString() _
                & "&branchuuid=" & reader("branchuuid").ToString() _
                & "&department_id=" & reader("department_id").ToString() _
                & "&section_id=" & reader("section_id").ToString() _
                & "&customeruuid=" & reader("customeruuid").ToString() _
                & "&task_desc=" & reader("task_desc").ToString() _
                & "&status=" & reader("status").ToString() _
                & "&priority=" & reader("priority").ToString() _
                & "&appointment=" & reader("appointment").ToString() _
                & "&eventuuid=" & reader("eventuuid").ToString() _
                & "&file_path=" & reader("file_path").ToString() _
                & "&file_path1=" & reader("file_path1").ToString() _
                & "&file_path2=" & reader("file_path2").ToString() _
                & "&file_remark=" & reader("file_remark").ToString() _
                & "&file_remark1=" & reader("file_remark1").ToString() _
                & "&file_remark2=" & reader("file_remark2").ToString() _
                & "&reminder_date=" & varReminderDate _
                & "&reminder_chk=" & reader("reminder_chk").ToString() _
                & "&reminder_date2=" & varReminderDate2 _
                & "&reminder2_chk=" & reader("reminder2_chk").ToString() _
                & "&reminder_date3=" & varReminderDate3 _
                & "&reminder3_chk=" & reader("reminder3_chk").ToString() _
                & "&reminder_sms=" & reader("reminder_sms").ToString() _
                & "&reminder_email=" & reader("reminder_email").ToString() _
                & "&alert_cust=" & reader("alert_cust").ToString() _
                & "&reminded=" & reader("reminded").ToString() _
                & "&refuuid=" & reader("refuuid").ToString() _
                & "&refuuid1=" & reader("refuuid1").ToString() _
                & "&refuuid2=" & reader("refuuid2").ToString() _
                & "&task_date=" & varTaskDate _
                & "&start_date=" & varStartDate _
                & "&end_date=" & varEndDate _
                & "&due_date=" & varDueDate _
                & "&task_type_uuid=" & reader("task_type_uuid").ToString() _
                & "&mileage=" & reader("mileage").ToString() _
                & "&calendar=" & reader("calendar").ToString() _
                & "&task_location=" & reader("task_location").ToString() _
                & "&task_transport=" & reader("task_transport").ToString() _
                & "&created_by=" & reader("created_by").ToString() _
                & "&created_byuuid=" & reader("created_byuuid").ToString() _
                & "&created_on=" & varCreatedOn _
                & "&update_by=" & reader("update_by").ToString() _
                & "&update_byuuid=" & reader("update_byuuid").ToString() _
                & "&update_on=" & varUpdateOn _
                & "&invoiceuuid=" & reader("invoiceuuid").ToString() _
                & "&offline=" & reader("offline").ToString()

            ' The whole body is encoded once so its byte length can be used for ContentLength.
            Dim byteArray As Byte() = Encoding.ASCII.GetBytes(dataPost)

            ' dataStream starts as Nothing so the Close below can be reached even when the request
            ' stream was never obtained.
            Dim dataStream As Stream = Nothing
            Dim response As WebResponse
            Dim reader2 As StreamReader
            Dim result2 As String
            ' Any failure while sending or reading is caught and ignored, and the loop moves on to
            ' the next row.
            Try
                request.ContentLength = byteArray.Length
                'Get the Request Stream.
                dataStream = request.GetRequestStream
                'Write the data to the request stream.
                dataStream.Write(byteArray, 0, byteArray.Length)
                ' The response is read through string_func_cls.Strip and trimmed in the same way
                ' as in the import.
                response = request.GetResponse
                reader2 = New StreamReader(response.GetResponseStream)
                result2 = string_func_cls.Strip(reader2.ReadToEnd.Trim).Trim
            Catch ex As Exception

            End Try

            'Close the Stream object.
            Try
                ' The request stream is closed after the response has been read; an exception from
                ' Close is shown in a message box and the loop continues.
                dataStream.Close()
            Catch ex As Exception
                MsgBox(ex.Message)
            End Try
        End While
        ' The reader must be closed before its connection; the connection is opened per call by
        ' this method and released here.
        reader.Close()
        cmdx.Connection.Close()
    End Sub

End Class
