' Syncs several local SQL Server tables with a remote web API, and provides small parsing and
' admin lookup helpers. Each import routine POSTs the API key to a PHP endpoint, then strips and
' gunzips the reply. It splits the reply into records by "(^|^)" and fields by "~~", deletes the
' whole local table, and re-inserts each record through one prepared, parameterized command.
' Upload routines go the other way: they read local rows whose offline flag is 1, 2 or 3 and POST
' each row as a form body. Each sync routine gets its own command from getCmd and reports progress
' by rewriting the ByRef tLabel string.
Imports System.Data.SqlClient
Imports System.Net
Imports System.IO
Imports System.Windows.Forms
Imports System.Text
Imports System.Security.Cryptography
Imports System.Globalization
Imports System.Text.UTF8Encoding
Partial Public Class WelsalixOnline
#Region "Php2vb_sync"

    ''' <summary>
    ''' Downloads the POS other-payment-type list and replaces the local pos_payment_type_other
    ''' table with it. The last stored hash is sent so an unchanged list can be detected: when the
    ''' reply starts with a hash followed by "(^hash^)" and that hash equals the stored one, the
    ''' method returns without touching the table.
    ''' </summary>
    Public Sub importPosPaymentTypeOther(ByRef tLabel As String)

        Dim cmd As SqlCommand = getCmd()
        cmd.Connection.Open()
        Dim requestURL As New Uri(varWELSALIXLink & "APIv2/get_pos_payment_type_other.php")
        Dim request As WebRequest = WebRequest.Create(requestURL)
        request.ContentType = "application/x-www-form-urlencoded"
        request.Method = "POST"
        ' The hash is stored under the routine name, so this key must match the one passed to
        ' setLastHash below.
        Dim lastHash As String = getLastHash("importPosPaymentTypeOther")
        Dim bytes As Byte() = Encoding.ASCII.GetBytes("key=" & apikey & "&last_hash=" & lastHash)
        request.ContentLength = bytes.Length

        Dim newStream As Stream = request.GetRequestStream()
        newStream.Write(bytes, 0, bytes.Length)
        Try
            newStream.Close()
        Catch ex As Exception
            MsgBox(ex.Message)
        End Try

        Dim response As WebResponse = request.GetResponse()
        Dim reader As StreamReader = New StreamReader(response.GetResponseStream())
        ' The raw reply is what gets tested for the empty and "Your account expired." cases, while
        ' the unzipped text is what gets parsed.
        Dim rawData As String = string_func_cls.Strip(reader.ReadToEnd.Trim()).Trim()
        Dim data As String = gUnZip_php(rawData)

        If rawData = "" Then
            Exit Sub
        ElseIf rawData = "Your account expired." Then
            Exit Sub
        End If

        ' A reply without the "(^hash^)" marker is parsed whole, and the stored hash stays as it
        ' was.
        If data.Contains("(^hash^)") Then
            ' Example: "abc(^hash^)rows" gives newHash "abc" and data "rows"; only hashParts(1) is
            ' kept, so any text after a second "(^hash^)" would be dropped.
            Dim hashParts() As String = Split(data, "(^hash^)")
            Dim newHash As String = hashParts(0)
            If newHash = lastHash Then
                cmd.Connection.Close()
                Exit Sub
            End If
            setLastHash(newHash, "importPosPaymentTypeOther")
            data = hashParts(1)
        End If

        Dim dataoutput() As String = Split(data, "(^|^)")

        ' Full replacement: every existing row is removed first, so the table ends up holding only
        ' what this reply contained.
        cmd.CommandText = "DELETE FROM pos_payment_type_other;"
        cmd.ExecuteNonQuery()

        cmd.CommandText =
        "INSERT INTO pos_payment_type_other (payment_type_other_id,payment_type_other_uuid,payment_type_other, companyid, payment_type_other_percent, payment_type_other_pettycash, payment_type_other_shortcut, offline ) " &
        "values (@payment_type_other_id, @payment_type_other_uuid,@payment_type_other, @companyid, @payment_type_other_percent, @payment_type_other_pettycash, @payment_type_other_shortcut, @offline)"
        ' Parameters are declared once with fixed types and sizes, and the command is prepared, so
        ' the loop only swaps values per row.
        cmd.Parameters.Clear()
        t_my_param(cmd, "@payment_type_other_id", SqlDbType.Int, 0)
        t_my_param(cmd, "@payment_type_other_uuid", SqlDbType.NVarChar, 40)
        t_my_param(cmd, "@payment_type_other", SqlDbType.NVarChar, 50)
        t_my_param(cmd, "@companyid", SqlDbType.Int, 0)
        t_my_param(cmd, "@payment_type_other_percent", SqlDbType.Float, 0)
        t_my_param(cmd, "@payment_type_other_pettycash", SqlDbType.Int, 0)
        t_my_param(cmd, "@payment_type_other_shortcut", SqlDbType.Int, 0)
        t_my_param(cmd, "@offline", SqlDbType.Int, 0)
        cmd.Prepare()

        Dim kk As Integer = 1
        Dim tLabel1 As String = tLabel

        For Each raw As String In dataoutput

            ' Empty pieces, such as the one after a trailing "(^|^)", are skipped without being
            ' counted.
            If raw = "" Then

            ElseIf raw = "Your account expired." Then
                ' An expiry notice among the records stops the loop; rows inserted before it stay
                ' in the table.
                MsgBox("Your online account expired, please do not use serial online.")
                Exit For
            Else
                ' Example: if tLabel came in as "Syncing", after the third record it reads
                ' "Syncing", a newline, then "3".
                tLabel = tLabel1 & vbNewLine & kk
                kk += 1
                ' Fields must arrive in the order id, uuid, name, company id, percent, petty cash,
                ' shortcut; a record with fewer than seven fields makes the index access throw.
                Dim dataDetail() As String = Split(raw, "~~")

                ' Val reads the leading numeric part and yields 0 for non-numeric text, e.g.
                ' Val("12x") is 12 and Val("") is 0.
                cmd.Parameters("@payment_type_other_id").Value = Val(dataDetail(0).ToString())
                cmd.Parameters("@payment_type_other_uuid").Value = dataDetail(1).ToString()
                cmd.Parameters("@payment_type_other").Value = dataDetail(2).ToString()
                ' The company id is passed as text and converted by the Int parameter.
                cmd.Parameters("@companyid").Value = dataDetail(3).ToString()
                cmd.Parameters("@payment_type_other_percent").Value = Val(dataDetail(4).ToString())
                cmd.Parameters("@payment_type_other_pettycash").Value = Val(dataDetail(5).ToString())
                cmd.Parameters("@payment_type_other_shortcut").Value = Val(dataDetail(6).ToString())
                ' Rows that come from the server are stored with offline 0; the upload routines
                ' here pick only rows flagged 1, 2 or 3 in their own tables.
                cmd.Parameters("@offline").Value = 0
                cmd.ExecuteNonQuery()

            End If

        Next

        cmd.Connection.Close()

    End Sub
    ''' <summary>
    ''' Only "&amp;" is escaped, to "%26", so a value cannot start a new field in an
    ''' x-www-form-urlencoded body; e.g. "A&amp;B" becomes "A%26B", and every other character passes
    ''' through unchanged.
    ''' </summary>
    Function replaceSpecialChar(text As String) As String
        If text.Contains("&") Then
            text = text.Replace("&", "%26")
        End If
        Return text
    End Function
    ''' <summary>
    ''' Returns True when the query yields at least one row. Unless the text already contains "TOP
    ''' (1)", every "SELECT " with that exact casing and trailing space gets "TOP (1)" inserted,
    ''' including inside subqueries. A lowercase "select " is left alone. Errors are shown in a
    ''' message box and reported as False.
    ''' </summary>
    Function getHasRow(query As String) As Boolean

        Try

            Dim cmd As SqlCommand = getCmd()
            cmd.Connection.Open()


            If Not query.Contains("TOP (1)") Then
                query = query.Replace("SELECT ", "SELECT TOP (1) ")
            End If


            cmd.CommandText = query

            Dim sqlRead As SqlDataReader = cmd.ExecuteReader
            ' The first successful Read decides the answer; no column is read.
            While sqlRead.Read
                cmd.Connection.Close()
                Return True
            End While

            cmd.Connection.Close()
            Return False
        Catch ex As Exception
            MsgBox(ex.Message)
        End Try

        Return False
    End Function
#Region "parse"

    ''' <summary>
    ''' Converts text to "yyyy-MM-dd HH:mm:ss" using the current culture. A failed TryParse leaves
    ''' date1 at its default year 1, which is below 1900, so defaultdate is returned; a parsed year
    ''' below 1900 is treated the same way.
    ''' </summary>
    Function parseDateTime(ByVal dateinput As String, Optional defaultdate As String = "1949-01-01 00:00:01") As String

        Dim date1 As Date
        parseDateTime = "1949-01-01 00:00:01"
        If defaultdate <> "" Then
            parseDateTime = defaultdate
        End If
        Try
            DateTime.TryParse(dateinput, date1)

            parseDateTime = date1.ToString("yyyy-MM-dd HH:mm:ss")

            If date1.Year < 1900 Then
                parseDateTime = defaultdate
            Else
                parseDateTime = date1.ToString("yyyy-MM-dd HH:mm:ss")
            End If

        Catch ex As Exception

        End Try

    End Function

    ''' <summary>
    ''' Takes a DateTime, lets VB convert it to text, and parses it back with TryParse. A year below
    ''' 1900, including an unset DateTime whose year is 1, returns "1900-01-01 00:00:00".
    ''' </summary>
    Function parseDatetime2(ByVal dateinput As DateTime) As String
        Dim date1 As Date
        Try
            DateTime.TryParse(dateinput, date1)

            If date1.Year < 1900 Then
                Return "1900-01-01 00:00:00"
            Else
                Return date1.ToString("yyyy-MM-dd HH:mm:ss")
            End If

        Catch ex As Exception
            Return "1900-01-01 00:00:00"
        End Try
    End Function
    ''' <summary>
    ''' Works like parseDateTime, then tries again when the current-culture parse failed. In that
    ''' retry the input is parsed with en-US rules, so month-first text that the current culture
    ''' rejects can still be read. If the retry throws, the earlier result, normally defaultdate,
    ''' stays.
    ''' </summary>
    Function parseDateTime3(ByVal dateinput As String, Optional defaultdate As String = "1949-01-01 00:00:01") As String

        Dim date1 As Date
        parseDateTime3 = "1949-01-01 00:00:01"
        If defaultdate <> "" Then
            parseDateTime3 = defaultdate
        End If
        Try
            DateTime.TryParse(dateinput, date1)

            parseDateTime3 = date1.ToString("yyyy-MM-dd HH:mm:ss")

            If date1.Year < 1900 Then
                parseDateTime3 = defaultdate
            Else
                parseDateTime3 = date1.ToString("yyyy-MM-dd HH:mm:ss")
            End If

        Catch ex As Exception

        End Try

        ' Year 1 is the default Date value, which TryParse leaves behind after a failed parse.
        If date1.Year = 1 Then
            Try
                date1 = DateTime.Parse(dateinput, New System.Globalization.CultureInfo("en-US"), DateTimeStyles.None)
                parseDateTime3 = date1.ToString("yyyy-MM-dd HH:mm:ss")
            Catch ex As Exception

            End Try
        End If

    End Function


    ''' <summary>
    ''' Returns the date in outputFormat, or "1949-01-01" when the text cannot be parsed or its year
    ''' is below 1900. Passing another outputFormat changes only the layout of the result, not how
    ''' the input is read.
    ''' </summary>
    Function parseDate(ByVal dateinput As String, Optional outputFormat As String = "yyyy-MM-dd") As String
        Dim date1 As Date
        parseDate = "1949-01-01"
        Try

            DateTime.TryParse(dateinput, date1)

            parseDate = date1.ToString("yyyy-MM-dd HH:mm:ss")

            If date1.Year < 1900 Then
                parseDate = "1949-01-01"
            Else
                parseDate = date1.ToString(outputFormat)
            End If

        Catch ex As Exception

        End Try

    End Function

    ''' <summary>
    ''' Follows the same rule as parseDatetime2 but for text: unparsable input or a year below 1900
    ''' gives "1900-01-01 00:00:00". A time-only string is parsed onto the current date.
    ''' </summary>
    Function parsetime(ByVal timeInput As String) As String
        Dim varA As DateTime
        Try
            DateTime.TryParse(timeInput, varA)
            If varA.Year < 1900 Then
                Return "1900-01-01 00:00:00"
            Else
                Return varA.ToString("yyyy-MM-dd HH:mm:ss")
            End If

        Catch ex As Exception
            Return "1900-01-01 00:00:00"
        End Try
    End Function

#End Region
    Function getAdminUUID(adminid As Int32) As String
        ' COALESCE turns a NULL adminuuid into "", and the Else branch also gives "" when no admin
        ' matches. The id is an Int32, so it goes into the SQL as plain digits.
        Dim sqlComm As SqlDataAdapter = getAdp("Select COALESCE(adminuuid,'') From admin where admin_id = " & adminid)
        Dim dt As New DataTable
        sqlComm.Fill(dt)
        If dt.Rows.Count > 0 Then
            Dim row As DataRow = dt.Rows(0)
            Return row.Item(0)
        Else
            Return ""
        End If
    End Function
    ''' <summary>
    ''' True only when the admin's active column equals "ACTIVE" under VB string comparison. A
    ''' missing row, any other text, or a query or conversion that throws gives False, because the
    ''' error is swallowed and stat stays "".
    ''' </summary>
    Function getAdminEmploymentStatus(adminID As String) As Boolean
        Dim varReturn As Boolean = False

        Dim cmd As SqlCommand = getCmd()
        cmd.Connection.Open()

        Dim varQuery As String = ""
        varQuery = "select active from admin where admin_id = @admin_id;"

        cmd.CommandText = varQuery
        cmd.Parameters.AddWithValue("@admin_id", adminID)
        Dim stat As String = ""
        Try
            stat = cmd.ExecuteScalar
        Catch ex As Exception

        End Try
        cmd.Connection.Close()
        If stat = "ACTIVE" Then
            varReturn = True
        End If

        Return varReturn
    End Function
    ''' <summary>
    ''' COALESCE maps a NULL email to ""; when no admin has this uuid, ExecuteScalar returns
    ''' Nothing, so the function returns Nothing rather than "".
    ''' </summary>
    Function getAdminEmail(adminuuid As String) As String
        Dim cmd As SqlCommand = getCmd()
        cmd.Connection.Open()

        cmd.CommandText = "Select COALESCE(email,'') From admin where adminuuid = @adminuuid"
        cmd.Parameters.AddWithValue("@adminuuid", adminuuid)
        getAdminEmail = cmd.ExecuteScalar

        cmd.Connection.Close()
    End Function
    ''' <summary>
    ''' Same lookup as getAdminEmail, applied to mobile_no.
    ''' </summary>
    Function getAdminMobile(adminuuid As String) As String
        Dim cmd As SqlCommand = getCmd()
        cmd.Connection.Open()

        cmd.CommandText = "Select COALESCE(mobile_no,'') From admin where adminuuid = @adminuuid"
        cmd.Parameters.AddWithValue("@adminuuid", adminuuid)
        getAdminMobile = cmd.ExecuteScalar

        cmd.Connection.Close()
    End Function
#Region "importImageLocal_attch"
    ''' <summary>
    ''' Pushes each local attachment-link row flagged offline 1, 2 or 3 to the server, one POST per
    ''' row, with the row's columns as form fields.
    ''' </summary>
    Public Sub uploadImgLocal_attch(ByRef tLabel As String)

        Dim cmd As SqlCommand = getCmd()
        cmd.Connection.Open()

        Dim requestURL As New Uri(varWELSALIXLink & "API/set_img_local_attach.php")
        cmd.CommandText = "select * from img_local_attch where offline = '1' or offline= '2' or offline = '3';"

        Dim sqlread As SqlDataReader
        sqlread = cmd.ExecuteReader
        Dim key As Int32 = 1
        Dim tLabel1 As String = tLabel
        While sqlread.Read


            ' tLabel shows the caller its original text plus a running row count, as in the import
            ' routines.
            tLabel = tLabel1 & vbNewLine & key
            key += 1

            Dim request As WebRequest = WebRequest.Create(requestURL)
            request.ContentType = "application/x-www-form-urlencoded"
            request.Method = "POST"
            Dim asciiEncoding As Encoding = Encoding.ASCII
            ' Dates are sent as "yyyy-MM-dd", so their time part is not transmitted. CDate on a
            ' NULL date column would throw here, outside the Try below.
            Dim bytes As Byte() = asciiEncoding.GetBytes(
                "key=" & apikey &
                "&img_attch_id=" & sqlread("img_attch_id").ToString &
                "&loc_img_uuid=" & sqlread("loc_img_uuid").ToString &
                "&img_attch_uuid=" & sqlread("img_attch_uuid").ToString &
                "&doc_uuid=" & sqlread("doc_uuid").ToString &
                "&companyid=" & sqlread("companyid").ToString &
                "&date_created=" & CDate(sqlread("date_created")).ToString("yyyy-MM-dd") &
                "&date_updated=" & CDate(sqlread("date_updated")).ToString("yyyy-MM-dd") &
                "&offline=" & sqlread("offline").ToString()
            )

            Dim newStream As Stream = Nothing
            Dim response As WebResponse = Nothing
            Dim reader As StreamReader = Nothing
            Dim data As String = Nothing

            ' Sending, getting the response and reading it share one Try, so a failure at any step
            ' skips the rest of the exchange for this row only and the loop continues.
            Try
                request.ContentLength = bytes.Length
                newStream = request.GetRequestStream()
                newStream.Write(bytes, 0, bytes.Length)
                response = request.GetResponse()
                reader = New StreamReader(response.GetResponseStream())
                data = string_func_cls.Strip(reader.ReadToEnd.Trim()).Trim
            Catch ex As System.Exception
            End Try

            Try
                newStream.Close()
            Catch ex As System.Exception
                MsgBox(ex.Message)
            End Try

        End While
        ' The reader is closed before its connection, as a data reader requires.
        sqlread.Close()
        cmd.Connection.Close()

    End Sub
    ''' <summary>
    ''' Downloads all image attachment links and rebuilds img_local_attch from them. Unlike
    ''' importPosPaymentTypeOther, no hash is sent, so the table is deleted and refilled whenever
    ''' the reply is neither empty nor the expiry notice.
    ''' </summary>
    Sub ImportImageLocal_attch(ByRef tLabel As String)

        Dim cmd As SqlCommand = getCmd()

        cmd.Connection.Open()
        Dim requestURL As New Uri(varWELSALIXLink & "APIv2/get_image_local_attch.php")
        Dim request As WebRequest = WebRequest.Create(requestURL)
        request.ContentType = "application/x-www-form-urlencoded"
        request.Method = "POST"
        Dim bytes As Byte() = Encoding.ASCII.GetBytes("key=" & apikey)
        request.ContentLength = bytes.Length

        Dim newStream As Stream = request.GetRequestStream()
        newStream.Write(bytes, 0, bytes.Length)
        Try
            newStream.Close()
        Catch ex As Exception
            MsgBox(ex.Message)
        End Try

        Dim response As WebResponse = request.GetResponse()
        Dim reader As StreamReader = New StreamReader(response.GetResponseStream())
        Dim data As String = string_func_cls.Strip(reader.ReadToEnd.Trim()).Trim()

        Dim unzipped As String = gUnZip_php(data)
        Dim dataoutput() As String = Split(unzipped, "(^|^)")

        If data = "" Then
            Exit Sub
        ElseIf data = "Your account expired." Then
            Exit Sub
        End If

        ' The whole table is cleared before inserting, so only the rows in this reply remain.
        cmd.CommandText = "DELETE FROM img_local_attch"
        cmd.ExecuteNonQuery()

        cmd.CommandText =
        "INSERT INTO img_local_attch(img_attch_id, img_attch_uuid, loc_img_uuid, doc_uuid, companyid,date_created ,date_updated) " &
        "values (@img_attch_id, @img_attch_uuid, @loc_img_uuid, @doc_uuid, @companyid, @date_created, @date_updated)"
        cmd.Parameters.Clear()
        t_my_param(cmd, "@img_attch_id", SqlDbType.Int, 0)
        t_my_param(cmd, "@img_attch_uuid", SqlDbType.NVarChar, 40)
        t_my_param(cmd, "@loc_img_uuid", SqlDbType.NVarChar, 40)
        t_my_param(cmd, "@doc_uuid", SqlDbType.NVarChar, 40)
        t_my_param(cmd, "@companyid", SqlDbType.Int, 0)
        t_my_param(cmd, "@date_created", SqlDbType.DateTime, 0)
        t_my_param(cmd, "@date_updated", SqlDbType.DateTime, 0)
        cmd.Prepare()

        Dim kk As Integer = 1

        Dim tLabel1 As String = tLabel

        For Each raw As String In dataoutput

            If raw = "" Then

            ElseIf raw = "Your account expired." Then
                ' An expiry notice among the records ends the loop without a message; rows already
                ' inserted stay.
                Exit For
            Else

                tLabel = tLabel1 & vbNewLine & kk
                kk += 1
                ' Fields arrive in the order id, attachment uuid, image uuid, document uuid,
                ' company id, created, updated.
                Dim dataDetail() As String = Split(raw, "~~")

                '#REFERENCE
                Dim date_created As Date = parseDateTime(dataDetail(5).ToString())
                ' parseDateTime returns text that VB converts to Date; unreadable input becomes
                ' its 1949-01-01 00:00:01 fallback.
                Dim date_updated As Date = parseDateTime(dataDetail(6).ToString())
                ' Val maps non-numeric ids to 0 instead of throwing.
                cmd.Parameters("@img_attch_id").Value = Val(dataDetail(0))
                cmd.Parameters("@img_attch_uuid").Value = dataDetail(1)
                cmd.Parameters("@loc_img_uuid").Value = dataDetail(2)
                cmd.Parameters("@doc_uuid").Value = dataDetail(3)
                cmd.Parameters("@companyid").Value = Val(dataDetail(4))
                cmd.Parameters("@date_created").Value = date_created
                cmd.Parameters("@date_updated").Value = date_updated
                cmd.ExecuteNonQuery()

            End If


        Next

        cmd.Connection.Close()

    End Sub
#End Region
#Region "importImage_local"
    ''' <summary>
    ''' Uses the same per-row upload pattern as uploadImgLocal_attch for img_local, sending name,
    ''' description, path and creation date.
    ''' </summary>
    Public Sub uploadImgLocal(ByRef tLabel As String)

        Dim cmd As SqlCommand = getCmd()
        cmd.Connection.Open()

        Dim requestURL As New Uri(varWELSALIXLink & "API/set_img_local.php")
        cmd.CommandText = "select * from img_local where offline = '1' or offline= '2' or offline = '3';"

        Dim sqlread As SqlDataReader
        sqlread = cmd.ExecuteReader
        Dim key As Int32 = 1
        Dim tLabel1 As String = tLabel
        While sqlread.Read


            tLabel = tLabel1 & vbNewLine & key
            key += 1

            Dim request As WebRequest = WebRequest.Create(requestURL)
            request.ContentType = "application/x-www-form-urlencoded"
            request.Method = "POST"
            Dim asciiEncoding As Encoding = Encoding.ASCII
            ' Only the creation date is sent, as "yyyy-MM-dd"; date_updated stays local.
            Dim bytes As Byte() = asciiEncoding.GetBytes(
                "key=" & apikey &
                "&loc_img_id=" & sqlread("loc_img_id").ToString &
                "&loc_img_uuid=" & sqlread("loc_img_uuid").ToString &
                "&img_name=" & sqlread("img_name").ToString &
                "&img_desc=" & sqlread("img_desc").ToString &
                "&loc_img_path=" & sqlread("loc_img_path").ToString &
                "&date_created=" & CDate(sqlread("date_created")).ToString("yyyy-MM-dd") &
                "&offline=" & sqlread("offline").ToString()
            )

            Dim newStream As Stream = Nothing
            Dim response As WebResponse = Nothing
            Dim reader As StreamReader = Nothing
            Dim data As String = Nothing

            ' As in uploadImgLocal_attch, a failed exchange is swallowed so the remaining rows
            ' still get sent.
            Try
                request.ContentLength = bytes.Length
                newStream = request.GetRequestStream()
                newStream.Write(bytes, 0, bytes.Length)
                response = request.GetResponse()
                reader = New StreamReader(response.GetResponseStream())
                data = string_func_cls.Strip(reader.ReadToEnd.Trim()).Trim
            Catch ex As System.Exception
            End Try

            Try
                newStream.Close()
            Catch ex As System.Exception
                MsgBox(ex.Message)
            End Try

        End While
        sqlread.Close()
        cmd.Connection.Close()

    End Sub
    ''' <summary>
    ''' Rebuilds img_local from the server the same way ImportImageLocal_attch rebuilds its table:
    ''' no hash check, delete everything, then insert each record.
    ''' </summary>
    Sub ImportImageLocal(ByRef tLabel As String)

        Dim cmd As SqlCommand = getCmd()

        cmd.Connection.Open()
        Dim requestURL As New Uri(varWELSALIXLink & "APIv2/get_image_local.php")
        Dim request As WebRequest = WebRequest.Create(requestURL)
        request.ContentType = "application/x-www-form-urlencoded"
        request.Method = "POST"
        Dim bytes As Byte() = Encoding.ASCII.GetBytes("key=" & apikey)
        request.ContentLength = bytes.Length

        Dim newStream As Stream = request.GetRequestStream()
        newStream.Write(bytes, 0, bytes.Length)
        Try
            newStream.Close()
        Catch ex As Exception
            MsgBox(ex.Message)
        End Try

        Dim response As WebResponse = request.GetResponse()
        Dim reader As StreamReader = New StreamReader(response.GetResponseStream())
        Dim data As String = string_func_cls.Strip(reader.ReadToEnd.Trim()).Trim()

        Dim unzipped As String = gUnZip_php(data)
        Dim dataoutput() As String = Split(unzipped, "(^|^)")

        If data = "" Then
            Exit Sub
        ElseIf data = "Your account expired." Then
            Exit Sub
        End If

        ' Clearing first means any local image row missing from the reply is gone after this call.
        cmd.CommandText = "DELETE FROM img_local"
        cmd.ExecuteNonQuery()

        cmd.CommandText =
        "INSERT INTO img_local(loc_img_id, companyid, loc_img_uuid, img_name, img_desc,loc_img_path,date_created,date_updated) " &
        "values (@loc_img_id, @companyid, @loc_img_uuid, @img_name, @img_desc, @loc_img_path, @date_created, @date_updated)"
        cmd.Parameters.Clear()
        t_my_param(cmd, "@loc_img_id", SqlDbType.Int, 0)
        t_my_param(cmd, "@companyid", SqlDbType.Int, 0)
        t_my_param(cmd, "@loc_img_uuid", SqlDbType.NVarChar, 40)
        ' The NVarChar sizes set here are the lengths the prepared command declares for name,
        ' description and path.
        t_my_param(cmd, "@img_name", SqlDbType.NVarChar, 254)
        t_my_param(cmd, "@img_desc", SqlDbType.NVarChar, 1000)
        t_my_param(cmd, "@loc_img_path", SqlDbType.NVarChar, 254)
        t_my_param(cmd, "@date_created", SqlDbType.DateTime, 0)
        t_my_param(cmd, "@date_updated", SqlDbType.DateTime, 0)
        cmd.Prepare()

        Dim kk As Integer = 1
        Dim tLabel1 As String = tLabel

        For Each raw As String In dataoutput

            If raw = "" Then

            ElseIf raw = "Your account expired." Then
                Exit For
            Else
                tLabel = tLabel1 & vbNewLine & kk
                kk += 1
                ' Fields arrive in the order id, company id, uuid, name, description, path,
                ' created, updated; the values are mapped by position, not by the order of the
                ' INSERT column list.
                Dim dataDetail() As String = Split(raw, "~~")

                '#REFERENCE
                Dim date_created As Date = parseDateTime(dataDetail(6).ToString())
                ' The date fields sit at positions 6 and 7 and pass through parseDateTime and its
                ' fallback like the attachment dates.
                Dim date_updated As Date = parseDateTime(dataDetail(7).ToString())
                cmd.Parameters("@loc_img_id").Value = Val(dataDetail(0))
                ' The company id is passed as text and converted by the Int parameter.
                cmd.Parameters("@companyid").Value = dataDetail(1)
                cmd.Parameters("@loc_img_uuid").Value = dataDetail(2)
                cmd.Parameters("@img_name").Value = dataDetail(3)
                cmd.Parameters("@img_desc").Value = dataDetail(4)
                cmd.Parameters("@loc_img_path").Value = dataDetail(5)
                cmd.Parameters("@date_created").Value = date_created
                cmd.Parameters("@date_updated").Value = date_updated
                cmd.ExecuteNonQuery()

            End If


        Next

        ' Closes the connection opened at the start once every record has been inserted.
        cmd.Connection.Close()

    End Sub
#End Region

#End Region

End Class
