' Keeps the local stock request tables in step with the online service through HTTP form posts.
' The two import methods post the API key and a requestuuid_multi value, split the decoded reply
' into records and fields, and insert each record into stockrequest or stockrequestdtl through a
' prepared, parameterized command. importStockIssueTemp works the same way into temp_table, after
' emptying it first. The two upload methods read every local row whose offline flag is 1, 2 or 3,
' post each row's columns in its own request, and then set offline to 0 across the table. All
' methods use getCmd, apikey and varWELSALIXLink, and each one opens its own connection and closes
' it at the end.
Imports System.Data.SqlClient
Imports MySql.Data.MySqlClient
Imports System.IO
Imports System.Security.Cryptography
Imports System.Text
Imports System.Xml.Serialization
Imports System.Net

Partial Public Class WelsalixOnline


    ''' <summary>
    ''' Fetches stock request headers for requestuuid_multi and inserts one stockrequest row per
    ''' record in the reply, with offline set to 0. It returns without inserting when the stripped
    ''' reply is empty or reads "Your account expired.". When the decoded reply is "Authentication
    ''' failed", it shows that text in a message box first. A record with too few fields or an
    ''' unreadable date throws out of the method, and rows inserted before that record stay in the
    ''' table.
    ''' </summary>
    Public Sub importStockRequestViaStockRequestuuid(ByVal requestuuid_multi As String)

        ' getCmd supplies the command and its connection. The connection is opened here because
        ' Prepare and every insert in the loop below need it open.
        Dim cmd_local As SqlClient.SqlCommand = getCmd()

        cmd_local.Connection.Open()

        Dim responseString As String
        Dim sr As StreamReader
        Dim new_string As String
        Dim y As String
        Dim targets As String()

        ' The endpoint is formed by appending the path to varWELSALIXLink, so that value has to
        ' end where "APIv2/..." can follow directly.
        Dim uri_name = New Uri(varWELSALIXLink & "APIv2/get_stockrequest_multi.php")

        Dim myHttpWebRequest As System.Net.WebRequest
        Dim httpResponse As System.Net.WebResponse
        Dim myWriter As System.IO.Stream


        myHttpWebRequest = System.Net.WebRequest.Create(uri_name)
        myHttpWebRequest.ContentType = "application/x-www-form-urlencoded"
        myHttpWebRequest.Method = "POST"

        Dim postData As String
        ' The form body holds only the API key and the caller's requestuuid_multi value, joined as
        ' key=...&requestuuid_multi=.... Neither value is encoded, so both go into the body
        ' exactly as given.
        postData = "key=" & apikey & _
            "&requestuuid_multi=" & requestuuid_multi

        ' Encoding.ASCII writes one byte per character and turns any non-ASCII character into '?',
        ' so ContentLength below equals the character count of postData.
        Dim encoding = System.Text.Encoding.ASCII 'Use UTF8Encoding for XML requests
        Dim postByteArray() As Byte = encoding.GetBytes(postData)

        myHttpWebRequest.ContentLength = postByteArray.Length
        myWriter = myHttpWebRequest.GetRequestStream()
        myWriter.Write(postByteArray, 0, postByteArray.Length)

        ' Closing the request stream completes the body before GetResponse sends the request and
        ' waits. If closing fails, the error appears in a message box and the method still goes on
        ' to read the response.
        Try
            myWriter.Close()
        Catch err As Exception
            MsgBox(err.Message)
        End Try

        httpResponse = myHttpWebRequest.GetResponse()
        sr = New System.IO.StreamReader(httpResponse.GetResponseStream())
        responseString = sr.ReadToEnd()
        ' The reply is trimmed, passed through string_func_cls.Strip, and trimmed again. The empty
        ' and expired checks test this text, while the authentication check tests the output of
        ' gUnZip_php. gUnZip_php runs even on empty text, because it comes before the empty check.
        new_string = string_func_cls.Strip(responseString.Trim).Trim
        y = gUnZip_php(new_string)
        If new_string = "" Then
            Exit Sub
        ElseIf new_string = "Your account expired." Then
            Exit Sub
        ElseIf y = "Authentication failed" Then
            MsgBox(y)
            Exit Sub
        End If

        ' Records are separated by the literal text "(^|^)" and fields by "~~". For example,
        ' "a~~b(^|^)c~~d(^|^)" gives "a~~b", "c~~d" and a trailing empty string, which the loop
        ' skips.
        targets = Split(y, "(^|^)")

        cmd_local.CommandText = "INSERT INTO stockrequest(requestid, requestuuid, companyid, branchuuid, requestno, requestdate, requestperson, fr_locuuid, to_locuuid, description, [usage], [status], termcon, insertby, datecreation, updateby, dateupdate, datedelete, approval1_adminuuid, approval1_date, approval2_adminuuid, approval2_date, offline) values (@requestid, @requestuuid, @companyid, @branchuuid, @requestno, @requestdate, @requestperson, @fr_locuuid, @to_locuuid, @description, @usage, @status, @termcon, @insertby, @datecreation, @updateby, @dateupdate, @datedelete, @approval1_adminuuid, @approval1_date, @approval2_adminuuid, @approval2_date, @offline)"
        ' The header insert text passes through tsql_mysql.t_my_insert, and the result replaces
        ' the command text before any parameter is declared.
        cmd_local.CommandText = tsql_mysql.t_my_insert(cmd_local.CommandText)
        ' Parameters are declared once with type and size, then prepared. Each loop pass only
        ' assigns new values and runs the same statement again. Every name here must match a
        ' placeholder in the INSERT text and a lookup in the loop.
        cmd_local.Parameters.Clear()
        tsql_mysql.t_my_param(cmd_local, "@requestid", SqlDbType.BigInt, 0)
        tsql_mysql.t_my_param(cmd_local, "@requestuuid", SqlDbType.NVarChar, 40)
        tsql_mysql.t_my_param(cmd_local, "@companyid", SqlDbType.BigInt, 0)
        tsql_mysql.t_my_param(cmd_local, "@branchuuid", SqlDbType.NVarChar, 40)
        tsql_mysql.t_my_param(cmd_local, "@requestno", SqlDbType.NVarChar, 255)
        tsql_mysql.t_my_param(cmd_local, "@requestdate", SqlDbType.DateTime, 0)
        tsql_mysql.t_my_param(cmd_local, "@requestperson", SqlDbType.Int, 0)
        tsql_mysql.t_my_param(cmd_local, "@fr_locuuid", SqlDbType.NVarChar, 40)
        tsql_mysql.t_my_param(cmd_local, "@to_locuuid", SqlDbType.NVarChar, 40)
        tsql_mysql.t_my_param(cmd_local, "@description", SqlDbType.NVarChar, 4000)
        tsql_mysql.t_my_param(cmd_local, "@usage", SqlDbType.BigInt, 0)
        tsql_mysql.t_my_param(cmd_local, "@status", SqlDbType.NVarChar, 50)
        tsql_mysql.t_my_param(cmd_local, "@termcon", SqlDbType.NVarChar, 4000)
        tsql_mysql.t_my_param(cmd_local, "@insertby", SqlDbType.Int, 0)
        tsql_mysql.t_my_param(cmd_local, "@datecreation", SqlDbType.DateTime, 0)
        tsql_mysql.t_my_param(cmd_local, "@updateby", SqlDbType.Int, 0)
        tsql_mysql.t_my_param(cmd_local, "@dateupdate", SqlDbType.DateTime, 0)
        tsql_mysql.t_my_param(cmd_local, "@datedelete", SqlDbType.DateTime, 0)
        tsql_mysql.t_my_param(cmd_local, "@approval1_adminuuid", SqlDbType.NVarChar, 40)
        tsql_mysql.t_my_param(cmd_local, "@approval1_date", SqlDbType.DateTime, 0)
        tsql_mysql.t_my_param(cmd_local, "@approval2_adminuuid", SqlDbType.NVarChar, 40)
        tsql_mysql.t_my_param(cmd_local, "@approval2_date", SqlDbType.DateTime, 0)
        tsql_mysql.t_my_param(cmd_local, "@offline", SqlDbType.Int, 0)
        cmd_local.Prepare()

        Dim q As Integer = 1
        ' Each non-empty record becomes one insert. An element reading "Your account expired."
        ' stops the loop without a message, and rows already inserted remain.
        For Each target In targets
            If target = "" Then
            ElseIf target = "Your account expired." Then
                Exit For
            Else
                q = q + 1


                ' Field positions are fixed, from 0 requestid through 21 approval2_date, in the
                ' same order as the INSERT columns. A record needs at least 22 "~~"-separated
                ' fields, or the indexing below throws.
                Dim ssplit() As String = Split(target, "~~")

                Dim datecreation_parseDatetime2 As String
                Dim dateupdate_parseDatetime2 As String
                Dim datedelete_parseDatetime2 As String
                Dim requestdate_parseDatetime2 As String
                Dim approval1_date_parseDatetime2 As String
                Dim approval2_date_parseDatetime2 As String

                ' Each of the six date fields has single quotes removed, then goes through CDate
                ' and then parseDatetime2. CDate throws on text it cannot read as a date, so one
                ' bad date stops the whole import at that record. The string parseDatetime2
                ' returns is what the DateTime parameters receive.
                requestdate_parseDatetime2 = parseDatetime2(CDate(ssplit(5).ToString.Replace("'", "")))
                datecreation_parseDatetime2 = parseDatetime2(CDate(ssplit(14).ToString.Replace("'", "")))
                dateupdate_parseDatetime2 = parseDatetime2(CDate(ssplit(16).ToString.Replace("'", "")))
                datedelete_parseDatetime2 = parseDatetime2(CDate(ssplit(17).ToString.Replace("'", "")))
                approval1_date_parseDatetime2 = parseDatetime2(CDate(ssplit(19).ToString.Replace("'", "")))
                approval2_date_parseDatetime2 = parseDatetime2(CDate(ssplit(21).ToString.Replace("'", "")))

                ' Numeric fields go through Val, which reads leading digits and stops at the first
                ' character it cannot use: "12abc" gives 12 and "" gives 0. Every text field has
                ' single quotes removed before it is stored, so "O'Neil" is saved as "ONeil".
                cmd_local.Parameters("@requestid").Value = Val(ssplit(0).ToString.Replace("'", ""))
                cmd_local.Parameters("@requestuuid").Value = ssplit(1).ToString.Replace("'", "")
                cmd_local.Parameters("@companyid").Value = Val(ssplit(2).ToString.Replace("'", ""))
                cmd_local.Parameters("@branchuuid").Value = ssplit(3).ToString.Replace("'", "")
                cmd_local.Parameters("@requestno").Value = ssplit(4).ToString.Replace("'", "")
                cmd_local.Parameters("@requestdate").Value = requestdate_parseDatetime2
                cmd_local.Parameters("@requestperson").Value = Val(ssplit(6).ToString.Replace("'", ""))
                cmd_local.Parameters("@fr_locuuid").Value = ssplit(7).ToString.Replace("'", "")
                cmd_local.Parameters("@to_locuuid").Value = ssplit(8).ToString.Replace("'", "")
                cmd_local.Parameters("@description").Value = ssplit(9).ToString.Replace("'", "")
                cmd_local.Parameters("@usage").Value = Val(ssplit(10).ToString.Replace("'", ""))
                cmd_local.Parameters("@status").Value = ssplit(11).ToString.Replace("'", "")
                cmd_local.Parameters("@termcon").Value = ssplit(12).ToString.Replace("'", "")
                cmd_local.Parameters("@insertby").Value = Val(ssplit(13).ToString.Replace("'", ""))
                cmd_local.Parameters("@datecreation").Value = datecreation_parseDatetime2
                cmd_local.Parameters("@updateby").Value = Val(ssplit(15).ToString.Replace("'", ""))
                cmd_local.Parameters("@dateupdate").Value = dateupdate_parseDatetime2
                cmd_local.Parameters("@datedelete").Value = datedelete_parseDatetime2
                cmd_local.Parameters("@approval1_adminuuid").Value = ssplit(18).ToString.Replace("'", "")
                cmd_local.Parameters("@approval1_date").Value = approval1_date_parseDatetime2
                cmd_local.Parameters("@approval2_adminuuid").Value = ssplit(20).ToString.Replace("'", "")
                cmd_local.Parameters("@approval2_date").Value = approval2_date_parseDatetime2
                ' Imported rows get offline 0. The upload methods select only offline 1, 2 or 3,
                ' so they do not send these rows back.
                cmd_local.Parameters("@offline").Value = 0

                cmd_local.ExecuteNonQuery()
            End If
        Next

        cmd_local.Connection.Close()

    End Sub
    ''' <summary>
    ''' Fetches stock request detail lines for requestuuid_multi and inserts one stockrequestdtl row
    ''' per record. It uses the same request, reply checks and record splitting as the header import
    ''' above, including the early returns on an empty, expired or failed-authentication reply.
    ''' </summary>
    Public Sub importStockRequestDtlViaStockRequestuuid(ByVal requestuuid_multi As String)

        Dim cmd_local As SqlClient.SqlCommand = getCmd()

        cmd_local.Connection.Open()

        Dim responseString As String
        Dim sr As StreamReader
        Dim new_string As String
        Dim y As String
        Dim targets As String()

        Dim uri_name = New Uri(varWELSALIXLink & "APIv2/get_stockrequestdtl_multi.php")

        Dim myHttpWebRequest As System.Net.WebRequest
        Dim httpResponse As System.Net.WebResponse
        Dim myWriter As System.IO.Stream


        myHttpWebRequest = System.Net.WebRequest.Create(uri_name)
        myHttpWebRequest.ContentType = "application/x-www-form-urlencoded"
        myHttpWebRequest.Method = "POST"

        Dim postData As String
        postData = "key=" & apikey & _
            "&requestuuid_multi=" & requestuuid_multi

        Dim encoding = System.Text.Encoding.ASCII 'Use UTF8Encoding for XML requests
        Dim postByteArray() As Byte = encoding.GetBytes(postData)

        myHttpWebRequest.ContentLength = postByteArray.Length
        myWriter = myHttpWebRequest.GetRequestStream()
        myWriter.Write(postByteArray, 0, postByteArray.Length)

        Try
            myWriter.Close()
        Catch err As Exception
            MsgBox(err.Message)
        End Try

        httpResponse = myHttpWebRequest.GetResponse()
        sr = New System.IO.StreamReader(httpResponse.GetResponseStream())
        responseString = sr.ReadToEnd()
        new_string = string_func_cls.Strip(responseString.Trim).Trim
        y = gUnZip_php(new_string)
        If new_string = "" Then
            Exit Sub
        ElseIf new_string = "Your account expired." Then
            Exit Sub
        ElseIf y = "Authentication failed" Then
            MsgBox(y)
            Exit Sub
        End If

        targets = Split(y, "(^|^)")

        ' The detail insert text is used as written, without passing through t_my_insert as the
        ' header insert does.
        cmd_local.CommandText = "INSERT INTO stockrequestdtl (requestdtlid, requestdtluuid, requestuuid, itemuuid, itemqty, qtyunituuid, remark, companyid, fr_locuuid, to_locuuid, datecreation, insertby, offline) values (@requestdtlid, @requestdtluuid, @requestuuid, @itemuuid, @itemqty, @qtyunituuid, @remark, @companyid, @fr_locuuid, @to_locuuid, @datecreation, @insertby, @offline)"
        cmd_local.Parameters.Clear()
        tsql_mysql.t_my_param(cmd_local, "@requestdtlid", SqlDbType.BigInt, 0)
        tsql_mysql.t_my_param(cmd_local, "@requestdtluuid", SqlDbType.NVarChar, 40)
        tsql_mysql.t_my_param(cmd_local, "@requestuuid", SqlDbType.NVarChar, 40)
        tsql_mysql.t_my_param(cmd_local, "@itemuuid", SqlDbType.NVarChar, 40)
        tsql_mysql.t_my_param(cmd_local, "@itemqty", SqlDbType.Float, 0)
        tsql_mysql.t_my_param(cmd_local, "@qtyunituuid", SqlDbType.NVarChar, 40)
        tsql_mysql.t_my_param(cmd_local, "@remark", SqlDbType.NVarChar, 4000)
        tsql_mysql.t_my_param(cmd_local, "@companyid", SqlDbType.BigInt, 0)
        tsql_mysql.t_my_param(cmd_local, "@fr_locuuid", SqlDbType.NVarChar, 40)
        tsql_mysql.t_my_param(cmd_local, "@to_locuuid", SqlDbType.NVarChar, 40)
        tsql_mysql.t_my_param(cmd_local, "@datecreation", SqlDbType.DateTime, 0)
        tsql_mysql.t_my_param(cmd_local, "@insertby", SqlDbType.Int, 0)
        tsql_mysql.t_my_param(cmd_local, "@offline", SqlDbType.Int, 0)
        cmd_local.Prepare()

        Dim q As Integer = 1
        ' Unlike the header import, an expired-account element here shows a message box before the
        ' loop stops. Rows inserted earlier in the loop stay.
        For Each target In targets
            If target = "" Then
            ElseIf target = "Your account expired." Then
                MsgBox("Your online account expired, please do not use serial online.")
                Exit For
            Else
                q = q + 1


                ' Detail records need at least 12 fields, from 0 requestdtlid to 11 insertby, with
                ' 10 being datecreation. Unlike the header import, single quotes in these fields
                ' are kept.
                Dim ssplit() As String = Split(target, "~~")
                Dim datecreation_parseDatetime2 As String

                datecreation_parseDatetime2 = parseDatetime2(CDate(ssplit(10).ToString))

                cmd_local.Parameters("@requestdtlid").Value = Val(ssplit(0).ToString)
                cmd_local.Parameters("@requestdtluuid").Value = ssplit(1).ToString
                cmd_local.Parameters("@requestuuid").Value = ssplit(2).ToString
                cmd_local.Parameters("@itemuuid").Value = ssplit(3).ToString
                ' itemqty goes through Val into a Float parameter, so "2.5" stores 2.5. Val always
                ' treats '.' as the decimal point, whatever the regional settings.
                cmd_local.Parameters("@itemqty").Value = Val(ssplit(4).ToString)
                cmd_local.Parameters("@qtyunituuid").Value = ssplit(5).ToString
                cmd_local.Parameters("@remark").Value = ssplit(6).ToString
                cmd_local.Parameters("@companyid").Value = Val(ssplit(7).ToString)
                cmd_local.Parameters("@fr_locuuid").Value = ssplit(8).ToString
                cmd_local.Parameters("@to_locuuid").Value = ssplit(9).ToString
                cmd_local.Parameters("@datecreation").Value = datecreation_parseDatetime2
                cmd_local.Parameters("@insertby").Value = Val(ssplit(11).ToString)
                cmd_local.Parameters("@offline").Value = 0

                cmd_local.ExecuteNonQuery()
            End If
        Next

        cmd_local.Connection.Close()

    End Sub
    ''' <summary>
    ''' Sends each stockrequest row whose offline flag is 1, 2 or 3 to set_stockrequest, one POST
    ''' per row, and then sets offline to 0 on every row in the table. tLabel is ByRef, so the
    ''' caller's text is rewritten to the starting text plus a new line and the running row number.
    ''' </summary>
    Public Sub uploadStockRequest(ByRef tLabel As String)

        Dim cmd As SqlClient.SqlCommand = getCmd()

        Dim q As Integer
        Dim varTemp As String

        cmd.Connection.Open()
        Dim MyReader As SqlClient.SqlDataReader

        Dim uri_name = New Uri(varWELSALIXLink & "API/set_stockrequest.php")
        Dim responseString As String
        Dim y As String
        Dim myHttpWebRequest As System.Net.WebRequest
        Dim httpResponse As System.Net.WebResponse
        Dim myWriter As System.IO.Stream
        Dim sr As StreamReader
        Dim new_string As String

        ' The offline values are compared as the text '1', '2' or '3'. Rows with offline 0, such
        ' as those written by the import methods, are not selected.
        cmd.CommandText = "select * from stockrequest where offline = '1' or offline= '2' or offline = '3';"
        MyReader = cmd.ExecuteReader

        y = ""
        q = 1
        varTemp = tLabel
        Do While MyReader.Read()

            ' varTemp holds the label as it was on entry, so the label does not grow by one line
            ' per row. With "Uploading", the first row gives "Uploading", a new line and "1", and
            ' the second gives the same text ending in "2".
            tLabel = varTemp & vbNewLine & q

            q = q + 1

            ' A new WebRequest is created for each row, because a request object can only be sent
            ' once.
            myHttpWebRequest = System.Net.WebRequest.Create(uri_name)
            myHttpWebRequest.ContentType = "application/x-www-form-urlencoded"
            myHttpWebRequest.Method = "POST"

            Dim approval1_date As String
            ' The requestdate column is formatted into the variable approval1_date, which is
            ' posted as the requestdate field. The approval1_date column is posted separately,
            ' from approval1_date_str below.
            Try
                Dim tempdate As Date
                ' TryParse returns False instead of throwing. A NULL column, whose ToString gives
                ' no text, therefore leaves tempdate at Date.MinValue and posts "0001-01-01
                ' 00:00:00". The Catch only handles errors such as a missing column name.
                DateTime.TryParse(MyReader("requestdate").ToString, tempdate)
                approval1_date = tempdate.ToString("yyyy-MM-dd HH:mm:ss")
            Catch ex As Exception
                approval1_date = ""
            End Try

            Dim datecreation As String
            Try
                Dim tempdate As Date
                DateTime.TryParse(MyReader("datecreation").ToString, tempdate)
                datecreation = tempdate.ToString("yyyy-MM-dd HH:mm:ss")
            Catch ex As Exception
                datecreation = ""
            End Try

            Dim dateupdate As String
            Try
                Dim tempdate As Date
                DateTime.TryParse(MyReader("dateupdate").ToString, tempdate)
                dateupdate = tempdate.ToString("yyyy-MM-dd HH:mm:ss")
            Catch ex As Exception
                dateupdate = ""
            End Try

            Dim datedelete As String
            Try
                Dim tempdate As Date
                DateTime.TryParse(MyReader("datedelete").ToString, tempdate)
                datedelete = tempdate.ToString("yyyy-MM-dd HH:mm:ss")
            Catch ex As Exception
                datedelete = ""
            End Try

            Dim approval1_date_str As String
            Try
                Dim tempdate As Date
                DateTime.TryParse(MyReader("approval1_date").ToString, tempdate)
                approval1_date_str = tempdate.ToString("yyyy-MM-dd HH:mm:ss")
            Catch ex As Exception
                approval1_date_str = ""
            End Try

            Dim approval2_date_str As String
            Try
                Dim tempdate As Date
                DateTime.TryParse(MyReader("approval2_date").ToString, tempdate)
                approval2_date_str = tempdate.ToString("yyyy-MM-dd HH:mm:ss")
            Catch ex As Exception
                approval2_date_str = ""
            End Try

            Dim postData As String
            ' Column values are appended through ToString as they stand, without encoding, and
            ' each form field is named after its column. The offline field carries the row's own
            ' 1, 2 or 3.
            postData = "key=" & apikey & _
                "&requestid=" & MyReader("requestid").ToString & _
                "&requestuuid=" & MyReader("requestuuid").ToString & _
                "&companyid=" & MyReader("companyid").ToString & _
                "&branchuuid=" & MyReader("branchuuid").ToString & _
                "&requestno=" & MyReader("requestno").ToString & _
                "&requestdate=" & approval1_date & _
                "&requestperson=" & MyReader("requestperson").ToString & _
                "&fr_locuuid=" & MyReader("fr_locuuid").ToString & _
                "&to_locuuid=" & MyReader("to_locuuid").ToString & _
                "&description=" & MyReader("description").ToString & _
                "&usage=" & MyReader("usage").ToString & _
                "&status=" & MyReader("status").ToString & _
                "&termcon=" & MyReader("termcon").ToString & _
                "&insertby=" & MyReader("insertby").ToString & _
                "&datecreation=" & datecreation & _
                "&updateby=" & MyReader("updateby").ToString & _
                "&dateupdate=" & dateupdate & _
                "&datedelete=" & datedelete & _
                "&approval1_adminuuid=" & MyReader("approval1_adminuuid").ToString & _
                "&approval1_date=" & approval1_date_str & _
                "&approval2_adminuuid=" & MyReader("approval2_adminuuid").ToString & _
                "&approval2_date=" & approval2_date_str & _
                "&offline=" & MyReader("offline").ToString

            Dim encoding = System.Text.Encoding.ASCII 'Use UTF8Encoding for XML requests
            Dim postByteArray() As Byte = encoding.GetBytes(postData)
            ' myWriter is reset for each row, so a failed GetRequestStream leaves it Nothing
            ' rather than holding the previous row's closed stream. The Close below then throws,
            ' and its message box reports that error.
            myWriter = Nothing
            ' Any failure while sending or reading the reply is caught and ignored, and the loop
            ' moves on to the next row. The reply text is read but never checked.
            Try
                myHttpWebRequest.ContentLength = postByteArray.Length
                myWriter = myHttpWebRequest.GetRequestStream()
                myWriter.Write(postByteArray, 0, postByteArray.Length)
                httpResponse = myHttpWebRequest.GetResponse()
                sr = New System.IO.StreamReader(httpResponse.GetResponseStream())
                responseString = sr.ReadToEnd()
                new_string = string_func_cls.Strip(responseString.Trim).Trim
            Catch ex As Exception
            End Try

            Try
                myWriter.Close()
            Catch err As Exception
                MsgBox(err.Message)
            End Try

        Loop
        ' The reader has to be closed before the same command runs the UPDATE. A SqlConnection
        ' without multiple active result sets allows one open reader and no other command while it
        ' is open.
        MyReader.Close()

        ' With no WHERE clause, offline becomes 0 on every stockrequest row, whatever the outcome
        ' of each post above. Rows marked after this point are picked up by the next upload.
        cmd.CommandText = "update stockrequest set offline = '0';"
        cmd.ExecuteNonQuery()

        cmd.Connection.Close()

    End Sub
    ''' <summary>
    ''' Detail counterpart of uploadStockRequest. It posts each stockrequestdtl row with offline 1,
    ''' 2 or 3 to set_stockrequestdtl, one request per row, ignores failures, and then resets
    ''' offline to 0 across stockrequestdtl. It updates tLabel the same way.
    ''' </summary>
    Public Sub uploadStockRequestDtl(ByRef tLabel As String)

        Dim cmd As SqlClient.SqlCommand = getCmd()

        Dim q As Integer
        Dim varTemp As String

        cmd.Connection.Open()
        Dim MyReader As SqlClient.SqlDataReader

        Dim uri_name = New Uri(varWELSALIXLink & "API/set_stockrequestdtl.php")
        Dim responseString As String
        Dim y As String
        Dim myHttpWebRequest As System.Net.WebRequest
        Dim httpResponse As System.Net.WebResponse
        Dim myWriter As System.IO.Stream
        Dim sr As StreamReader
        Dim new_string As String

        cmd.CommandText = "select * from stockrequestdtl where offline = '1' or offline= '2' or offline = '3';"
        MyReader = cmd.ExecuteReader

        y = ""
        q = 1
        varTemp = tLabel
        Do While MyReader.Read()

            tLabel = varTemp & vbNewLine & q

            q = q + 1

            myHttpWebRequest = System.Net.WebRequest.Create(uri_name)
            myHttpWebRequest.ContentType = "application/x-www-form-urlencoded"
            myHttpWebRequest.Method = "POST"

            ' datecreation is the only date column here. A NULL or unreadable value is posted as
            ' "0001-01-01 00:00:00" for the same reason as in the header upload.
            Dim datecreation As String
            Try
                Dim tempdate As Date
                DateTime.TryParse(MyReader("datecreation").ToString, tempdate)
                datecreation = tempdate.ToString("yyyy-MM-dd HH:mm:ss")
            Catch ex As Exception
                datecreation = ""
            End Try

            Dim postData As String
            ' itemqty is posted through ToString, which follows the current culture, so under a
            ' comma-decimal culture 2.5 is sent as "2,5".
            postData = "key=" & apikey & _
                "&requestdtlid=" & MyReader("requestdtlid").ToString & _
                "&requestdtluuid=" & MyReader("requestdtluuid").ToString & _
                "&requestuuid=" & MyReader("requestuuid").ToString & _
                "&itemuuid=" & MyReader("itemuuid").ToString & _
                "&itemqty=" & MyReader("itemqty").ToString & _
                "&qtyunituuid=" & MyReader("qtyunituuid").ToString & _
                "&remark=" & MyReader("remark").ToString & _
                "&companyid=" & MyReader("companyid").ToString & _
                "&fr_locuuid=" & MyReader("fr_locuuid").ToString & _
                "&to_locuuid=" & MyReader("to_locuuid").ToString & _
                "&datecreation=" & datecreation & _
                "&insertby=" & MyReader("insertby").ToString & _
                "&offline=" & MyReader("offline").ToString

            Dim encoding = System.Text.Encoding.ASCII 'Use UTF8Encoding for XML requests
            Dim postByteArray() As Byte = encoding.GetBytes(postData)
            ' As in the header upload, resetting myWriter makes a failed stream request show up as
            ' a message box from the Close below.
            myWriter = Nothing
            Try
                myHttpWebRequest.ContentLength = postByteArray.Length
                myWriter = myHttpWebRequest.GetRequestStream()
                myWriter.Write(postByteArray, 0, postByteArray.Length)
                httpResponse = myHttpWebRequest.GetResponse()
                sr = New System.IO.StreamReader(httpResponse.GetResponseStream())
                responseString = sr.ReadToEnd()
                new_string = string_func_cls.Strip(responseString.Trim).Trim
            Catch ex As Exception
            End Try

            Try
                myWriter.Close()
            Catch err As Exception
                MsgBox(err.Message)
            End Try

        Loop
        ' The reader is closed before the UPDATE for the same one-reader-per-connection reason as
        ' in the header upload.
        MyReader.Close()

        ' The reset covers every stockrequestdtl row, not just those selected above.
        cmd.CommandText = "update stockrequestdtl set offline = '0';"
        cmd.ExecuteNonQuery()

        cmd.Connection.Close()

    End Sub

    ''' <summary>
    ''' Replaces the contents of temp_table with the records from get_stockissue_temp, posting only
    ''' the API key. It returns "" when the reply is empty or once the inserts finish. For an
    ''' expired account or a decoded "Authentication failed" reply, it returns the stripped reply,
    ''' so callers can tell these cases apart by the return value. In the authentication case, the
    ''' returned text is the reply before gUnZip_php.
    ''' </summary>
    Public Function importStockIssueTemp(ByRef tLabel As String) As String
        Dim cmd_local As SqlClient.SqlCommand = getCmd()

        cmd_local.Connection.Open()

        Dim responseString As String
        Dim sr As StreamReader
        Dim new_string As String
        Dim y As String
        Dim targets As String()
        Dim varTemp As String

        Dim uri_name = New Uri(varWELSALIXLink & "APIv2/get_stockissue_temp.php")

        Dim myHttpWebRequest As System.Net.WebRequest
        Dim httpResponse As System.Net.WebResponse
        Dim myWriter As System.IO.Stream

        myHttpWebRequest = System.Net.WebRequest.Create(uri_name)
        myHttpWebRequest.ContentType = "application/x-www-form-urlencoded"
        myHttpWebRequest.Method = "POST"

        Dim postData As String
        postData = "key=" & apikey

        Dim encoding = System.Text.Encoding.ASCII 'Use UTF8Encoding for XML requests
        Dim postByteArray() As Byte = encoding.GetBytes(postData)

        myHttpWebRequest.ContentLength = postByteArray.Length
        myWriter = myHttpWebRequest.GetRequestStream()
        myWriter.Write(postByteArray, 0, postByteArray.Length)

        Try
            myWriter.Close()
        Catch err As Exception
            MsgBox(err.Message)
        End Try

        httpResponse = myHttpWebRequest.GetResponse()
        sr = New System.IO.StreamReader(httpResponse.GetResponseStream())
        responseString = sr.ReadToEnd()
        new_string = string_func_cls.Strip(responseString.Trim).Trim
        y = gUnZip_php(new_string)
        ' These early returns come before the DELETE, so temp_table keeps its earlier contents
        ' when the reply is empty, expired or refused.
        If new_string = "" Then
            Return ""
        ElseIf new_string = "Your account expired." Then
            Return new_string
        ElseIf y = "Authentication failed" Then
            Return new_string
        End If

        targets = Split(y, "(^|^)")

        ' Every temp_table row is deleted before inserting, so afterwards the table holds only
        ' this reply's records. If the reply has no usable records, the table ends up empty.
        cmd_local.CommandText = "DELETE FROM temp_table;"
        cmd_local.ExecuteNonQuery()
        cmd_local.CommandText = "INSERT INTO temp_table (tempid, tempuuid, datecreation, dateupdate, datedelete) values (@tempid, @tempuuid, @datecreation, @dateupdate, @datedelete)"
        cmd_local.Parameters.Clear()
        tsql_mysql.t_my_param(cmd_local, "@tempid", SqlDbType.BigInt, 0)
        tsql_mysql.t_my_param(cmd_local, "@tempuuid", SqlDbType.NVarChar, 40)
        tsql_mysql.t_my_param(cmd_local, "@datecreation", SqlDbType.DateTime, 0)
        tsql_mysql.t_my_param(cmd_local, "@dateupdate", SqlDbType.DateTime, 0)
        tsql_mysql.t_my_param(cmd_local, "@datedelete", SqlDbType.DateTime, 0)
        ' As in the other imports, the statement is prepared once and only the parameter values
        ' change per record.
        cmd_local.Prepare()

        Dim q As Integer = 1
        varTemp = tLabel
        ' An expired-account element shows a message box and stops the loop. Rows inserted earlier
        ' in this call stay, and the function still returns "".
        For Each target In targets
            If target = "" Then
            ElseIf target = "Your account expired." Then
                MsgBox("Your online account expired, please do not use serial online.")
                Exit For
            Else


                ' Here the counter is written into tLabel, so the caller sees record numbers 1, 2,
                ' 3 in turn after the starting text.
                tLabel = varTemp & vbNewLine & q
                q = q + 1


                ' Temp records need at least 5 fields: 0 tempid, 1 tempuuid, and 2 to 4 the
                ' creation, update and delete dates. Each date must be readable by CDate, or the
                ' import stops at that record.
                Dim ssplit() As String = Split(target, "~~")

                Dim datecreation_parseDatetime2 As String
                Dim dateupdate_parseDatetime2 As String
                Dim datedelete_parseDatetime2 As String
                datecreation_parseDatetime2 = parseDatetime2(CDate(ssplit(2).ToString))
                dateupdate_parseDatetime2 = parseDatetime2(CDate(ssplit(3).ToString))
                datedelete_parseDatetime2 = parseDatetime2(CDate(ssplit(4).ToString))

                cmd_local.Parameters("@tempid").Value = Val(ssplit(0).ToString)
                cmd_local.Parameters("@tempuuid").Value = ssplit(1).ToString
                cmd_local.Parameters("@datecreation").Value = datecreation_parseDatetime2
                cmd_local.Parameters("@dateupdate").Value = dateupdate_parseDatetime2
                cmd_local.Parameters("@datedelete").Value = datedelete_parseDatetime2


                cmd_local.ExecuteNonQuery()
            End If
        Next

        cmd_local.Connection.Close()
        Return ""
    End Function
End Class
