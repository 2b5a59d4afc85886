' Synchronizes local SQL Server tables with an online service over form-encoded HTTP POST, using
' the apikey, varBMOLink and getCmd members shared across the partial class. The upload methods
' read rows whose offline flag is 1, 2 or 3 and send them, either one request per row or in
' batches through uploadGZippedData. The import methods send only the API key, then pass the reply
' through Strip and gUnZip_php. They split it into records on "(^|^)" and fields on "~~", and
' replace the whole local table with rows whose offline flag is 0. An import deletes every local
' row, including rows still flagged, so flagged rows reach the service only if the matching upload
' runs first.
Imports System.Data.SqlClient
Imports System.IO
Imports System.Net
Imports System.Text
Imports System
Imports System.Web
Imports System.Math
Imports System.Windows.Forms

Partial Public Class WelsalixOnline

    ''' <summary>
    ''' Sends each leave_type_burn_schedule row flagged 1, 2 or 3 to the service, one POST per row.
    ''' tLabel is ByRef, so the caller sees the progress text change after each row. Failures for a
    ''' row are swallowed and the loop moves on to the next row.
    ''' </summary>
    Public Sub uploadLeaveTypeBurnSchedule(ByRef tLabel As String)
        Dim varCount As Integer

        Dim SQLcmd As SqlClient.SqlCommand = getCmd()
        SQLcmd.Connection.Open()

        Dim varURL As New Uri(varBMOLink & "API/set_leave_type_burn_schedule.php")                       'online link

        ' The flag values 1, 2 and 3 mark rows that still have to be sent, and imported rows get
        ' 0. The upload methods select exactly these three values.
        SQLcmd.CommandText = "select * from leave_type_burn_schedule where offline = '1' or offline= '2' or offline = '3';"
        Dim SQLReader As SqlDataReader = SQLcmd.ExecuteReader
        Dim varGetResult = ""
        varCount = 1
        ' The starting label is kept so that each row replaces the counter rather than appending
        ' to it. For example, a starting label of "Uploading" becomes "Uploading" plus a line
        ' break and 1, then the same text with 2, and so on.
        Dim varTLabel As String = tLabel
        While SQLReader.Read
            tLabel = varTLabel & vbCrLf & varCount
            varCount = varCount + 1

            ' A WebRequest can be sent only once, so each row builds its own request.
            Dim request As WebRequest = WebRequest.Create(varURL)
            request.ContentType = "application/x-www-form-urlencoded"
            request.Method = "POST"

            Dim encoding As System.Text.Encoding = System.Text.Encoding.ASCII
            Dim buffer() As Byte
            ' Values are joined as name=value pairs without URL encoding. Encoding.ASCII turns any
            ' non-ASCII character into "?".
            buffer =
                encoding.GetBytes("key=" & apikey & "&leave_type_schedule_id=" & SQLReader("leave_type_schedule_id").ToString() & "&companyid=" & SQLReader("companyid").ToString() & "&leave_type_schedule_uuid=" & SQLReader("leave_type_schedule_uuid").ToString() & "&leave_type_id=" & SQLReader("leave_type_id").ToString() & "&leave_type_uuid=" & SQLReader("leave_type_uuid").ToString() & "&companyuuid=" & SQLReader("companyuuid").ToString() & "&schedule_month=" & SQLReader("schedule_month").ToString() & "&offline=" & SQLReader("offline").ToString())

            Dim reqstream As Stream = Nothing

            Dim response As WebResponse
            Dim responseString As String
            Dim reader As StreamReader
            ' Any failure in sending or reading is swallowed. The trimmed response text is never
            ' checked.
            Try
                request.ContentLength = buffer.Length
                reqstream = request.GetRequestStream()
                reqstream.Write(buffer, 0, buffer.Length)

                'start for get reply
                response = request.GetResponse

                reader = New StreamReader(response.GetResponseStream)
                responseString = reader.ReadToEnd.Trim
                responseString = string_func_cls.Strip(responseString)
                responseString = responseString.Trim

            Catch ex As Exception
            End Try

            ' If GetRequestStream failed, reqstream is still Nothing. Close then throws, and that
            ' exception is swallowed here too.
            Try
                reqstream.Close()
            Catch ex As Exception
            End Try

        End While
        ' The offline flags of the sent rows are left unchanged here, so the same rows are
        ' selected again on the next run.
        SQLReader.Close()
        SQLcmd.Connection.Close()
    End Sub

    ''' <summary>
    ''' Downloads every leave_type_burn_schedule record for the API key and rebuilds the local table
    ''' from them. tLabel shows the running count of inserted records.
    ''' </summary>
    Public Sub importLeaveTypeBurnSchedule(ByRef tLabel As String)
        Dim varCount As Integer

        Dim SQLcmd As SqlClient.SqlCommand = getCmd()
        SQLcmd.Connection.Open()

        Dim varURL As New Uri(varBMOLink & "APIv2/get_leave_type_burn_schedule.php")                       'online link
        Dim request As WebRequest = WebRequest.Create(varURL)
        request.ContentType = "application/x-www-form-urlencoded"
        request.Method = "POST"

        ' The body is only the API key, so the reply content depends only on that key.
        Dim param As Byte() = Encoding.ASCII.GetBytes("key=" & apikey)
        request.ContentLength = param.Length
        Dim dataStream As Stream = request.GetRequestStream()
        dataStream.Write(param, 0, param.Length)

        ' Closing the request stream finishes the body before GetResponse is called. A failure
        ' here is shown to the user, and the method still goes on.
        Try
            dataStream.Close()
        Catch ex As Exception
            MsgBox(ex.Message)
        End Try

        Dim response As WebResponse = request.GetResponse

        Dim reader As New StreamReader(response.GetResponseStream)
        Dim result As String = reader.ReadToEnd.Trim
        result = string_func_cls.Strip(result)
        result = result.Trim

        Dim unzippedResult As String
        ' The unzipped text holds records separated by "(^|^)". Each record holds fields separated
        ' by "~~", in the order the loop reads them.
        unzippedResult = gUnZip_php(result)
        Dim newArray() As String
        newArray = Split(unzippedResult, "(^|^)")
        ' These checks look at the raw reply, not the unzipped text. The local table is deleted
        ' only when the reply is non-empty and is not the expiry message.
        If result = "" Then 'error
            SQLcmd.Connection.Close()
            Exit Sub
        ElseIf result = "Your account expired." Then
            SQLcmd.Connection.Close()
            Exit Sub
        Else

            ' Every local row is removed before the insert loop, including rows still flagged for
            ' upload. After the loop, the table holds only the records from this reply.
            SQLcmd.CommandText = "DELETE FROM leave_type_burn_schedule;"
            SQLcmd.ExecuteNonQuery()
            SQLcmd.CommandText = "INSERT INTO leave_type_burn_schedule (leave_type_schedule_id, leave_type_schedule_uuid, leave_type_id, leave_type_uuid, companyid, companyuuid, schedule_month, offline) values (@leave_type_schedule_id, @leave_type_schedule_uuid, @leave_type_id, @leave_type_uuid, @companyid, @companyuuid, @schedule_month, @offline)"

            SQLcmd.Parameters.Clear()

            t_my_param(SQLcmd, "@leave_type_schedule_id", SqlDbType.Int, 0)
            t_my_param(SQLcmd, "@leave_type_schedule_uuid", SqlDbType.NVarChar, 40)
            t_my_param(SQLcmd, "@leave_type_id", SqlDbType.Int, 0)
            t_my_param(SQLcmd, "@leave_type_uuid", SqlDbType.NVarChar, 40)
            t_my_param(SQLcmd, "@companyid", SqlDbType.Int, 0)
            t_my_param(SQLcmd, "@companyuuid", SqlDbType.NVarChar, 40)
            t_my_param(SQLcmd, "@schedule_month", SqlDbType.Int, 0)
            t_my_param(SQLcmd, "@offline", SqlDbType.Int, 0)

            ' The command is prepared once, after all eight parameters are declared. Each record
            ' in the loop then only sets values and executes it again.
            SQLcmd.Prepare()

            varCount = 1
            Dim varTLabel As String = tLabel
            Dim newArray1() As String
            For Each item As String In newArray
                ' Empty items are skipped, such as the one produced when the text ends with the
                ' separator.
                If item = "" Then
                Else
                    ' The expiry message can also arrive as a record. It stops the loop, and the
                    ' rows inserted before it stay in the table.
                    If item = "Your account expired." Then
                        Exit For
                    Else
                        tLabel = varTLabel & vbCrLf & varCount
                        varCount = varCount + 1
                        ' Fields are read by position, 0 to 6. An item with fewer than seven
                        ' fields throws an IndexOutOfRangeException, which is not caught in this
                        ' method.
                        newArray1 = Split(item, "~~")
                        ' Val reads the leading number and gives 0 when there is none. For
                        ' example, "12" gives 12, "12abc" gives 12, and "" gives 0.
                        SQLcmd.Parameters.Item("@leave_type_schedule_id").Value = Val(newArray1(0).ToString)
                        SQLcmd.Parameters.Item("@leave_type_schedule_uuid").Value = newArray1(1).ToString
                        SQLcmd.Parameters.Item("@leave_type_id").Value = Val(newArray1(2).ToString)
                        SQLcmd.Parameters.Item("@leave_type_uuid").Value = newArray1(3).ToString
                        SQLcmd.Parameters.Item("@companyid").Value = Val(newArray1(4).ToString)
                        SQLcmd.Parameters.Item("@companyuuid").Value = newArray1(5).ToString
                        SQLcmd.Parameters.Item("@schedule_month").Value = Val(newArray1(6).ToString)
                        ' Imported rows are stored with offline 0. The upload queries select only
                        ' flags 1, 2 and 3, so these rows are not sent back.
                        SQLcmd.Parameters.Item("@offline").Value = 0
                        SQLcmd.ExecuteNonQuery()
                    End If
                End If
            Next

            SQLcmd.Connection.Close()
        End If
    End Sub

    ''' <summary>
    ''' Sends ac_notice rows flagged 1, 2 or 3 in batches through uploadGZippedData, then sets the
    ''' flags of 1 and 2 back to 0.
    ''' </summary>
    Public Sub uploadAcNotice(ByRef tLabel As String)
        Dim SQLcmd As SqlClient.SqlCommand = getCmd()
        SQLcmd.Connection.Open()

        Dim varURL As New Uri(varBMOLink & "APIv2/set_ac_notice.php")                       'online link

        SQLcmd.CommandText = "select * from ac_notice where offline = '1' or offline= '2' or offline = '3';"
        Dim SQLReader As SqlDataReader = SQLcmd.ExecuteReader
        Dim varGetResult = ""
        Dim varCount As Integer = 1
        Dim varTLabel As String = tLabel

        Dim param As String
        Dim buff_limit As Integer
        Dim buff_count As Integer

        param = ""
        ' Rows are grouped into batches of 20. For example, 45 flagged rows give a call after row
        ' 20, another after row 40, and a final call after the loop with the last 5 rows.
        buff_limit = 20
        buff_count = 0

        While SQLReader.Read
            tLabel = varTLabel & vbCrLf & varCount
            varCount = varCount + 1

            Dim notice_read_dateStr As String
            Try
                Dim varDate As Date
                ' TryParse does not throw. When it fails, for example on the empty text of a NULL
                ' column, varDate becomes Date.MinValue and is sent as "0001-01-01 00:00:00". The
                ' Catch runs only on an exception, such as a missing column.
                Date.TryParse(SQLReader("notice_read_date").ToString, varDate)
                notice_read_dateStr = varDate.ToString("yyyy-MM-dd HH:mm:ss")
            Catch ex As Exception
                notice_read_dateStr = ""
            End Try

            Dim created_onStr As String
            Try
                Dim varDate As Date
                Date.TryParse(SQLReader("created_on").ToString, varDate)
                created_onStr = varDate.ToString("yyyy-MM-dd HH:mm:ss")
            Catch ex As Exception
                created_onStr = ""
            End Try

            ' Records in one batch are joined with "(^|^)", the same separator the import methods
            ' split on.
            If param <> "" Then
                param = param & "(^|^)"
            End If

            ' Each record is written as "~~"-separated name=value pairs and repeats the API key.
            param = param & "key=" & apikey & "~~notice_id=" & SQLReader("notice_id").ToString() & "~~notice_uuid=" & SQLReader("notice_uuid").ToString() & "~~companyid=" & SQLReader("companyid").ToString() & "~~notice_text=" & SQLReader("notice_text").ToString() & "~~notice_type=" & SQLReader("notice_type").ToString() & "~~adminid=" & SQLReader("adminid").ToString() & "~~customeruuid=" & SQLReader("customeruuid").ToString() & "~~refuuid=" & SQLReader("refuuid").ToString() & "~~reftable=" & SQLReader("reftable").ToString() & "~~notice_read=" & SQLReader("notice_read").ToString() & "~~notice_read_date=" & notice_read_dateStr & "~~status=" & SQLReader("status").ToString() & "~~created_by=" & SQLReader("created_by").ToString() & "~~created_on=" & created_onStr & "~~offline=" & SQLReader("offline").ToString() & "~~by_adminuuid=" & SQLReader("by_adminuuid").ToString() & "~~target_adminuuid=" & SQLReader("target_adminuuid").ToString() & "~~no_target=" & SQLReader("no_target").ToString() & "~~offline=" & SQLReader("offline").ToString()
            buff_count = buff_count + 1
            If buff_count = buff_limit Then
                uploadGZippedData(varURL, param)
                param = ""
                buff_count = 0
            End If

        End While
        ' The reader must be closed before the next command runs on the same connection. A
        ' connection allows only one open data reader by default.
        SQLReader.Close()

        ' Sends the rows left over when the row count is not a multiple of 20. No call is made
        ' when there were no rows or the count was an exact multiple.
        If param <> "" Then
            uploadGZippedData(varURL, param)
        End If

        ' Only flags 1 and 2 are reset, so rows flagged 3 stay selected and are sent again on the
        ' next upload.
        SQLcmd.CommandText = "update ac_notice set offline = '0' where (offline = '1' or offline = '2');"
        SQLcmd.ExecuteNonQuery()

        SQLcmd.Connection.Close()

    End Sub

    ''' <summary>
    ''' Downloads every ac_notice record for the API key and rebuilds the local table from them.
    ''' Unparseable or early dates are stored as "1900-01-01 00:00:00".
    ''' </summary>
    Public Sub importAcNotice(ByRef tLabel As String)
        Dim varCount As Integer

        Dim SQLcmd As SqlClient.SqlCommand = getCmd()
        SQLcmd.Connection.Open()

        Dim varURL As New Uri(varBMOLink & "APIv2/get_ac_notice.php")                       'online link
        Dim request As WebRequest = WebRequest.Create(varURL)
        request.ContentType = "application/x-www-form-urlencoded"
        request.Method = "POST"

        Dim param As Byte() = Encoding.ASCII.GetBytes("key=" & apikey)
        request.ContentLength = param.Length
        Dim dataStream As Stream = request.GetRequestStream()
        dataStream.Write(param, 0, param.Length)

        Try
            dataStream.Close()
        Catch ex As Exception
            MsgBox(ex.Message)
        End Try

        Dim response As WebResponse = request.GetResponse

        Dim reader As New StreamReader(response.GetResponseStream)
        Dim result As String = reader.ReadToEnd.Trim
        result = string_func_cls.Strip(result)
        result = result.Trim

        Dim unzippedResult As String
        unzippedResult = gUnZip_php(result)
        Dim newArray() As String
        newArray = Split(unzippedResult, "(^|^)")
        If result = "" Then 'error
            SQLcmd.Connection.Close()
            Exit Sub
        ElseIf result = "Your account expired." Then
            SQLcmd.Connection.Close()
            Exit Sub
        Else

            SQLcmd.CommandText = "DELETE FROM ac_notice;"
            SQLcmd.ExecuteNonQuery()
            SQLcmd.CommandText = "INSERT INTO ac_notice (notice_id, notice_uuid, companyid, notice_text, notice_type, adminid, customeruuid, refuuid, reftable, notice_read, notice_read_date, [status], created_by, created_on, offline) values (@notice_id, @notice_uuid, @companyid, @notice_text, @notice_type, @adminid, @customeruuid, @refuuid, @reftable, @notice_read, @notice_read_date, @status, @created_by, @created_on, @offline)"
            SQLcmd.CommandText = t_my_insert(SQLcmd.CommandText)

            SQLcmd.Parameters.Clear()

            t_my_param(SQLcmd, "@notice_id", SqlDbType.Int, 0)
            t_my_param(SQLcmd, "@notice_uuid", SqlDbType.NVarChar, 40)
            t_my_param(SQLcmd, "@companyid", SqlDbType.Int, 0)
            t_my_param(SQLcmd, "@notice_text", SqlDbType.NVarChar, 255)
            t_my_param(SQLcmd, "@notice_type", SqlDbType.NVarChar, 50)
            t_my_param(SQLcmd, "@adminid", SqlDbType.Int, 0)
            t_my_param(SQLcmd, "@customeruuid", SqlDbType.NVarChar, 40)
            t_my_param(SQLcmd, "@refuuid", SqlDbType.NVarChar, 40)
            t_my_param(SQLcmd, "@reftable", SqlDbType.NVarChar, 50)
            t_my_param(SQLcmd, "@notice_read", SqlDbType.Int, 0)
            t_my_param(SQLcmd, "@notice_read_date", SqlDbType.DateTime, 0)
            t_my_param(SQLcmd, "@status", SqlDbType.NVarChar, 50)
            t_my_param(SQLcmd, "@created_by", SqlDbType.Int, 0)
            t_my_param(SQLcmd, "@created_on", SqlDbType.DateTime, 0)
            t_my_param(SQLcmd, "@offline", SqlDbType.Int, 0)

            SQLcmd.Prepare()

            varCount = 1
            Dim varTLabel As String = tLabel
            Dim newArray1() As String
            For Each item As String In newArray
                If item = "" Then
                Else
                    If item = "Your account expired." Then
                        Exit For
                    Else
                        tLabel = varTLabel & vbCrLf & varCount
                        varCount = varCount + 1
                        newArray1 = Split(item, "~~")

                        ' date1 is shared by both date fields. This is still correct because
                        ' TryParse overwrites it every time, and a failed parse sets it to
                        ' Date.MinValue.
                        Dim date1 As Date
                        Dim created_onStr As String
                        Try
                            Date.TryParse(newArray1(13).ToString.Replace("'", ""), date1)
                            ' A failed parse leaves year 1, and any year before 1900 is replaced
                            ' with a fixed value. For example, an empty field fails to parse,
                            ' gives year 1, and is stored as "1900-01-01 00:00:00". The Catch also
                            ' covers a record with no field 13.
                            If date1.Year < 1900 Then
                                created_onStr = "1900-01-01 00:00:00"
                            Else
                                created_onStr = date1.ToString("yyyy-MM-dd HH:mm:ss")
                            End If
                        Catch ex As Exception
                            created_onStr = "1900-01-01 00:00:00"
                        End Try

                        Dim notice_read_dateStr As String
                        Try
                            ' Field 10 holds the read date. Single quotes are removed before
                            ' parsing, as with the created date.
                            Date.TryParse(newArray1(10).ToString.Replace("'", ""), date1)
                            If date1.Year < 1900 Then
                                notice_read_dateStr = "1900-01-01 00:00:00"
                            Else
                                notice_read_dateStr = date1.ToString("yyyy-MM-dd HH:mm:ss")
                            End If
                        Catch ex As Exception
                            notice_read_dateStr = "1900-01-01 00:00:00"
                        End Try


                        ' Fields 0 to 12 are read by position, with 10 and 13 taken from the
                        ' parsed dates above. A record too short for fields 11 or 12 throws here,
                        ' outside any Try.
                        SQLcmd.Parameters.Item("@notice_id").Value = Val(newArray1(0).ToString)
                        SQLcmd.Parameters.Item("@notice_uuid").Value = newArray1(1).ToString
                        SQLcmd.Parameters.Item("@companyid").Value = Val(newArray1(2).ToString)
                        SQLcmd.Parameters.Item("@notice_text").Value = newArray1(3).ToString
                        SQLcmd.Parameters.Item("@notice_type").Value = newArray1(4).ToString
                        SQLcmd.Parameters.Item("@adminid").Value = Val(newArray1(5).ToString)
                        SQLcmd.Parameters.Item("@customeruuid").Value = newArray1(6).ToString
                        SQLcmd.Parameters.Item("@refuuid").Value = newArray1(7).ToString
                        SQLcmd.Parameters.Item("@reftable").Value = newArray1(8).ToString
                        SQLcmd.Parameters.Item("@notice_read").Value = Val(newArray1(9).ToString)
                        SQLcmd.Parameters.Item("@notice_read_date").Value = notice_read_dateStr
                        SQLcmd.Parameters.Item("@status").Value = newArray1(11).ToString
                        SQLcmd.Parameters.Item("@created_by").Value = Val(newArray1(12).ToString)
                        SQLcmd.Parameters.Item("@created_on").Value = created_onStr
                        SQLcmd.Parameters.Item("@offline").Value = 0

                        SQLcmd.ExecuteNonQuery()
                    End If
                End If
            Next

            SQLcmd.Connection.Close()
        End If
    End Sub

    ''' <summary>
    ''' Sends each vehicle_doc row flagged 1, 2 or 3 to the service, one POST per row, with its two
    ''' dates formatted as "yyyy-MM-dd HH:mm:ss". A failed send or read is swallowed, and the loop
    ''' moves on.
    ''' </summary>
    Public Sub uploadvehicle_doc(ByRef tLabel As String)
        Dim varCount As Integer

        Dim SQLcmd As SqlClient.SqlCommand = getCmd()
        SQLcmd.Connection.Open()

        Dim varURL As New Uri(varBMOLink & "API/set_vehicle_doc.php")                       'online link

        SQLcmd.CommandText = "select * from vehicle_doc where offline = '1' or offline= '2' or offline = '3';"
        Dim SQLReader As SqlDataReader = SQLcmd.ExecuteReader
        Dim varGetResult = ""
        varCount = 1
        Dim varTLabel As String = tLabel
        While SQLReader.Read
            tLabel = varTLabel & vbCrLf & varCount
            varCount = varCount + 1

            Dim request As WebRequest = WebRequest.Create(varURL)
            request.ContentType = "application/x-www-form-urlencoded"
            request.Method = "POST"

            Dim created_dateStr As String
            Try
                Dim varDate As Date
                ' As in uploadAcNotice, an empty or unparseable date is sent as "0001-01-01
                ' 00:00:00". An empty string is sent only when reading the column throws.
                Date.TryParse(SQLReader("created_date").ToString, varDate)
                created_dateStr = varDate.ToString("yyyy-MM-dd HH:mm:ss")
            Catch ex As Exception
                created_dateStr = ""
            End Try

            Dim next_serv_dateStr As String
            Try
                Dim varDate As Date
                Date.TryParse(SQLReader("next_serv_date").ToString, varDate)
                next_serv_dateStr = varDate.ToString("yyyy-MM-dd HH:mm:ss")
            Catch ex As Exception
                next_serv_dateStr = ""
            End Try

            Dim encoding As System.Text.Encoding = System.Text.Encoding.ASCII
            Dim buffer() As Byte
            buffer =
                encoding.GetBytes("key=" & apikey & "&vehicle_doc_id=" & SQLReader("vehicle_doc_id").ToString() & "&vehicle__docuuid=" & SQLReader("vehicle__docuuid").ToString() & "&vhcuuid=" & SQLReader("vhcuuid").ToString() & "&companyid=" & SQLReader("companyid").ToString() & "&refuuid=" & SQLReader("refuuid").ToString() & "&refuuid1=" & SQLReader("refuuid1").ToString() & "&created_date=" & created_dateStr & "&mileage=" & SQLReader("mileage").ToString() & "&next_serv_date=" & next_serv_dateStr & "&next_serv_remark=" & SQLReader("next_serv_remark").ToString() & "&next_serv_mileage=" & SQLReader("next_serv_mileage").ToString() & "&offline=" & SQLReader("offline").ToString())

            Dim reqstream As Stream = Nothing

            Dim response As WebResponse
            Dim responseString As String
            Dim reader As StreamReader
            Try
                request.ContentLength = buffer.Length
                reqstream = request.GetRequestStream()
                reqstream.Write(buffer, 0, buffer.Length)

                'start for get reply
                response = request.GetResponse

                reader = New StreamReader(response.GetResponseStream)
                responseString = reader.ReadToEnd.Trim
                responseString = string_func_cls.Strip(responseString)
                responseString = responseString.Trim

            Catch ex As Exception
            End Try

            ' Unlike the leave schedule upload, a failure to close is shown to the user. This
            ' includes the NullReferenceException raised when the request stream was never
            ' obtained, and the loop then continues.
            Try
                reqstream.Close()
            Catch ex As Exception
                MsgBox(ex.Message)
            End Try

        End While
        ' As in the leave schedule upload, no offline flag is reset, so every sent row is selected
        ' again on the next run.
        SQLReader.Close()
        SQLcmd.Connection.Close()
    End Sub

End Class
