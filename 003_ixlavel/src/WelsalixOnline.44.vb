' Synchronises optometry job sheet data between a local SQL Server database, reached through
' getCmd, and the remote web API at varWELSALIXLink. The import methods POST the apikey as a form
' body and pass the stripped reply through gUnZip_php. They split the result into records on
' "(^|^)" and fields on "~~", then insert each record with offline '0'; the full imports empty
' their table first, while the per-job import only adds rows. The upload methods read local rows
' flagged offline '1', '2' or '3' and POST each one as form fields. Each method taking tLabel
' rewrites it with a running record count as it works.
Imports System.Data.SqlServerCe
Imports System.Data.SqlClient
Imports MySql.Data
Imports MySql.Data.MySqlClient
Imports System.IO
Imports System.Text
Imports System.Web
Imports System.Net
Imports DevExpress.XtraEditors



Partial Public Class WelsalixOnline

    ''' <summary>
    ''' Fetches the job sheet rows for one jobuuid from get_jobsheet_opto_multi.php and appends them
    ''' to jobsheet_opto without clearing the table, so rows already held for other jobs stay in
    ''' place.
    ''' </summary>
    Sub importJobsheetOptoviajobuuid(ByVal jobuuid As String)
        Dim cmd As SqlCommand = getCmd()
        ' The connection is opened before the web request so that this one command can run every
        ' insert in the loop below; it is closed after the last record.
        cmd.Connection.Open()

        Dim requestUri As New Uri(varWELSALIXLink & "APIv2/get_jobsheet_opto_multi.php")
        Dim request As WebRequest = WebRequest.Create(requestUri)


        request.ContentType = "application/x-www-form-urlencoded"
        request.Method = "POST"


        ' The form body is built by hand and turned into ASCII bytes, so ContentLength equals the
        ' character count: a 10-character key and a 36-character jobuuid give 4 + 10 + 9 + 36 = 59
        ' bytes.
        Dim bytes As Byte() = System.Text.Encoding.ASCII.GetBytes("key=" & apikey & "&jobuuid=" & jobuuid)
        ' ContentLength has to be set before GetRequestStream is called, because the request
        ' stream is opened with that length.
        request.ContentLength = bytes.Length

        Dim os As Stream = request.GetRequestStream()
        os.Write(bytes, 0, bytes.Length)
        ' Closing the request stream completes the body; a failure here is only shown in a message
        ' box, and the method still goes on to ask for the response.
        Try
            os.Close()
        Catch ex As Exception
            MsgBox(ex.Message)
        End Try


        Dim response As WebResponse = request.GetResponse()
        Dim sr As StreamReader = New StreamReader(response.GetResponseStream())
        ' The reply text is trimmed, passed through string_func_cls.Strip and trimmed again before
        ' any checks are made.
        Dim newStream As String = string_func_cls.Strip(sr.ReadToEnd.Trim()).Trim()

        ' gUnZip_php turns the stripped reply into the record text that is parsed below.
        Dim gUnZip As String = gUnZip_php(newStream)

        ' These checks look at the stripped reply before the gUnZip_php result is used, so an
        ' empty or expired-account reply ends the method with no rows written.
        If newStream = "" Then
            Exit Sub
        End If
        If newStream = "Your account expired." Then
            Exit Sub
        End If

        ' An "Authentication failed" result is shown to the user and nothing is inserted.
        If gUnZip = "Authentication failed" Then
            MsgBox(gUnZip)
            Exit Sub
        End If

        ' Records are separated by "(^|^)" and fields by "~~". For example
        ' "u1~~7~~...(^|^)u2~~8~~...(^|^)" gives records starting with u1 and u2 plus an empty
        ' trailing element, which the next check skips.
        Dim word() As String = Split(gUnZip, "(^|^)")
        For Each line_data As String In word
            Dim rs() As String
            If line_data = "" Then Continue For
            ' An expired-account marker among the records stops the loop; rows inserted before it
            ' are kept.
            If line_data = "Your account expired." Then Exit For
            rs = Split(line_data, "~~")

            ' Each record must split into at least 61 fields: rs(0) to rs(60) fill the 61 named
            ' columns in the listed order, and any further fields are ignored. Single quotes are
            ' removed from each value before it goes inside a quoted literal. Offline is always
            ' written as '0', so these rows are not picked up by selections for offline '1', '2'
            ' or '3'.
            cmd.CommandText = "INSERT INTO jobsheet_opto(jobuuid, jobno, companyid, refuuid, customeruuid, optometry_admin_uuid, optician_admin_uuid, jobdate, R_SPH, R_CYL, R_AX, R_ADD, R_VA, L_SPH, L_CYL, L_AX, L_ADD, L_VA, PD, SEG_HT, OC_HT, frame, lenses, remark, photo1, photo_remark1, photo2, photo_remark2, photo3, photo_remark3, photo4, photo_remark4, opto_print, photo1_print, photo2_print, photo3_print, photo4_print, photo5, photo_remark5, photo5_print, photo6, photo_remark6, photo6_print, L_SEG_HT, L_OC_HT, R_PD, L_PD, jobprefix, branchuuid, R_BC, L_BC, R_DIA, L_DIA, lens_type, history, photo_eye_draw_R, photo_eye_draw_remark_R, photo_eye_draw_print_R, photo_eye_draw_L, photo_eye_draw_remark_L, photo_eye_draw_print_L, offline) " & _
"values ('" & rs(0).ToString.Replace("'", "") & _
"','" & rs(1).ToString.Replace("'", "") & _
"','" & rs(2).ToString.Replace("'", "") & _
"','" & rs(3).ToString.Replace("'", "") & _
"','" & rs(4).ToString.Replace("'", "") & _
"','" & rs(5).ToString.Replace("'", "") & _
"','" & rs(6).ToString.Replace("'", "") & _
"','" & rs(7).ToString.Replace("'", "") & _
"','" & rs(8).ToString.Replace("'", "") & _
"','" & rs(9).ToString.Replace("'", "") & _
"','" & rs(10).ToString.Replace("'", "") & _
"','" & rs(11).ToString.Replace("'", "") & _
"','" & rs(12).ToString.Replace("'", "") & _
"','" & rs(13).ToString.Replace("'", "") & _
"','" & rs(14).ToString.Replace("'", "") & _
"','" & rs(15).ToString.Replace("'", "") & _
"','" & rs(16).ToString.Replace("'", "") & _
"','" & rs(17).ToString.Replace("'", "") & _
"','" & rs(18).ToString.Replace("'", "") & _
"','" & rs(19).ToString.Replace("'", "") & _
"','" & rs(20).ToString.Replace("'", "") & _
"','" & rs(21).ToString.Replace("'", "") & _
"','" & rs(22).ToString.Replace("'", "") & _
"','" & rs(23).ToString.Replace("'", "") & _
"','" & rs(24).ToString.Replace("'", "") & _
"','" & rs(25).ToString.Replace("'", "") & _
"','" & rs(26).ToString.Replace("'", "") & _
"','" & rs(27).ToString.Replace("'", "") & _
"','" & rs(28).ToString.Replace("'", "") & _
"','" & rs(29).ToString.Replace("'", "") & _
"','" & rs(30).ToString.Replace("'", "") & _
"','" & rs(31).ToString.Replace("'", "") & _
"','" & rs(32).ToString.Replace("'", "") & _
"','" & rs(33).ToString.Replace("'", "") & _
"','" & rs(34).ToString.Replace("'", "") & _
"','" & rs(35).ToString.Replace("'", "") & _
"','" & rs(36).ToString.Replace("'", "") & _
"','" & rs(37).ToString.Replace("'", "") & _
"','" & rs(38).ToString.Replace("'", "") & _
"','" & rs(39).ToString.Replace("'", "") & _
"','" & rs(40).ToString.Replace("'", "") & _
"','" & rs(41).ToString.Replace("'", "") & _
"','" & rs(42).ToString.Replace("'", "") & _
"','" & rs(43).ToString.Replace("'", "") & _
"','" & rs(44).ToString.Replace("'", "") & _
"','" & rs(45).ToString.Replace("'", "") & _
"','" & rs(46).ToString.Replace("'", "") & _
"','" & rs(47).ToString.Replace("'", "") & _
"','" & rs(48).ToString.Replace("'", "") & _
"','" & rs(49).ToString.Replace("'", "") & _
"','" & rs(50).ToString.Replace("'", "") & _
"','" & rs(51).ToString.Replace("'", "") & _
"','" & rs(52).ToString.Replace("'", "") & _
"','" & rs(53).ToString.Replace("'", "") & _
"','" & rs(54).ToString.Replace("'", "") & _
"','" & rs(55).ToString.Replace("'", "") & _
"','" & rs(56).ToString.Replace("'", "") & _
"','" & rs(57).ToString.Replace("'", "") & _
"','" & rs(58).ToString.Replace("'", "") & _
"','" & rs(59).ToString.Replace("'", "") & _
"','" & rs(60).ToString.Replace("'", "") & "', '0')"


            ' One insert runs per record with no surrounding transaction, so an exception part-way
            ' leaves the earlier inserts in the table.
            cmd.ExecuteNonQuery()
        Next
        cmd.Connection.Close()
    End Sub

    ''' <summary>
    ''' Replaces the whole jobsheet_opto table with the server's list from get_jobsheet_opto.php,
    ''' sending only the apikey. tLabel is ByRef, so the caller sees the progress text change.
    ''' </summary>
    Sub importJobSheetOpto(ByRef tLabel As String)
        Dim cmd As SqlCommand = getCmd()
        cmd.Connection.Open()

        Dim requestUri As New Uri(varWELSALIXLink & "APIv2/get_jobsheet_opto.php")
        Dim request As WebRequest = WebRequest.Create(requestUri)


        request.ContentType = "application/x-www-form-urlencoded"
        request.Method = "POST"


        Dim bytes As Byte() = System.Text.Encoding.ASCII.GetBytes("key=" & apikey)
        request.ContentLength = bytes.Length

        Dim os As Stream = request.GetRequestStream()
        os.Write(bytes, 0, bytes.Length)

        Try
            os.Close()
        Catch ex As Exception
            MsgBox(ex.Message)
        End Try

        Dim response As WebResponse = request.GetResponse()
        Dim sr As StreamReader = New StreamReader(response.GetResponseStream())

        Dim newStream As String = string_func_cls.Strip(sr.ReadToEnd.Trim()).Trim()
        Dim gUnZip As String = gUnZip_php(newStream)
        ' Splitting happens before the checks; an empty result splits into one empty element,
        ' which would be skipped anyway.
        Dim word() As String = Split(gUnZip, "(^|^)")

        ' Here the gUnZip_php result is checked, and an empty or expired reply returns before the
        ' DELETE, so the local table is kept when the server sends nothing usable.
        If gUnZip = "" Then
            Exit Sub
        End If
        If gUnZip = "Your account expired." Then
            Exit Sub
        End If
        ' The table is emptied only once the reply has passed both checks; a failure after this
        ' point leaves only the records inserted so far.
        cmd.CommandText = "DELETE FROM jobsheet_opto;"
        cmd.ExecuteNonQuery()
        Dim loop_int As Integer = 1
        ' The starting label is saved so that each record sets tLabel to that text, a new line and
        ' the count, instead of piling counts up; with "Jobsheet" the third non-empty record gives
        ' "Jobsheet", a line break and "3".
        Dim txtLabelBackup As String = tLabel
        For Each line_data As String In word
            Dim rs() As String
            If line_data = "" Then Continue For
            If line_data = "Your account expired." Then Exit For
            ' The count only rises for records that reach this point, so skipped empty records are
            ' not counted.
            tLabel = txtLabelBackup & vbNewLine & loop_int
            loop_int = loop_int + 1
            rs = Split(line_data, "~~")

            ' Uses the same 61-column layout, quote removal and offline '0' as the per-job import,
            ' so each record needs at least 61 fields.
            cmd.CommandText = "INSERT INTO jobsheet_opto(jobuuid, jobno, companyid, refuuid, customeruuid, optometry_admin_uuid, optician_admin_uuid, jobdate, R_SPH, R_CYL, R_AX, R_ADD, R_VA, L_SPH, L_CYL, L_AX, L_ADD, L_VA, PD, SEG_HT, OC_HT, frame, lenses, remark, photo1, photo_remark1, photo2, photo_remark2, photo3, photo_remark3, photo4, photo_remark4, opto_print, photo1_print, photo2_print, photo3_print, photo4_print, photo5, photo_remark5, photo5_print, photo6, photo_remark6, photo6_print, L_SEG_HT, L_OC_HT, R_PD, L_PD, jobprefix, branchuuid, R_BC, L_BC, R_DIA, L_DIA, lens_type, history, photo_eye_draw_R, photo_eye_draw_remark_R, photo_eye_draw_print_R, photo_eye_draw_L, photo_eye_draw_remark_L, photo_eye_draw_print_L, offline) " & _
            "values ('" & rs(0).ToString.Replace("'", "") & _
            "','" & rs(1).ToString.Replace("'", "") & _
            "','" & rs(2).ToString.Replace("'", "") & _
            "','" & rs(3).ToString.Replace("'", "") & _
            "','" & rs(4).ToString.Replace("'", "") & _
            "','" & rs(5).ToString.Replace("'", "") & _
            "','" & rs(6).ToString.Replace("'", "") & _
            "','" & rs(7).ToString.Replace("'", "") & _
            "','" & rs(8).ToString.Replace("'", "") & _
            "','" & rs(9).ToString.Replace("'", "") & _
            "','" & rs(10).ToString.Replace("'", "") & _
            "','" & rs(11).ToString.Replace("'", "") & _
            "','" & rs(12).ToString.Replace("'", "") & _
            "','" & rs(13).ToString.Replace("'", "") & _
            "','" & rs(14).ToString.Replace("'", "") & _
            "','" & rs(15).ToString.Replace("'", "") & _
            "','" & rs(16).ToString.Replace("'", "") & _
            "','" & rs(17).ToString.Replace("'", "") & _
            "','" & rs(18).ToString.Replace("'", "") & _
            "','" & rs(19).ToString.Replace("'", "") & _
            "','" & rs(20).ToString.Replace("'", "") & _
            "','" & rs(21).ToString.Replace("'", "") & _
            "','" & rs(22).ToString.Replace("'", "") & _
            "','" & rs(23).ToString.Replace("'", "") & _
            "','" & rs(24).ToString.Replace("'", "") & _
            "','" & rs(25).ToString.Replace("'", "") & _
            "','" & rs(26).ToString.Replace("'", "") & _
            "','" & rs(27).ToString.Replace("'", "") & _
            "','" & rs(28).ToString.Replace("'", "") & _
            "','" & rs(29).ToString.Replace("'", "") & _
            "','" & rs(30).ToString.Replace("'", "") & _
            "','" & rs(31).ToString.Replace("'", "") & _
            "','" & rs(32).ToString.Replace("'", "") & _
            "','" & rs(33).ToString.Replace("'", "") & _
            "','" & rs(34).ToString.Replace("'", "") & _
            "','" & rs(35).ToString.Replace("'", "") & _
            "','" & rs(36).ToString.Replace("'", "") & _
            "','" & rs(37).ToString.Replace("'", "") & _
            "','" & rs(38).ToString.Replace("'", "") & _
            "','" & rs(39).ToString.Replace("'", "") & _
            "','" & rs(40).ToString.Replace("'", "") & _
            "','" & rs(41).ToString.Replace("'", "") & _
            "','" & rs(42).ToString.Replace("'", "") & _
            "','" & rs(43).ToString.Replace("'", "") & _
            "','" & rs(44).ToString.Replace("'", "") & _
            "','" & rs(45).ToString.Replace("'", "") & _
            "','" & rs(46).ToString.Replace("'", "") & _
            "','" & rs(47).ToString.Replace("'", "") & _
            "','" & rs(48).ToString.Replace("'", "") & _
            "','" & rs(49).ToString.Replace("'", "") & _
            "','" & rs(50).ToString.Replace("'", "") & _
            "','" & rs(51).ToString.Replace("'", "") & _
            "','" & rs(52).ToString.Replace("'", "") & _
            "','" & rs(53).ToString.Replace("'", "") & _
            "','" & rs(54).ToString.Replace("'", "") & _
            "','" & rs(55).ToString.Replace("'", "") & _
            "','" & rs(56).ToString.Replace("'", "") & _
            "','" & rs(57).ToString.Replace("'", "") & _
            "','" & rs(58).ToString.Replace("'", "") & _
            "','" & rs(59).ToString.Replace("'", "") & _
            "','" & rs(60).ToString.Replace("'", "") & "', '0')"

            cmd.ExecuteNonQuery()
        Next
        cmd.Connection.Close()
    End Sub

    ''' <summary>
    ''' Sends every local jobsheet_opto_ext row flagged offline '1', '2' or '3' to
    ''' set_jobsheet_opto_ext.php, one POST per row, on the API path rather than APIv2.
    ''' </summary>
    Sub uploadJobSheetOptoExt(ByRef tLabel As String)
        Dim loop_int As Integer
        Dim getcmd_special As SqlCommand = getCmd()
        getcmd_special.Connection.Open()

        Dim requestUri_special As New Uri(varWELSALIXLink & "API/set_jobsheet_opto_ext.php")

        ' The rows are read through a SqlDataReader, which keeps this connection busy until the
        ' reader is closed after the loop.
        getcmd_special.CommandText = "select * from jobsheet_opto_ext where offline = '1' or offline= '2' or offline = '3';"
        Dim myReader_special As SqlDataReader = getcmd_special.ExecuteReader()
        Dim newStream_special As String
        newStream_special = ""
        loop_int = 1
        Dim txtLabelBackup As String = tLabel
        Do While myReader_special.Read
            tLabel = txtLabelBackup & vbNewLine & loop_int
            loop_int = loop_int + 1
            Dim requestdata As String
            ' A new WebRequest is created for each row because a request object can only be sent
            ' once.
            Dim request_special As WebRequest = WebRequest.Create(requestUri_special)
            request_special.ContentType = "application/x-www-form-urlencoded"
            request_special.Method = "POST"

            ' Each column is appended under its own field name using ToString, so a DBNull column
            ' is sent as an empty value; offline is sent as stored, letting the server see whether
            ' the row was flagged 1, 2 or 3.
            requestdata = "key=" & apikey & _
            "&jobextuuid=" & myReader_special.Item("jobextuuid").ToString & _
            "&jobuuid=" & myReader_special.Item("jobuuid").ToString & _
            "&companyid=" & myReader_special.Item("companyid").ToString & _
            "&R_SPH=" & myReader_special.Item("R_SPH").ToString & _
            "&R_CYL=" & myReader_special.Item("R_CYL").ToString & _
            "&R_AX=" & myReader_special.Item("R_AX").ToString & _
            "&R_ADD=" & myReader_special.Item("R_ADD").ToString & _
            "&R_VA=" & myReader_special.Item("R_VA").ToString & _
            "&L_SPH=" & myReader_special.Item("L_SPH").ToString & _
            "&L_CYL=" & myReader_special.Item("L_CYL").ToString & _
            "&L_AX=" & myReader_special.Item("L_AX").ToString & _
            "&L_ADD=" & myReader_special.Item("L_ADD").ToString & _
            "&L_VA=" & myReader_special.Item("L_VA").ToString & _
            "&N_PD=" & myReader_special.Item("N_PD").ToString & _
            "&R_PD=" & myReader_special.Item("R_PD").ToString & _
            "&L_PD=" & myReader_special.Item("L_PD").ToString & _
            "&R_SEG_HT=" & myReader_special.Item("R_SEG_HT").ToString & _
            "&L_SEG_HT=" & myReader_special.Item("L_SEG_HT").ToString & _
            "&R_OC_HT=" & myReader_special.Item("R_OC_HT").ToString & _
            "&L_OC_HT=" & myReader_special.Item("L_OC_HT").ToString & _
            "&opto_print=" & myReader_special.Item("opto_print").ToString & _
            "&opto_ext_type=" & myReader_special.Item("opto_ext_type").ToString & _
            "&R_BC=" & myReader_special.Item("R_BC").ToString & _
            "&L_BC=" & myReader_special.Item("L_BC").ToString & _
            "&R_DIA=" & myReader_special.Item("R_DIA").ToString & _
            "&L_DIA=" & myReader_special.Item("L_DIA").ToString & _
            "&lens_type=" & myReader_special.Item("lens_type").ToString & _
            "&offline=" & myReader_special.Item("offline").ToString

            Dim bytes_special As Byte() = New System.Text.ASCIIEncoding().GetBytes(requestdata)
            Dim os_special As Stream = Nothing

            ' Any failure while sending or reading the reply is swallowed, so one bad row does not
            ' stop the rest; the local offline flag is not changed here either way.
            Try
                request_special.ContentLength = bytes_special.Length    'Count bytes to send
                os_special = request_special.GetRequestStream()
                os_special.Write(bytes_special, 0, bytes_special.Length)         'Send it

                Dim response_special As WebResponse = request_special.GetResponse()
                Dim sr_special As StreamReader = New StreamReader(response_special.GetResponseStream())

                newStream_special = string_func_cls.Strip(sr_special.ReadToEnd.Trim()).Trim()
            Catch ex As Exception

            End Try
            ' Closing in a separate Try means that when GetRequestStream failed and os_special is
            ' still Nothing, the resulting exception is caught and the loop moves on to the next
            ' row.
            Try
                os_special.Close()
            Catch ex As Exception

            End Try
        Loop
        ' The reader is closed before the connection it is using.
        myReader_special.Close()
        getcmd_special.Connection.Close()


    End Sub

    ''' <summary>
    ''' Replaces jobsheet_opto_ext with the rows from get_jobsheet_opto_ext.php, following the same
    ''' request, check, delete and insert order as importJobSheetOpto.
    ''' </summary>
    Sub importJobSheetOptoExt(ByRef tLabel As String)
        Dim cmd As SqlCommand = getCmd()
        cmd.Connection.Open()

        Dim requestUri As New Uri(varWELSALIXLink & "APIv2/get_jobsheet_opto_ext.php")
        Dim request As WebRequest = WebRequest.Create(requestUri)


        request.ContentType = "application/x-www-form-urlencoded"
        request.Method = "POST"


        Dim bytes As Byte() = System.Text.Encoding.ASCII.GetBytes("key=" & apikey)
        request.ContentLength = bytes.Length

        Dim os As Stream = request.GetRequestStream()
        os.Write(bytes, 0, bytes.Length)

        Try
            os.Close()
        Catch ex As Exception
            MsgBox(ex.Message)
        End Try
        Dim response As WebResponse = request.GetResponse()
        Dim sr As StreamReader = New StreamReader(response.GetResponseStream())


        Dim newStream As String = string_func_cls.Strip(sr.ReadToEnd.Trim()).Trim()
        Dim gUnZip As String = gUnZip_php(newStream)
        Dim word() As String = Split(gUnZip, "(^|^)")

        ' An empty or expired reply returns before the DELETE, so the existing extension rows are
        ' kept.
        If gUnZip = "" Then
            Exit Sub
        End If
        If gUnZip = "Your account expired." Then
            Exit Sub
        End If
        ' From here the table holds only what this import inserts; a failure mid-loop leaves a
        ' partial set.
        cmd.CommandText = "DELETE FROM jobsheet_opto_ext;"
        cmd.ExecuteNonQuery()
        Dim loop_int As Integer = 1
        Dim txtLabelBackup As String = tLabel
        For Each line_data As String In word
            Dim rs() As String
            If line_data = "" Then Continue For
            If line_data = "Your account expired." Then Exit For
            ' Same progress text as the other imports: saved label, a new line and the count of
            ' non-empty records so far.
            tLabel = txtLabelBackup & vbNewLine & loop_int
            loop_int = loop_int + 1
            rs = Split(line_data, "~~")

            ' Each record needs at least 28 fields, rs(0) to rs(27), mapped to the listed columns
            ' in order. Here opto_ext_type comes fourth and jobextid is included, which is not the
            ' order or set of fields the upload sends. Offline is written as '0' so
            ' uploadJobSheetOptoExt does not resend these rows.
            cmd.CommandText = "INSERT INTO jobsheet_opto_ext(jobextuuid, jobuuid, companyid, opto_ext_type, R_SPH, R_CYL, R_AX, R_ADD, R_VA, L_SPH, L_CYL, L_AX, L_ADD, L_VA, N_PD, R_PD, L_PD, R_SEG_HT, L_SEG_HT, R_OC_HT, L_OC_HT, opto_print, jobextid, R_BC, L_BC, R_DIA, L_DIA, lens_type, offline) " & _
            "values ('" & rs(0).ToString.Replace("'", "") & _
            "','" & rs(1).ToString.Replace("'", "") & _
            "','" & rs(2).ToString.Replace("'", "") & _
            "','" & rs(3).ToString.Replace("'", "") & _
            "','" & rs(4).ToString.Replace("'", "") & _
            "','" & rs(5).ToString.Replace("'", "") & _
            "','" & rs(6).ToString.Replace("'", "") & _
            "','" & rs(7).ToString.Replace("'", "") & _
            "','" & rs(8).ToString.Replace("'", "") & _
            "','" & rs(9).ToString.Replace("'", "") & _
            "','" & rs(10).ToString.Replace("'", "") & _
            "','" & rs(11).ToString.Replace("'", "") & _
            "','" & rs(12).ToString.Replace("'", "") & _
            "','" & rs(13).ToString.Replace("'", "") & _
            "','" & rs(14).ToString.Replace("'", "") & _
            "','" & rs(15).ToString.Replace("'", "") & _
            "','" & rs(16).ToString.Replace("'", "") & _
            "','" & rs(17).ToString.Replace("'", "") & _
            "','" & rs(18).ToString.Replace("'", "") & _
            "','" & rs(19).ToString.Replace("'", "") & _
            "','" & rs(20).ToString.Replace("'", "") & _
            "','" & rs(21).ToString.Replace("'", "") & _
            "','" & rs(22).ToString.Replace("'", "") & _
            "','" & rs(23).ToString.Replace("'", "") & _
            "','" & rs(24).ToString.Replace("'", "") & _
            "','" & rs(25).ToString.Replace("'", "") & _
            "','" & rs(26).ToString.Replace("'", "") & _
            "','" & rs(27).ToString.Replace("'", "") & "', '0')"

            cmd.ExecuteNonQuery()
        Next
        cmd.Connection.Close()
    End Sub


    ''' <summary>
    ''' Uploads each doc_service_by row flagged offline '1', '2' or '3' to set_doc_service_by.php,
    ''' one POST per row, with the same per-row progress text and swallow-and-continue error
    ''' handling as uploadJobSheetOptoExt.
    ''' </summary>
    Sub uploadDocServiceBy(ByRef tLabel As String)
        Dim loop_int As Integer
        Dim getcmd_special As SqlCommand = getCmd()
        getcmd_special.Connection.Open()

        Dim requestUri_special As New Uri(varWELSALIXLink & "API/set_doc_service_by.php")

        getcmd_special.CommandText = "select * from doc_service_by where offline = '1' or offline= '2' or offline = '3';"
        Dim myReader_special As SqlDataReader = getcmd_special.ExecuteReader()
        Dim newStream_special As String
        newStream_special = ""
        loop_int = 1
        Dim txtLabelBackup As String = tLabel
        Do While myReader_special.Read
            tLabel = txtLabelBackup & vbNewLine & loop_int
            loop_int = loop_int + 1
            Dim requestdata As String
            Dim request_special As WebRequest = WebRequest.Create(requestUri_special)
            request_special.ContentType = "application/x-www-form-urlencoded"
            request_special.Method = "POST"

            ' Only six columns are sent besides the key, each taken with ToString, so a DBNull
            ' value goes out empty.
            requestdata = "key=" & apikey & _
            "&docsrvcbyuuid=" & myReader_special.Item("docsrvcbyuuid").ToString & _
            "&companyid=" & myReader_special.Item("companyid").ToString & _
            "&posdtluuid=" & myReader_special.Item("posdtluuid").ToString & _
            "&adminuuid=" & myReader_special.Item("adminuuid").ToString & _
            "&commission=" & myReader_special.Item("commission").ToString & _
            "&offline=" & myReader_special.Item("offline").ToString

            Dim bytes_special As Byte() = New System.Text.ASCIIEncoding().GetBytes(requestdata)
            Dim os_special As Stream = Nothing

            ' A failed send or read for one row is ignored and the loop goes on to the next row.
            Try
                request_special.ContentLength = bytes_special.Length    'Count bytes to send
                os_special = request_special.GetRequestStream()
                os_special.Write(bytes_special, 0, bytes_special.Length)         'Send it

                Dim response_special As WebResponse = request_special.GetResponse()
                Dim sr_special As StreamReader = New StreamReader(response_special.GetResponseStream())

                newStream_special = string_func_cls.Strip(sr_special.ReadToEnd.Trim()).Trim()
            Catch ex As Exception

            End Try
            ' A row whose request stream never opened leaves os_special as Nothing; the exception
            ' from closing it is caught here.
            Try
                os_special.Close()
            Catch ex As Exception

            End Try
        Loop
        ' The reader is closed first, then its connection.
        myReader_special.Close()
        getcmd_special.Connection.Close()

    End Sub

End Class
