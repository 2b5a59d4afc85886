' Keeps two local SQL tables, pos_payment_hist and postatus, in step with a remote web service
' whose base address is varWELSALIXLink. Each import method posts the api key and passes the reply
' through gUnZip_php. It splits the result into records on "(^|^)" and fields on "~~", empties the
' local table, and reinserts each non-empty record through one prepared INSERT with offline set to
' 0. Each upload method reads the local rows whose offline column is 1, 2 or 3 and posts them one
' row at a time as url-encoded form fields. Every method opens the connection from getCmd itself
' and closes it at the end. The import methods and uploadPosPaymentHist report progress by
' rewriting the ByRef tLabel.
Imports System.Data.SqlClient
Imports System.IO
Imports System.Net

Imports System.Data
Imports System.Text
Imports System
Imports fn = ixlavel.String_func

Partial Public Class WelsalixOnline


    ''' <summary>
    ''' Replaces the whole local pos_payment_hist table with the server's copy, and rewrites the
    ''' caller's tLabel as a running record counter while rows are inserted.
    ''' </summary>
    Public Sub importPosPaymentHist(ByRef tLabel As String)

        Dim varcmd As SqlClient.SqlCommand = getCmd()
        ' One connection from getCmd serves the DELETE and every INSERT that follows. It is closed
        ' only after the loop finishes.
        varcmd.Connection.Open()
        Dim request As WebRequest
        Dim response As WebResponse
        Dim dataStream As Stream
        Dim reader As StreamReader
        Dim poststring As String

        ' Downloads come from the APIv2 path under the configured base link, while the upload
        ' methods below post to the API path.
        Dim myUri As New Uri(varWELSALIXLink + "APIv2/get_pos_payment_hist.php")
        request = WebRequest.Create(myUri)
        request.ContentType = "application/x-www-form-urlencoded"
        request.Method = "POST"

        ' The body is a single form field carrying the api key. ContentLength is taken from the
        ' encoded byte count and must be set before GetRequestStream is called.
        Dim bytearray1() As Byte = Encoding.ASCII.GetBytes("key=" + apikey)
        request.ContentLength = bytearray1.Length
        dataStream = request.GetRequestStream()
        dataStream.Write(bytearray1, 0, bytearray1.Length)
        ' Closing the request stream completes the body. A failure here is only shown in a message
        ' box, and GetResponse is still attempted.
        Try
            dataStream.Close()
        Catch ei As Exception
            MsgBox(ei.Message)
        End Try

        response = request.GetResponse()
        reader = New StreamReader(response.GetResponseStream)
        ' The raw reply is trimmed, passed through string_func_cls.Strip and trimmed again before
        ' it is decoded.
        poststring = string_func_cls.Strip(reader.ReadToEnd.Trim).Trim
        Dim str_param As String

        ' gUnZip_php produces the delimited text that is split below. The two early exits that
        ' follow test the raw reply, not this decoded text.
        str_param = gUnZip_php(poststring)

        ' Both exits come before the DELETE, so an empty reply or the expired-account text leaves
        ' the existing local rows untouched.
        If poststring = "" Then Exit Sub
        If poststring = "Your account expired." Then Exit Sub
        ' Separators at the start or end of the text produce empty entries, and the loop skips
        ' those.
        Dim arr_deptgroup() As String = Split(str_param, "(^|^)")
        ' The table is emptied first so the local copy ends up holding exactly the server's
        ' records. The server's ids are inserted as given.
        varcmd.CommandText = "DELETE FROM pos_payment_hist;"
        varcmd.ExecuteNonQuery()
        varcmd.CommandText = "INSERT INTO pos_payment_hist (pos_payment_hist_id, pos_payment_hist_uuid, transno, companyid, posid, posuuid, payment_type, amount, paidamount, cc_no, card_type, bank_name, check_no, cc_code, cc_expiration, cc_fname, cc_lname, cc_authorization, insertby, insertdate, discount, voucher, otax_type, otax_amount, s_charge_type, s_charge_amount, remark, tendered, allowance_employee_uuid, room_no, privilege_card_no, payment_type_name, cc_service_percent, cc_service_amount, cc_trace_no, cc_approval_code, offline ) values (@pos_payment_hist_id, @pos_payment_hist_uuid, @transno, @companyid, @posid, @posuuid, @payment_type, @amount, @paidamount, @cc_no, @card_type, @bank_name, @check_no, @cc_code, @cc_expiration, @cc_fname, @cc_lname, @cc_authorization, @insertby, @insertdate, @discount, @voucher, @otax_type, @otax_amount, @s_charge_type, @s_charge_amount, @remark, @tendered,@allowance_employee_uuid, @room_no, @privilege_card_no, @payment_type_name, @cc_service_percent, @cc_service_amount, @cc_trace_no, @cc_approval_code, @offline)"
        ' Parameters are declared once with explicit types and sizes, which Prepare needs for
        ' variable-length text. After that the loop only swaps in new values.
        varcmd.Parameters.Clear()
        t_my_param(varcmd, "@pos_payment_hist_id", SqlDbType.Int, 0)
        t_my_param(varcmd, "@pos_payment_hist_uuid", SqlDbType.NVarChar, 40)
        t_my_param(varcmd, "@transno", SqlDbType.NVarChar, 255)
        t_my_param(varcmd, "@companyid", SqlDbType.Int, 0)
        t_my_param(varcmd, "@posid", SqlDbType.Int, 0)
        t_my_param(varcmd, "@posuuid", SqlDbType.NVarChar, 40)
        t_my_param(varcmd, "@payment_type", SqlDbType.Int, 0)
        t_my_param(varcmd, "@amount", SqlDbType.Float, 0)
        t_my_param(varcmd, "@paidamount", SqlDbType.Float, 0)
        t_my_param(varcmd, "@cc_no", SqlDbType.NVarChar, 100)
        t_my_param(varcmd, "@card_type", SqlDbType.NVarChar, 20)
        t_my_param(varcmd, "@bank_name", SqlDbType.NVarChar, 255)
        t_my_param(varcmd, "@check_no", SqlDbType.NVarChar, 100)
        t_my_param(varcmd, "@cc_code", SqlDbType.NVarChar, 100)
        t_my_param(varcmd, "@cc_expiration", SqlDbType.DateTime, 0)
        t_my_param(varcmd, "@cc_fname", SqlDbType.NVarChar, 100)
        t_my_param(varcmd, "@cc_lname", SqlDbType.NVarChar, 100)
        t_my_param(varcmd, "@cc_authorization", SqlDbType.NVarChar, 100)
        t_my_param(varcmd, "@insertby", SqlDbType.Int, 0)
        t_my_param(varcmd, "@insertdate", SqlDbType.DateTime, 0)
        t_my_param(varcmd, "@discount", SqlDbType.Float, 0)
        t_my_param(varcmd, "@voucher", SqlDbType.Float, 0)
        t_my_param(varcmd, "@otax_type", SqlDbType.NVarChar, 20)
        t_my_param(varcmd, "@otax_amount", SqlDbType.Float, 0)
        t_my_param(varcmd, "@s_charge_type", SqlDbType.NVarChar, 20)
        t_my_param(varcmd, "@s_charge_amount", SqlDbType.Float, 0)
        t_my_param(varcmd, "@remark", SqlDbType.NVarChar, 255)
        t_my_param(varcmd, "@tendered", SqlDbType.Float, 0)
        t_my_param(varcmd, "@allowance_employee_uuid", SqlDbType.NVarChar, 40)
        t_my_param(varcmd, "@room_no", SqlDbType.NVarChar, 100)
        t_my_param(varcmd, "@privilege_card_no", SqlDbType.NVarChar, 100)
        t_my_param(varcmd, "@payment_type_name", SqlDbType.NVarChar, 100)
        t_my_param(varcmd, "@cc_service_percent", SqlDbType.Float, 0)
        t_my_param(varcmd, "@cc_service_amount", SqlDbType.Float, 0)
        t_my_param(varcmd, "@cc_trace_no", SqlDbType.NVarChar, 100)
        t_my_param(varcmd, "@cc_approval_code", SqlDbType.NVarChar, 100)
        t_my_param(varcmd, "@offline", SqlDbType.Int, 0)
        ' Preparing once lets every record reuse the same INSERT statement.
        varcmd.Prepare()
        ' This counter advances only for records that pass the two checks at the top of the loop,
        ' so skipped empty entries are not counted.
        Dim real_rec As Integer = 1
        Dim org_label As String = tLabel
        For Each oneset_deptgroup As String In arr_deptgroup
            If oneset_deptgroup = "" Then Continue For
            ' When the expired-account marker appears inside the payload, importing stops. The
            ' DELETE has already run, and any rows inserted before the marker stay in the table.
            If oneset_deptgroup = "Your account expired." Then
                MsgBox("Your online account expired, please do not use serial online.")
                Exit For
            End If
            ' Worked example: with tLabel "Payments", the third counted record sets it to
            ' "Payments", a line break and 3.
            tLabel = org_label & vbCrLf & real_rec
            real_rec = real_rec + 1
            ' Fields are read by position. A record needs at least 36 fields (indices 0 to 35), or
            ' the index access raises an error that nothing in this loop catches.
            Dim arr_onesetdeptgroup() As String = Split(oneset_deptgroup, "~~")
            Dim datestring14 As String
            Dim d1 As Date
            ' Field 14 is parsed after its apostrophes are removed. When TryParse fails, d1
            ' becomes Date.MinValue, whose year is 1. The year test therefore maps both unparsable
            ' and pre-1900 values to 1900-01-01 00:00:00. For example, an empty field ends up as
            ' that floor value.
            Try
                Date.TryParse(arr_onesetdeptgroup(14).ToString.Replace("'", ""), d1)
                If d1.Year < 1900 Then
                    datestring14 = "1900-01-01 00:00:00"
                Else
                    datestring14 = d1.ToString("yyyy-MM-dd HH:mm:ss")
                End If
            Catch ex As Exception
                datestring14 = "1900-01-01 00:00:00"
            End Try
            Dim datestring19 As String
            Try
                ' d1 is reused here, but TryParse overwrites it even when parsing fails, so field
                ' 19 never inherits field 14's date.
                Date.TryParse(arr_onesetdeptgroup(19).ToString.Replace("'", ""), d1)
                If d1.Year < 1900 Then
                    datestring19 = "1900-01-01 00:00:00"
                Else
                    datestring19 = d1.ToString("yyyy-MM-dd HH:mm:ss")
                End If
            Catch ex As Exception
                datestring19 = "1900-01-01 00:00:00"
            End Try

            ' Val reads a leading number and ignores what follows. For example, "12abc" becomes
            ' 12, and an empty or non-numeric field becomes 0 instead of raising an error.
            varcmd.Parameters.Item("@pos_payment_hist_id").Value = Val(arr_onesetdeptgroup(0).ToString)
            varcmd.Parameters.Item("@pos_payment_hist_uuid").Value = arr_onesetdeptgroup(1).ToString
            varcmd.Parameters.Item("@transno").Value = arr_onesetdeptgroup(2).ToString
            varcmd.Parameters.Item("@companyid").Value = Val(arr_onesetdeptgroup(3).ToString)
            varcmd.Parameters.Item("@posid").Value = Val(arr_onesetdeptgroup(4).ToString)
            varcmd.Parameters.Item("@posuuid").Value = arr_onesetdeptgroup(5).ToString
            varcmd.Parameters.Item("@payment_type").Value = Val(arr_onesetdeptgroup(6).ToString)
            varcmd.Parameters.Item("@amount").Value = Val(arr_onesetdeptgroup(7).ToString)
            varcmd.Parameters.Item("@paidamount").Value = Val(arr_onesetdeptgroup(8).ToString)
            varcmd.Parameters.Item("@cc_no").Value = arr_onesetdeptgroup(9).ToString
            varcmd.Parameters.Item("@card_type").Value = arr_onesetdeptgroup(10).ToString
            varcmd.Parameters.Item("@bank_name").Value = arr_onesetdeptgroup(11).ToString
            varcmd.Parameters.Item("@check_no").Value = arr_onesetdeptgroup(12).ToString
            varcmd.Parameters.Item("@cc_code").Value = arr_onesetdeptgroup(13).ToString
            ' Both dates are assigned as fixed-format yyyy-MM-dd HH:mm:ss text to parameters
            ' declared as DateTime.
            varcmd.Parameters.Item("@cc_expiration").Value = datestring14
            varcmd.Parameters.Item("@cc_fname").Value = arr_onesetdeptgroup(15).ToString
            varcmd.Parameters.Item("@cc_lname").Value = arr_onesetdeptgroup(16).ToString
            varcmd.Parameters.Item("@cc_authorization").Value = arr_onesetdeptgroup(17).ToString
            varcmd.Parameters.Item("@insertby").Value = Val(arr_onesetdeptgroup(18).ToString)
            varcmd.Parameters.Item("@insertdate").Value = datestring19
            varcmd.Parameters.Item("@discount").Value = Val(arr_onesetdeptgroup(20).ToString)
            varcmd.Parameters.Item("@voucher").Value = Val(arr_onesetdeptgroup(21).ToString)
            varcmd.Parameters.Item("@otax_type").Value = arr_onesetdeptgroup(22).ToString
            varcmd.Parameters.Item("@otax_amount").Value = Val(arr_onesetdeptgroup(23).ToString)
            varcmd.Parameters.Item("@s_charge_type").Value = arr_onesetdeptgroup(24).ToString
            varcmd.Parameters.Item("@s_charge_amount").Value = Val(arr_onesetdeptgroup(25).ToString)
            varcmd.Parameters.Item("@remark").Value = arr_onesetdeptgroup(26).ToString
            ' From field 27 on, values are assigned as plain strings without Val, including those
            ' bound to Float parameters such as tendered and the cc_service fields.
            varcmd.Parameters.Item("@tendered").Value = arr_onesetdeptgroup(27).ToString
            varcmd.Parameters.Item("@allowance_employee_uuid").Value = arr_onesetdeptgroup(28).ToString
            varcmd.Parameters.Item("@room_no").Value = arr_onesetdeptgroup(29).ToString
            varcmd.Parameters.Item("@privilege_card_no").Value = arr_onesetdeptgroup(30).ToString
            varcmd.Parameters.Item("@payment_type_name").Value = arr_onesetdeptgroup(31).ToString
            varcmd.Parameters.Item("@cc_service_percent").Value = arr_onesetdeptgroup(32).ToString
            varcmd.Parameters.Item("@cc_service_amount").Value = arr_onesetdeptgroup(33).ToString
            varcmd.Parameters.Item("@cc_trace_no").Value = arr_onesetdeptgroup(34).ToString
            varcmd.Parameters.Item("@cc_approval_code").Value = arr_onesetdeptgroup(35).ToString
            ' Each downloaded row is stored with offline 0. This keeps it out of the upload
            ' queries, which select only offline 1, 2 or 3.
            varcmd.Parameters.Item("@offline").Value = 0
            varcmd.ExecuteNonQuery()
        Next
        ' The connection is closed only on the normal path through the loop.
        varcmd.Connection.Close()
    End Sub


    ''' <summary>
    ''' Applies the same download-and-replace flow as importPosPaymentHist to the postatus table,
    ''' which has eight columns.
    ''' </summary>
    Public Sub importPostatus(ByRef tLabel As String)

        Dim varcmd As SqlClient.SqlCommand = getCmd()
        ' The connection is opened before the download so the same command can run the DELETE and
        ' the inserts afterwards.
        varcmd.Connection.Open()
        Dim request As WebRequest
        Dim response As WebResponse
        Dim dataStream As Stream
        Dim reader As StreamReader
        Dim poststring As String

        Dim myUri As New Uri(varWELSALIXLink + "APIv2/get_postatus.php")
        request = WebRequest.Create(myUri)
        request.ContentType = "application/x-www-form-urlencoded"
        request.Method = "POST"

        ' Only the api key is posted. The server decides which status records to return.
        Dim bytearray1() As Byte = Encoding.ASCII.GetBytes("key=" + apikey)
        request.ContentLength = bytearray1.Length
        dataStream = request.GetRequestStream()
        dataStream.Write(bytearray1, 0, bytearray1.Length)
        Try
            dataStream.Close()
        Catch ei As Exception
            MsgBox(ei.Message)
        End Try

        response = request.GetResponse()
        reader = New StreamReader(response.GetResponseStream)
        ' The same strip-and-trim cleanup as the payment import runs before decoding.
        poststring = string_func_cls.Strip(reader.ReadToEnd.Trim).Trim
        Dim str_param As String

        str_param = gUnZip_php(poststring)

        ' These checks run before the DELETE below, so a refused or empty reply keeps the current
        ' local statuses.
        If poststring = "" Then Exit Sub
        If poststring = "Your account expired." Then Exit Sub
        Dim arr_deptgroup() As String = Split(str_param, "(^|^)")
        ' The table is wiped before the inserts so the local statuses mirror the server's list.
        varcmd.CommandText = "DELETE FROM postatus;"
        varcmd.ExecuteNonQuery()
        ' The INSERT writes server ids directly into id, and the loop always sets offline to 0.
        varcmd.CommandText = "INSERT INTO postatus (id, statusuuid, statusname, companyid, insertby, datecreation, datedelete, offline ) values (@id, @statusuuid, @statusname, @companyid, @insertby, @datecreation, @datedelete, @offline)"
        varcmd.Parameters.Clear()
        t_my_param(varcmd, "@id", SqlDbType.Int, 0)
        t_my_param(varcmd, "@statusuuid", SqlDbType.NVarChar, 40)
        t_my_param(varcmd, "@statusname", SqlDbType.NVarChar, 100)
        t_my_param(varcmd, "@companyid", SqlDbType.Int, 0)
        t_my_param(varcmd, "@insertby", SqlDbType.Int, 0)
        t_my_param(varcmd, "@datecreation", SqlDbType.DateTime, 0)
        t_my_param(varcmd, "@datedelete", SqlDbType.DateTime, 0)
        t_my_param(varcmd, "@offline", SqlDbType.Int, 0)
        ' Prepare relies on the sizes given to the text parameters just above.
        varcmd.Prepare()
        Dim real_rec As Integer = 1
        Dim org_label As String = tLabel
        For Each oneset_deptgroup As String In arr_deptgroup
            If oneset_deptgroup = "" Then Continue For
            ' An expired-account marker inside the payload stops the loop after the table has
            ' already been emptied.
            If oneset_deptgroup = "Your account expired." Then
                MsgBox("Your online account expired, please do not use serial online.")
                Exit For
            End If
            ' The progress text is the original label plus a line break and the count of records
            ' handled so far.
            tLabel = org_label & vbCrLf & real_rec
            real_rec = real_rec + 1
            ' A record needs at least seven fields (indices 0 to 6). Fields 5 and 6 hold the
            ' creation and deletion dates.
            Dim arr_onesetdeptgroup() As String = Split(oneset_deptgroup, "~~")
            Dim datestring5 As String
            Dim d1 As Date
            Try
                ' A failed parse leaves d1 at year 1, so an empty or unreadable date is stored as
                ' 1900-01-01 00:00:00.
                Date.TryParse(arr_onesetdeptgroup(5).ToString.Replace("'", ""), d1)
                If d1.Year < 1900 Then
                    datestring5 = "1900-01-01 00:00:00"
                Else
                    datestring5 = d1.ToString("yyyy-MM-dd HH:mm:ss")
                End If
            Catch ex As Exception
                datestring5 = "1900-01-01 00:00:00"
            End Try
            Dim datestring6 As String
            Try
                ' d1 is overwritten by this TryParse whether or not it succeeds, so the creation
                ' date does not leak into the deletion date.
                Date.TryParse(arr_onesetdeptgroup(6).ToString.Replace("'", ""), d1)
                If d1.Year < 1900 Then
                    datestring6 = "1900-01-01 00:00:00"
                Else
                    datestring6 = d1.ToString("yyyy-MM-dd HH:mm:ss")
                End If
            Catch ex As Exception
                datestring6 = "1900-01-01 00:00:00"
            End Try

            ' Val turns an empty id, company or user field into 0 instead of raising an error.
            varcmd.Parameters.Item("@id").Value = Val(arr_onesetdeptgroup(0).ToString)
            varcmd.Parameters.Item("@statusuuid").Value = arr_onesetdeptgroup(1).ToString
            varcmd.Parameters.Item("@statusname").Value = arr_onesetdeptgroup(2).ToString
            varcmd.Parameters.Item("@companyid").Value = Val(arr_onesetdeptgroup(3).ToString)
            varcmd.Parameters.Item("@insertby").Value = Val(arr_onesetdeptgroup(4).ToString)
            varcmd.Parameters.Item("@datecreation").Value = datestring5
            varcmd.Parameters.Item("@datedelete").Value = datestring6
            ' Downloaded statuses are marked offline 0 so the upload query never sends them back.
            varcmd.Parameters.Item("@offline").Value = 0
            varcmd.ExecuteNonQuery()
        Next
        varcmd.Connection.Close()
    End Sub

    ''' <summary>
    ''' Posts each local postatus row flagged offline 1, 2 or 3 to the server, one request per row.
    ''' The data reader stays open on the command's connection for the whole loop.
    ''' </summary>
    Public Sub uploadPostatus(ByRef tLabel As String)
        Dim varcmd As SqlClient.SqlCommand = getCmd()
        varcmd.Connection.Open()
        Dim upload_reader As SqlDataReader
        Dim rawresp As String
        Dim UploadUri As New Uri(varWELSALIXLink + "API/set_postatus.php")

        ' The offline values are compared as text. Rows written by the import methods carry 0 and
        ' are not selected.
        varcmd.CommandText = "select * from postatus where offline = '1' or offline= '2' or offline = '3';"
        upload_reader = varcmd.ExecuteReader
        rawresp = ""
        Dim real_rec As Integer = 1
        Dim org_label As String = tLabel
        ' tLabel is not updated in this loop, so the caller's label stays as it was passed in.
        While upload_reader.Read
            Dim postData As String
            Dim datestring5, datestring6 As String
            Dim d1 As Date
            Try
                ' The column's text is reparsed into a fixed format. If parsing fails, d1 is
                ' Date.MinValue and is sent as 0001-01-01 00:00:00, unlike the 1900 floor used on
                ' import.
                Date.TryParse(upload_reader("datecreation").ToString, d1)
                datestring5 = d1.ToString("yyyy-MM-dd HH:mm:ss")
            Catch ex As Exception
                datestring5 = ""
            End Try
            Try
                Date.TryParse(upload_reader("datedelete").ToString, d1)
                datestring6 = d1.ToString("yyyy-MM-dd HH:mm:ss")
            Catch ex As Exception
                datestring6 = ""
            End Try
            Dim request As WebRequest
            ' A new request is created for every row, because a WebRequest object can be sent only
            ' once.
            request = WebRequest.Create(UploadUri)
            request.ContentType = "application/x-www-form-urlencoded"
            request.Method = "POST"

            Dim ascii_enc As System.Text.Encoding = System.Text.Encoding.ASCII
            Dim response As WebResponse
            Dim reader As System.IO.StreamReader
            ' Each value is percent-encoded with Uri.EscapeDataString, so characters such as & or
            ' = inside a status name cannot split the form body. The escaped values are plain
            ' ASCII.
            Dim byteData() As Byte = ascii_enc.GetBytes("key=" + apikey _
                                             + "&id=" + Uri.EscapeDataString(upload_reader("id").ToString) _
                                             + "&statusuuid=" + Uri.EscapeDataString(upload_reader("statusuuid").ToString) _
                                             + "&statusname=" + Uri.EscapeDataString(upload_reader("statusname").ToString) _
                                             + "&companyid=" + Uri.EscapeDataString(upload_reader("companyid").ToString) _
                                             + "&insertby=" + Uri.EscapeDataString(upload_reader("insertby").ToString) _
                                             + "&datecreation=" + Uri.EscapeDataString(datestring5) _
                                             + "&datedelete=" + Uri.EscapeDataString(datestring6) _
                                             + "&offline=" + Uri.EscapeDataString(upload_reader("offline").ToString))
            Dim dataStream As IO.Stream = Nothing

            ' Any failure while sending or reading the reply is caught silently, and the loop
            ' moves on to the next row. The reply text ends up in postData.
            Try
                request.ContentLength = byteData.Length

                dataStream = request.GetRequestStream()
                dataStream.Write(byteData, 0, byteData.Length)

                response = request.GetResponse()
                reader = New System.IO.StreamReader(response.GetResponseStream)
                postData = string_func_cls.Strip(reader.ReadToEnd.Trim).Trim
            Catch ex_postdata As Exception

            End Try

            ' If GetRequestStream failed, dataStream is still Nothing and Close raises an error.
            ' That error surfaces only as a message box.
            Try
                dataStream.Close()
            Catch ex_stream As Exception
                MsgBox(ex_stream.Message)
            End Try
        End While
        ' The reader has to be closed before the connection it reads from.
        upload_reader.Close()
        varcmd.Connection.Close()

    End Sub
    ''' <summary>
    ''' Uploads each local pos_payment_hist row flagged offline 1, 2 or 3, one POST per row. It
    ''' advances tLabel as a progress counter, as the import does.
    ''' </summary>
    Public Sub uploadPosPaymentHist(ByRef tLabel As String)
        Dim varcmd As SqlClient.SqlCommand = getCmd()
        varcmd.Connection.Open()
        Dim upload_reader As SqlDataReader
        Dim rawresp As String
        Dim UploadUri As New Uri(varWELSALIXLink + "API/set_pos_payment_hist.php")

        ' The selection matches uploadPostatus, so rows imported with offline 0 are never sent.
        varcmd.CommandText = "select * from pos_payment_hist where offline = '1' or offline= '2' or offline = '3';"
        upload_reader = varcmd.ExecuteReader
        rawresp = ""
        Dim real_rec As Integer = 1
        Dim org_label As String = tLabel
        While upload_reader.Read
            ' The counter advances for every row read, whether or not its upload succeeds.
            tLabel = org_label & vbCrLf & real_rec
            real_rec = real_rec + 1

            Dim postData As String

            Dim datestring14, datestring19 As String
            Dim d1 As Date
            Try
                ' An unparsable expiry or insert date is sent as 0001-01-01 00:00:00, because
                ' TryParse leaves d1 at Date.MinValue.
                Date.TryParse(upload_reader("cc_expiration").ToString, d1)
                datestring14 = d1.ToString("yyyy-MM-dd HH:mm:ss")
            Catch ex As Exception
                datestring14 = ""
            End Try
            Try
                Date.TryParse(upload_reader("insertdate").ToString, d1)
                datestring19 = d1.ToString("yyyy-MM-dd HH:mm:ss")
            Catch ex As Exception
                datestring19 = ""
            End Try

            Dim request As WebRequest
            request = WebRequest.Create(UploadUri)
            request.ContentType = "application/x-www-form-urlencoded"
            request.Method = "POST"

            Dim ascii_enc As System.Text.Encoding = System.Text.Encoding.ASCII
            Dim response As WebResponse
            Dim reader As System.IO.StreamReader
            ' Every column, including card fields, is escaped with Uri.EscapeDataString and
            ' appended in the same order as the import's field positions.
            Dim byteData() As Byte = ascii_enc.GetBytes("key=" + apikey _
                                             + "&pos_payment_hist_id=" + Uri.EscapeDataString(upload_reader("pos_payment_hist_id").ToString) _
                                             + "&pos_payment_hist_uuid=" + Uri.EscapeDataString(upload_reader("pos_payment_hist_uuid").ToString) _
                                             + "&transno=" + Uri.EscapeDataString(upload_reader("transno").ToString) _
                                             + "&companyid=" + Uri.EscapeDataString(upload_reader("companyid").ToString) _
                                             + "&posid=" + Uri.EscapeDataString(upload_reader("posid").ToString) _
                                             + "&posuuid=" + Uri.EscapeDataString(upload_reader("posuuid").ToString) _
                                             + "&payment_type=" + Uri.EscapeDataString(upload_reader("payment_type").ToString) _
                                             + "&amount=" + Uri.EscapeDataString(upload_reader("amount").ToString) _
                                             + "&paidamount=" + Uri.EscapeDataString(upload_reader("paidamount").ToString) _
            + "&cc_no=" + Uri.EscapeDataString(upload_reader("cc_no").ToString) _
            + "&card_type=" + Uri.EscapeDataString(upload_reader("card_type").ToString) _
            + "&bank_name=" + Uri.EscapeDataString(upload_reader("bank_name").ToString) _
            + "&check_no=" + Uri.EscapeDataString(upload_reader("check_no").ToString) _
            + "&cc_code=" + Uri.EscapeDataString(upload_reader("cc_code").ToString) _
            + "&cc_expiration=" + Uri.EscapeDataString(datestring14) _
            + "&cc_fname=" + Uri.EscapeDataString(upload_reader("cc_fname").ToString) _
            + "&cc_lname=" + Uri.EscapeDataString(upload_reader("cc_lname").ToString) _
            + "&cc_authorization=" + Uri.EscapeDataString(upload_reader("cc_authorization").ToString) _
            + "&insertby=" + Uri.EscapeDataString(upload_reader("insertby").ToString) _
            + "&insertdate=" + Uri.EscapeDataString(datestring19) _
            + "&discount=" + Uri.EscapeDataString(upload_reader("discount").ToString) _
            + "&voucher=" + Uri.EscapeDataString(upload_reader("voucher").ToString) _
            + "&otax_type=" + Uri.EscapeDataString(upload_reader("otax_type").ToString) _
            + "&otax_amount=" + Uri.EscapeDataString(upload_reader("otax_amount").ToString) _
            + "&s_charge_type=" + Uri.EscapeDataString(upload_reader("s_charge_type").ToString) _
            + "&s_charge_amount=" + Uri.EscapeDataString(upload_reader("s_charge_amount").ToString) _
            + "&remark=" + Uri.EscapeDataString(upload_reader("remark").ToString) _
            + "&tendered=" + Uri.EscapeDataString(upload_reader("tendered").ToString) _
            + "&allowance_employee_uuid=" + Uri.EscapeDataString(upload_reader("allowance_employee_uuid").ToString) _
            + "&room_no=" + Uri.EscapeDataString(upload_reader("room_no").ToString) _
            + "&privilege_card_no=" + Uri.EscapeDataString(upload_reader("privilege_card_no").ToString) _
            + "&payment_type_name=" + Uri.EscapeDataString(upload_reader("payment_type_name").ToString) _
            + "&cc_service_percent=" + Uri.EscapeDataString(upload_reader("cc_service_percent").ToString) _
            + "&cc_service_amount=" + Uri.EscapeDataString(upload_reader("cc_service_amount").ToString) _
            + "&cc_trace_no=" + Uri.EscapeDataString(upload_reader("cc_trace_no").ToString) _
            + "&cc_approval_code=" + Uri.EscapeDataString(upload_reader("cc_approval_code").ToString) _
            + "&offline=" + Uri.EscapeDataString(upload_reader("offline").ToString))
            ' This starts as Nothing so the Close below can be attempted even when no stream was
            ' obtained.
            Dim dataStream As IO.Stream = Nothing

            ' Errors from sending or reading the reply are caught without any action, so one
            ' failed row does not stop the rest.
            Try
                request.ContentLength = byteData.Length

                dataStream = request.GetRequestStream()
                dataStream.Write(byteData, 0, byteData.Length)

                response = request.GetResponse()
                reader = New System.IO.StreamReader(response.GetResponseStream)
                postData = string_func_cls.Strip(reader.ReadToEnd.Trim).Trim
            Catch ex_postdata As Exception

            End Try

            ' When GetRequestStream failed, dataStream is still Nothing. Close then raises an
            ' error that is only shown in a message box.
            Try
                dataStream.Close()
            Catch ex_stream As Exception
                MsgBox(ex_stream.Message)
            End Try
        End While
        ' The reader is closed before its connection, because the connection cannot close cleanly
        ' while the reader still holds it.
        upload_reader.Close()
        varcmd.Connection.Close()

    End Sub


End Class
