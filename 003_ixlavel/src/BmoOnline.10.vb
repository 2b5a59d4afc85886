' Keeps the local leave tables in step with a remote web API. Import methods POST the api key,
' clean and unzip the reply, split it into records on "(^|^)" and fields on "~~", then empty the
' local table and reinsert each record with offline set to 0 through one prepared command. Upload
' methods select local rows whose offline value is 1, 2 or 3 and post each row as its own form
' request. Every method rewrites a ByRef label string with a running record count as progress.
' They share getCmd, varBMOLink and apikey, and the imports also use gUnZip_php, t_my_param and
' string_func_cls.Strip.
Imports System.Security.Cryptography
Imports System.IO
Imports DPFP
Imports DPFP.Capture
Imports DPFP.Verification
Imports System.Text


Imports MySql.Data.MySqlClient

Imports DevExpress.Utils
Imports De = DevExpress.XtraEditors
Imports System.Net.Mail
Imports System.Drawing.Imaging
Imports System.Net

Partial Public Class WelsalixOnline




    ''' <summary>
    ''' Rebuilds leave_approval_type from the server list. Each record has eight "~~" fields, and
    ''' fields 4 and 6 are dates.
    ''' </summary>
    Public Sub importLeaveApprovalType(ByRef tLabel As String)
        Dim counter As Integer
        Dim nDate1, nDate2 As Date

        Dim cmd As SqlClient.SqlCommand
        ' getCmd supplies the command and its connection. The connection is opened here and closed
        ' at the end, and every statement below reuses this one command.
        cmd = getCmd()
        cmd.Connection.Open()

        Dim dStream As Stream
        Dim byteArray() As Byte
        Dim dRequest As WebRequest
        Dim dResponse As WebResponse
        Dim dReader As StreamReader

        ' The path is added straight onto varBMOLink, so that value must end with a path separator
        ' for the URL to be valid.
        Dim url As New Uri(varBMOLink & "APIv2/get_leave_approval_type.php")
        dRequest = WebRequest.Create(url)
        dRequest.ContentType = "application/x-www-form-urlencoded"
        dRequest.Method = "POST"

        ' The api key is the only form field. Its ASCII byte count is set as ContentLength before
        ' the request stream is opened, because WebRequest needs the length before anything is
        ' written.
        Dim post As String = "key=" & apikey
        byteArray = System.Text.Encoding.ASCII.GetBytes(post)
        dRequest.ContentLength = byteArray.Length
        dStream = dRequest.GetRequestStream

        Dim responseString As String

        dStream.Write(byteArray, 0, byteArray.Length)

        ' Closing the request stream finishes the request body. A failure here is only shown in a
        ' message box, and the method still goes on to read the response.
        Try
            dStream.Close()
        Catch ex As Exception
            MsgBox(ex.Message)
        End Try

        dResponse = dRequest.GetResponse()
        dReader = New StreamReader(dResponse.GetResponseStream())

        ' The body is trimmed, passed through string_func_cls.Strip and trimmed again. The empty
        ' and expiry checks below test this raw text, not the unzipped text.
        Dim pReturn As String = string_func_cls.Strip(dReader.ReadToEnd().Trim()).Trim()

        responseString = gUnZip_php(pReturn)

        ' Split treats "(^|^)" as one whole separator. A trailing separator leaves an empty last
        ' element, which the loop skips.
        Dim split_br As String() = Split(responseString, "(^|^)")

        ' Both checks run before the DELETE, so an empty reply or the expiry message leaves the
        ' existing local rows in place.
        If pReturn = "" Then Return
        If pReturn = "Your account expired." Then Return

        ' All local rows are replaced by the server set with no transaction around them. An
        ' exception partway through the loop therefore leaves only the records inserted up to that
        ' point.
        cmd.CommandText = "DELETE FROM leave_approval_type;"
        cmd.ExecuteNonQuery()

        cmd.CommandText = "INSERT INTO leave_approval_type(leave_approval_type_id, companyid, leave_approval_type, created_by, created_on, updated_by, updated_on, offline, leave_approval_type_uuid) values (@leave_approval_type_id, @companyid, @leave_approval_type, @created_by, @created_on, @updated_by, @updated_on, @offline, @leave_approval_type_uuid)"
        ' Parameter types and sizes are declared once and the command is prepared. Each loop pass
        ' then only assigns values and executes.
        cmd.Parameters.Clear()
        t_my_param(cmd, "@leave_approval_type_id", SqlDbType.Int, 0)
        t_my_param(cmd, "@companyid", SqlDbType.Int, 0)
        t_my_param(cmd, "@leave_approval_type", SqlDbType.NVarChar, 50)
        t_my_param(cmd, "@created_by", SqlDbType.Int, 0)
        t_my_param(cmd, "@created_on", SqlDbType.DateTime, 0)
        t_my_param(cmd, "@updated_by", SqlDbType.Int, 0)
        t_my_param(cmd, "@updated_on", SqlDbType.DateTime, 0)
        t_my_param(cmd, "@offline", SqlDbType.Int, 0)
        t_my_param(cmd, "@leave_approval_type_uuid", SqlDbType.NVarChar, 40)
        cmd.Prepare()

        counter = 1

        ' tLabel is ByRef, so the caller's string is overwritten for each record with its original
        ' text, a new line and the record number. For example, "Importing" becomes "Importing"
        ' plus a line reading "3" on the third record.
        Dim tOri As String = tLabel

        For Each str2 As String In split_br

            If str2 = "" Then Continue For
            ' An expiry message that arrives as a record ends the import. Rows already inserted
            ' are kept.
            If str2 = "Your account expired." Then Exit For

            tLabel = tOri & vbNewLine & counter

            counter = counter + 1

            Dim my_array() As String = Split(str2, "~~")


            ' Single quotes are stripped and the date is rewritten as "yyyy-MM-dd HH:mm:ss". Text
            ' that fails TryParse sets nDate1 to DateTime.MinValue, whose year is 1, so the fixed
            ' 1900 value is used instead. The catch covers a record too short to have field 4.
            Try
                DateTime.TryParse(my_array(4).ToString.Replace("'", ""), nDate1)
                If nDate1.Year < 1900 Then
                    my_array(4) = "1900-01-01 00:00:00"
                Else
                    my_array(4) = nDate1.ToString("yyyy-MM-dd HH:mm:ss")
                End If
            Catch ex As Exception
                my_array(4) = "1900-01-01 00:00:00"
            End Try

            ' Field 6 is handled the same way. TryParse reassigns nDate2 on every call, so a bad
            ' value never inherits the previous record's date.
            Try
                DateTime.TryParse(my_array(6).ToString.Replace("'", ""), nDate2)
                If nDate2.Year < 1900 Then
                    my_array(6) = "1900-01-01 00:00:00"
                Else
                    my_array(6) = nDate2.ToString("yyyy-MM-dd HH:mm:ss")
                End If
            Catch ex As Exception
                my_array(6) = "1900-01-01 00:00:00"
            End Try

            ' String values are placed in Int and DateTime parameters and converted when the
            ' command runs. Text that cannot convert makes ExecuteNonQuery throw, which ends the
            ' import with the table partly refilled.
            cmd.Parameters("@leave_approval_type_id").Value = my_array(0).ToString.Replace("'", "")
            cmd.Parameters("@companyid").Value = my_array(1).ToString.Replace("'", "")
            cmd.Parameters("@leave_approval_type").Value = my_array(2).ToString.Replace("'", "")
            ' An empty created_by or updated_by is replaced by 0, because an empty string would
            ' not convert to Int.
            cmd.Parameters("@created_by").Value = If(my_array(3).ToString.Replace("'", "") = "", 0, my_array(3).ToString.Replace("'", ""))
            cmd.Parameters("@created_on").Value = my_array(4).ToString.Replace("'", "")
            cmd.Parameters("@updated_by").Value = If(my_array(5).ToString.Replace("'", "") = "", 0, my_array(5).ToString.Replace("'", ""))
            cmd.Parameters("@updated_on").Value = my_array(6).ToString.Replace("'", "")
            ' Imported rows are stored with offline 0, a value the upload queries never select.
            cmd.Parameters("@offline").Value = 0
            cmd.Parameters("@leave_approval_type_uuid").Value = my_array(7).ToString.Replace("'", "")

            cmd.ExecuteNonQuery()

        Next

        cmd.Connection.Close()

    End Sub

    ''' <summary>
    ''' Follows the same request, check, delete and insert flow for leave_daytype. Each record has
    ''' three fields: id, description and a numeric leave value.
    ''' </summary>
    Public Sub importLeaveDaytype(ByRef tLabel As String)
        Dim counter As Integer


        Dim cmd As SqlClient.SqlCommand
        cmd = getCmd()
        cmd.Connection.Open()

        Dim dStream As Stream
        Dim byteArray() As Byte
        Dim dRequest As WebRequest
        Dim dResponse As WebResponse
        Dim dReader As StreamReader

        Dim url As New Uri(varBMOLink & "APIv2/get_leave_daytype.php")
        dRequest = WebRequest.Create(url)
        dRequest.ContentType = "application/x-www-form-urlencoded"
        dRequest.Method = "POST"

        Dim post As String = "key=" & apikey
        byteArray = System.Text.Encoding.ASCII.GetBytes(post)
        dRequest.ContentLength = byteArray.Length
        dStream = dRequest.GetRequestStream

        Dim responseString As String

        dStream.Write(byteArray, 0, byteArray.Length)

        Try
            dStream.Close()
        Catch ex As Exception
            MsgBox(ex.Message)
        End Try

        dResponse = dRequest.GetResponse()
        dReader = New StreamReader(dResponse.GetResponseStream())

        Dim pReturn As String = string_func_cls.Strip(dReader.ReadToEnd().Trim()).Trim()

        responseString = gUnZip_php(pReturn)

        Dim split_br As String() = Split(responseString, "(^|^)")

        If pReturn = "" Then Return
        If pReturn = "Your account expired." Then Return

        cmd.CommandText = "DELETE FROM leave_daytype;"
        cmd.ExecuteNonQuery()

        cmd.CommandText = "INSERT INTO leave_daytype(leave_daytype_id, leave_daytype_desc, leave_value, offline) values (@leave_daytype_id, @leave_daytype_desc, @leave_value, @offline)"
        cmd.Parameters.Clear()
        t_my_param(cmd, "@leave_daytype_id", SqlDbType.Int, 0)
        t_my_param(cmd, "@leave_daytype_desc", SqlDbType.NVarChar, 50)
        t_my_param(cmd, "@leave_value", SqlDbType.Float, 0)
        t_my_param(cmd, "@offline", SqlDbType.Int, 0)
        cmd.Prepare()

        counter = 1

        Dim tOri As String = tLabel

        For Each str2 As String In split_br

            If str2 = "" Then Continue For
            If str2 = "Your account expired." Then Exit For

            tLabel = tOri & vbNewLine & counter

            counter = counter + 1

            Dim my_array() As String = Split(str2, "~~")

            ' Val reads the leading number and ignores the rest, so "2abc" gives 2 and an empty
            ' field gives 0. Unlike the approval-type import, single quotes are not stripped here.
            cmd.Parameters("@leave_daytype_id").Value = Val(my_array(0).ToString)
            cmd.Parameters("@leave_daytype_desc").Value = my_array(1).ToString
            ' leave_value goes into a Float parameter, so fractional values are kept; for example,
            ' "0.5" from the server is stored as 0.5.
            cmd.Parameters("@leave_value").Value = Val(my_array(2).ToString)
            cmd.Parameters("@offline").Value = 0

            cmd.ExecuteNonQuery()

        Next

        cmd.Connection.Close()

    End Sub

    ''' <summary>
    ''' Sends each locally flagged leave_matrix row to the server, one POST per row, in the order
    ''' the reader returns them.
    ''' </summary>
    Public Sub uploadLeaveMatrix(ByRef tLabel As String)

        Dim cmd As SqlClient.SqlCommand
        cmd = getCmd()
        cmd.Connection.Open()

        Dim url As New Uri(varBMOLink & "API/set_leave_matrix.php")

        ' Rows with offline 1, 2 or 3 are sent. Rows with 0, as written by the imports, are left
        ' out.
        cmd.CommandText = "select * from leave_matrix where offline = '1' or offline= '2' or offline = '3';"
        Dim dReader As SqlClient.SqlDataReader = cmd.ExecuteReader()

        Dim post As String = ""
        Dim str_res As String

        Dim counter As Integer = 1
        Dim tOri As String = tLabel

        While dReader.Read

            ' The progress label counts rows sent, starting at 1, on a new line after the caller's
            ' original text.
            tLabel = tOri & vbNewLine & counter

            counter = counter + 1

            Dim dStream As Stream
            Dim byteArray() As Byte
            Dim dRequest As WebRequest
            Dim dResponse As WebResponse
            Dim dReader1 As StreamReader

            ' A new WebRequest is created for every row, because a request object cannot be sent a
            ' second time.
            dRequest = WebRequest.Create(url)
            dRequest.ContentType = "application/x-www-form-urlencoded"
            dRequest.Method = "POST"

            ' Each column is sent under its own form field name, taken as text through ToString.
            ' The row's own offline value is passed along as well.
            post = "key=" & apikey & "&leave_matrix_id=" & dReader("leave_matrix_id").ToString & "&companyid=" & dReader("companyid").ToString & "&employee_type_id=" & dReader("employee_type_id").ToString & "&leave_type_id=" & dReader("leave_type_id").ToString & "&from_year=" & dReader("from_year").ToString & "&to_year=" & dReader("to_year").ToString & "&leave_day=" & dReader("leave_day").ToString & "&leavematrixuuid=" & dReader("leavematrixuuid").ToString & "&employee_type_uuid=" & dReader("employee_type_uuid").ToString & "&leavetypeuuid=" & dReader("leavetypeuuid").ToString & "&offline=" & dReader("offline").ToString

            byteArray = System.Text.Encoding.ASCII.GetBytes(post)

            ' A variable declared inside a VB loop keeps its value between passes. Resetting
            ' dStream here stops the Close below from acting on the previous row's stream when
            ' GetRequestStream fails.
            dStream = Nothing
            ' Any failure while sending or reading is swallowed, so one bad row does not stop the
            ' rest. The reply is read into str_res, but nothing in this method acts on it or
            ' changes the local row.
            Try
                dRequest.ContentLength = byteArray.Length

                ' Open request stream. 
                dStream = dRequest.GetRequestStream()

                ' Write data to the stream.
                dStream.Write(byteArray, 0, byteArray.Length)

                ' Get response.
                dResponse = dRequest.GetResponse()

                dReader1 = New StreamReader(dResponse.GetResponseStream())
                str_res = string_func_cls.Strip(dReader1.ReadToEnd().Trim()).Trim()
            Catch ex As Exception
            End Try

            Try
                ' If the stream was never opened, calling Close on Nothing throws, and this empty
                ' catch absorbs it.
                dStream.Close()
            Catch ex As Exception
            End Try


        End While

        ' The data reader is closed before the connection, because it keeps that connection busy
        ' while rows are being read.
        dReader.Close()

        cmd.Connection.Close()

    End Sub

    ''' <summary>
    ''' Rebuilds leave_matrix from ten fields per record. Fields 0–6 are numeric ids, years and
    ''' days, and fields 7–9 are uuid strings stored as given.
    ''' </summary>
    Public Sub importLeaveMatrix(ByRef tLabel As String)
        Dim counter As Integer


        Dim cmd As SqlClient.SqlCommand
        cmd = getCmd()
        cmd.Connection.Open()

        Dim dStream As Stream
        Dim byteArray() As Byte
        Dim dRequest As WebRequest
        Dim dResponse As WebResponse
        Dim dReader As StreamReader

        Dim url As New Uri(varBMOLink & "APIv2/get_leave_matrix.php")
        dRequest = WebRequest.Create(url)
        dRequest.ContentType = "application/x-www-form-urlencoded"
        dRequest.Method = "POST"

        Dim post As String = "key=" & apikey
        byteArray = System.Text.Encoding.ASCII.GetBytes(post)
        dRequest.ContentLength = byteArray.Length
        dStream = dRequest.GetRequestStream

        Dim responseString As String

        dStream.Write(byteArray, 0, byteArray.Length)

        Try
            dStream.Close()
        Catch ex As Exception
            MsgBox(ex.Message)
        End Try

        dResponse = dRequest.GetResponse()
        dReader = New StreamReader(dResponse.GetResponseStream())

        Dim pReturn As String = string_func_cls.Strip(dReader.ReadToEnd().Trim()).Trim()

        responseString = gUnZip_php(pReturn)

        Dim split_br As String() = Split(responseString, "(^|^)")

        If pReturn = "" Then Return
        If pReturn = "Your account expired." Then Return

        ' As with the other imports, the delete only happens once the reply has passed the empty
        ' and expiry checks above.
        cmd.CommandText = "DELETE FROM leave_matrix;"
        cmd.ExecuteNonQuery()


        cmd.CommandText = "INSERT INTO leave_matrix(leave_matrix_id, companyid, employee_type_id, leave_type_id, from_year, to_year, leave_day, leavematrixuuid, employee_type_uuid, leavetypeuuid, offline) values (@leave_matrix_id, @companyid, @employee_type_id, @leave_type_id, @from_year, @to_year, @leave_day, @leavematrixuuid, @employee_type_uuid, @leavetypeuuid, @offline)"
        cmd.Parameters.Clear()
        t_my_param(cmd, "@leave_matrix_id", SqlDbType.Int, 0)
        t_my_param(cmd, "@companyid", SqlDbType.Int, 0)
        t_my_param(cmd, "@employee_type_id", SqlDbType.Int, 0)
        t_my_param(cmd, "@leave_type_id", SqlDbType.Int, 0)
        t_my_param(cmd, "@from_year", SqlDbType.Int, 0)
        t_my_param(cmd, "@to_year", SqlDbType.Int, 0)
        t_my_param(cmd, "@leave_day", SqlDbType.Int, 0)
        t_my_param(cmd, "@leavematrixuuid", SqlDbType.NVarChar, 40)
        t_my_param(cmd, "@employee_type_uuid", SqlDbType.NVarChar, 40)
        t_my_param(cmd, "@leavetypeuuid", SqlDbType.NVarChar, 40)
        t_my_param(cmd, "@offline", SqlDbType.Int, 0)
        cmd.Prepare()

        counter = 1

        Dim tOri As String = tLabel

        For Each str2 As String In split_br

            If str2 = "" Then Continue For
            If str2 = "Your account expired." Then Exit For

            tLabel = tOri & vbNewLine & counter

            counter = counter + 1

            Dim my_array() As String = Split(str2, "~~")

            cmd.Parameters("@leave_matrix_id").Value = Val(my_array(0).ToString)
            cmd.Parameters("@companyid").Value = Val(my_array(1).ToString)
            cmd.Parameters("@employee_type_id").Value = Val(my_array(2).ToString)
            cmd.Parameters("@leave_type_id").Value = Val(my_array(3).ToString)
            ' from_year, to_year and leave_day pass through Val, so a missing or non-numeric value
            ' becomes 0 instead of failing the insert.
            cmd.Parameters("@from_year").Value = Val(my_array(4).ToString)
            cmd.Parameters("@to_year").Value = Val(my_array(5).ToString)
            cmd.Parameters("@leave_day").Value = Val(my_array(6).ToString)
            cmd.Parameters("@leavematrixuuid").Value = my_array(7).ToString
            cmd.Parameters("@employee_type_uuid").Value = my_array(8).ToString
            cmd.Parameters("@leavetypeuuid").Value = my_array(9).ToString
            cmd.Parameters("@offline").Value = 0

            cmd.ExecuteNonQuery()

        Next

        cmd.Connection.Close()

    End Sub

    ''' <summary>
    ''' Uploads leave_permission rows in the same per-row way as the matrix upload, but reformats
    ''' created_on and updated_on first.
    ''' </summary>
    Public Sub uploadLeavePermission(ByRef tLabel As String)

        Dim cmd As SqlClient.SqlCommand
        cmd = getCmd()
        cmd.Connection.Open()

        Dim url As New Uri(varBMOLink & "API/set_leave_permission.php")

        cmd.CommandText = "select * from leave_permission where offline = '1' or offline= '2' or offline = '3';"
        Dim dReader As SqlClient.SqlDataReader = cmd.ExecuteReader()

        Dim post As String = ""
        Dim str_res As String

        Dim counter As Integer = 1
        Dim tOri As String = tLabel

        While dReader.Read

            tLabel = tOri & vbNewLine & counter

            counter = counter + 1

            Dim dStream As Stream
            Dim byteArray() As Byte
            Dim dRequest As WebRequest
            Dim dResponse As WebResponse
            Dim dReader1 As StreamReader

            dRequest = WebRequest.Create(url)
            dRequest.ContentType = "application/x-www-form-urlencoded"
            dRequest.Method = "POST"

            ' ndate1 is shared by both dates. Each TryParse call overwrites it, so updated_on
            ' never reuses the created_on value.
            Dim ndate1 As Date

            Dim create_on As String
            Try
                ' A value that fails to parse leaves ndate1 at DateTime.MinValue, which is then
                ' sent as "0001-01-01 00:00:00". The catch produces an empty string only if
                ' reading or formatting the column throws.
                DateTime.TryParse(dReader("created_on").ToString, ndate1)
                create_on = ndate1.ToString("yyyy-MM-dd HH:mm:ss")
            Catch ex As Exception
                create_on = ""
            End Try

            Dim update_on As String
            Try
                DateTime.TryParse(dReader("updated_on").ToString, ndate1)
                update_on = ndate1.ToString("yyyy-MM-dd HH:mm:ss")
            Catch ex As Exception
                update_on = ""
            End Try

            ' The two dates go out in the reformatted text. All other columns are sent as read,
            ' each under its own field name.
            post = "key=" & apikey & "&leave_permission_id=" & dReader("leave_permission_id").ToString & "&companyid=" & dReader("companyid").ToString & "&employee_type_id=" & dReader("employee_type_id").ToString & "&leave_type_id=" & dReader("leave_type_id").ToString & "&allow=" & dReader("allow").ToString & "&created_by=" & dReader("created_by").ToString & "&created_on=" & create_on & "&updated_by=" & dReader("updated_by").ToString & "&updated_on=" & update_on & "&leavepermissionuuid=" & dReader("leavepermissionuuid").ToString & "&employee_type_uuid=" & dReader("employee_type_uuid").ToString & "&leavetypeuuid=" & dReader("leavetypeuuid").ToString & "&offline=" & dReader("offline").ToString

            byteArray = System.Text.Encoding.ASCII.GetBytes(post)

            dStream = Nothing
            Try
                dRequest.ContentLength = byteArray.Length

                ' Open request stream. 
                dStream = dRequest.GetRequestStream()

                ' Write data to the stream.
                dStream.Write(byteArray, 0, byteArray.Length)

                ' Get response.
                dResponse = dRequest.GetResponse()

                dReader1 = New StreamReader(dResponse.GetResponseStream())
                str_res = string_func_cls.Strip(dReader1.ReadToEnd().Trim()).Trim()
            Catch ex As Exception
            End Try

            ' This mirrors the matrix upload: the stream is closed if it was opened, and the empty
            ' catch absorbs the null case left by a failed send.
            Try
                dStream.Close()
            Catch ex As Exception
            End Try


        End While

        dReader.Close()

        cmd.Connection.Close()

    End Sub

    ''' <summary>
    ''' Rebuilds leave_permission from twelve fields: ids in 0–3, the allow text in 4, creator in 5,
    ''' created date in 6, updater in 7, updated date in 8 and three uuids in 9–11.
    ''' </summary>
    Public Sub importLeavePermission(ByRef tLabel As String)
        Dim str As String
        Dim str_updated_on As String
        Dim counter As Integer
        Dim nDate1, nDate2 As Date

        Dim cmd As SqlClient.SqlCommand
        cmd = getCmd()
        cmd.Connection.Open()

        Dim dStream As Stream
        Dim byteArray() As Byte
        Dim dRequest As WebRequest
        Dim dResponse As WebResponse
        Dim dReader As StreamReader

        Dim url As New Uri(varBMOLink & "APIv2/get_leave_permission.php")
        dRequest = WebRequest.Create(url)
        dRequest.ContentType = "application/x-www-form-urlencoded"
        dRequest.Method = "POST"

        Dim post As String = "key=" & apikey
        byteArray = System.Text.Encoding.ASCII.GetBytes(post)
        dRequest.ContentLength = byteArray.Length
        dStream = dRequest.GetRequestStream

        Dim responseString As String

        dStream.Write(byteArray, 0, byteArray.Length)

        Try
            dStream.Close()
        Catch ex As Exception
            MsgBox(ex.Message)
        End Try

        dResponse = dRequest.GetResponse()
        dReader = New StreamReader(dResponse.GetResponseStream())

        Dim pReturn As String = string_func_cls.Strip(dReader.ReadToEnd().Trim()).Trim()

        responseString = gUnZip_php(pReturn)

        Dim split_br As String() = Split(responseString, "(^|^)")

        If pReturn = "" Then Return
        If pReturn = "Your account expired." Then Return

        ' The delete runs only after the empty and expiry checks on the raw reply have passed.
        cmd.CommandText = "DELETE FROM leave_permission;"
        cmd.ExecuteNonQuery()

        cmd.CommandText = "INSERT INTO leave_permission(leave_permission_id, companyid, employee_type_id, leave_type_id, allow, created_by, created_on, updated_by, updated_on, leavepermissionuuid, employee_type_uuid, leavetypeuuid, offline) values (@leave_permission_id, @companyid, @employee_type_id, @leave_type_id, @allow, @created_by, @created_on, @updated_by, @updated_on, @leavepermissionuuid, @employee_type_uuid, @leavetypeuuid, @offline)"
        cmd.Parameters.Clear()
        t_my_param(cmd, "@leave_permission_id", SqlDbType.Int, 0)
        t_my_param(cmd, "@companyid", SqlDbType.Int, 0)
        t_my_param(cmd, "@employee_type_id", SqlDbType.Int, 0)
        t_my_param(cmd, "@leave_type_id", SqlDbType.Int, 0)
        t_my_param(cmd, "@allow", SqlDbType.NVarChar, 10)
        t_my_param(cmd, "@created_by", SqlDbType.Int, 0)
        t_my_param(cmd, "@created_on", SqlDbType.DateTime, 0)
        t_my_param(cmd, "@updated_by", SqlDbType.Int, 0)
        t_my_param(cmd, "@updated_on", SqlDbType.DateTime, 0)
        t_my_param(cmd, "@leavepermissionuuid", SqlDbType.NVarChar, 40)
        t_my_param(cmd, "@employee_type_uuid", SqlDbType.NVarChar, 40)
        t_my_param(cmd, "@leavetypeuuid", SqlDbType.NVarChar, 40)
        t_my_param(cmd, "@offline", SqlDbType.Int, 0)
        cmd.Prepare()

        counter = 1

        Dim tOri As String = tLabel

        For Each str2 As String In split_br

            If str2 = "" Then Continue For
            If str2 = "Your account expired." Then Exit For

            tLabel = tOri & vbNewLine & counter

            counter = counter + 1

            Dim my_array() As String = Split(str2, "~~")


            ' The two dates go into str and str_updated_on rather than back into the array. They
            ' use the same 1900 fallback for text that won't parse, dates before 1900 and missing
            ' fields.
            Try
                DateTime.TryParse(my_array(6).ToString.Replace("'", ""), nDate1)
                If nDate1.Year < 1900 Then
                    str = "1900-01-01 00:00:00"
                Else
                    str = nDate1.ToString("yyyy-MM-dd HH:mm:ss")
                End If
            Catch ex As Exception
                str = "1900-01-01 00:00:00"
            End Try

            Try
                DateTime.TryParse(my_array(8).ToString.Replace("'", ""), nDate2)
                If nDate2.Year < 1900 Then
                    str_updated_on = "1900-01-01 00:00:00"
                Else
                    str_updated_on = nDate2.ToString("yyyy-MM-dd HH:mm:ss")
                End If
            Catch ex As Exception
                str_updated_on = "1900-01-01 00:00:00"
            End Try


            ' Numeric fields go through Val, so an empty id or user field is stored as 0 instead
            ' of stopping the import.
            cmd.Parameters("@leave_permission_id").Value = Val(my_array(0).ToString)
            cmd.Parameters("@companyid").Value = Val(my_array(1).ToString)
            cmd.Parameters("@employee_type_id").Value = Val(my_array(2).ToString)
            cmd.Parameters("@leave_type_id").Value = Val(my_array(3).ToString)
            ' allow is stored as text exactly as received, with no numeric conversion.
            cmd.Parameters("@allow").Value = my_array(4).ToString
            cmd.Parameters("@created_by").Value = Val(my_array(5).ToString)
            cmd.Parameters("@created_on").Value = str
            cmd.Parameters("@updated_by").Value = Val(my_array(7).ToString)
            cmd.Parameters("@updated_on").Value = str_updated_on
            cmd.Parameters("@leavepermissionuuid").Value = my_array(9).ToString
            cmd.Parameters("@employee_type_uuid").Value = my_array(10).ToString
            cmd.Parameters("@leavetypeuuid").Value = my_array(11).ToString
            ' Stored as 0 like the other imports, so these rows stay out of
            ' uploadLeavePermission's selection until something sets the value to 1, 2 or 3.
            cmd.Parameters("@offline").Value = 0

            cmd.ExecuteNonQuery()

        Next

        cmd.Connection.Close()

    End Sub


End Class
