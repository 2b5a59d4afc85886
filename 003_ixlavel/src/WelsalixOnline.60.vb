' Keeps contact-history data in sync between a local SQL Server database and a remote web API. The
' two import methods POST the API key and decode the reply with gUnZip_php. They split the reply
' into records on "(^|^)" and into fields on "~~", then empty a local table and refill it through
' one prepared, parameterized INSERT. The two upload methods read the local rows whose offline
' flag is 1, 2 or 3 and POST each row as a form-encoded body, one request per row. Every method
' takes tLabel by reference and rewrites it with its starting text plus a running record counter,
' and each method opens and closes the connection of the command it gets from getCmd.
Imports System.IO
Imports System.Net
Imports System.Web
Imports ixlavel.tsql_mysql
Imports System.Data.SqlClient
Imports ixlavel.FriendFunction
Imports System.IO.Compression
Imports System.Text
Partial Public Class WelsalixOnline
    ''' <summary>
    ''' Downloads the temp contact-history index and replaces contacthistory_temp with it, taking
    ''' the id, histuuid and update time from fields 0, 1 and 2 of each record.
    ''' </summary>
    Public Sub importContactHistory_temp(ByRef tLabel As String)
        Dim cmd As SqlCommand
        cmd = getCmd()
        ' The connection is opened first, and the delete and every insert below run on this one
        ' connection, which is closed after the loop.
        cmd.Connection.Open()
        Dim request As WebRequest
        Dim uri As System.Uri = New System.Uri(varWELSALIXLink & "APIv2/get_contacthistory_temp.php")
        request = System.Net.WebRequest.Create(uri)
        request.ContentType = "application/x-www-form-urlencoded"
        request.Method = "POST"

        ' The body is only key=<apikey>, sent as ASCII. ContentLength must equal the byte count
        ' before GetRequestStream is called.
        Dim bytes As Byte() = System.Text.Encoding.ASCII.GetBytes("key=" & apikey)
        request.ContentLength = bytes.Length
        Dim Stremm As Stream = request.GetRequestStream()
        Stremm.Write(bytes, 0, bytes.Length)

        ' Closing the request stream completes the body. An error here is shown in a message box,
        ' and the sub still goes on to GetResponse.
        Try
            Stremm.Close()
        Catch ex As Exception
            MsgBox(ex.Message)
        End Try

        Dim response As WebResponse = request.GetResponse()
        Dim dataStream As StreamReader = New StreamReader(response.GetResponseStream())
        ' The reply is trimmed, passed through string_func_cls.Strip and trimmed again before
        ' gUnZip_php decodes it.
        Dim urlText As String = string_func_cls.Strip(dataStream.ReadToEnd().Trim()).Trim()
        Dim unzipStr As String = gUnZip_php(urlText)

        ' The split runs on the decoded text, but the two exit checks below test the raw urlText.
        ' An empty reply or the expired-account reply therefore returns before the table is
        ' touched.
        Dim mess() As String = Split(unzipStr, "(^|^)")

        If urlText = "" Then Exit Sub
        If urlText = "Your account expired." Then Exit Sub

        ' The table is emptied rather than merged, so afterwards it holds exactly the records in
        ' this download.
        cmd.CommandText = "DELETE FROM contacthistory_temp;"
        cmd.ExecuteNonQuery()

        ' One INSERT is prepared once and reused, and only parameter values change per record.
        ' SqlCommand.Prepare needs a size for NVarChar parameters, hence the 40.
        cmd.CommandText = "INSERT INTO contacthistory_temp " & _
         "(contacthistory_id_temp, histuuid, updated_on) " & _
         "values (@contacthistory_id_temp, @histuuid, @updated_on)"
        cmd.Parameters.Clear()
        t_my_param(cmd, "@contacthistory_id_temp", SqlDbType.BigInt, 0)
        t_my_param(cmd, "@histuuid", SqlDbType.NVarChar, 40)
        t_my_param(cmd, "@updated_on", SqlDbType.DateTime, 0)
        cmd.Prepare()

        Dim ii As Integer = 1
        Dim tmpLabel As String = tLabel
        Dim tmp As String
        ' Empty pieces, such as the one after a trailing separator, are skipped. An "Your account
        ' expired." piece ends the loop and keeps the rows already inserted. The counter is
        ' 1-based, so the third record sets tLabel to the start text, a newline and 3.
        For Each tmp In mess
            If tmp = "" Then Continue For
            If tmp = "Your account expired." Then Exit For
            tLabel = tmpLabel & vbCrLf & ii
            ii = ii + 1

            ' itemparams(2) is read inside the Try, so a record with only two fields gets the 1900
            ' fallback date. Fields 0 and 1 are read outside the Try, and a record missing either
            ' throws out of the sub.
            Dim itemparams As String() = Split(tmp, "~~")
            Dim up As String
            Dim tmpdate As Date
            Try
                ' The TryParse result is ignored. On failure tmpdate becomes Date.MinValue (year
                ' 1), which the Year < 1900 test turns into "1900-01-01 00:00:00". Single quotes
                ' are stripped before parsing.
                Date.TryParse(itemparams(2).ToString.Replace("'", ""), tmpdate)
                If tmpdate.Year < 1900 Then
                    up = "1900-01-01 00:00:00"
                Else
                    up = tmpdate.ToString("yyyy-MM-dd HH:mm:ss")
                End If
            Catch ex As Exception
                up = "1900-01-01 00:00:00"
            End Try

            ' Val reads the leading number of the text: "12abc" gives 12, and text that does not
            ' start with a number gives 0.
            cmd.Parameters("@contacthistory_id_temp").Value = Val(itemparams(0).ToString)
            cmd.Parameters("@histuuid").Value = itemparams(1).ToString
            cmd.Parameters("@updated_on").Value = up
            cmd.ExecuteNonQuery()
        Next
        cmd.Connection.Close()
    End Sub

    ''' <summary>
    ''' Same flow as importContactHistory_temp, for contacthistory_serviceby with ten columns. Field
    ''' 8 is the createdon date, and offline is forced to 0.
    ''' </summary>
    Public Sub importContactHistoryServiceBy(ByRef tLabel As String)
        Dim cmd As SqlCommand
        cmd = getCmd()
        cmd.Connection.Open()
        Dim request As WebRequest
        Dim uri As System.Uri = New System.Uri(varWELSALIXLink & "APIv2/get_contacthistory_serviceby2.php")
        request = System.Net.WebRequest.Create(uri)
        request.ContentType = "application/x-www-form-urlencoded"
        request.Method = "POST"

        Dim bytes As Byte() = System.Text.Encoding.ASCII.GetBytes("key=" & apikey)
        request.ContentLength = bytes.Length
        Dim Stremm As Stream = request.GetRequestStream()
        Stremm.Write(bytes, 0, bytes.Length)

        Try
            Stremm.Close()
        Catch ex As Exception
            MsgBox(ex.Message)
        End Try

        Dim response As WebResponse = request.GetResponse()
        Dim dataStream As StreamReader = New StreamReader(response.GetResponseStream())
        Dim urlText As String = string_func_cls.Strip(dataStream.ReadToEnd().Trim()).Trim()
        Dim unzipStr As String = gUnZip_php(urlText)

        Dim mess() As String = Split(unzipStr, "(^|^)")

        If urlText = "" Then Exit Sub
        If urlText = "Your account expired." Then Exit Sub

        ' The DELETE has no filter, so local rows still flagged 1, 2 or 3 are removed as well.
        ' uploadContactHistoryServiceBy must run before this if those rows are to reach the
        ' server.
        cmd.CommandText = "DELETE FROM contacthistory_serviceby;"
        cmd.ExecuteNonQuery()

        cmd.CommandText = "INSERT INTO contacthistory_serviceby " & _
         "(service_id, companyid, serviceuuid, histuuid, serviceby,servicebyuuid, createdby, createdbyuuid, createdon, offline) " & _
         "values (@service_id, @companyid, @serviceuuid, @histuuid, @serviceby, @servicebyuuid, @createdby, @createdbyuuid, @createdon,@offline)"
        cmd.Parameters.Clear()
        t_my_param(cmd, "@service_id", SqlDbType.BigInt, 0)
        t_my_param(cmd, "@companyid", SqlDbType.BigInt, 0)
        t_my_param(cmd, "@serviceuuid", SqlDbType.NVarChar, 40)
        t_my_param(cmd, "@histuuid", SqlDbType.NVarChar, 40)
        t_my_param(cmd, "@serviceby", SqlDbType.BigInt, 0)
        t_my_param(cmd, "@servicebyuuid", SqlDbType.NVarChar, 40)
        t_my_param(cmd, "@createdby", SqlDbType.BigInt, 0)
        t_my_param(cmd, "@createdbyuuid", SqlDbType.NVarChar, 40)
        t_my_param(cmd, "@createdon", SqlDbType.DateTime, 0)
        t_my_param(cmd, "@offline", SqlDbType.Int, 0)

        cmd.Prepare()

        Dim ii As Integer = 1
        Dim tmpLabel As String = tLabel
        Dim tmp As String
        For Each tmp In mess
            If tmp = "" Then Continue For
            If tmp = "Your account expired." Then Exit For
            tLabel = tmpLabel & vbCrLf & ii
            ii = ii + 1

            ' Fields 0 to 7 map in order to service_id through createdbyuuid. The numeric ones go
            ' through Val, and the uuid ones are stored as text.
            Dim itemparams As String() = Split(tmp, "~~")
            Dim up As String
            Dim tmpdate As Date
            Try
                Date.TryParse(itemparams(8).ToString.Replace("'", ""), tmpdate)
                If tmpdate.Year < 1900 Then
                    up = "1900-01-01 00:00:00"
                Else
                    up = tmpdate.ToString("yyyy-MM-dd HH:mm:ss")
                End If
            Catch ex As Exception
                up = "1900-01-01 00:00:00"
            End Try

            cmd.Parameters("@service_id").Value = Val(itemparams(0).ToString)
            cmd.Parameters("@companyid").Value = Val(itemparams(1).ToString)
            cmd.Parameters("@serviceuuid").Value = itemparams(2).ToString
            cmd.Parameters("@histuuid").Value = itemparams(3).ToString
            cmd.Parameters("@serviceby").Value = Val(itemparams(4).ToString)
            cmd.Parameters("@servicebyuuid").Value = itemparams(5).ToString
            cmd.Parameters("@createdby").Value = Val(itemparams(6).ToString)
            cmd.Parameters("@createdbyuuid").Value = itemparams(7).ToString
            cmd.Parameters("@createdon").Value = up

            ' Downloaded rows get offline 0, so the upload query, which selects flags 1 to 3, will
            ' not send them back.
            cmd.Parameters("@offline").Value = 0

            cmd.ExecuteNonQuery()
        Next
        cmd.Connection.Close()
    End Sub

    ''' <summary>
    ''' Sends each locally changed contacthistory row to the server, one POST per row, then resets
    ''' the flags of the rows marked 1 or 2.
    ''' </summary>
    Public Sub uploadContactHistory(ByRef tLabel As String)
        Dim cmd3 As SqlCommand = getCmd()
        cmd3.Connection.Open()

        Dim tReader As SqlDataReader
        Dim uri As System.Uri = New System.Uri(varWELSALIXLink & "API/set_contacthistory2.php")

        ' Rows with flag 1, 2 or 3 are sent, and the flag value itself travels in the body as
        ' offline.
        cmd3.CommandText = "select * from contacthistory where offline = '1' or offline= '2' or offline = '3';"
        tReader = cmd3.ExecuteReader
        Dim checkStr As String = ""
        Dim ii As Integer = 1
        Dim tmpLabel As String = tLabel
        ' The reader stays open for the whole loop, so every web call happens while this
        ' connection is busy. The UPDATE below can only run after tReader.Close.
        While tReader.Read
            tLabel = tmpLabel & vbCrLf & ii
            ii = ii + 1

            Dim request As WebRequest = System.Net.WebRequest.Create(uri)
            request.ContentType = "application/x-www-form-urlencoded"
            request.Method = "POST"
            ' Each date column is reformatted as yyyy-MM-dd HH:mm:ss (24-hour). A NULL column
            ' reads as "", TryParse fails and sets tmpdate to Date.MinValue, so the value sent is
            ' "0001-01-01 00:00:00", not an empty string. The Catch branches only fire if
            ' formatting itself throws.
            Dim reminder_date, createdate, history_date, updated_on, promise_pay_date, next_call_date, cp_date, last_pay_date As String
            Dim time_in, time_out As String
            Dim tmpdate As Date
            Try
                Date.TryParse(tReader("reminder_date").ToString, tmpdate)
                reminder_date = tmpdate.ToString("yyyy-MM-dd HH:mm:ss")
            Catch ex As Exception
                reminder_date = ""
            End Try
            Try
                Date.TryParse(tReader("createdate").ToString, tmpdate)
                createdate = tmpdate.ToString("yyyy-MM-dd HH:mm:ss")
            Catch ex As Exception
                createdate = ""
            End Try
            Try
                Date.TryParse(tReader("history_date").ToString, tmpdate)
                history_date = tmpdate.ToString("yyyy-MM-dd HH:mm:ss")
            Catch ex As Exception
                history_date = ""
            End Try

            Try
                Date.TryParse(tReader("updated_on").ToString, tmpdate)
                updated_on = tmpdate.ToString("yyyy-MM-dd HH:mm:ss")
            Catch ex As Exception
                updated_on = ""
            End Try

            Try
                Date.TryParse(tReader("promise_pay_date").ToString, tmpdate)
                promise_pay_date = tmpdate.ToString("yyyy-MM-dd HH:mm:ss")
            Catch ex As Exception
                promise_pay_date = ""
            End Try

            Try
                Date.TryParse(tReader("next_call_date").ToString, tmpdate)
                next_call_date = tmpdate.ToString("yyyy-MM-dd HH:mm:ss")
            Catch ex As Exception
                next_call_date = ""
            End Try

            Try
                Date.TryParse(tReader("cp_date").ToString, tmpdate)
                cp_date = tmpdate.ToString("yyyy-MM-dd HH:mm:ss")
            Catch ex As Exception
                cp_date = ""
            End Try

            Try
                Date.TryParse(tReader("last_pay_date").ToString, tmpdate)
                last_pay_date = tmpdate.ToString("yyyy-MM-dd HH:mm:ss")
            Catch ex As Exception
                last_pay_date = ""
            End Try

            Try
                Date.TryParse(tReader("time_in").ToString, tmpdate)
                time_in = tmpdate.ToString("yyyy-MM-dd HH:mm:ss")
            Catch ex As Exception
                time_in = ""
            End Try

            Try
                Date.TryParse(tReader("time_out").ToString, tmpdate)
                time_out = tmpdate.ToString("yyyy-MM-dd HH:mm:ss")
            Catch ex As Exception
                time_out = ""
            End Try

            '' Create the string containing the params
            '' Encode the parameters using ASCII encoding
            Dim bytes As Byte() = System.Text.Encoding.ASCII.GetBytes("key=" & apikey & "&contact_hist_id=" & tReader("contact_hist_id").ToString & "&histuuid=" & tReader("histuuid").ToString & _
                                "&groupuuid=" & tReader("groupuuid").ToString & "&taskuuid=" & tReader("taskuuid").ToString & "&order=" & tReader("order").ToString & _
                                "&customeruuid=" & tReader("customeruuid").ToString & "&companyid=" & tReader("companyid").ToString & "&itemuuid=" & tReader("itemuuid").ToString & "&description=" & tReader("description").ToString & _
                                "&upload_path=" & tReader("upload_path").ToString & "&reminder_date=" & reminder_date & "&remind_by_email=" & tReader("remind_by_email").ToString & "&remind_by_sms=" & tReader("remind_by_sms").ToString & _
                                "&remind_cust=" & tReader("remind_cust").ToString & "&remind_admin=" & tReader("remind_admin").ToString & "&remind_calendar_display=" & tReader("remind_calendar_display").ToString & "&calendar_display=" & tReader("calendar_display").ToString & _
                                "&appointment=" & tReader("appointment").ToString & "&transit=" & tReader("transit").ToString & "&location=" & tReader("location").ToString & "&statusid=" & tReader("statusid").ToString & "&statusuuid=" & tReader("statusuuid").ToString & _
                                "&cheque_currency=" & tReader("cheque_currency").ToString & "&cheque_currency_uuid=" & tReader("cheque_currency_uuid").ToString & "&cheque_currency_rate=" & tReader("cheque_currency_rate").ToString & _
                                "&cheque_amount=" & tReader("cheque_amount").ToString & "&cheque_detail=" & tReader("cheque_detail").ToString & "&cheque_other=" & tReader("cheque_other").ToString & "&header_notify=" & tReader("header_notify").ToString & "&history_date=" & history_date & _
                                "&service_by=" & tReader("service_by").ToString & "&updated_on=" & updated_on & "&updated_by=" & tReader("updated_by").ToString & "&updated_byuuid=" & tReader("updated_byuuid").ToString & _
                                "&createdate=" & createdate & "&created_by=" & tReader("created_by").ToString & "&created_byuuid=" & tReader("created_byuuid").ToString & "&promise_pay_date=" & promise_pay_date & "&next_call_date=" & next_call_date & _
                                "&clientuuid=" & tReader("clientuuid").ToString & "&collectoruuid=" & tReader("collectoruuid").ToString & "&account_no=" & tReader("account_no").ToString & "&outstanding_amt=" & tReader("outstanding_amt").ToString & "&principle_amt=" & tReader("principle_amt").ToString & "&ptp_amt=" & tReader("ptp_amt").ToString & "&cp_date=" & cp_date & "&cp_amt=" & tReader("cp_amt").ToString & _
                                "&last_pay_date=" & last_pay_date & "&last_pay_amt=" & tReader("last_pay_amt").ToString & "&service_no=" & tReader("service_no").ToString & "&client_ref=" & tReader("client_ref").ToString & "&aging=" & tReader("aging").ToString & "&card_no=" & tReader("card_no").ToString & _
                                "&x_30_days=" & tReader("x_30_days").ToString & "&x_60_days=" & tReader("x_60_days").ToString & "&x_90_days=" & tReader("x_90_days").ToString & "&current=" & tReader("current").ToString & _
                                "&time_in=" & time_in & "&time_out=" & time_out & "&petuuid=" & tReader("petuuid").ToString & "&offline=" & tReader("offline").ToString)

            ' Stremm starts as Nothing so the Close below can be reached even when
            ' GetRequestStream is never called.
            Dim Stremm As Stream = Nothing
            ' A fresh WebRequest is built per row because a request can be sent only once. Any
            ' exception while sending or reading the reply is swallowed, the reply text is not
            ' checked, and the loop moves to the next row.
            Try
                request.ContentLength = bytes.Length
                Stremm = request.GetRequestStream()
                Stremm.Write(bytes, 0, bytes.Length)

                Dim response As WebResponse = request.GetResponse()
                Dim dataStream As StreamReader = New StreamReader(response.GetResponseStream())
                Dim urlText As String = string_func_cls.Strip(dataStream.ReadToEnd().Trim()).Trim()
            Catch ex As Exception
            End Try

            ' If GetRequestStream failed, Stremm is still Nothing, the Close raises, and its
            ' message is shown. The loop then continues.
            Try
                Stremm.Close()
            Catch ex As Exception
                MsgBox(ex.Message)
            End Try

        End While
        tReader.Close()

        ' Only flags 1 and 2 are reset, for every selected row, whether or not its POST went
        ' through. Rows flagged 3 keep their flag and are sent again on each call.
        cmd3.CommandText = "update contacthistory set offline = '0' where (offline = '1' or offline = '2');"
        cmd3.ExecuteNonQuery()

        cmd3.Connection.Close()

    End Sub

    ''' <summary>
    ''' Same flow as uploadContactHistory for contacthistory_serviceby. Only createdon is
    ''' reformatted, with the same "0001-01-01 00:00:00" result for a NULL value.
    ''' </summary>
    Public Sub uploadContactHistoryServiceBy(ByRef tLabel As String)
        Dim cmd3 As SqlCommand = getCmd()
        cmd3.Connection.Open()

        Dim tReader As SqlDataReader
        Dim uri As System.Uri = New System.Uri(varWELSALIXLink & "API/set_contacthistory_serviceby2.php")

        ' The selection is by offline flag 1, 2 or 3, and each row's flag is posted as offline.
        cmd3.CommandText = "select * from contacthistory_serviceby where offline = '1' or offline= '2' or offline = '3';"
        tReader = cmd3.ExecuteReader
        Dim checkStr As String = ""
        Dim ii As Integer = 1
        Dim tmpLabel As String = tLabel
        While tReader.Read
            tLabel = tmpLabel & vbCrLf & ii
            ii = ii + 1

            Dim up As String
            Dim tmpdate As Date
            ' A new request is created for each row, since one WebRequest can carry only one body.
            Dim request As WebRequest = System.Net.WebRequest.Create(uri)
            request.ContentType = "application/x-www-form-urlencoded"
            request.Method = "POST"

            Try
                Date.TryParse(tReader("createdon").ToString, tmpdate)
                up = tmpdate.ToString("yyyy-MM-dd HH:mm:ss")
            Catch ex As Exception
                up = ""
            End Try

            '' Create the string containing the params
            '' Encode the parameters using ASCII encoding
            Dim bytes As Byte() = System.Text.Encoding.ASCII.GetBytes("key=" & apikey & "&service_id=" & tReader("service_id").ToString & "&companyid=" & tReader("companyid").ToString & _
                                                                      "&serviceuuid=" & tReader("serviceuuid").ToString & "&histuuid=" & tReader("histuuid").ToString & "&serviceby=" & tReader("serviceby").ToString & _
                                                                      "&servicebyuuid=" & tReader("servicebyuuid").ToString & "&createdby=" & tReader("createdby").ToString & _
                                                                      "&createdbyuuid=" & tReader("createdbyuuid").ToString & "&createdon=" & up & "&offline=" & tReader("offline").ToString)

            Dim Stremm As Stream = Nothing
            ' Send and reply errors are swallowed here too, so a failed row is skipped without
            ' notice.
            Try
                request.ContentLength = bytes.Length
                Stremm = request.GetRequestStream()
                Stremm.Write(bytes, 0, bytes.Length)

                Dim response As WebResponse = request.GetResponse()
                Dim dataStream As StreamReader = New StreamReader(response.GetResponseStream())
                Dim urlText As String = string_func_cls.Strip(dataStream.ReadToEnd().Trim()).Trim()
            Catch ex As Exception
            End Try

            ' If the request stream was never obtained, Stremm is Nothing, and the failing Close
            ' is reported through the message box.
            Try
                Stremm.Close()
            Catch ex As Exception
                MsgBox(ex.Message)
            End Try

        End While
        ' No UPDATE of the offline flags follows, so the same rows are selected and posted again
        ' on every call until something else changes their flag.
        tReader.Close()

        cmd3.Connection.Close()

    End Sub

End Class
