' Synchronizes several local SQL Server tables with a remote web API through form-encoded HTTP
' POSTs, each carrying apikey and addressed relative to varBMOLink. The upload methods read rows
' whose offline column is '1', '2' or '3' and send each row as its own request, moving on past any
' failure. The import methods send only the key. They split the reply into records on "(^|^)" and
' into fields on "~~", then empty the local table and insert each record through parameterized
' commands. Each method opens the connection of the command from getCmd, closes it at the end, and
' rewrites the caller's tLabel with a running row count.
Imports System.Data.SqlClient
Imports System.Text
Imports System.Math
Imports System.IO
Imports System.Net
Imports System.Security.Cryptography

Partial Public Class WelsalixOnline

    '<<<Branch Online>>>
    '<<<Branch Online>>>
    Public Sub uploadABarcodeSetting(ByRef tLabel As String)
        Dim cmd As SqlCommand = getCmd()
        cmd.Connection.Open()
        Dim cntr, sql, result, ret As String
        Dim posturl As New Uri(varBMOLink + "API/set_a_barcode_setting.php")
        ' Only rows whose offline value is '1', '2' or '3' are sent. Rows with '0' or any other
        ' value stay local.
        cmd.CommandText = "select * from a_barcode_setting where offline = '1' or offline= '2' or offline = '3'"
        Dim rdr As SqlDataReader = cmd.ExecuteReader
        sql = ""
        Dim num As Integer = 1

        ret = tLabel
        While rdr.Read
            tLabel = ret & vbCrLf & num
            num = num + 1
            ' posturl is built once, but each row gets a new WebRequest because a request object
            ' can be sent only once.
            Dim request As WebRequest = HttpWebRequest.Create(posturl)
            request.ContentType = "application/x-www-form-urlencoded"
            request.Method = "POST"
            Dim encoding As Encoding = encoding.ASCII
            ' The body joins the key and each column's ToString text, so a NULL column goes out as
            ' an empty value. Encoding.ASCII turns any non-ASCII character into '?'.
            Dim bytes As Byte() = encoding.GetBytes("key=" + apikey + "&barcodeuuid=" + rdr("barcodeuuid").ToString() + _
                                                    "&barcode_set_name=" + rdr("barcode_set_name").ToString() + _
                                                    "&days_expiry=" + rdr("days_expiry").ToString() + _
                                                    "&mfgcode_start=" + rdr("mfgcode_start").ToString() + _
                                                    "&mfgcode_end=" + rdr("mfgcode_end").ToString() + _
                                                    "&price_start=" + rdr("price_start").ToString() + _
                                                    "&price_end=" + rdr("price_end").ToString() + _
                                                    "&decimal=" + rdr("decimal").ToString() + _
                                                    "&qty_start=" + rdr("qty_start").ToString() + _
                                                    "&qty_end=" + rdr("qty_end").ToString() + _
                                                    "&qty_decimal=" + rdr("qty_decimal").ToString() + _
                                                    "&offline=" + rdr("offline").ToString())
            Dim newStream As Stream = Nothing
            Dim ex As Exception
            Try
                ' ContentLength has to be set before GetRequestStream, because HttpWebRequest
                ' rejects changes to it once the body stream is open.
                request.ContentLength = bytes.Length   'Count bytes to send

                newStream = request.GetRequestStream()           'get a ref to the request body so it can be modified
                newStream.Write(bytes, 0, bytes.Length)          'send the data

                ' Any error while connecting, writing or reading the reply is caught here and the
                ' loop goes on to the next row. The stripped reply in result does not decide what
                ' happens next.
                Dim response As WebResponse = request.GetResponse
                Dim objReader As New StreamReader(response.GetResponseStream)
                result = string_func_cls.Strip(objReader.ReadToEnd.Trim).Trim
            Catch ex
            End Try
            ' The close has its own Try so it runs even after a failed request. If
            ' GetRequestStream itself threw, newStream is still Nothing, and the exception from
            ' Close is swallowed as well.
            Try
                newStream.Close()
            Catch ex_x As Exception
            End Try
        End While
        ' The open reader holds the connection busy, so it is closed before anything else uses the
        ' connection and before the connection is closed.
        rdr.Close()
        cmd.CommandText = "update a_barcode_setting set offline = '0' where offline = '1' or offline = '2'"

        cmd.Connection.Close()
    End Sub
    ''' <summary>
    ''' Replaces the whole local a_barcode_setting table with the records returned by
    ''' get_a_barcode_setting.php, counting inserted records into tLabel the same way the upload
    ''' does.
    ''' </summary>
    Public Sub importABarcodeSetting(ByRef tLabel As String)
        Dim cmd As SqlCommand = getCmd()
        cmd.Connection.Open()
        Dim response As WebResponse
        Dim reader As StreamReader
        Dim posturl As New Uri(varBMOLink + "API/get_a_barcode_setting.php")

        ' Create the web request  
        Dim request As WebRequest = HttpWebRequest.Create(posturl)
        ' Set type to POST  
        request.ContentType = "application/x-www-form-urlencoded"
        request.Method = "POST"

        ' Create the data we want to send  
        Dim result As String
        Dim ex As Exception
        ' The request body carries only the API key.
        Dim stringData As String = "key=" + apikey

        ' Create a byte array of the data we want to send  
        Dim byteData() As Byte = Encoding.ASCII.GetBytes(stringData)
        request.ContentLength = byteData.Length   'Count bytes to send
        'Send the data.   
        Dim stream As Stream = request.GetRequestStream()
        ' The body is written in full and its stream closed before GetResponse. A failure on Close
        ' only shows a message box, and the method still goes on to read the response.
        stream.Write(byteData, 0, byteData.Length)
        Try
            stream.Close()
        Catch ex_ As Exception
            MsgBox(ex_.Message)
        End Try
        ' GetResponse is outside any Try, so a network or HTTP error goes up to the caller before
        ' the table is touched.
        response = request.GetResponse

        reader = New StreamReader(response.GetResponseStream)
        ' Strip runs on the trimmed body, and the result is trimmed again. That text is what the
        ' checks and splits below work on.
        result = string_func_cls.Strip(reader.ReadToEnd.Trim).Trim

        Dim arrResult As String()
        Dim value As String
        Dim arrValue As String()


        ' Records are separated by the literal "(^|^)". An empty reply still splits into one empty
        ' element, but the checks just below exit before it is used.
        arrResult = Split(result, "(^|^)")
        ' Both an empty reply and the exact expired-account message leave the local table as it
        ' was, because the DELETE runs only after these checks.
        If result = "" Then
            Exit Sub
        ElseIf result = "Your account expired." Then
            Exit Sub
        End If
        ' All existing rows are removed before any insert, so the table ends up holding only the
        ' records from this reply.
        cmd.CommandText = "DELETE FROM a_barcode_setting;"
        cmd.ExecuteNonQuery()
        Dim num As Integer = 1
        Dim ret As String
        ret = tLabel
        For Each value In arrResult
            ' Empty pieces, such as one after a trailing separator, are skipped. The expired
            ' message arriving as a record stops the loop and keeps the rows already inserted.
            If value = "" Then Continue For
            If value = "Your account expired." Then Exit For
            tLabel = ret & vbCrLf & num
            num = num + 1
            ' Indices 0 to 13 are read, so each record needs at least 14 fields. A shorter record
            ' throws IndexOutOfRangeException and ends the method.
            arrValue = Split(value, "~~")
            cmd.Parameters.Clear()
            cmd.CommandText = "INSERT INTO a_barcode_setting(companyid, barcodeid, barcodeuuid, barcode_set_name, days_expiry, mfgcode_start, mfgcode_end, price_start, price_end, [decimal], qty_start, qty_end, dateinsert, qty_decimal) " & _
                 "values (@v0,@v1,@v2,@v3,@v4,@v5,@v6,@v7,@v8,@v9,@v10,@v11,@v12,@v13)"
            ' @v0 to @v13 map in order to the 14 listed columns, so field 9 goes to [decimal] and
            ' field 12 to dateinsert. Single quotes are removed first, so "O'Neil" is stored as
            ' "ONeil".
            For i As Integer = 0 To 13
                cmd.Parameters.AddWithValue("@v" & i, arrValue(i).ToString().Replace("'", ""))
            Next
            ' The command text is replaced by what tsql_mysql.t_my_insert returns for it. The
            ' parameters added above stay on cmd for the execute.
            cmd.CommandText = tsql_mysql.t_my_insert(cmd.CommandText)
            cmd.ExecuteNonQuery()
        Next
        cmd.Connection.Close()
    End Sub
    
    ''' <summary>
    ''' Uses the same per-row upload pattern for attendance_location, but reformats its two date
    ''' columns before sending.
    ''' </summary>
    Public Sub uploadAttendanceLocation(ByRef tLabel As String)
        Dim cmd As SqlCommand = getCmd()
        cmd.Connection.Open()
        Dim cntr, sql, result, ret As String
        Dim posturl As New Uri(varBMOLink + "API/set_attendance_location.php")
        cmd.CommandText = "select * from attendance_location where offline = '1' or offline= '2' or offline = '3';"
        Dim rdr As SqlDataReader = cmd.ExecuteReader
        sql = ""
        Dim num As Integer = 1

        ret = tLabel
        While rdr.Read
            tLabel = ret & vbCrLf & num
            num = num + 1
            Dim request As WebRequest = HttpWebRequest.Create(posturl)
            request.ContentType = "application/x-www-form-urlencoded"
            request.Method = "POST"
            ' Both date conversions share locdate. TryParse overwrites it each time and sets it to
            ' DateTime.MinValue when parsing fails.
            Dim locdate As DateTime = New DateTime()
            Dim datecreation As String

            Try
                ' Parsing uses the current culture. A parsed value goes out as 24-hour yyyy-MM-dd
                ' HH:mm:ss, while NULL or unparsable text goes out as "0001-01-01 00:00:00".
                DateTime.TryParse(rdr("datecreation").ToString(), locdate)
                datecreation = locdate.ToString("yyyy-MM-dd HH:mm:ss")
            Catch dateEx As Exception
                datecreation = ""
            End Try
            Dim updatedon As String

            Try
                ' updatedon gets the same treatment. Because locdate is rewritten by this
                ' TryParse, the creation date never carries over.
                DateTime.TryParse(rdr("updatedon").ToString(), locdate)
                updatedon = locdate.ToString("yyyy-MM-dd HH:mm:ss")
            Catch dateEx As Exception
                updatedon = ""
            End Try
            Dim encoding As Encoding = encoding.ASCII
            Dim bytes As Byte() = encoding.GetBytes("key=" + apikey + _
                                                    "&companyid=" + rdr("companyid").ToString() + _
                                                    "&branchuuid=" + rdr("branchuuid").ToString() + _
                                                    "&locuuid=" + rdr("locuuid").ToString() + _
                                                    "&locname=" + rdr("locname").ToString() + _
                                                    "&status=" + rdr("status").ToString() + _
                                                    "&datecreation=" + datecreation + _
                                                    "&createdby=" + rdr("createdby").ToString() + _
                                                    "&updatedon=" + updatedon + _
                                                    "&updatedby=" + rdr("updatedby").ToString() + _
                                                    "&offline=" + rdr("offline").ToString())
            Dim newStream As Stream = Nothing
            Dim ex As Exception
            ' A failed post for one location is swallowed and the loop continues with the next
            ' row.
            Try
                request.ContentLength = bytes.Length   'Count bytes to send

                newStream = request.GetRequestStream()           'get a ref to the request body so it can be modified
                newStream.Write(bytes, 0, bytes.Length)          'send the data

                Dim response As WebResponse = request.GetResponse
                Dim objReader As New StreamReader(response.GetResponseStream)
                result = string_func_cls.Strip(objReader.ReadToEnd.Trim).Trim
            Catch ex
            End Try
            Try
                newStream.Close()
            Catch ex_x As Exception
            End Try
        End While


        ' The reader is closed before the connection so the connection is freed in order.
        rdr.Close()
        cmd.Connection.Close()
    End Sub
    ''' <summary>
    ''' Replaces attendance_location with the server's records while keeping which location this
    ''' station has marked as current.
    ''' </summary>
    Public Sub importAttendanceLocation(ByRef tLabel As String)
        Dim existing_flag As String
        Dim cmd As SqlCommand = getCmd()
        cmd.Connection.Open()
        ' The getCurrentStation value is taken before the table is cleared. At the end it is
        ' matched against locuuid to set current_location_flag again on the reinserted row.
        existing_flag = getCurrentStation()
        Dim response As WebResponse
        Dim reader As StreamReader
        Dim posturl As New Uri(varBMOLink + "API/get_attendance_location.php")

        ' Create the web request  
        Dim request As WebRequest = HttpWebRequest.Create(posturl)
        ' Set type to POST  
        request.ContentType = "application/x-www-form-urlencoded"
        request.Method = "POST"

        ' Create the data we want to send  
        Dim result As String
        Dim ex As Exception
        Dim stringData As String = "key=" + apikey

        ' Create a byte array of the data we want to send  
        Dim byteData() As Byte = Encoding.ASCII.GetBytes(stringData)
        request.ContentLength = byteData.Length   'Count bytes to send
        'Send the data.   
        Dim stream As Stream = request.GetRequestStream()
        stream.Write(byteData, 0, byteData.Length)
        Try
            stream.Close()
        Catch ex_ As Exception
            MsgBox(ex_.Message)
        End Try
        response = request.GetResponse

        reader = New StreamReader(response.GetResponseStream)
        result = string_func_cls.Strip(reader.ReadToEnd.Trim).Trim

        Dim arrResult As String()
        Dim value As String
        Dim arrValue As String()


        arrResult = Split(result, "(^|^)")
        ' An empty or expired reply exits before the DELETE, so the local locations and their flag
        ' stay as they were.
        If result = "" Then
            Exit Sub
        ElseIf result = "Your account expired." Then
            Exit Sub
        End If
        cmd.CommandText = "DELETE FROM attendance_location;"
        cmd.ExecuteNonQuery()
        Dim num As Integer = 1
        Dim ret As String
        ret = tLabel
        For Each value In arrResult
            If value = "" Then Continue For
            If value = "Your account expired." Then Exit For
            tLabel = ret & vbCrLf & num
            num = num + 1
            ' Indices 0 to 9 are read, so each record needs at least ten "~~"-separated fields.
            arrValue = Split(value, "~~")

            Dim datecreation As String
            Dim locdate As DateTime = New DateTime()

            Try
                ' Field 6 is the creation date. A failed parse gives MinValue, whose year 1 is
                ' below 1900, so the stored text becomes "1900-01-01 00:00:00", the same value the
                ' Catch uses.
                DateTime.TryParse(arrValue(6).ToString().Replace("'", ""), locdate)
                If locdate.Year < 1900 Then
                    datecreation = "1900-01-01 00:00:00"
                Else
                    datecreation = locdate.ToString("yyyy-MM-dd HH:mm:ss")
                End If
            Catch dateEx As Exception
                datecreation = "1900-01-01 00:00:00"
            End Try
            Dim updatedon As String
            Try
                ' Field 8 is converted the same way for updatedon, with the same 1900 floor for
                ' unparsable or early values.
                DateTime.TryParse(arrValue(8).ToString().Replace("'", ""), locdate)
                If locdate.Year < 1900 Then
                    updatedon = "1900-01-01 00:00:00"
                Else
                    updatedon = locdate.ToString("yyyy-MM-dd HH:mm:ss")
                End If
            Catch dateEx As Exception
                updatedon = "1900-01-01 00:00:00"
            End Try
            cmd.Parameters.Clear()
            ' @datecreation and @updatedon take the place of @v6 and @v8. That is why the loop
            ' binds only fields 0 to 5, and fields 7 and 9 are added one by one.
            cmd.CommandText = "INSERT INTO attendance_location(attendance_locid, companyid, branchuuid, locuuid, locname, [status], datecreation, createdby, updatedon, updatedby) " & _
                 "values (@v0,@v1,@v2,@v3,@v4,@v5,@datecreation,@v7,@updatedon,@v9)"
            For i As Integer = 0 To 5
                cmd.Parameters.AddWithValue("@v" & i, arrValue(i).ToString().Replace("'", ""))
            Next
            cmd.Parameters.AddWithValue("@datecreation", datecreation)
            cmd.Parameters.AddWithValue("@v7", arrValue(7).ToString().Replace("'", ""))
            cmd.Parameters.AddWithValue("@updatedon", updatedon)
            ' Val reads only the leading number of field 9, so "12abc" is bound as "12", and empty
            ' or non-numeric text as "0".
            cmd.Parameters.AddWithValue("@v9", Val(arrValue(9).ToString().Replace("'", "")).ToString())
            ' As with the barcode import, the insert text goes through tsql_mysql.t_my_insert
            ' before it runs.
            cmd.CommandText = tsql_mysql.t_my_insert(cmd.CommandText)
            cmd.ExecuteNonQuery()
        Next
        cmd.Parameters.Clear()
        ' An empty station value leaves every row unflagged. Otherwise only rows whose locuuid
        ' equals it get '1'; if none match, nothing is flagged.
        If existing_flag <> "" Then
            cmd.CommandText = "update attendance_location set current_location_flag = '1' where locuuid = @locuuid;"
            cmd.Parameters.AddWithValue("@locuuid", existing_flag)
            cmd.ExecuteNonQuery()
        End If
        cmd.Connection.Close()
    End Sub
    ''' <summary>
    ''' Replaces a_convertion with the records from get_a_convertion.php, after the same empty and
    ''' expired-reply checks as the other imports.
    ''' </summary>
    Public Sub importAConvertion(ByRef tLabel As String)
        Dim cmd As SqlCommand = getCmd()
        cmd.Connection.Open()
        Dim response As WebResponse
        Dim reader As StreamReader
        Dim posturl As New Uri(varBMOLink + "API/get_a_convertion.php")

        ' Create the web request  
        Dim request As WebRequest = HttpWebRequest.Create(posturl)
        ' Set type to POST  
        request.ContentType = "application/x-www-form-urlencoded"
        request.Method = "POST"

        ' Create the data we want to send  
        Dim result As String
        Dim ex As Exception
        Dim stringData As String = "key=" + apikey

        ' Create a byte array of the data we want to send  
        Dim byteData() As Byte = Encoding.ASCII.GetBytes(stringData)
        request.ContentLength = byteData.Length   'Count bytes to send
        'Send the data.   
        Dim stream As Stream = request.GetRequestStream()
        stream.Write(byteData, 0, byteData.Length)
        Try
            stream.Close()
        Catch ex_ As Exception
            MsgBox(ex_.Message)
        End Try
        response = request.GetResponse

        reader = New StreamReader(response.GetResponseStream)
        result = string_func_cls.Strip(reader.ReadToEnd.Trim).Trim

        Dim arrResult As String()
        Dim value As String
        Dim arrValue As String()


        arrResult = Split(result, "(^|^)")
        If result = "" Then
            Exit Sub
        ElseIf result = "Your account expired." Then
            Exit Sub
        End If
        ' The table is cleared only after a non-empty, non-expired reply has arrived.
        cmd.CommandText = "DELETE FROM a_convertion;"
        cmd.ExecuteNonQuery()
        Dim num As Integer = 1
        Dim ret As String
        ret = tLabel
        For Each value In arrResult
            If value = "" Then Continue For
            If value = "Your account expired." Then Exit For
            tLabel = ret & vbCrLf & num
            num = num + 1
            ' Each record needs at least six fields, because indices 0 to 5 are read.
            arrValue = Split(value, "~~")
            cmd.Parameters.Clear()
            cmd.CommandText = "INSERT INTO a_convertion(convid, companyid, qty1, unitname1, qty2, unitname2) " & _
                 "values (@v0,@v1,@v2,@v3,@v4,@v5)"
            ' The six fields map in order to convid, companyid, qty1, unitname1, qty2 and
            ' unitname2, with single quotes removed. This insert runs as written, without going
            ' through t_my_insert.
            For i As Integer = 0 To 5
                cmd.Parameters.AddWithValue("@v" & i, arrValue(i).ToString().Replace("'", ""))
            Next
            cmd.ExecuteNonQuery()
        Next
        cmd.Connection.Close()
    End Sub
    '<INVENTORY-EVENT>
    'event_uuid ang gagamitin para sa application.
    'refuuid pang connect sa ibang column kagaya ng docno natin.
    Public Sub uploadDocEvent(ByRef tLabel As String)
        ' Sends each doc_event row flagged '1', '2' or '3' to set_doc_event.php, one request per
        ' row, using the same swallow-and-continue handling as the other uploads.
        Dim cmd As SqlCommand = getCmd()
        cmd.Connection.Open()
        Dim cntr, sql, result, ret As String
        Dim posturl As New Uri(varBMOLink + "API/set_doc_event.php")
        cmd.CommandText = "select * from doc_event where offline = '1' or offline= '2' or offline = '3';"
        Dim rdr As SqlDataReader = cmd.ExecuteReader
        sql = ""
        Dim num As Integer = 1

        ret = tLabel
        While rdr.Read
            tLabel = ret & vbCrLf & num
            num = num + 1
            Dim request As WebRequest = HttpWebRequest.Create(posturl)
            request.ContentType = "application/x-www-form-urlencoded"
            request.Method = "POST"
            Dim encoding As Encoding = encoding.ASCII
            ' Only the uuids, companyid and the offline flag are sent. The numeric doc_event_id
            ' column is not part of the body.
            Dim bytes As Byte() = encoding.GetBytes("key=" + apikey + _
                                                    "&doc_event_uuid=" + rdr("doc_event_uuid").ToString() + _
                                                    "&companyid=" + rdr("companyid").ToString() + _
                                                    "&event_uuid=" + rdr("event_uuid").ToString() + _
                                                    "&refuuid=" + rdr("refuuid").ToString() + _
                                                    "&offline=" + rdr("offline").ToString())
            Dim newStream As Stream = Nothing
            Dim ex As Exception
            Try
                request.ContentLength = bytes.Length   'Count bytes to send

                newStream = request.GetRequestStream()           'get a ref to the request body so it can be modified
                newStream.Write(bytes, 0, bytes.Length)          'send the data

                Dim response As WebResponse = request.GetResponse
                Dim objReader As New StreamReader(response.GetResponseStream)
                result = string_func_cls.Strip(objReader.ReadToEnd.Trim).Trim
            Catch ex
            End Try
            ' The close still runs after a failed request. A null stream raises an exception that
            ' is swallowed.
            Try
                newStream.Close()
            Catch ex_x As Exception
            End Try
        End While

        rdr.Close()
        cmd.Connection.Close()
    End Sub
    ''' <summary>
    ''' Replaces doc_event with the records from get_doc_event.php, keeping the rows already
    ''' inserted if the expired message shows up midway.
    ''' </summary>
    Public Sub importDocEvent(ByRef tLabel As String)
        Dim cmd As SqlCommand = getCmd()
        cmd.Connection.Open()
        Dim response As WebResponse
        Dim reader As StreamReader
        Dim posturl As New Uri(varBMOLink + "API/get_doc_event.php")

        ' Create the web request  
        Dim request As WebRequest = HttpWebRequest.Create(posturl)
        ' Set type to POST  
        request.ContentType = "application/x-www-form-urlencoded"
        request.Method = "POST"

        ' Create the data we want to send  
        Dim result As String
        Dim ex As Exception
        Dim stringData As String = "key=" + apikey

        ' Create a byte array of the data we want to send  
        Dim byteData() As Byte = Encoding.ASCII.GetBytes(stringData)
        request.ContentLength = byteData.Length   'Count bytes to send
        'Send the data.   
        Dim stream As Stream = request.GetRequestStream()
        stream.Write(byteData, 0, byteData.Length)
        Try
            stream.Close()
        Catch ex_ As Exception
            MsgBox(ex_.Message)
        End Try
        response = request.GetResponse

        reader = New StreamReader(response.GetResponseStream)
        result = string_func_cls.Strip(reader.ReadToEnd.Trim).Trim

        Dim arrResult As String()
        Dim value As String
        Dim arrValue As String()


        arrResult = Split(result, "(^|^)")
        If result = "" Then
            Exit Sub
        ElseIf result = "Your account expired." Then
            Exit Sub
        End If
        cmd.CommandText = "DELETE FROM doc_event;"
        cmd.ExecuteNonQuery()
        Dim num As Integer = 1
        Dim ret As String
        ret = tLabel
        For Each value In arrResult
            If value = "" Then Continue For
            If value = "Your account expired." Then Exit For
            tLabel = ret & vbCrLf & num
            num = num + 1
            arrValue = Split(value, "~~")
            cmd.Parameters.Clear()
            ' offline is written as the literal '0'. Since uploadDocEvent selects only '1', '2' or
            ' '3', imported rows are not sent back on the next upload.
            cmd.CommandText = "INSERT INTO doc_event(doc_event_id, doc_event_uuid, companyid, event_uuid, refuuid, offline) " & _
                 "values (@v0,@v1,@v2,@v3,@v4, '0')"
            ' Fields 0 to 4 fill doc_event_id through refuuid, so each record needs at least five
            ' fields.
            For i As Integer = 0 To 4
                cmd.Parameters.AddWithValue("@v" & i, arrValue(i).ToString().Replace("'", ""))
            Next
            cmd.ExecuteNonQuery()
        Next
        cmd.Connection.Close()
    End Sub

    ''' <summary>
    ''' Sends each pending event_apply row to set_event_apply.php, with created_on reformatted and
    ''' the same per-row error handling as the other uploads.
    ''' </summary>
    Public Sub uploadEventApply(ByRef tLabel As String)
        Dim cmd As SqlCommand = getCmd()
        cmd.Connection.Open()
        Dim cntr, sql, result, ret As String
        Dim posturl As New Uri(varBMOLink + "API/set_event_apply.php")
        ' As in the other uploads, only offline values '1', '2' and '3' are selected.
        cmd.CommandText = "select * from event_apply where offline = '1' or offline= '2' or offline = '3';"
        Dim rdr As SqlDataReader = cmd.ExecuteReader
        sql = ""
        Dim num As Integer = 1

        ret = tLabel
        While rdr.Read
            tLabel = ret & vbCrLf & num
            num = num + 1
            Dim request As WebRequest = HttpWebRequest.Create(posturl)
            request.ContentType = "application/x-www-form-urlencoded"
            request.Method = "POST"
            Dim locdate As DateTime = New DateTime()
            Dim created_on As String
            Try
                ' A NULL or unparsable created_on leaves locdate at MinValue, so it is sent as
                ' "0001-01-01 00:00:00". Valid values go out as 24-hour yyyy-MM-dd HH:mm:ss.
                DateTime.TryParse(rdr("created_on").ToString(), locdate)
                created_on = locdate.ToString("yyyy-MM-dd HH:mm:ss")
            Catch dateEx As Exception
                created_on = ""
            End Try
            Dim encoding As Encoding = encoding.ASCII
            ' The body has eleven fields in total: the key, nine row values and the formatted
            ' created_on. It is ASCII-encoded like the other uploads.
            Dim bytes As Byte() = encoding.GetBytes("key=" + apikey + _
                                                    "&user_id=" + rdr("user_id").ToString() + _
                                                    "&event_apply_uuid=" + rdr("event_apply_uuid").ToString() + _
                                                    "&events_id=" + rdr("events_id").ToString() + _
                                                    "&companyid=" + rdr("companyid").ToString() + _
                                                    "&events_uuid=" + rdr("events_uuid").ToString() + _
                                                    "&status=" + rdr("status").ToString() + _
                                                    "&remark=" + rdr("remark").ToString() + _
                                                    "&created_on=" + created_on + _
                                                    "&adminuuid=" + rdr("adminuuid").ToString() + _
                                                    "&offline=" + rdr("offline").ToString())
            Dim newStream As Stream = Nothing
            Dim ex As Exception
            ' A failure for one application row is swallowed so the remaining rows are still sent.
            Try
                request.ContentLength = bytes.Length   'Count bytes to send

                newStream = request.GetRequestStream()           'get a ref to the request body so it can be modified
                newStream.Write(bytes, 0, bytes.Length)          'send the data

                Dim response As WebResponse = request.GetResponse
                Dim objReader As New StreamReader(response.GetResponseStream)
                result = string_func_cls.Strip(objReader.ReadToEnd.Trim).Trim
            Catch ex
            End Try
            Try
                newStream.Close()
            Catch ex_x As Exception
            End Try
        End While


        ' The reader is closed first, then the connection opened at the start of the method.
        rdr.Close()
        cmd.Connection.Close()
    End Sub

End Class
