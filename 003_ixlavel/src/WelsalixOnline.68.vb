' Synchronises four local SQL Server tables (petty cash note presets, petty cash notes, item
' category branch links and payroll) with the web API at varWELSALIXLink. Each import method posts
' the apikey, decompresses the reply with gUnZip_php and splits it into "(^|^)" records of "~~"
' fields. It then deletes the whole local table and reinserts every record with offline = 0. Each
' upload method reads the rows whose offline flag is 1, 2 or 3 and posts each one as a separate
' form-encoded request. An import wipes its table first, so the matching upload has to run before
' it, or rows still waiting to upload are lost locally.
Imports System.Data.SqlClient
Imports System.IO
Imports System.Net
Imports System.Security.Cryptography
Imports System.Text
Imports System.Windows.Forms
Imports System.Web
Imports System.Data.SqlServerCe
Imports System.Drawing
Imports ixlavel.tsql_mysql
Imports DPFP
Imports DPFP.Capture
Imports DPFP.Verification

Partial Public Class WelsalixOnline

#Region "Petty Cash Notes Preset"

    ''' <summary>
    ''' Replaces petty_cash_notes_preset with the server's copy. tLabel reports progress: it is
    ''' rewritten as its original text plus the running record number, and on return it holds the
    ''' last number reached.
    ''' </summary>
    Public Sub importPettyCashNotesPreset(ByRef tLabel As String)
        ' One command and one connection serve the delete and every insert that follows.
        Dim cmd As SqlCommand = getCmd()
        cmd.Connection.Open()
        '============================================================================
        Dim link As String = varWELSALIXLink & "APIv2/get_petty_cash_notes_preset.php"
        Dim municipality_url As New Uri(link)

        Dim municipality_request As WebRequest = WebRequest.Create(municipality_url)
        municipality_request.ContentType = "application/x-www-form-urlencoded"
        municipality_request.Method = "POST"

        ' The body is a single form field. ASCII gives one byte per character, so ContentLength
        ' equals the string's length.
        Dim data_apikey As Byte() = System.Text.Encoding.ASCII.GetBytes("key=" + apikey)
        municipality_request.ContentLength = data_apikey.Length

        Dim newStream As Stream = municipality_request.GetRequestStream()
        newStream.Write(data_apikey, 0, data_apikey.Length)

        ' The request body has to be closed before GetResponse. A failure while closing is only
        ' shown to the user, and the method carries on.
        Try
            newStream.Close()
        Catch ex As Exception
            MsgBox(ex.Message)
        End Try

        ' This call is outside any Try, so a network or HTTP error here goes to the caller before
        ' the local table has been touched.
        Dim municipality_response As WebResponse = municipality_request.GetResponse()

        Dim municipality_reader As StreamReader
        municipality_reader = New StreamReader(municipality_response.GetResponseStream())
        ' The raw reply is trimmed, passed through string_func_cls.Strip and trimmed again before
        ' any of the checks below.
        Dim municipality_datarow As String = string_func_cls.Strip(municipality_reader.ReadToEnd().Trim).Trim

        ' Decompression runs before the guards below. Those guards test the raw reply text, not
        ' this decompressed result.
        Dim result As String = gUnZip_php(municipality_datarow)

        '============================================================================
        If municipality_datarow = "" Then
            ' Leaving here, before the DELETE, keeps the existing local rows when the server sends
            ' nothing or reports that the account expired.
            Exit Sub

        ElseIf municipality_datarow = "Your account expired." Then
            Exit Sub

        End If
        '============================================================================
        Dim municipality() As String = Split(result, "(^|^)")

        ' This is a full replace: every local row is removed, including rows whose offline flag
        ' marks them as pending.
        cmd.CommandText = "DELETE FROM petty_cash_notes_preset;"
        cmd.ExecuteNonQuery()

        cmd.CommandText = "INSERT INTO petty_cash_notes_preset (petty_cash_notes_preset_id, petty_cash_notes_preset_uuid, petty_cash_notes_preset_name, petty_cash_notes_preset_active, company_id, petty_cash_notes_preset_value, currencies_code, offline) values " & _
            "(@petty_cash_notes_preset_id, @petty_cash_notes_preset_uuid, @petty_cash_notes_preset_name, @petty_cash_notes_preset_active, @company_id, @petty_cash_notes_preset_value, @currencies_code, @offline)"
        cmd.Parameters.Clear()

        ' Each parameter is declared once with its type and size, and the command is prepared, so
        ' the loop only sets values and executes.
        t_my_param(cmd, "@petty_cash_notes_preset_id", SqlDbType.BigInt, 0)
        t_my_param(cmd, "@petty_cash_notes_preset_uuid", SqlDbType.NVarChar, 40)
        t_my_param(cmd, "@petty_cash_notes_preset_name", SqlDbType.NVarChar, 100)
        t_my_param(cmd, "@petty_cash_notes_preset_active", SqlDbType.Int, 0)
        t_my_param(cmd, "@company_id", SqlDbType.BigInt, 0)
        t_my_param(cmd, "@petty_cash_notes_preset_value", SqlDbType.Float, 0)
        t_my_param(cmd, "@currencies_code", SqlDbType.NVarChar, 50)
        t_my_param(cmd, "@offline", SqlDbType.Int, 0)
        cmd.Prepare()

        ' mycounter starts at 1 and counts only the records actually processed, so skipped blank
        ' pieces do not advance the progress number.
        Dim mycounter As Integer = 1
        Dim label_temp As String = tLabel

        For Each contact As String In municipality

            ' Blank pieces come from a leading or trailing "(^|^)" or from two separators in a
            ' row, and they are skipped. If the expired marker appears inside the data, the loop
            ' stops but rows already inserted stay.
            If contact = "" Then
                Continue For
            ElseIf contact = "Your account expired." Then
                MsgBox("Your online account expired, please do not use serial online.")
                Exit For
            End If

            ' Example: if tLabel is "Presets" on entry, it becomes "Presets" & vbNewLine & "3"
            ' while the third record is written. label_temp keeps the original text so the numbers
            ' do not pile up.
            tLabel = label_temp & vbNewLine & mycounter
            mycounter += 1

            ' Each record needs at least seven "~~" fields. With fewer, cls(6) throws
            ' IndexOutOfRangeException, which ends the import with only the earlier records left
            ' in the emptied table.
            Dim cls() As String = Split(contact, "~~")

            ' Val reads the leading number and ignores the rest: "12abc" gives 12 and "" gives 0.
            ' A malformed id therefore becomes 0 instead of failing.
            cmd.Parameters("@petty_cash_notes_preset_id").Value = Val(cls(0).ToString)
            cmd.Parameters("@petty_cash_notes_preset_uuid").Value = cls(1).ToString
            cmd.Parameters("@petty_cash_notes_preset_name").Value = cls(2).ToString
            cmd.Parameters("@petty_cash_notes_preset_active").Value = Val(cls(3).ToString)
            cmd.Parameters("@company_id").Value = Val(cls(4).ToString)
            ' Unlike the Val fields, this value is assigned as text. It is converted to Float only
            ' when the insert executes, so a non-numeric value throws there rather than becoming
            ' 0.
            cmd.Parameters("@petty_cash_notes_preset_value").Value = cls(5).ToString
            cmd.Parameters("@currencies_code").Value = cls(6).ToString
            ' offline = 0 marks the row as in sync, which keeps it out of the upload query that
            ' selects flags 1 to 3.
            cmd.Parameters("@offline").Value = 0
            cmd.ExecuteNonQuery()
        Next

        cmd.Connection.Close()
    End Sub

#End Region

#Region "Petty Cash Notes"


    ''' <summary>
    ''' Posts every pending petty_cash_notes row to the server, one request per row. The reply is
    ''' read and trimmed but not inspected, and no local row is changed here.
    ''' </summary>
    Public Sub uploadPettyCashNotes(ByRef tLabel As String)
        Dim cmd As SqlCommand = getCmd()
        cmd.Connection.Open()
        '=================================================================================================
        Dim link_branch As String = varWELSALIXLink & "API/set_petty_cash_notes.php"
        Dim municipality_url_branch As New Uri(link_branch)
        ' The offline column is compared as the text values '1', '2' and '3'. Each row's flag is
        ' forwarded unchanged in the offline field.
        cmd.CommandText = "select * from petty_cash_notes where offline = '1' or offline= '2' or offline = '3';"
        Dim municipality_reader_branch As SqlDataReader = cmd.ExecuteReader
        '==========================================================================================================
        Dim getval As String = ""
        Dim mycounter As Integer = 1
        Dim label_temp As String = tLabel

        ' The data reader stays open through all the web calls, so the connection stays occupied
        ' by it until the loop ends.
        While municipality_reader_branch.Read
            tLabel = label_temp & vbNewLine & mycounter
            mycounter += 1
            '============================================================================================================  
            Dim municipality_request_branch As WebRequest = WebRequest.Create(municipality_url_branch)
            municipality_request_branch.ContentType = "application/x-www-form-urlencoded"
            municipality_request_branch.Method = "POST"

            ' Field values come straight from each column's ToString. A DBNull column gives an
            ' empty string, so the field is sent with an empty value.
            Dim strDatarow_branch As String = "key=" + apikey + "&petty_cash_notes_uuid=" + municipality_reader_branch.Item("petty_cash_notes_uuid").ToString + "&petty_cash_notes_preset_uuid=" + municipality_reader_branch.Item("petty_cash_notes_preset_uuid").ToString + "&gluuid=" + municipality_reader_branch.Item("gluuid").ToString + "&company_id=" + municipality_reader_branch.Item("company_id").ToString + "&petty_cash_notes_count=" + municipality_reader_branch.Item("petty_cash_notes_count").ToString + "&offline=" + municipality_reader_branch.Item("offline").ToString()

            Dim xdataValue_branch As Byte() = System.Text.Encoding.ASCII.GetBytes(strDatarow_branch)
            Dim oStream_branch As Stream = Nothing

            ' Any failure while sending one row or reading its reply is swallowed, and the loop
            ' moves on to the next row.
            Try
                municipality_request_branch.ContentLength = xdataValue_branch.Length
                oStream_branch = municipality_request_branch.GetRequestStream()
                oStream_branch.Write(xdataValue_branch, 0, xdataValue_branch.Length)
                Dim municipality_response_branch As WebResponse = municipality_request_branch.GetResponse()
                Dim municipality_reader_branch2 As StreamReader = New StreamReader(municipality_response_branch.GetResponseStream())
                Dim municipality_datarow_branch As String = string_func_cls.Strip(municipality_reader_branch2.ReadToEnd().Trim).Trim
            Catch ex As Exception
            End Try

            Try
                oStream_branch.Close()
            Catch ex As Exception
                MsgBox(ex.Message)
            End Try

        End While
        municipality_reader_branch.Close()
        cmd.Connection.Close()
    End Sub

    ''' <summary>
    ''' Same download, wipe and reinsert sequence as the preset import, applied to petty_cash_notes.
    ''' Here each record needs at least six "~~" fields, cls(0) to cls(5).
    ''' </summary>
    Public Sub importPettyCashNotes(ByRef tLabel As String)
        Dim cmd As SqlCommand = getCmd()
        cmd.Connection.Open()
        '============================================================================
        Dim link As String = varWELSALIXLink & "APIv2/get_petty_cash_notes.php"
        Dim municipality_url As New Uri(link)

        Dim municipality_request As WebRequest = WebRequest.Create(municipality_url)
        municipality_request.ContentType = "application/x-www-form-urlencoded"
        municipality_request.Method = "POST"

        Dim data_apikey As Byte() = System.Text.Encoding.ASCII.GetBytes("key=" + apikey)
        municipality_request.ContentLength = data_apikey.Length

        Dim newStream As Stream = municipality_request.GetRequestStream()
        newStream.Write(data_apikey, 0, data_apikey.Length)

        Try
            newStream.Close()
        Catch ex As Exception
            MsgBox(ex.Message)
        End Try

        Dim municipality_response As WebResponse = municipality_request.GetResponse()

        Dim municipality_reader As StreamReader
        municipality_reader = New StreamReader(municipality_response.GetResponseStream())
        Dim municipality_datarow As String = string_func_cls.Strip(municipality_reader.ReadToEnd().Trim).Trim

        Dim result As String = gUnZip_php(municipality_datarow)

        '============================================================================
        If municipality_datarow = "" Then
            Exit Sub

        ElseIf municipality_datarow = "Your account expired." Then
            Exit Sub

        End If
        '============================================================================
        Dim municipality() As String = Split(result, "(^|^)")

        ' The whole local table is cleared, pending rows included, before the server's records are
        ' inserted.
        cmd.CommandText = "DELETE FROM petty_cash_notes;"
        cmd.ExecuteNonQuery()

        cmd.CommandText = "INSERT INTO petty_cash_notes (petty_cash_notes_id, petty_cash_notes_uuid, petty_cash_notes_preset_uuid, gluuid, company_id, petty_cash_notes_count, offline) values " & _
            "(@petty_cash_notes_id, @petty_cash_notes_uuid, @petty_cash_notes_preset_uuid, @gluuid, @company_id, @petty_cash_notes_count, @offline)"
        cmd.Parameters.Clear()

        ' The three uuid parameters are sized 40, so any uuid field is expected to fit within that
        ' length.
        t_my_param(cmd, "@petty_cash_notes_id", SqlDbType.BigInt, 0)
        t_my_param(cmd, "@petty_cash_notes_uuid", SqlDbType.NVarChar, 40)
        t_my_param(cmd, "@petty_cash_notes_preset_uuid", SqlDbType.NVarChar, 40)
        t_my_param(cmd, "@gluuid", SqlDbType.NVarChar, 40)
        t_my_param(cmd, "@company_id", SqlDbType.BigInt, 0)
        t_my_param(cmd, "@petty_cash_notes_count", SqlDbType.Float, 0)
        t_my_param(cmd, "@offline", SqlDbType.Int, 0)
        cmd.Prepare()

        Dim mycounter As Integer = 1
        Dim label_temp As String = tLabel

        For Each contact As String In municipality

            If contact = "" Then
                Continue For
            ElseIf contact = "Your account expired." Then
                MsgBox("Your online account expired, please do not use serial online.")
                Exit For
            End If

            tLabel = label_temp & vbNewLine & mycounter
            mycounter += 1

            Dim cls() As String = Split(contact, "~~")

            cmd.Parameters("@petty_cash_notes_id").Value = Val(cls(0).ToString)
            cmd.Parameters("@petty_cash_notes_uuid").Value = cls(1).ToString
            cmd.Parameters("@petty_cash_notes_preset_uuid").Value = cls(2).ToString
            cmd.Parameters("@gluuid").Value = cls(3).ToString
            cmd.Parameters("@company_id").Value = Val(cls(4).ToString)
            ' The count goes through Val: "3.5x" becomes 3.5, and a blank count becomes 0 instead
            ' of raising an error.
            cmd.Parameters("@petty_cash_notes_count").Value = Val(cls(5).ToString)
            cmd.Parameters("@offline").Value = 0
            cmd.ExecuteNonQuery()
        Next

        cmd.Connection.Close()
    End Sub

#End Region

#Region "Item category branch"


    ''' <summary>
    ''' Posts each pending itemcategory_branch row, using the same request and error handling as
    ''' uploadPettyCashNotes. Unlike that method, this loop does not rewrite tLabel.
    ''' </summary>
    Public Sub uploadItemCategoryBranch(ByRef tLabel As String)
        Dim cmd As SqlCommand = getCmd()
        cmd.Connection.Open()
        '=================================================================================================
        Dim link_branch As String = varWELSALIXLink & "API/set_itemcategory_branch.php"
        Dim municipality_url_branch As New Uri(link_branch)
        cmd.CommandText = "select * from itemcategory_branch where offline = '1' or offline= '2' or offline = '3';"
        Dim municipality_reader_branch As SqlDataReader = cmd.ExecuteReader
        '==========================================================================================================
        Dim getval As String = ""
        Dim mycounter As Integer = 1
        Dim label_temp As String = tLabel

        While municipality_reader_branch.Read
            '============================================================================================================  
            Dim municipality_request_branch As WebRequest = WebRequest.Create(municipality_url_branch)
            municipality_request_branch.ContentType = "application/x-www-form-urlencoded"
            municipality_request_branch.Method = "POST"

            ' Five columns plus the key are sent. companyid and offline are forwarded exactly as
            ' they are stored locally.
            Dim strDatarow_branch As String = "key=" + apikey + "&category_branchuuid=" + municipality_reader_branch.Item("category_branchuuid").ToString + "&categoryuuid=" + municipality_reader_branch.Item("categoryuuid").ToString + "&branchuuid=" + municipality_reader_branch.Item("branchuuid").ToString + "&companyid=" + municipality_reader_branch.Item("companyid").ToString + "&offline=" + municipality_reader_branch.Item("offline").ToString()

            Dim xdataValue_branch As Byte() = System.Text.Encoding.ASCII.GetBytes(strDatarow_branch)
            Dim oStream_branch As Stream = Nothing

            ' Send failures for a row are swallowed, so one unreachable post does not stop the
            ' remaining rows.
            Try
                municipality_request_branch.ContentLength = xdataValue_branch.Length
                oStream_branch = municipality_request_branch.GetRequestStream()
                oStream_branch.Write(xdataValue_branch, 0, xdataValue_branch.Length)
                Dim municipality_response_branch As WebResponse = municipality_request_branch.GetResponse()
                Dim municipality_reader_branch2 As StreamReader = New StreamReader(municipality_response_branch.GetResponseStream())
                Dim municipality_datarow_branch As String = string_func_cls.Strip(municipality_reader_branch2.ReadToEnd().Trim).Trim
            Catch ex As Exception
            End Try

            Try
                oStream_branch.Close()
            Catch ex As Exception
                MsgBox(ex.Message)
            End Try

        End While
        municipality_reader_branch.Close()
        cmd.Connection.Close()
    End Sub

    ''' <summary>
    ''' Rebuilds itemcategory_branch from the server, with the same guards and progress reporting as
    ''' the other imports. Each record needs at least five "~~" fields, cls(0) to cls(4).
    ''' </summary>
    Public Sub importItemCategoryBranch(ByRef tLabel As String)
        Dim cmd As SqlCommand = getCmd()
        cmd.Connection.Open()
        '============================================================================
        Dim link As String = varWELSALIXLink & "APIv2/get_itemcategory_branch.php"
        Dim municipality_url As New Uri(link)

        Dim municipality_request As WebRequest = WebRequest.Create(municipality_url)
        municipality_request.ContentType = "application/x-www-form-urlencoded"
        municipality_request.Method = "POST"

        Dim data_apikey As Byte() = System.Text.Encoding.ASCII.GetBytes("key=" + apikey)
        municipality_request.ContentLength = data_apikey.Length

        Dim newStream As Stream = municipality_request.GetRequestStream()
        newStream.Write(data_apikey, 0, data_apikey.Length)

        Try
            newStream.Close()
        Catch ex As Exception
            MsgBox(ex.Message)
        End Try

        Dim municipality_response As WebResponse = municipality_request.GetResponse()

        Dim municipality_reader As StreamReader
        municipality_reader = New StreamReader(municipality_response.GetResponseStream())
        Dim municipality_datarow As String = string_func_cls.Strip(municipality_reader.ReadToEnd().Trim).Trim

        Dim result As String = gUnZip_php(municipality_datarow)

        '============================================================================
        If municipality_datarow = "" Then
            Exit Sub

        ElseIf municipality_datarow = "Your account expired." Then
            Exit Sub

        End If
        '============================================================================
        Dim municipality() As String = Split(result, "(^|^)")

        ' The delete happens only after the empty-reply and expired checks have passed, so a
        ' failed download leaves the old rows in place.
        cmd.CommandText = "DELETE FROM itemcategory_branch;"
        cmd.ExecuteNonQuery()

        cmd.CommandText = "INSERT INTO itemcategory_branch (category_branchid, category_branchuuid, categoryuuid, branchuuid, companyid, offline) values " & _
            "(@category_branchid, @category_branchuuid, @categoryuuid, @branchuuid, @companyid, @offline)"
        cmd.Parameters.Clear()

        ' The id parameters here are Int rather than BigInt. A Val result above 2147483647
        ' therefore fails conversion when the insert runs.
        t_my_param(cmd, "@category_branchid", SqlDbType.Int, 0)
        t_my_param(cmd, "@category_branchuuid", SqlDbType.NVarChar, 40)
        t_my_param(cmd, "@categoryuuid", SqlDbType.NVarChar, 40)
        t_my_param(cmd, "@branchuuid", SqlDbType.NVarChar, 40)
        t_my_param(cmd, "@companyid", SqlDbType.Int, 0)
        t_my_param(cmd, "@offline", SqlDbType.Int, 0)
        cmd.Prepare()

        Dim mycounter As Integer = 1
        Dim label_temp As String = tLabel

        For Each contact As String In municipality

            If contact = "" Then
                Continue For
            ElseIf contact = "Your account expired." Then
                MsgBox("Your online account expired, please do not use serial online.")
                Exit For
            End If

            tLabel = label_temp & vbNewLine & mycounter
            mycounter += 1

            Dim cls() As String = Split(contact, "~~")

            ' The numeric fields go through Val and the uuid fields are stored as raw text; any
            ' fields beyond cls(4) are ignored.
            cmd.Parameters("@category_branchid").Value = Val(cls(0).ToString)
            cmd.Parameters("@category_branchuuid").Value = cls(1).ToString
            cmd.Parameters("@categoryuuid").Value = cls(2).ToString
            cmd.Parameters("@branchuuid").Value = cls(3).ToString
            cmd.Parameters("@companyid").Value = Val(cls(4).ToString)
            cmd.Parameters("@offline").Value = 0
            cmd.ExecuteNonQuery()
        Next

        cmd.Connection.Close()
    End Sub

#End Region

#Region "Hrm Payroll"

    ''' <summary>
    ''' Posts each pending hrm_payroll row. Its three date columns are first normalised to
    ''' "yyyy-MM-dd HH:mm:ss" text, and the other columns are sent as their ToString values.
    ''' </summary>
    Public Sub uploadHrmPayroll(ByRef tLabel As String)
        Dim cmd As SqlCommand = getCmd()
        cmd.Connection.Open()
        '=================================================================================================
        Dim link_branch As String = varWELSALIXLink & "API/set_hrm_payroll.php"
        Dim municipality_url_branch As New Uri(link_branch)
        cmd.CommandText = "select * from hrm_payroll where offline = '1' or offline= '2' or offline = '3';"
        Dim municipality_reader_branch As SqlDataReader = cmd.ExecuteReader
        '==========================================================================================================
        Dim getval As String = ""
        Dim mycounter As Integer = 1
        Dim label_temp As String = tLabel

        While municipality_reader_branch.Read
            '============================================================================================================  
            Dim municipality_request_branch As WebRequest = WebRequest.Create(municipality_url_branch)
            municipality_request_branch.ContentType = "application/x-www-form-urlencoded"
            municipality_request_branch.Method = "POST"

            Dim begin_date As String
            Try
                Dim dDate As DateTime
                ' If TryParse fails, dDate stays at DateTime.MinValue, so an empty or unparsable
                ' date is sent as "0001-01-01 00:00:00". The 1900 fallback applies only when
                ' reading the column itself throws, for example when the column is missing from
                ' the result set.
                DateTime.TryParse(municipality_reader_branch.Item("begin_date").ToString, dDate)
                begin_date = dDate.ToString("yyyy-MM-dd HH:mm:ss")
            Catch ex As Exception
                begin_date = "1900-01-01 00:00:00"
            End Try

            Dim end_date As String
            Try
                Dim dDate As DateTime
                ' TryParse uses the machine's current culture, so a stored text date is read with
                ' that culture's day and month order.
                DateTime.TryParse(municipality_reader_branch.Item("end_date").ToString, dDate)
                end_date = dDate.ToString("yyyy-MM-dd HH:mm:ss")
            Catch ex As Exception
                end_date = "1900-01-01 00:00:00"
            End Try

            Dim dateadded As String
            Try
                Dim dDate As DateTime
                ' dateadded follows the same rule: an unparsable value is sent as the minimum
                ' date, not the 1900 fallback.
                DateTime.TryParse(municipality_reader_branch.Item("dateadded").ToString, dDate)
                dateadded = dDate.ToString("yyyy-MM-dd HH:mm:ss")
            Catch ex As Exception
                dateadded = "1900-01-01 00:00:00"
            End Try

            ' Numeric columns such as total_amount and currency_rate are turned to text with the
            ' current culture, so the decimal separator sent depends on the machine's regional
            ' settings.
            Dim strDatarow_branch As String = "key=" + apikey + "&payroll_id=" + municipality_reader_branch.Item("payroll_id").ToString + "&payroll_uuid=" + municipality_reader_branch.Item("payroll_uuid").ToString + "&companyid=" + municipality_reader_branch.Item("companyid").ToString + "&employeeid=" + municipality_reader_branch.Item("employeeid").ToString + "&pay_period=" + municipality_reader_branch.Item("pay_period").ToString + "&begin_date=" + begin_date + "&end_date=" + end_date + "&weeks_worked=" + municipality_reader_branch.Item("weeks_worked").ToString + "&total_amount=" + municipality_reader_branch.Item("total_amount").ToString + "&check_number=" + municipality_reader_branch.Item("check_number").ToString + "&frequency=" + municipality_reader_branch.Item("frequency").ToString + "&this_pay_income=" + municipality_reader_branch.Item("this_pay_income").ToString + "&this_pay_tax_deduction=" + municipality_reader_branch.Item("this_pay_tax_deduction").ToString + "&this_pay_company_deduct=" + municipality_reader_branch.Item("this_pay_company_deduct").ToString + "&this_pay_nett=" + municipality_reader_branch.Item("this_pay_nett").ToString + "&year_to_date_income=" + municipality_reader_branch.Item("year_to_date_income").ToString + "&year_to_date_tax_deduction=" + municipality_reader_branch.Item("year_to_date_tax_deduction").ToString + "&year_to_date_company_deduction=" + municipality_reader_branch.Item("year_to_date_company_deduction").ToString + "&year_to_date_nett=" + municipality_reader_branch.Item("year_to_date_nett").ToString + "&currency=" + municipality_reader_branch.Item("currency").ToString + "&currency_rate=" + municipality_reader_branch.Item("currency_rate").ToString + "&dateadded=" + dateadded + "&offline=" + municipality_reader_branch.Item("offline").ToString()

            Dim xdataValue_branch As Byte() = System.Text.Encoding.ASCII.GetBytes(strDatarow_branch)
            Dim oStream_branch As Stream = Nothing

            ' A failed post or reply for one payroll row is swallowed, and the next row is still
            ' attempted.
            Try
                municipality_request_branch.ContentLength = xdataValue_branch.Length
                oStream_branch = municipality_request_branch.GetRequestStream()
                oStream_branch.Write(xdataValue_branch, 0, xdataValue_branch.Length)
                Dim municipality_response_branch As WebResponse = municipality_request_branch.GetResponse()
                Dim municipality_reader_branch2 As StreamReader = New StreamReader(municipality_response_branch.GetResponseStream())
                Dim municipality_datarow_branch As String = string_func_cls.Strip(municipality_reader_branch2.ReadToEnd().Trim).Trim

            Catch ex As Exception

            End Try

            Try
                oStream_branch.Close()
            Catch ex As Exception
                MsgBox(ex.Message)
            End Try
        End While
        ' The reader is closed before the connection, which frees the connection that was held for
        ' the whole loop.
        municipality_reader_branch.Close()


        cmd.Connection.Close()
    End Sub

#End Region

End Class
