' Downloads employee workday pattern time records from the web API and replaces every row of the
' local employee_workdays_pattern_time table with them. The API key is sent as a form POST, and
' the reply is passed through string_func_cls.Strip and gUnZip_php. The result is split into
' records on "(^|^)" and into fields on "~~". One prepared, parameterized INSERT is reused for
' every record, and the ByRef label gets a running row count as rows are written.
Imports System
Imports System.Windows.Forms
Imports System.Drawing.Printing
Imports System.Data
Imports System.Data.SqlClient

Imports System.Net
Imports System.IO
Imports System.Net.Mail


Partial Public Class WelsalixOnline


    ''' <summary>
    ''' tLabel is ByRef so the caller sees progress; each record sets it to the original text, a
    ''' newline and the row number, e.g. "Importing" then "Importing" &amp; vbCrLf &amp; "1", then
    ''' "...2".
    ''' </summary>
    Sub importEmployeeWorkdayPatternTime(ByRef tLabel As String)

        Dim tcount As Integer
        Dim cmd As SqlCommand = getCmd()
        ' The connection is opened before the web call and stays open through the delete and all
        ' inserts until the loop ends.
        cmd.Connection.Open()

        Dim httpWReq As System.Net.HttpWebRequest
        Dim httpWRes As System.Net.HttpWebResponse
        Dim actWebAdd As New System.Uri(varWELSALIXLink & "APIv2/get_employee_workday_pattern_time.php")
        httpWReq = System.Net.WebRequest.Create(actWebAdd)
        httpWReq.ContentType = "application/x-www-form-urlencoded"
        httpWReq.Method = "POST"

        ' The body is ASCII-encoded and its byte length set as ContentLength before the request
        ' stream is written.
        Dim PostData As String = "key=" & apikey & ""
        Dim byteArray As Byte() = System.Text.Encoding.ASCII.GetBytes(PostData)
        httpWReq.ContentLength = byteArray.Length
        Dim dataStream As System.IO.Stream = httpWReq.GetRequestStream()
        dataStream.Write(byteArray, 0, byteArray.Length)
        ' Only Close is guarded; a failure shows a message box and the method still goes on to
        ' read the response.
        Try
            dataStream.Close()
        Catch ex As Exception
            MsgBox(ex.Message)
        End Try

        httpWRes = httpWReq.GetResponse
        Dim responseReader As New System.IO.StreamReader(httpWRes.GetResponseStream)
        Dim dataFromTheWebServer As String = responseReader.ReadToEnd().Trim()

        ' The empty and expired checks below test this stripped text, while the loop walks the
        ' gUnZip_php output.
        Dim result22 As String = string_func_cls.Strip(dataFromTheWebServer).Trim()
        Dim respdsf As String = gUnZip_php(result22)
        Dim respLines22() As String = Split(respdsf, "(^|^)")
        ' An empty reply or the exact expired message exits before the table is touched, so
        ' existing local rows stay as they are.
        If result22 = "" Then
            Exit Sub
        ElseIf result22 = "Your account expired." Then
            Exit Sub
        End If

        ' Clearing the whole table first makes the import a full replace: afterwards the table
        ' holds only the records in this reply.
        cmd.CommandText = "DELETE FROM employee_workdays_pattern_time;"
        cmd.ExecuteNonQuery()

        cmd.CommandText = "INSERT INTO employee_workdays_pattern_time (employee_workdays_pattern_time_id, employee_workday_pattern_id, emp_work_pttrn_time_uuid, emp_work_pttrn_uuid, workday, start_time, end_time, type_time, company_id, dateadded, login_enable, offline, attn_group, duration, attn_type_uuid, row_no )" +
            " values (@employee_workdays_pattern_time_id, @employee_workday_pattern_id, @emp_work_pttrn_time_uuid, @emp_work_pttrn_uuid, @workday, @start_time, @end_time, @type_time, @company_id, @dateadded, @login_enable, @offline, @attn_group, @duration, @attn_type_uuid, @row_no) "
        ' Parameters are declared once with types and sizes and the command is prepared, so each
        ' loop pass only assigns values and executes.
        cmd.Parameters.Clear()
        t_my_param(cmd, "@employee_workdays_pattern_time_id", SqlDbType.Int, 0)
        t_my_param(cmd, "@employee_workday_pattern_id", SqlDbType.Int, 0)
        t_my_param(cmd, "@emp_work_pttrn_time_uuid", SqlDbType.NVarChar, 40)
        t_my_param(cmd, "@emp_work_pttrn_uuid", SqlDbType.NVarChar, 40)
        t_my_param(cmd, "@workday", SqlDbType.Int, 0)
        t_my_param(cmd, "@start_time", SqlDbType.DateTime, 0)
        t_my_param(cmd, "@end_time", SqlDbType.DateTime, 0)
        t_my_param(cmd, "@type_time", SqlDbType.NVarChar, 50)
        t_my_param(cmd, "@company_id", SqlDbType.Int, 0)
        t_my_param(cmd, "@dateadded", SqlDbType.DateTime, 0)
        t_my_param(cmd, "@login_enable", SqlDbType.Int, 0)
        t_my_param(cmd, "@attn_group", SqlDbType.NVarChar, 100)
        t_my_param(cmd, "@duration", SqlDbType.Float, 0)
        t_my_param(cmd, "@attn_type_uuid", SqlDbType.NVarChar, 40)
        t_my_param(cmd, "@row_no", SqlDbType.Int, 0)
        t_my_param(cmd, "@offline", SqlDbType.Int, 0)

        cmd.Prepare()



        tcount = 1
        Dim temp_label As String
        temp_label = tLabel
        For Each stLine As String In respLines22
            ' Blank records are skipped; an expired marker stops the loop but keeps rows already
            ' inserted.
            If stLine = "" Then Continue For
            If stLine = "Your account expired." Then Exit For

            tLabel = temp_label & vbCrLf & tcount
            tcount = tcount + 1
            ' Each record must carry at least 15 positional fields; only the reads of fields 5, 6
            ' and 9 sit inside Try blocks.
            Dim stlineSplit() As String = Split(stLine, "~~")
            Dim dtEnd As Date
            Dim dtDateAdded As Date
            Dim dtStartTime As Date

            Dim stStartTime As String
            Dim stEndTime As String
            Dim stDateAdded As String

            Try
                ' Quotes are removed before parsing; if TryParse fails the date keeps its year-1
                ' default, which falls below 1900 and is stored as the "1900-01-01 00:00:00"
                ' placeholder, the same as for an out-of-range index.
                Date.TryParse(stlineSplit(5).ToString.Replace("'", ""), dtStartTime)
                If dtStartTime.Year < 1900 Then
                    stStartTime = "1900-01-01 00:00:00"
                Else
                    stStartTime = dtStartTime.ToString("yyyy-MM-dd HH:mm:ss")
                End If
            Catch ex As Exception
                stStartTime = "1900-01-01 00:00:00"
            End Try
            Try
                Date.TryParse(stlineSplit(6).ToString.Replace("'", ""), dtEnd)
                If dtEnd.Year < 1900 Then
                    stEndTime = "1900-01-01 00:00:00"
                Else
                    stEndTime = dtEnd.ToString("yyyy-MM-dd HH:mm:ss")
                End If
            Catch ex As Exception
                stEndTime = "1900-01-01 00:00:00"
            End Try

            Try
                Date.TryParse(stlineSplit(9).ToString.Replace("'", ""), dtDateAdded)
                If dtDateAdded.Year < 1900 Then
                    stDateAdded = "1900-01-01 00:00:00"
                Else
                    stDateAdded = dtDateAdded.ToString("yyyy-MM-dd HH:mm:ss")
                End If
            Catch ex As Exception
                stDateAdded = "1900-01-01 00:00:00"
            End Try

            ' Val takes the leading number and gives 0 for non-numeric text, e.g. "12abc" gives 12
            ' and "" gives 0.
            cmd.Parameters("@employee_workdays_pattern_time_id").Value = Val(stlineSplit(0).ToString)
            cmd.Parameters("@employee_workday_pattern_id").Value = Val(stlineSplit(1).ToString)
            cmd.Parameters("@emp_work_pttrn_time_uuid").Value = stlineSplit(2).ToString
            cmd.Parameters("@emp_work_pttrn_uuid").Value = stlineSplit(3).ToString
            cmd.Parameters("@workday").Value = Val(stlineSplit(4).ToString)
            cmd.Parameters("@start_time").Value = stStartTime
            cmd.Parameters("@end_time").Value = stEndTime
            cmd.Parameters("@type_time").Value = stlineSplit(7).ToString
            cmd.Parameters("@company_id").Value = Val(stlineSplit(8).ToString)
            cmd.Parameters("@dateadded").Value = stDateAdded
            cmd.Parameters("@login_enable").Value = Val(stlineSplit(10).ToString)
            cmd.Parameters("@attn_group").Value = stlineSplit(11).ToString
            cmd.Parameters("@duration").Value = Val(stlineSplit(12).ToString)
            cmd.Parameters("@attn_type_uuid").Value = stlineSplit(13).ToString
            cmd.Parameters("@row_no").Value = Val(stlineSplit(14).ToString)
            ' Downloaded rows are always written with offline set to 0.
            cmd.Parameters("@offline").Value = 0
            cmd.ExecuteNonQuery()
        Next
        ' The connection is closed only here, after every record has been inserted.
        cmd.Connection.Close()
    End Sub

End Class
