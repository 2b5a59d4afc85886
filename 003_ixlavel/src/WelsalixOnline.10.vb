' Keeps three local SQL Server tables (schedule_pay_date, itemtype, currencies) in step with a
' remote web API whose base address is varWELSALIXLink. Each import method posts only the API key
' and takes the response through string_func_cls.Strip and gUnZip_php. If the raw response is
' neither empty nor the account-expired text, the method deletes the whole local table and
' reinserts one row per record, with records split on "(^|^)" and fields on "~~". The upload
' method works the other way: it posts each local currency row whose offline column is 1, 2 or 3
' to the API. Every method opens the shared command's connection first and closes it in the paths
' it handles, and it rewrites the ByRef tLabel with a running count as progress text.
#If IsPocketPC Then
Imports Microsoft.WindowsCE.Forms
Imports System.Data.SqlServerCe
#Else
Imports MySql.Data.MySqlClient
Imports DevExpress.XtraEditors
Imports System.IO
Imports System.Drawing.Drawing2D
#End If
Imports System.Data
Imports System.Data.SqlClient
Imports System.Net
Imports System.Security.Cryptography
Imports System.Text
Imports System.Data.Common
Partial Public Class WelsalixOnline
    ''' <summary>
    ''' Replaces every local schedule_pay_date row with the server's records. The connection is
    ''' opened before the web request, so the database must be reachable even when the server is
    ''' not.
    ''' </summary>
    Sub importSchedulePayDate(ByRef tLabel As String)
        Dim cmd As SqlCommand = Me.getCmd
        cmd.Connection.Open()
        Dim uri_geturl As New Uri(varWELSALIXLink & "APIv2/get_schedulePayDate.php")
        Dim request_geturl As WebRequest = WebRequest.Create(uri_geturl)
        request_geturl.ContentType = "application/x-www-form-urlencoded"
        request_geturl.Method = "POST"
        Dim postData_1 As String = "key=" & Me.apikey
        Dim postArray_1 As Byte() = System.Text.ASCIIEncoding.ASCII.GetBytes(postData_1)
        request_geturl.ContentLength = postArray_1.Length
        ' The request stream is opened and written before the Try, so a network failure at this
        ' point is not handled by the Catch below and leaves the connection open.
        Dim dataStream As Stream = request_geturl.GetRequestStream()
        dataStream.Write(postArray_1, 0, postArray_1.Length)
        Try
            dataStream.Close()

            Dim Resp_geturl As WebResponse = request_geturl.GetResponse()
            Dim sr_geturl As System.IO.StreamReader = New System.IO.StreamReader(Resp_geturl.GetResponseStream)
            Dim gReturn As String = string_func_cls.Strip(sr_geturl.ReadToEnd().Trim()).Trim
            ' Decoding runs before the checks below, and the checks test the raw gReturn, not the
            ' decoded gRes.
            Dim gRes As String = Me.gUnZip_php(gReturn)
            ' An empty or expired response returns before the Delete, so the local table keeps its
            ' current rows.
            If gReturn = "" Then
                cmd.Connection.Close()
                Exit Sub
            End If
            If gReturn = "Your account expired." Then
                cmd.Connection.Close()
                Exit Sub
            End If

            ' The table is emptied before any insert and no transaction wraps the two steps, so a
            ' failure during the inserts leaves only the rows written up to that point.
            cmd.CommandText = "Delete from schedule_pay_date"
            cmd.ExecuteNonQuery()

            Dim gStr() As String
            ' Split uses the whole five-character string as one separator. For example,
            ' "a~~b(^|^)c~~d(^|^)" gives "a~~b", "c~~d" and a trailing "".
            gStr = Split(gRes, "(^|^)")

            cmd.CommandText = "INSERT INTO schedule_pay_date (schedule_pay_date_id, payment_type_id,itemuuid, companyid, day, month, alert_date, payment_time, dateadded, added_by, priceuuid, pay_alert_type_id, initiate_actuuid, expired_actuuid, a_uuid, b_uuid, flag1, flag2, flag3,membercat_uuid) values (@schedule_pay_date_id, @payment_type_id,@itemuuid, @companyid, @day, @month, @alert_date, @payment_time, @dateadded, @added_by, @priceuuid, @pay_alert_type_id, @initiate_actuuid, @expired_actuuid, @a_uuid, @b_uuid, @flag1, @flag2, @flag3, @membercat_uuid)"
            ' Parameters are declared once and prepared, and the loop only changes their values.
            ' Their names must match the placeholders in CommandText exactly.
            cmd.Parameters.Clear()
            t_my_param(cmd, "@schedule_pay_date_id", SqlDbType.Int, 0)
            t_my_param(cmd, "@payment_type_id", SqlDbType.Int, 0)
            t_my_param(cmd, "@itemuuid", SqlDbType.NVarChar, 40)
            t_my_param(cmd, "@companyid", SqlDbType.Int, 0)
            t_my_param(cmd, "@day", SqlDbType.Int, 0)
            t_my_param(cmd, "@month", SqlDbType.Int, 0)
            t_my_param(cmd, "@alert_date", SqlDbType.NVarChar, 255)
            t_my_param(cmd, "@payment_time", SqlDbType.Int, 0)
            t_my_param(cmd, "@dateadded", SqlDbType.DateTime, 0)
            t_my_param(cmd, "@added_by", SqlDbType.Int, 0)
            t_my_param(cmd, "@priceuuid", SqlDbType.NVarChar, 40)
            t_my_param(cmd, "@pay_alert_type_id", SqlDbType.Int, 0)
            t_my_param(cmd, "@initiate_actuuid", SqlDbType.NVarChar, 40)
            t_my_param(cmd, "@expired_actuuid", SqlDbType.NVarChar, 40)
            t_my_param(cmd, "@a_uuid", SqlDbType.NVarChar, 40)
            t_my_param(cmd, "@b_uuid", SqlDbType.NVarChar, 40)
            t_my_param(cmd, "@flag1", SqlDbType.Int, 0)
            t_my_param(cmd, "@flag2", SqlDbType.Int, 0)
            t_my_param(cmd, "@flag3", SqlDbType.Int, 0)
            t_my_param(cmd, "@membercat_uuid", SqlDbType.NVarChar, 40)
            cmd.Prepare()
            Dim i As Integer = 1
            Dim tLabel_up As String
            tLabel_up = tLabel
            For Each line In gStr
                ' Empty pieces, such as the one after a trailing separator, are skipped. The
                ' expired text inside the data stops the loop, and rows already inserted stay.
                If line = "" Then Continue For
                If line = "Your account expired." Then Exit For

                ' Progress is the caller's original label plus a new line and a 1-based count. On
                ' the third record a label "Loading" becomes "Loading" & vbCrLf & "3". The counter
                ' only moves for non-empty records.
                tLabel = tLabel_up & vbCrLf & i
                i = i + 1
                Dim gVar As String()
                ' Each record needs at least 20 fields. A shorter record raises an index error,
                ' the outer Catch ends the import, and earlier rows stay in the table.
                gVar = Split(line, "~~")

                cmd.Parameters("@schedule_pay_date_id").Value = gVar(0)
                cmd.Parameters("@payment_type_id").Value = gVar(1)
                cmd.Parameters("@itemuuid").Value = gVar(2)
                cmd.Parameters("@companyid").Value = gVar(3)
                ' Val takes the leading number and gives 0 for text with none. For example,
                ' Val("12abc") is 12 and Val("") is 0. The id fields above are passed as raw
                ' strings and left for the parameter type to convert.
                cmd.Parameters("@day").Value = Val(gVar(4).ToString)
                cmd.Parameters("@month").Value = Val(gVar(5).ToString)
                cmd.Parameters("@alert_date").Value = gVar(6)
                cmd.Parameters("@payment_time").Value = Val(gVar(7).ToString)
                ' The date text goes straight into a DateTime parameter with no normalization,
                ' unlike importItemType's datedelete.
                cmd.Parameters("@dateadded").Value = gVar(8)
                cmd.Parameters("@added_by").Value = Val(gVar(9).ToString)
                cmd.Parameters("@priceuuid").Value = gVar(10)
                cmd.Parameters("@pay_alert_type_id").Value = Val(gVar(11).ToString)
                cmd.Parameters("@initiate_actuuid").Value = gVar(12)
                cmd.Parameters("@expired_actuuid").Value = gVar(13)
                cmd.Parameters("@a_uuid").Value = gVar(14)
                cmd.Parameters("@b_uuid").Value = gVar(15)
                cmd.Parameters("@flag1").Value = Val(gVar(16).ToString)
                cmd.Parameters("@flag2").Value = Val(gVar(17).ToString)
                cmd.Parameters("@flag3").Value = Val(gVar(18).ToString)
                cmd.Parameters("@membercat_uuid").Value = gVar(19)
                cmd.ExecuteNonQuery()

            Next

            cmd.Connection.Close()

        Catch ex As Exception
            cmd.Connection.Close()
        End Try
    End Sub

    ''' <summary>
    ''' Same replace-all flow as importSchedulePayDate, applied to the itemtype table with 8 fields
    ''' per record.
    ''' </summary>
    Sub importItemType(ByRef tLabel As String)
        Dim cmd As SqlCommand = Me.getCmd
        cmd.Connection.Open()
        Dim uri_geturl As New Uri(varWELSALIXLink & "APIv2/get_item_type.php")
        Dim request_geturl As WebRequest = WebRequest.Create(uri_geturl)
        request_geturl.ContentType = "application/x-www-form-urlencoded"
        request_geturl.Method = "POST"
        Dim postData_1 As String = "key=" & Me.apikey
        Dim postArray_1 As Byte() = System.Text.ASCIIEncoding.ASCII.GetBytes(postData_1)
        request_geturl.ContentLength = postArray_1.Length
        Dim dataStream As Stream = request_geturl.GetRequestStream()
        dataStream.Write(postArray_1, 0, postArray_1.Length)
        Try
            dataStream.Close()

            Dim Resp_geturl As WebResponse = request_geturl.GetResponse()
            Dim sr_geturl As System.IO.StreamReader = New System.IO.StreamReader(Resp_geturl.GetResponseStream)
            Dim gReturn As String = string_func_cls.Strip(sr_geturl.ReadToEnd().Trim()).Trim
            Dim gRes As String = Me.gUnZip_php(gReturn)
            If gReturn = "" Then
                cmd.Connection.Close()
                Exit Sub
            End If
            If gReturn = "Your account expired." Then
                cmd.Connection.Close()
                Exit Sub
            End If

            ' Emptied before reinsertion, so a partial failure leaves only the rows inserted
            ' before it.
            cmd.CommandText = "Delete from itemtype"
            cmd.ExecuteNonQuery()

            Dim gStr() As String
            gStr = Split(gRes, "(^|^)")

            cmd.CommandText = "INSERT INTO itemtype (typeid, typeuuid, companyid, typename, description, datecreation, datedelete, item_type_colour) values (@typeid, @typeuuid, @companyid, @typename, @description, @datecreation, @datedelete, @item_type_colour)"
            cmd.Parameters.Clear()
            t_my_param(cmd, "@typeid", SqlDbType.Int, 0)
            t_my_param(cmd, "@typeuuid", SqlDbType.NVarChar, 40)
            t_my_param(cmd, "@companyid", SqlDbType.Int, 0)
            t_my_param(cmd, "@typename", SqlDbType.NVarChar, 20)
            t_my_param(cmd, "@description", SqlDbType.NVarChar, 255)
            t_my_param(cmd, "@datecreation", SqlDbType.DateTime, 0)
            t_my_param(cmd, "@datedelete", SqlDbType.DateTime, 0)
            t_my_param(cmd, "@item_type_colour", SqlDbType.NVarChar, 50)
            cmd.Prepare()
            Dim i As Integer = 1
            Dim tLabel_up As String
            tLabel_up = tLabel
            For Each line In gStr
                If line = "" Then Continue For
                If line = "Your account expired." Then Exit For

                tLabel = tLabel_up & vbCrLf & i
                i = i + 1
                Dim gVar As String()
                ' Records need at least 8 fields (indexes 0 to 7).
                gVar = Split(line, "~~")
                Dim t_date As DateTime
                Try
                    ' TryParse leaves t_date at DateTime.MinValue (year 1) when parsing fails, so
                    ' the year test below also catches text that will not parse. Single quotes are
                    ' removed first, so a quoted date still parses.
                    DateTime.TryParse(gVar(6).ToString.Replace("'", ""), t_date)
                    ' Years before 1900, including the failed-parse case, become the fixed value
                    ' "1900-01-01 00:00:00". Any other date is rewritten in a fixed yyyy-MM-dd
                    ' HH:mm:ss layout with a 24-hour clock.
                    If t_date.Year < 1900 Then
                        gVar(6) = "1900-01-01 00:00:00"
                    Else
                        gVar(6) = t_date.ToString("yyyy-MM-dd HH:mm:ss")
                    End If
                Catch ex As Exception
                    gVar(6) = "1900-01-01 00:00:00"
                End Try

                cmd.Parameters("@typeid").Value = gVar(0)
                cmd.Parameters("@typeuuid").Value = gVar(1)
                cmd.Parameters("@companyid").Value = gVar(2)
                cmd.Parameters("@typename").Value = gVar(3)
                cmd.Parameters("@description").Value = gVar(4)
                ' Only field 6 (datedelete) gets the normalization above. Field 5 (datecreation)
                ' is passed as received.
                cmd.Parameters("@datecreation").Value = gVar(5)
                cmd.Parameters("@datedelete").Value = gVar(6)
                cmd.Parameters("@item_type_colour").Value = gVar(7)
                cmd.ExecuteNonQuery()

            Next

            cmd.Connection.Close()

        Catch ex As Exception
            cmd.Connection.Close()
        End Try
    End Sub

    ''' <summary>
    ''' Sends each local currency row marked with offline 1, 2 or 3 to API/set_currencies.php, one
    ''' POST per row, while the reader stays open on the same connection.
    ''' </summary>
    Sub uploadCurrencies(ByRef tLabel As String)


        Dim cmd As SqlCommand = Me.getCmd
        Dim reader As Data.SqlClient.SqlDataReader
        cmd.Connection.Open()
        Dim varURI As New Uri(varWELSALIXLink & "API/set_currencies.php")

        ' The offline values 1, 2 and 3 select pending rows. importCurrencies writes 0, so rows it
        ' imports are not picked up here.
        cmd.CommandText = "select * from currencies where offline = '1' or offline= '2' or offline = '3';"
        reader = cmd.ExecuteReader()
        Dim gReturn As String = "" 'get response
        Dim i As Integer = 1
        Dim tLabel_up As String
        tLabel_up = tLabel

        While reader.Read
            ' Progress counts the rows sent, from 1, on a new line after the caller's original
            ' label.
            tLabel = tLabel_up & vbCrLf & i
            i = i + 1


            Dim request = System.Net.WebRequest.Create(varURI)
            request.ContentType = "application/x-www-form-urlencoded"
            request.Method = "POST"

            ' The form body carries the API key and every column the server receives for the row.
            ' Each value is the column's ToString text joined in with "&name=" pairs.
            Dim postData As String = "key=" & apikey & _
            "&companyid=" & reader("companyid").ToString & _
            "&currencies_uuid=" & reader("currencies_uuid").ToString & _
            "&title=" & reader("title").ToString & _
            "&code=" & reader("code").ToString & _
            "&rate=" & reader("rate").ToString & _
            "&default_currency=" & reader("default_currency").ToString & _
            "&glgainuuid=" & reader("glgainuuid").ToString & _
            "&gllossuuid=" & reader("gllossuuid").ToString & _
            "&decimal_allowed=" & reader("decimal_allowed").ToString & _
            "&offline=" & reader("offline").ToString


            Dim byteArray As Byte() = System.Text.Encoding.ASCII.GetBytes(postData)
            Dim dataStream As Stream = Nothing
            ' A failure while sending or reading one row is swallowed and the loop moves on to the
            ' next row. gReturn keeps only the latest response.
            Try

                request.ContentLength = byteArray.Length
                dataStream = request.GetRequestStream()
                dataStream.Write(byteArray, 0, byteArray.Length)

                Dim response = request.GetResponse()
                Dim sr As System.IO.StreamReader = New System.IO.StreamReader(response.GetResponseStream)
                gReturn = string_func_cls.Strip(sr.ReadToEnd().Trim()).Trim
            Catch ex As Exception

            End Try
            ' Closing is kept in its own Try so it is attempted whether or not the request
            ' succeeded.
            Try
                dataStream.Close()
            Catch ex As Exception

            End Try

        End While
        ' This method leaves the offline values of the rows it sent unchanged.
        reader.Close()
        cmd.Connection.Close()
    End Sub

    ''' <summary>
    ''' Same replace-all flow as the other imports, applied to the currencies table with 10 fields
    ''' per record.
    ''' </summary>
    Sub importCurrencies(ByRef tLabel As String)
        Dim cmd As SqlCommand = Me.getCmd
        cmd.Connection.Open()
        Dim uri_geturl As New Uri(varWELSALIXLink & "APIv2/get_currencies.php")
        Dim request_geturl As WebRequest = WebRequest.Create(uri_geturl)
        request_geturl.ContentType = "application/x-www-form-urlencoded"
        request_geturl.Method = "POST"
        Dim postData_1 As String = "key=" & Me.apikey
        Dim postArray_1 As Byte() = System.Text.ASCIIEncoding.ASCII.GetBytes(postData_1)
        request_geturl.ContentLength = postArray_1.Length
        Dim dataStream As Stream = request_geturl.GetRequestStream()
        dataStream.Write(postArray_1, 0, postArray_1.Length)
        Try
            dataStream.Close()

            Dim Resp_geturl As WebResponse = request_geturl.GetResponse()
            Dim sr_geturl As System.IO.StreamReader = New System.IO.StreamReader(Resp_geturl.GetResponseStream)
            Dim gReturn As String = string_func_cls.Strip(sr_geturl.ReadToEnd().Trim()).Trim
            Dim gRes As String = Me.gUnZip_php(gReturn)
            If gReturn = "" Then
                cmd.Connection.Close()
                Exit Sub
            End If
            If gReturn = "Your account expired." Then
                cmd.Connection.Close()
                Exit Sub
            End If

            ' All local currencies, including rows still marked offline 1, 2 or 3, are deleted
            ' here before the server's list is inserted.
            cmd.CommandText = "Delete from currencies"
            cmd.ExecuteNonQuery()

            Dim gStr() As String
            gStr = Split(gRes, "(^|^)")

            ' Columns are listed in a different order from the incoming fields: currencies_uuid
            ' comes from field 9 and offline has no field of its own.
            cmd.CommandText = "INSERT INTO currencies (currencies_id, companyid, title, code, rate, default_currency, glgainuuid, gllossuuid, decimal_allowed, currencies_uuid, offline) values (@currencies_id, @companyid, @title, @code, @rate, @default_currency, @glgainuuid, @gllossuuid, @decimal_allowed, @currencies_uuid, @offline)"
            cmd.Parameters.Clear()
            t_my_param(cmd, "@currencies_id", SqlDbType.Int, 0)
            t_my_param(cmd, "@companyid", SqlDbType.Int, 0)
            t_my_param(cmd, "@title", SqlDbType.NVarChar, 32)
            t_my_param(cmd, "@code", SqlDbType.NVarChar, 3)
            ' rate is stored as text limited to 4 characters, so the server's rate string is kept
            ' as is and not parsed.
            t_my_param(cmd, "@rate", SqlDbType.NVarChar, 4)
            t_my_param(cmd, "@default_currency", SqlDbType.Int, 0)
            t_my_param(cmd, "@glgainuuid", SqlDbType.NVarChar, 40)
            t_my_param(cmd, "@gllossuuid", SqlDbType.NVarChar, 40)
            t_my_param(cmd, "@decimal_allowed", SqlDbType.Int, 0)
            t_my_param(cmd, "@currencies_uuid", SqlDbType.NVarChar, 40)
            t_my_param(cmd, "@offline", SqlDbType.Int, 0)
            cmd.Prepare()
            Dim i As Integer = 1
            Dim tLabel_up As String
            tLabel_up = tLabel
            For Each line In gStr
                If line = "" Then Continue For
                If line = "Your account expired." Then Exit For

                tLabel = tLabel_up & vbCrLf & i
                i = i + 1
                Dim gVar As String()
                ' Records need at least 10 fields (indexes 0 to 9).
                gVar = Split(line, "~~")

                cmd.Parameters("@currencies_id").Value = gVar(0)
                cmd.Parameters("@companyid").Value = gVar(1)
                cmd.Parameters("@title").Value = gVar(2)
                cmd.Parameters("@code").Value = gVar(3)
                cmd.Parameters("@rate").Value = gVar(4)
                ' default_currency and decimal_allowed go through Val, so non-numeric text becomes
                ' 0.
                cmd.Parameters("@default_currency").Value = Val(gVar(5).ToString)
                cmd.Parameters("@glgainuuid").Value = gVar(6)
                cmd.Parameters("@gllossuuid").Value = gVar(7)
                cmd.Parameters("@decimal_allowed").Value = Val(gVar(8).ToString)
                cmd.Parameters("@currencies_uuid").Value = gVar(9).ToString
                ' Every imported row is stored with offline 0, which keeps it out of
                ' uploadCurrencies' selection of 1, 2 and 3.
                cmd.Parameters("@offline").Value = 0
                cmd.ExecuteNonQuery()

            Next

            cmd.Connection.Close()

        Catch ex As Exception
            ' As in the other imports, the exception is dropped after the connection is closed,
            ' and rows inserted so far remain.
            cmd.Connection.Close()
        End Try
    End Sub


End Class
