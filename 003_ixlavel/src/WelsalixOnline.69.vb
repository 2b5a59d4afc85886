' Keeps local payroll, payroll-detail and remark-template tables in step with a remote web API
' over plain HTTP POST. Each import method follows the same path: it posts the API key, reads the
' reply, passes it through Strip and gUnZip_php, and splits it into records on "(^|^)" and into
' fields on "~~". It then empties the local table and re-inserts every record with offline = 0
' through one prepared, parameterized command. Each upload method reads local rows whose offline
' code is 1, 2 or 3 and posts them one request per row. Every method opens the connection from
' getCmd itself and closes it on its normal path, and each reports progress by rewriting the ByRef
' tLabel.
Imports System.Data.SqlServerCe
Imports System.IO
Imports System.Net
Imports DPFPShrNET
Imports System.Text
Imports System.Data
Imports MySql.Data.MySqlClient
Imports System.Security.Cryptography
Imports ixlavel.String_func
Imports System.Drawing.Imaging


Partial Public Class WelsalixOnline


    ''' <summary>
    ''' Replaces the local hrm_payroll rows with the server's list. Because tLabel is ByRef, the
    ''' caller sees progress text: the original text, a newline, then the 1-based number of the
    ''' record being stored. For example, "Importing" becomes "Importing" &amp; NewLine &amp; "3"
    ''' during the third record.
    ''' </summary>
    Sub importHrmPayroll(ByRef tLabel As String)
        Dim req As WebRequest
        Dim oStream As Stream
        Dim data As Byte()
        Dim resp As WebResponse
        Dim sXML As String = ""
        Dim sr As StreamReader
        Dim postString As String
        Dim resp_text As String = ""
        Dim file_index As Integer = 0
        ' The connection opened here is shared by the DELETE, the prepared INSERT and every row in
        ' the loop.
        Dim cmd As SqlClient.SqlCommand = getCmd()
        cmd.Connection.Open()

        Dim ur As Uri = New Uri(varWELSALIXLink + "APIv2/get_hrm_payroll.php")

        req = WebRequest.Create(ur)
        req.ContentType = "application/x-www-form-urlencoded"
        req.Method = "POST"

        ' The body carries only the key, ASCII-encoded. ContentLength must equal this byte count
        ' and must be set before GetRequestStream is called.
        data = System.Text.Encoding.ASCII.GetBytes("key=" + apikey)
        req.ContentLength = data.Length

        oStream = req.GetRequestStream()
        oStream.Write(data, 0, data.Length)

        ' The request stream is closed so the body is complete before GetResponse waits for the
        ' reply.
        Try
            oStream.Close()
        Catch ex As Exception
            MsgBox(ex.Message)
        End Try
        resp = req.GetResponse()

        sr = New StreamReader(resp.GetResponseStream())

        ' The reply is trimmed, passed through Strip, then trimmed again. Both early-exit checks
        ' below test this text, not the unzipped sXML.
        postString = string_func_cls.Strip(sr.ReadToEnd().Trim()).Trim()

        sXML = gUnZip_php(postString)

        ' An empty reply or the expiry message returns before the DELETE, so the local table stays
        ' as it was.
        If postString = "" Then
            Exit Sub
        End If

        If postString = "Your account expired." Then
            Exit Sub
        End If

        ' VB Split matches "(^|^)" as literal text, not as a pattern. Each piece is one record,
        ' and empty pieces are skipped in the loop.
        Dim uData As String() = Split(sXML, "(^|^)")

        ' The table is emptied before any insert, and no transaction wraps the DELETE and the
        ' INSERTs. An exception partway through leaves only the records inserted so far.
        cmd.CommandText = "DELETE FROM hrm_payroll;"
        cmd.ExecuteNonQuery()

        cmd.CommandText = "INSERT INTO hrm_payroll (payroll_id, payroll_uuid, companyid, employeeid, pay_period, begin_date, end_date, weeks_worked, total_amount, check_number, frequency, this_pay_income, this_pay_tax_deduction, this_pay_company_deduct, this_pay_nett, year_to_date_income, year_to_date_tax_deduction, year_to_date_company_deduction, year_to_date_nett, currency, currency_rate, dateadded, offline) values " & _
        "(@payroll_id, @payroll_uuid, @companyid, @employeeid, @pay_period, @begin_date, @end_date, @weeks_worked, @total_amount, @check_number, @frequency, @this_pay_income, @this_pay_tax_deduction, @this_pay_company_deduct, @this_pay_nett, @year_to_date_income, @year_to_date_tax_deduction, @year_to_date_company_deduction, @year_to_date_nett, @currency, @currency_rate, @dateadded, @offline)"

        ' Parameters are defined once, then looked up by name in the loop. Each name must match
        ' both the SQL text above and the assignments below. SqlCommand.Prepare needs a size on
        ' every variable-length parameter, which is why the NVarChar entries carry one.
        cmd.Parameters.Clear()
        t_my_param(cmd, "@payroll_id", SqlDbType.BigInt, 0)
        t_my_param(cmd, "@payroll_uuid", SqlDbType.NVarChar, 40)
        t_my_param(cmd, "@companyid", SqlDbType.BigInt, 0)
        t_my_param(cmd, "@employeeid", SqlDbType.BigInt, 0)

        t_my_param(cmd, "@pay_period", SqlDbType.NVarChar, 255)
        t_my_param(cmd, "@begin_date", SqlDbType.DateTime, 0)
        t_my_param(cmd, "@end_date", SqlDbType.DateTime, 0)
        t_my_param(cmd, "@weeks_worked", SqlDbType.BigInt, 0)
        ' Money fields are stored as NVarChar text exactly as received, with no numeric
        ' conversion.
        t_my_param(cmd, "@total_amount", SqlDbType.NVarChar, 255)

        t_my_param(cmd, "@check_number", SqlDbType.NVarChar, 255)
        t_my_param(cmd, "@frequency", SqlDbType.NVarChar, 40)

        t_my_param(cmd, "@this_pay_income", SqlDbType.NVarChar, 255)
        t_my_param(cmd, "@this_pay_tax_deduction", SqlDbType.NVarChar, 255)
        t_my_param(cmd, "@this_pay_company_deduct", SqlDbType.NVarChar, 255)
        t_my_param(cmd, "@this_pay_nett", SqlDbType.NVarChar, 255)

        t_my_param(cmd, "@year_to_date_income", SqlDbType.NVarChar, 255)
        t_my_param(cmd, "@year_to_date_tax_deduction", SqlDbType.NVarChar, 255)
        t_my_param(cmd, "@year_to_date_company_deduction", SqlDbType.NVarChar, 255)
        t_my_param(cmd, "@year_to_date_nett", SqlDbType.NVarChar, 255)

        t_my_param(cmd, "@currency", SqlDbType.NVarChar, 25)
        t_my_param(cmd, "@currency_rate", SqlDbType.Float, 0)
        t_my_param(cmd, "@dateadded", SqlDbType.DateTime, 0)
        t_my_param(cmd, "@offline", SqlDbType.Int, 0)

        cmd.Prepare()
        file_index = 1
        Dim pesan_text As String = tLabel
        ' An expiry message inside the payload ends the loop, but the DELETE has already run, so
        ' rows inserted before it are all that remain.
        For Each aa As String In uData
            If aa = "" Then Continue For
            If aa = "Your account expired." Then
                MsgBox("Your online account expired, please do not use serial online.")
                Exit For
            End If
            tLabel = pesan_text & ControlChars.NewLine & file_index
            file_index = file_index + 1

            ' Indices 0 to 21 are read, so each record needs at least 22 fields. With fewer, a
            ' missing date index is caught by its Try and defaulted, but any other missing index
            ' throws and ends the import.
            Dim hData As String() = Split(aa, "~~")
            Dim xdateadded As String
            Dim dateadded As Date
            Dim xbegin_date As String
            Dim begin_date As Date
            Dim xend_date As String
            Dim end_date As Date

            Try
                ' Apostrophes are removed before parsing. If TryParse fails, begin_date becomes
                ' DateTime.MinValue (year 1), which takes the 1900 branch. For example, "abc"
                ' gives "1900-01-01 00:00:00". A parsed date is formatted as yyyy-MM-dd HH:mm:ss
                ' text, and the DateTime parameter converts that text back.
                DateTime.TryParse(hData(5).ToString.Replace("'", ""), begin_date)
                If begin_date.Year < 1900 Then
                    xbegin_date = "1900-01-01 00:00:00"
                Else
                    xbegin_date = begin_date.ToString("yyyy-MM-dd HH:mm:ss")
                End If
            Catch ex As Exception
                xbegin_date = "1900-01-01 00:00:00"
            End Try


            Try
                DateTime.TryParse(hData(6).ToString.Replace("'", ""), end_date)
                If end_date.Year < 1900 Then
                    xend_date = "1900-01-01 00:00:00"
                Else
                    xend_date = end_date.ToString("yyyy-MM-dd HH:mm:ss")
                End If
            Catch ex As Exception
                xend_date = "1900-01-01 00:00:00"
            End Try

            Try
                DateTime.TryParse(hData(21).ToString.Replace("'", ""), dateadded)
                If dateadded.Year < 1900 Then
                    xdateadded = "1900-01-01 00:00:00"
                Else
                    xdateadded = dateadded.ToString("yyyy-MM-dd HH:mm:ss")
                End If
            Catch ex As Exception
                xdateadded = "1900-01-01 00:00:00"
            End Try


            ' Val reads only the leading numeric part of the text. "12abc" gives 12 and "" gives
            ' 0, so a malformed id stores 0 rather than failing.
            cmd.Parameters("@payroll_id").Value = Val(hData(0).ToString)
            cmd.Parameters("@payroll_uuid").Value = hData(1).ToString
            cmd.Parameters("@companyid").Value = Val(hData(2).ToString)
            cmd.Parameters("@employeeid").Value = Val(hData(3).ToString)

            cmd.Parameters("@pay_period").Value = hData(4).ToString
            cmd.Parameters("@begin_date").Value = xbegin_date
            cmd.Parameters("@end_date").Value = xend_date
            cmd.Parameters("@weeks_worked").Value = Val(hData(7).ToString)
            cmd.Parameters("@total_amount").Value = hData(8).ToString

            cmd.Parameters("@check_number").Value = hData(9).ToString
            cmd.Parameters("@frequency").Value = hData(10).ToString

            cmd.Parameters("@this_pay_income").Value = hData(11).ToString
            cmd.Parameters("@this_pay_tax_deduction").Value = hData(12).ToString
            cmd.Parameters("@this_pay_company_deduct").Value = hData(13).ToString
            cmd.Parameters("@this_pay_nett").Value = hData(14).ToString

            cmd.Parameters("@year_to_date_income").Value = hData(15).ToString
            cmd.Parameters("@year_to_date_tax_deduction").Value = hData(16).ToString
            cmd.Parameters("@year_to_date_company_deduction").Value = hData(17).ToString
            cmd.Parameters("@year_to_date_nett").Value = hData(18).ToString

            cmd.Parameters("@currency").Value = hData(19).ToString
            ' Val stops at the first character it cannot read as part of a number, so "1,5" gives
            ' 1.
            cmd.Parameters("@currency_rate").Value = Val(hData(20).ToString)
            cmd.Parameters("@dateadded").Value = xdateadded
            ' Offline 0 marks a row as matching the server. The upload methods select only offline
            ' 1, 2 or 3, so they skip these rows.
            cmd.Parameters("@offline").Value = 0
            cmd.ExecuteNonQuery()
        Next

        cmd.Connection.Close()
    End Sub


    ''' <summary>
    ''' Posts every hrm_payroll_detail row flagged 1, 2 or 3 to the server, one request per row.
    ''' This method never changes a row's offline value, so the same rows are selected again on the
    ''' next call unless an import replaces the table.
    ''' </summary>
    Sub uploadHrmPayrollDetail(ByRef tLabel As String)
        Dim req As WebRequest
        Dim oStream As Stream
        Dim data As Byte()
        Dim resp As WebResponse
        Dim sr As StreamReader
        Dim postString As String
        Dim resp_text As String = ""
        Dim file_index As Integer = 0
        Dim cmd As SqlClient.SqlCommand = getCmd()
        cmd.Connection.Open()

        Dim ur As Uri = New Uri(varWELSALIXLink + "API/set_hrm_payroll_detail.php")
        cmd.CommandText = "select * from hrm_payroll_detail where offline = '1' or offline= '2' or offline = '3';"
        ' The open reader keeps the connection busy for the whole loop. A new WebRequest is
        ' created for each row because a WebRequest can send only one request.
        Dim rd As SqlClient.SqlDataReader = cmd.ExecuteReader
        Dim uData As String = ""
        file_index = 1
        Dim pesan_text As String = tLabel
        While rd.Read
            req = WebRequest.Create(ur)
            req.ContentType = "application/x-www-form-urlencoded"
            req.Method = "POST"
            Dim encoding As ASCIIEncoding = New ASCIIEncoding()
            ' Each column is appended as its ToString text with no encoding applied, and the row's
            ' offline code is sent along with its data.
            data = encoding.GetBytes("key=" + apikey + _
                                     "&payroll_detail_id=" + rd("payroll_detail_id").ToString + "&payroll_id=" + rd("payroll_id").ToString + "&ref_uuid=" + rd("ref_uuid").ToString + "&employeeid=" + rd("employeeid").ToString + "&companyid=" + rd("companyid").ToString + _
                                     "&payroll_type=" + rd("payroll_type").ToString + "&type_id=" + rd("type_id").ToString + "&quantity=" + rd("quantity").ToString + "&rate=" + rd("rate").ToString + "&amount=" + rd("amount").ToString + "&currency=" + rd("currency").ToString + "&currency_rate=" + rd("currency_rate").ToString + _
                                     "&leave_used=" + rd("leave_used").ToString + "&leave_balance=" + rd("leave_balance").ToString + "&dateadded=" + rd("dateadded").ToString + "&offline=" + rd("offline").ToString)
            ' Resetting to Nothing means a failed GetRequestStream leaves oStream empty. The Close
            ' below then throws, and its Catch shows a message box, rather than closing the
            ' previous row's stream again.
            oStream = Nothing

            ' Any network or server error here is swallowed, and the loop goes on to the next row.
            Try
                req.ContentLength = data.Length
                oStream = req.GetRequestStream()
                oStream.Write(data, 0, data.Length)
                resp = req.GetResponse()
                sr = New StreamReader(resp.GetResponseStream())
                ' The reply is read but never checked, so a row counts as done either way.
                postString = string_func_cls.Strip(sr.ReadToEnd().Trim()).Trim()
            Catch ex As Exception

            End Try

            Try
                oStream.Close()
            Catch ex As Exception
                MsgBox(ex.Message)
            End Try
        End While
        ' The reader is closed before the connection that it was using.
        rd.Close()
        cmd.Connection.Close()

    End Sub



    ''' <summary>
    ''' Replaces the local hrm_payroll_detail rows with the server's list. It follows the same steps
    ''' as the payroll import: the same early exits before the DELETE, the same progress text in
    ''' tLabel, and every row stored with offline = 0.
    ''' </summary>
    Sub importHrmPayrollDetail(ByRef tLabel As String)
        Dim req As WebRequest
        Dim oStream As Stream
        Dim data As Byte()
        Dim resp As WebResponse
        Dim sXML As String = ""
        Dim sr As StreamReader
        Dim postString As String
        Dim resp_text As String = ""
        Dim file_index As Integer = 0
        Dim cmd As SqlClient.SqlCommand = getCmd()
        cmd.Connection.Open()

        Dim ur As Uri = New Uri(varWELSALIXLink + "APIv2/get_hrm_payroll_detail.php")

        req = WebRequest.Create(ur)
        req.ContentType = "application/x-www-form-urlencoded"
        req.Method = "POST"

        data = System.Text.Encoding.ASCII.GetBytes("key=" + apikey)
        req.ContentLength = data.Length

        oStream = req.GetRequestStream()
        oStream.Write(data, 0, data.Length)

        Try
            oStream.Close()
        Catch ex As Exception
            MsgBox(ex.Message)
        End Try
        resp = req.GetResponse()

        sr = New StreamReader(resp.GetResponseStream())

        postString = string_func_cls.Strip(sr.ReadToEnd().Trim()).Trim()

        sXML = gUnZip_php(postString)

        If postString = "" Then
            Exit Sub
        End If

        If postString = "Your account expired." Then
            Exit Sub
        End If

        Dim uData As String() = Split(sXML, "(^|^)")

        ' As with payroll, an exception partway through the inserts leaves the table holding only
        ' the rows stored so far.
        cmd.CommandText = "DELETE FROM hrm_payroll_detail;"
        cmd.ExecuteNonQuery()

        cmd.CommandText = "INSERT INTO hrm_payroll_detail (payroll_detail_id, payroll_id, ref_uuid, employeeid, companyid, payroll_type, type_id, quantity, rate, amount, currency, currency_rate, leave_used, leave_balance, dateadded, offline) values " & _
        "(@payroll_detail_id, @payroll_id, @ref_uuid, @employeeid, @companyid, @payroll_type, @type_id, @quantity, @rate, @amount, @currency, @currency_rate, @leave_used, @leave_balance, @dateadded, @offline)"

        cmd.Parameters.Clear()
        t_my_param(cmd, "@payroll_detail_id", SqlDbType.BigInt, 0)
        t_my_param(cmd, "@payroll_id", SqlDbType.BigInt, 0)
        t_my_param(cmd, "@ref_uuid", SqlDbType.NVarChar, 40)
        t_my_param(cmd, "@employeeid", SqlDbType.BigInt, 0)
        t_my_param(cmd, "@companyid", SqlDbType.BigInt, 0)

        t_my_param(cmd, "@payroll_type", SqlDbType.NVarChar, 50)
        t_my_param(cmd, "@type_id", SqlDbType.BigInt, 0)
        ' Quantity and the leave values are Float and are filled through Val. Rate and amount stay
        ' as the text received.
        t_my_param(cmd, "@quantity", SqlDbType.Float, 0)
        t_my_param(cmd, "@rate", SqlDbType.NVarChar, 255)
        t_my_param(cmd, "@amount", SqlDbType.NVarChar, 255)

        t_my_param(cmd, "@currency", SqlDbType.NVarChar, 25)
        t_my_param(cmd, "@currency_rate", SqlDbType.Float, 0)
        t_my_param(cmd, "@leave_used", SqlDbType.Float, 0)
        t_my_param(cmd, "@leave_balance", SqlDbType.Float, 0)

        t_my_param(cmd, "@dateadded", SqlDbType.DateTime, 0)
        t_my_param(cmd, "@offline", SqlDbType.Int, 0)

        cmd.Prepare()
        file_index = 1
        Dim pesan_text As String = tLabel
        For Each aa As String In uData
            If aa = "" Then Continue For
            If aa = "Your account expired." Then
                MsgBox("Your online account expired, please do not use serial online.")
                Exit For
            End If
            tLabel = pesan_text & ControlChars.NewLine & file_index
            file_index = file_index + 1

            ' Indices 0 to 14 are read, so a record needs at least 15 fields. Only index 14 is
            ' inside a Try, so any other missing index throws and ends the loop.
            Dim hData As String() = Split(aa, "~~")
            Dim xdateadded As String
            Dim dateadded As Date
            Try
                ' If parsing fails, the result is DateTime.MinValue, which stores "1900-01-01
                ' 00:00:00". The same rule applies to any year before 1900.
                DateTime.TryParse(hData(14).ToString.Replace("'", ""), dateadded)
                If dateadded.Year < 1900 Then
                    xdateadded = "1900-01-01 00:00:00"
                Else
                    xdateadded = dateadded.ToString("yyyy-MM-dd HH:mm:ss")
                End If
            Catch ex As Exception
                xdateadded = "1900-01-01 00:00:00"
            End Try

            cmd.Parameters("@payroll_detail_id").Value = Val(hData(0).ToString)
            cmd.Parameters("@payroll_id").Value = Val(hData(1).ToString)
            cmd.Parameters("@ref_uuid").Value = hData(2).ToString
            cmd.Parameters("@employeeid").Value = Val(hData(3).ToString)
            cmd.Parameters("@companyid").Value = Val(hData(4).ToString)

            cmd.Parameters("@payroll_type").Value = hData(5).ToString
            cmd.Parameters("@type_id").Value = Val(hData(6).ToString)
            ' Val gives 0 for empty or non-numeric text, so such a quantity is stored as 0.
            cmd.Parameters("@quantity").Value = Val(hData(7).ToString)
            cmd.Parameters("@rate").Value = hData(8).ToString
            cmd.Parameters("@amount").Value = hData(9).ToString

            cmd.Parameters("@currency").Value = hData(10).ToString
            cmd.Parameters("@currency_rate").Value = Val(hData(11).ToString)
            cmd.Parameters("@leave_used").Value = Val(hData(12).ToString)
            cmd.Parameters("@leave_balance").Value = Val(hData(13).ToString)


            cmd.Parameters("@dateadded").Value = xdateadded
            ' Offline 0 keeps imported rows out of uploadHrmPayrollDetail's selection.
            cmd.Parameters("@offline").Value = 0
            cmd.ExecuteNonQuery()
        Next

        cmd.Connection.Close()
    End Sub

    ''' <summary>
    ''' Posts every remark_template row flagged 1, 2 or 3, one request per row. The name and
    ''' description are sent as Base64 of their UTF-8 bytes so that non-ASCII text survives the
    ''' ASCII-encoded body. For example, "é" is UTF-8 C3 A9, which is sent as "w6k=".
    ''' </summary>
    Sub uploadRemarkTemplates(ByRef tLabel As String)
        Dim req As WebRequest
        Dim oStream As Stream
        Dim data As Byte()
        Dim resp As WebResponse
        Dim sr As StreamReader
        Dim postString As String
        Dim resp_text As String = ""
        Dim file_index As Integer = 0
        Dim cmd As SqlClient.SqlCommand = getCmd()
        cmd.Connection.Open()

        Dim ur As Uri = New Uri(varWELSALIXLink + "API/set_remark_template_unicode.php")
        ' The offline codes are compared as text, the same filter used for payroll details.
        cmd.CommandText = "select * from remark_template where offline = '1' or offline= '2' or offline = '3';"
        Dim rd As SqlClient.SqlDataReader = cmd.ExecuteReader
        Dim uData As String = ""
        file_index = 1
        Dim pesan_text As String = tLabel
        While rd.Read
            req = WebRequest.Create(ur)
            req.ContentType = "application/x-www-form-urlencoded"
            req.Method = "POST"
            Dim encoding As ASCIIEncoding = New ASCIIEncoding()
            data = encoding.GetBytes("key=" + apikey _
                                     + "&remark_template_uuid=" + rd("remark_template_uuid").ToString _
                                     + "&remark_template_name=" + Convert.ToBase64String(System.Text.Encoding.UTF8.GetBytes(rd("remark_template_name").ToString)) _
                                     + "&remark_template_desc=" + Convert.ToBase64String(System.Text.Encoding.UTF8.GetBytes(rd("remark_template_desc").ToString)) + _
                                     "&companyid=" + rd("companyid").ToString + _
                                     "&offline=" + rd("offline").ToString)
            ' Set to Nothing so a failed request makes the Close below throw, which its Catch
            ' reports with MsgBox.
            oStream = Nothing

            ' Errors are swallowed, and nothing marks the row as sent. It stays flagged until an
            ' import replaces the table.
            Try
                req.ContentLength = data.Length
                oStream = req.GetRequestStream()
                oStream.Write(data, 0, data.Length)
                resp = req.GetResponse()
                sr = New StreamReader(resp.GetResponseStream())
                postString = string_func_cls.Strip(sr.ReadToEnd().Trim()).Trim()
            Catch ex As Exception

            End Try

            Try
                oStream.Close()
            Catch ex As Exception
                MsgBox(ex.Message)
            End Try
        End While
        rd.Close()
        cmd.Connection.Close()

    End Sub


    ''' <summary>
    ''' Replaces the local remark_template rows with the server's list. Unlike the upload, this
    ''' method does no Base64 decoding, so name and description are stored as the text received. It
    ''' uses the same early exits before the DELETE and the same progress text in tLabel.
    ''' </summary>
    Sub importRemarkTemplates(ByRef tLabel As String)
        Dim req As WebRequest
        Dim oStream As Stream
        Dim data As Byte()
        Dim resp As WebResponse
        Dim sXML As String = ""
        Dim sr As StreamReader
        Dim postString As String
        Dim resp_text As String = ""
        Dim file_index As Integer = 0
        Dim cmd As SqlClient.SqlCommand = getCmd()
        cmd.Connection.Open()

        Dim ur As Uri = New Uri(varWELSALIXLink + "APIv2/get_remark_template.php")

        req = WebRequest.Create(ur)
        req.ContentType = "application/x-www-form-urlencoded"
        req.Method = "POST"

        data = System.Text.Encoding.ASCII.GetBytes("key=" + apikey)
        req.ContentLength = data.Length

        oStream = req.GetRequestStream()
        oStream.Write(data, 0, data.Length)

        Try
            oStream.Close()
        Catch ex As Exception
            MsgBox(ex.Message)
        End Try
        resp = req.GetResponse()

        sr = New StreamReader(resp.GetResponseStream())

        postString = string_func_cls.Strip(sr.ReadToEnd().Trim()).Trim()

        sXML = gUnZip_php(postString)

        If postString = "" Then
            Exit Sub
        End If

        If postString = "Your account expired." Then
            Exit Sub
        End If


        ' Records are split on the literal "(^|^)". Empty pieces, such as one after a trailing
        ' separator, are skipped in the loop.
        Dim uData As String() = Split(sXML, "(^|^)")

        ' Every existing template is deleted, including rows still flagged for upload, before the
        ' new rows are written.
        cmd.CommandText = "DELETE FROM remark_template;"
        cmd.ExecuteNonQuery()

        cmd.CommandText = "INSERT INTO remark_template (remark_template_id, companyid, remark_template_uuid, remark_template_name, remark_template_desc, offline) values " & _
        "(@remark_template_id, @companyid, @remark_template_uuid, @remark_template_name, @remark_template_desc, @offline)"

        cmd.Parameters.Clear()

        t_my_param(cmd, "@remark_template_id", SqlDbType.BigInt, 0)
        t_my_param(cmd, "@companyid", SqlDbType.BigInt, 0)
        t_my_param(cmd, "@remark_template_uuid", SqlDbType.NVarChar, 40)
        t_my_param(cmd, "@remark_template_name", SqlDbType.NVarChar, 100)

        ' The 4000-character size is required by Prepare. It also bounds the description text that
        ' this parameter accepts.
        t_my_param(cmd, "@remark_template_desc", SqlDbType.NVarChar, 4000)
        t_my_param(cmd, "@offline", SqlDbType.Int, 0)

        cmd.Prepare()
        file_index = 1
        Dim pesan_text As String = tLabel
        For Each aa As String In uData
            If aa = "" Then Continue For
            If aa = "Your account expired." Then
                MsgBox("Your online account expired, please do not use serial online.")
                Exit For
            End If
            tLabel = pesan_text & ControlChars.NewLine & file_index
            file_index = file_index + 1

            ' Indices 0 to 4 are read with no Try around them, so a record with fewer than five
            ' fields throws. The DELETE has already run by then.
            Dim hData As String() = Split(aa, "~~")

            ' Val turns a non-numeric id into 0 instead of failing.
            cmd.Parameters("@remark_template_id").Value = Val(hData(0).ToString)
            cmd.Parameters("@companyid").Value = Val(hData(1).ToString)
            cmd.Parameters("@remark_template_uuid").Value = hData(2).ToString
            cmd.Parameters("@remark_template_name").Value = hData(3).ToString
            cmd.Parameters("@remark_template_desc").Value = hData(4).ToString

            ' Offline 0 keeps these rows out of uploadRemarkTemplates until they are flagged
            ' again.
            cmd.Parameters("@offline").Value = 0
            cmd.ExecuteNonQuery()
        Next

        cmd.Connection.Close()
    End Sub


End Class
