' Synchronises leave data and admin records between the local SQL Server database, the remote web
' API at varWELSALIXLink and an encrypted local admin file. The two import methods post the API
' key, decode the reply with gUnZip_php, split it into records on "(^|^)" and fields on "~~", then
' replace the whole local table with one DELETE followed by prepared inserts marked offline = 0.
' uploadLeaveType goes the other way and posts each locally flagged leave_type row as a form.
' ImportAdminOffline rewrites the admin file, refreshing one admin's fields from the database.
' Each database method takes its own command from getCmd and reports progress through a ByRef
' label string.
Imports System.Net
Imports System.IO
Imports System.Text
Imports System.Web
Imports System.Security.Cryptography
Imports System.Windows.Forms

Imports System.IO.Compression
Imports System.Data
Imports System.Data.SqlClient

Partial Public Class WelsalixOnline

  

    ''' <summary>
    ''' Replaces every leave_status row with the list the server returns. tLabel is ByRef, so the
    ''' caller sees its original text followed by a new line holding the number of the last record
    ''' handled; for example, "Sync" becomes "Sync" &amp; vbCrLf &amp; "3" after the third insert.
    ''' </summary>
    Public Sub importLeaveStatus(ByRef tLabel As String)
        Dim cmd As SqlClient.SqlCommand
        cmd = getCmd()
        cmd.Connection.Open()
        Dim uri As New Uri(varWELSALIXLink + "APIv2/get_leave_status.php")
        Dim request As WebRequest = WebRequest.Create(uri)
        request.ContentType = "application/x-www-form-urlencoded"
        request.Method = "POST"
        Dim bytes As Byte() = Encoding.ASCII.GetBytes("key=" + apikey)
        Dim os As Stream = Nothing

        ' ContentLength has to be set before GetRequestStream, because the request headers are
        ' fixed once the stream is opened.
        request.ContentLength = bytes.Length
        os = request.GetRequestStream()
        os.Write(bytes, 0, bytes.Length)

        Try
            ' Closing the request stream completes the body. A failure here is only shown in a
            ' message box, and GetResponse still runs afterwards.
            os.Close()
        Catch ex As Exception
            MsgBox(ex.Message)
        End Try

        'get response
        Dim webResponse As WebResponse = request.GetResponse()
        Dim sr As New IO.StreamReader(webResponse.GetResponseStream)
        Dim rstring As String
        rstring = string_func_cls.Strip(sr.ReadToEnd.Trim).Trim

        Dim uncZip As String
        uncZip = gUnZip_php(rstring)

        Dim leaves() As String
        ' The separator is the literal five-character text "(^|^)". Split treats it as plain text,
        ' not a pattern, and any empty pieces at the ends are skipped by the loop below.
        leaves = Split(uncZip, "(^|^)")

        ' Both checks test rstring, the text before gUnZip_php. An empty reply or the plain expiry
        ' message therefore ends the method before the local table is touched.
        If rstring = "" Then
            Return


        ElseIf rstring = "Your account expired." Then
            Return
        End If

        ' The DELETE makes the import a full replacement, so rows absent from the reply are lost.
        ' No transaction wraps the DELETE and the inserts, so an exception in the loop leaves only
        ' the rows inserted before it.
        cmd.CommandText = "DELETE FROM leave_status;"
        cmd.ExecuteNonQuery()

        cmd.CommandText = "INSERT INTO leave_status(status_id, status_name, offline) " & _
        "values (@status_id, @status_name, @offline)"


        cmd.Parameters.Clear()
        tsql_mysql.t_my_param(cmd, "@status_id", SqlDbType.Int, 0)
        tsql_mysql.t_my_param(cmd, "@status_name", SqlDbType.NVarChar, 20)
        tsql_mysql.t_my_param(cmd, "@offline", SqlDbType.Int, 0)

        ' The parameters are declared and the command is prepared once. Each loop pass then only
        ' sets values and executes.
        cmd.Prepare()
        Dim i As Integer
        Dim tL As String
        Dim lines() As String
        i = 1
        tL = tLabel
        For Each line As String In leaves
            ' The expiry text can also arrive as a record. It stops the loop, and the rows already
            ' inserted stay.
            If line = "" Then
                Continue For
            ElseIf line = "Your account expired." Then
                Exit For
            End If
            ' tL keeps the caller's original label, so each pass replaces the counter line instead
            ' of adding another one.
            tLabel = tL & vbCrLf & i
            i = i + 1
            ' Each record is status_id~~status_name. A record without "~~" throws IndexOutOfRange
            ' at lines(1).
            lines = Split(line, "~~")
            ' Val reads leading digits and gives 0 for text that is not numeric: "7" gives 7, "7a"
            ' gives 7 and "x" gives 0.
            cmd.Parameters("@status_id").Value = Val(lines(0).ToString)
            cmd.Parameters("@status_name").Value = lines(1).ToString
            cmd.Parameters("@offline").Value = 0
            cmd.ExecuteNonQuery()
        Next
        cmd.Connection.Close()
        Return

    End Sub

    ''' <summary>
    ''' Posts every leave_type row whose offline column is 1, 2 or 3 to the server, one request per
    ''' row, with each column sent as a form field of the same name. The reader keeps the connection
    ''' busy until callLog.Close(). tLabel gets the same running counter as in the import methods.
    ''' </summary>
    Public Sub uploadLeaveType(ByRef tLabel As String)
        Dim cmd As SqlClient.SqlCommand
        cmd = getCmd()
        cmd.Connection.Open()
        Dim ur As Uri
        Dim req As WebRequest
        Dim post As Byte()
        Dim dataStream As Stream
        Dim callLog As SqlClient.SqlDataReader
        Dim resp As WebResponse
        Dim sr As IO.StreamReader
        Dim rstring As String
        ' This uses the API path, while the import methods call APIv2 paths.
        ur = New Uri(varWELSALIXLink + "API/set_leave_type.php")

        ' offline is compared as the text '1', '2' and '3'. Rows with 0 or null in that column are
        ' not sent.
        cmd.CommandText = "select * from leave_type where offline = '1' or offline= '2' or offline = '3';"
        callLog = cmd.ExecuteReader
        Dim finishUpdate As String
        finishUpdate = ""

        Dim ii As Integer, t As String
        ii = 1
        t = tLabel


        Do While callLog.Read

            tLabel = t & vbCrLf & ii
            ii = ii + 1

            ' A new WebRequest is created for every row because each WebRequest can be sent only
            ' once.
            req = WebRequest.Create(ur)
            req.ContentType = "application/x-www-form-urlencoded"
            req.Method = "POST"

            ' Values are the reader's ToString text joined with = and &. A null column becomes an
            ' empty string, because DBNull.ToString returns "".
            post = Encoding.ASCII.GetBytes("key=" + apikey + "&leave_type_id=" + callLog("leave_type_id").ToString + "&company_id=" + callLog("company_id").ToString + _
                                                         "&leave_type=" + callLog("leave_type").ToString + "&leave_code=" + callLog("leave_code").ToString + "&leave_desc=" + callLog("leave_desc").ToString + _
                                                         "&apply_before=" + callLog("apply_before").ToString + "&apply_after=" + callLog("apply_after").ToString + "&load_when_register=" + callLog("load_when_register").ToString + _
                                                         "&carry_forward=" + callLog("carry_forward").ToString + "&carry_forward_max=" + callLog("carry_forward_max").ToString + "&carry_forward_day=" + callLog("carry_forward_day").ToString + _
                                                         "&carry_forward_life_time=" + callLog("carry_forward_life_time").ToString + "&exceed_entitlement=" + callLog("exceed_entitlement").ToString + "&float_round_to1=" + callLog("float_round_to1").ToString + _
                                                         "&float_round_to2=" + callLog("float_round_to2").ToString + "&one_time_usage=" + callLog("one_time_usage").ToString + "&surviving_child=" + callLog("surviving_child").ToString + _
                                                         "&married=" + callLog("married").ToString + "&sex=" + callLog("sex").ToString + "&apply_by_own=" + callLog("apply_by_own").ToString + _
                                                         "&apply_by_supervisor=" + callLog("apply_by_supervisor").ToString + "&display_on_web=" + callLog("display_on_web").ToString + "&parent_leave_type_id=" + callLog("parent_leave_type_id").ToString + _
                                                         "&include_offday=" + callLog("include_offday").ToString + "&HL_id=" + callLog("HL_id").ToString + "&earn_method=" + callLog("earn_method").ToString + _
                                                         "&allow_negative=" + callLog("allow_negative").ToString + "&leavetypeuuid=" + callLog("leavetypeuuid").ToString + "&to_burn=" + callLog("to_burn").ToString + _
                                                          "&max_apply=" + callLog("max_apply").ToString + "&max_apply_include_offday=" + callLog("max_apply_include_offday").ToString + "&start_earn_after_months=" + callLog("start_earn_after_months").ToString + _
                                                          "&parent_leave_type_uuid=" + callLog("parent_leave_type_uuid").ToString + "&must_attch=" + callLog("must_attch").ToString + _
                                                         "&offline=" + callLog("offline").ToString)


            dataStream = Nothing
            ' Any error while sending or reading the reply is swallowed, so one failing row does
            ' not stop the remaining rows. This method never changes the offline flag of a row it
            ' sends.
            Try
                req.ContentLength = post.Length
                dataStream = req.GetRequestStream()
                dataStream.Write(post, 0, post.Length)
                resp = req.GetResponse
                sr = New IO.StreamReader(resp.GetResponseStream)
                rstring = string_func_cls.Strip(sr.ReadToEnd.Trim).Trim

            Catch ex As Exception

            End Try

            ' dataStream stays Nothing when GetRequestStream failed, so Close throws; that
            ' exception is caught and ignored as well.
            Try
                dataStream.Close()
            Catch ex As Exception

            End Try

        Loop

        ' The reader has to be closed before the connection it runs on.
        callLog.Close()
        cmd.Connection.Close()

    End Sub
    ''' <summary>
    ''' Replaces every leave_type row with the server's list. It follows the same request, decode,
    ''' DELETE and prepared-insert steps as importLeaveStatus, but with 35 parameters per row.
    ''' tLabel is updated the same way.
    ''' </summary>
    Public Sub importLeaveType(ByRef tLabel As String)
        Dim cmd As SqlClient.SqlCommand
        cmd = getCmd()
        cmd.Connection.Open()
        Dim uri As New Uri(varWELSALIXLink + "APIv2/get_leave_type.php")
        Dim request As WebRequest = WebRequest.Create(uri)
        request.ContentType = "application/x-www-form-urlencoded"
        request.Method = "POST"
        Dim bytes As Byte() = Encoding.ASCII.GetBytes("key=" + apikey)
        Dim os As Stream = Nothing

        request.ContentLength = bytes.Length
        os = request.GetRequestStream()
        os.Write(bytes, 0, bytes.Length)

        Try
            os.Close()
        Catch ex As Exception
            MsgBox(ex.Message)
        End Try

        'get response
        Dim webResponse As WebResponse = request.GetResponse()
        Dim sr As New IO.StreamReader(webResponse.GetResponseStream)
        Dim rstring As String
        rstring = string_func_cls.Strip(sr.ReadToEnd.Trim).Trim

        Dim uncZip As String
        uncZip = gUnZip_php(rstring)

        Dim leaves() As String
        leaves = Split(uncZip, "(^|^)")

        ' Both checks test the raw rstring, not the decoded uncZip text.
        If rstring = "" Then
            Return


        ElseIf rstring = "Your account expired." Then
            Return
        End If

        ' Local rows still waiting for upload (offline 1, 2 or 3) are deleted along with the rest.
        ' Their changes reach the server only if uploadLeaveType ran before this method.
        cmd.CommandText = "DELETE FROM leave_type;"
        cmd.ExecuteNonQuery()
        cmd.CommandText = "INSERT INTO leave_type(leave_type_id, company_id, leave_type, leave_code, leave_desc, apply_before, apply_after, load_when_register, carry_forward, carry_forward_max, carry_forward_day, carry_forward_life_time, exceed_entitlement, float_round_to1, float_round_to2, one_time_usage, surviving_child, married, sex, apply_by_own, apply_by_supervisor, display_on_web, parent_leave_type_id, include_offday, HL_id, earn_method, allow_negative, leavetypeuuid, offline, to_burn, max_apply, max_apply_include_offday, start_earn_after_months, parent_leave_type_uuid, must_attch) " & _
                "values (@leave_type_id, @company_id, @leave_type, @leave_code, @leave_desc, @apply_before, @apply_after, @load_when_register, @carry_forward, @carry_forward_max, @carry_forward_day, @carry_forward_life_time, @exceed_entitlement, @float_round_to1, @float_round_to2, @one_time_usage, @surviving_child, @married, @sex, @apply_by_own, @apply_by_supervisor, @display_on_web, @parent_leave_type_id, @include_offday, @HL_id, @earn_method, @allow_negative, @leavetypeuuid, @offline, @to_burn, @max_apply, @max_apply_include_offday, @start_earn_after_months, @parent_leave_type_uuid, @must_attch);"

        cmd.Parameters.Clear()

        ' The trailing numbers give each parameter's position in the INSERT. They match the
        ' record's field index only up to 27. From @to_burn onward the field index is one lower,
        ' because @offline takes no field from the record.
        tsql_mysql.t_my_param(cmd, "@leave_type_id", SqlDbType.Int, 0)                      '0
        tsql_mysql.t_my_param(cmd, "@company_id", SqlDbType.Int, 0)                         '1
        tsql_mysql.t_my_param(cmd, "@leave_type", SqlDbType.NVarChar, 50)                '2
        tsql_mysql.t_my_param(cmd, "@leave_code", SqlDbType.NVarChar, 20)                '3
        tsql_mysql.t_my_param(cmd, "@leave_desc", SqlDbType.NText, 3000)                 '4
        tsql_mysql.t_my_param(cmd, "@apply_before", SqlDbType.Int, 0)                       '5
        tsql_mysql.t_my_param(cmd, "@apply_after", SqlDbType.Int, 0)                        '6
        tsql_mysql.t_my_param(cmd, "@load_when_register", SqlDbType.NVarChar, 10)        '7
        tsql_mysql.t_my_param(cmd, "@carry_forward", SqlDbType.NVarChar, 10)             '8
        tsql_mysql.t_my_param(cmd, "@carry_forward_max", SqlDbType.Int, 0)                  '9
        tsql_mysql.t_my_param(cmd, "@carry_forward_day", SqlDbType.Int, 0)                  '10
        tsql_mysql.t_my_param(cmd, "@carry_forward_life_time", SqlDbType.Int, 0)            '11
        tsql_mysql.t_my_param(cmd, "@exceed_entitlement", SqlDbType.NVarChar, 10)        '12
        tsql_mysql.t_my_param(cmd, "@float_round_to1", SqlDbType.NVarChar, 10)           '13
        tsql_mysql.t_my_param(cmd, "@float_round_to2", SqlDbType.NVarChar, 10)           '14
        tsql_mysql.t_my_param(cmd, "@one_time_usage", SqlDbType.NVarChar, 10)            '15
        tsql_mysql.t_my_param(cmd, "@surviving_child", SqlDbType.Int, 0)                    '16
        tsql_mysql.t_my_param(cmd, "@married", SqlDbType.NVarChar, 10)                   '17
        tsql_mysql.t_my_param(cmd, "@sex", SqlDbType.NVarChar, 10)                       '18
        tsql_mysql.t_my_param(cmd, "@apply_by_own", SqlDbType.NVarChar, 10)              '19
        tsql_mysql.t_my_param(cmd, "@apply_by_supervisor", SqlDbType.NVarChar, 10)       '20
        tsql_mysql.t_my_param(cmd, "@display_on_web", SqlDbType.NVarChar, 10)       '21
        tsql_mysql.t_my_param(cmd, "@parent_leave_type_id", SqlDbType.Int, 0)              '22
        tsql_mysql.t_my_param(cmd, "@include_offday", SqlDbType.NVarChar, 10)            '23
        tsql_mysql.t_my_param(cmd, "@HL_id", SqlDbType.Int, 0)                              '24
        tsql_mysql.t_my_param(cmd, "@earn_method", SqlDbType.NVarChar, 50)              '25
        tsql_mysql.t_my_param(cmd, "@allow_negative", SqlDbType.NVarChar, 10)            '26
        tsql_mysql.t_my_param(cmd, "@leavetypeuuid", SqlDbType.NVarChar, 40)       '27
        tsql_mysql.t_my_param(cmd, "@offline", SqlDbType.Int, 0)                    '28
        tsql_mysql.t_my_param(cmd, "@to_burn", SqlDbType.Int, 0)                    '29
        tsql_mysql.t_my_param(cmd, "@max_apply", SqlDbType.Int, 0)                    '30
        tsql_mysql.t_my_param(cmd, "@max_apply_include_offday", SqlDbType.NVarChar, 10)    '31
        tsql_mysql.t_my_param(cmd, "@start_earn_after_months", SqlDbType.Int, 0)    '32
        tsql_mysql.t_my_param(cmd, "@parent_leave_type_uuid", SqlDbType.NVarChar, 40)    '33
        tsql_mysql.t_my_param(cmd, "@must_attch", SqlDbType.NVarChar, 10)    '34

        cmd.Prepare()
        Dim i As Integer
        Dim tL As String
        Dim lines() As String
        i = 1
        tL = tLabel
        For Each line As String In leaves
            If line = "" Then
                Continue For
            ElseIf line = "Your account expired." Then
                Exit For
            End If
            tLabel = tL & vbCrLf & i
            i = i + 1

            ' A record needs at least 34 fields (indices 0 to 33), or the assignments below throw
            ' IndexOutOfRange.
            lines = Split(line, "~~")

            cmd.Parameters("@leave_type_id").Value = lines(0)
            cmd.Parameters("@company_id").Value = lines(1)
            cmd.Parameters("@leave_type").Value = lines(2)
            cmd.Parameters("@leave_code").Value = lines(3)
            cmd.Parameters("@leave_desc").Value = lines(4)
            ' For optional integer fields, single quotes are removed and an empty result becomes
            ' 0: "'5'" gives "5", and "''" gives 0. Other text that is not numeric still fails
            ' when the command executes.
            cmd.Parameters("@apply_before").Value = If(lines(5).ToString.Replace("'", "") = "", 0, lines(5).ToString.Replace("'", ""))
            cmd.Parameters("@apply_after").Value = If(lines(6).ToString.Replace("'", "") = "", 0, lines(6).ToString.Replace("'", ""))
            cmd.Parameters("@load_when_register").Value = lines(7)
            cmd.Parameters("@carry_forward").Value = lines(8)
            cmd.Parameters("@carry_forward_max").Value = If(lines(9).ToString.Replace("'", "") = "", 0, lines(9).ToString.Replace("'", ""))
            cmd.Parameters("@carry_forward_day").Value = If(lines(10).ToString.Replace("'", "") = "", 0, lines(10).ToString.Replace("'", ""))
            cmd.Parameters("@carry_forward_life_time").Value = If(lines(11).ToString.Replace("'", "") = "", 0, lines(11).ToString.Replace("'", ""))
            cmd.Parameters("@exceed_entitlement").Value = lines(12)
            cmd.Parameters("@float_round_to1").Value = lines(13)
            cmd.Parameters("@float_round_to2").Value = lines(14)
            cmd.Parameters("@one_time_usage").Value = lines(15)
            cmd.Parameters("@surviving_child").Value = If(lines(16).ToString.Replace("'", "") = "", 0, lines(16).ToString.Replace("'", ""))
            cmd.Parameters("@married").Value = lines(17)
            cmd.Parameters("@sex").Value = lines(18)
            cmd.Parameters("@apply_by_own").Value = lines(19)
            cmd.Parameters("@apply_by_supervisor").Value = lines(20)

            cmd.Parameters("@display_on_web").Value = lines(21)

            cmd.Parameters("@parent_leave_type_id").Value = If(lines(22).ToString.Replace("'", "") = "", 0, lines(22).ToString.Replace("'", ""))
            cmd.Parameters("@include_offday").Value = lines(23)
            cmd.Parameters("@HL_id").Value = If(lines(24).ToString.Replace("'", "") = "", 0, lines(24).ToString.Replace("'", ""))
            cmd.Parameters("@earn_method").Value = lines(25)
            cmd.Parameters("@allow_negative").Value = lines(26)
            cmd.Parameters("@leavetypeuuid").Value = lines(27)
            ' offline is always set to 0 instead of being read from the record, which keeps
            ' imported rows out of uploadLeaveType's 1/2/3 selection. From here on, record field
            ' 28 feeds @to_burn, and so on down the list.
            cmd.Parameters("@offline").Value = 0
            ' Val gives 0 for empty or non-numeric fields and keeps leading digits, so "3d" gives
            ' 3.
            cmd.Parameters("@to_burn").Value = Val(lines(28).ToString)
            cmd.Parameters("@max_apply").Value = Val(lines(29).ToString)
            cmd.Parameters("@max_apply_include_offday").Value = lines(30)
            cmd.Parameters("@start_earn_after_months").Value = Val(lines(31).ToString)
            cmd.Parameters("@parent_leave_type_uuid").Value = lines(32)
            cmd.Parameters("@must_attch").Value = lines(33).ToString
            cmd.ExecuteNonQuery()
        Next
        cmd.Connection.Close()
        Return

    End Sub

    ''' <summary>
    ''' Rewrites the encrypted admin file. In each record whose field 7 equals the ID that
    ''' getAdminIDviaUUID returns for adminuuid, the stored usercode, password, branch,
    ''' grouppermissionid and usertype are replaced with values from the admin table. Every other
    ''' record is copied unchanged. When it finishes, it returns 0 as an Object, since no As clause
    ''' is given.
    ''' </summary>
    Function ImportAdminOffline(ByVal adminuuid As String)

        Dim dt As New DataTable
        Dim formData As String = ""
        Dim TripleDes As New WelsalixTripleDes

        Dim contents = "" 'current admin contents
        Dim newContents = ""
        contents = TripleDes.ReadFile(adminFileLoc, "")

        If contents <> "" Then
            ' Records in the decrypted text are separated by "~~", and fields inside a record by
            ' ";".
            Dim lines() As String = Split(contents, "~~")
            ' dicAdminAll is emptied only when the file has content, and nothing in this method
            ' fills it again.
            dicAdminAll.Clear()

            For Each line2 In lines 'each admin content

                Dim lines0() As String = Split(line2, ";")

                ' The first record gets no leading separator and every later one is preceded by
                ' "~~", so the rebuilt text keeps the file's layout.
                If newContents = "" Then
                    newContents = ""
                Else
                    newContents = newContents & "~~"
                End If

                Dim newContents0 As String


                ' Field 22 is optional. Records with 23 or more fields keep it as ";" plus its
                ' value, and shorter records get an empty string.
                Dim recuristr As String = ""
                Try
                    recuristr = ";" + lines0(22)
                Catch ex As Exception
                End Try
                Dim resulta As String = ""
                ' getAdminIDviaUUID runs once per record with the same argument. A failure leaves
                ' resulta empty, so the record is copied from the file.
                Try
                    resulta = getAdminIDviaUUID(adminuuid)
                Catch ex As Exception
                End Try
                ' VB's And evaluates both sides, so lines0(7) is read even when resulta is empty.
                ' A record with fewer than eight fields throws here.
                If resulta <> "" And resulta = lines0(7) Then 'get from database

                    Dim cmdUser As SqlClient.SqlCommand
                    cmdUser = getCmd()
                    ' Single quotes in companyid and adminuuid are doubled so that they stay
                    ' inside the SQL string literals.
                    cmdUser.CommandText = "select usercode, password, branch, grouppermissionid, usertype from admin where company_id = '" & Replace(companyid, "'", "''") & "' and adminuuid = '" & Replace(adminuuid, "'", "''") & "';"
                    Dim adpa As System.Data.SqlClient.SqlDataAdapter = db_conn.getAdp(cmdUser.CommandText)
                    ' dt is declared outside the loop and Fill appends to it, so Rows(0) is always
                    ' the first row ever loaded. A query that returns no rows makes Rows(0) throw.
                    adpa.Fill(dt)
                    ' The rebuilt record takes fields 0 (usercode), 1 (password), 5 (branch), 19
                    ' (grouppermissionid) and 21 (usertype) from the database and the rest from
                    ' the file, then adds recuristr and the usercode again at the end. newContents
                    ' already holds the earlier records, so newContents0 is the whole text so far.
                    newContents0 = newContents + dt.Rows(0)("usercode") + ";" + dt.Rows(0)("password") + ";" + lines0(2) + ";" + lines0(3) + ";" + lines0(4) + ";" + dt.Rows(0)("branch") + ";" + lines0(6) + ";" + _
                                                  lines0(7) + ";" + lines0(8) + ";" + lines0(9) + ";" + lines0(10) + ";" + lines0(11) + ";" + lines0(12) + ";" + lines0(13) + ";" + _
                                                  lines0(14) + ";" + lines0(15) + ";" + lines0(16) + ";" + lines0(17) + ";" + lines0(18) + ";" + dt.Rows(0)("grouppermissionid").ToString + ";" + lines0(20) + ";" + _
                                                  dt.Rows(0)("usertype") + ";" + recuristr + ";" + dt.Rows(0)("usercode")
                Else 'get from file
                    newContents0 = newContents & line2
                End If
                newContents = newContents0

            Next
        End If

        ' When the file read came back empty, newContents is empty too: the failure message is
        ' shown and the file is left as it was.
        If newContents <> "" Then

            Dim fi = New System.IO.FileInfo(adminFileLoc)
            If System.IO.File.Exists(adminFileLoc) Then
                ' The old file is deleted before the new one is saved, so if SaveToFile fails, no
                ' admin file remains at adminFileLoc.
                fi.Delete()
            End If
            TripleDes.SaveToFile(TripleDes.Encrypt(newContents), adminFileLoc)

            ' This runs only after the encrypted text has been written to adminFileLoc.
            GetAdminContentsDES()
        Else
            MsgBox("Get Admin Failed")
        End If


        Return 0

    End Function

End Class
