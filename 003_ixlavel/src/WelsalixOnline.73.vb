' Synchronizes bank reconciliation headers and details between the local SQL Server tables and a
' remote web API, using form-encoded POST requests. importBankReconMulti drives the download. It
' calls importBankReconTemp to refill temp_table with each remote record's uuid and timestamps,
' deletes local rows that are stale or gone remotely, then fetches the missing records in batches
' of 20 through the header and detail import methods. uploadBankReconciliation pushes locally
' flagged headers one by one and then resets every row's offline flag to '0'. Responses are
' stripped, passed through gUnZip_php, split into records on "(^|^)" and into fields on "~~". The
' ByRef tLabel carries a running progress count back to the caller.
Imports System.Text
Imports System.Web
Imports System.Data.SqlClient
Imports System.IO
Imports System.Security.Cryptography

Partial Public Class WelsalixOnline

    ''' <summary>
    ''' Returns "" after a normal import or an empty response. When the account has expired or
    ''' authentication fails it returns the raw stripped response, and importBankReconMulti compares
    ''' that value against the same literal strings.
    ''' </summary>
    Public Function importBankReconTemp(ByRef tLabel As String) As String
        Dim cmd As SqlCommand
        cmd = getCmd()
        cmd.Connection.Open()

        ' The path is appended directly, so varWELSALIXLink must end with "/".
        Dim requestServerURI As New Uri(varWELSALIXLink & "APIv2/get_bank_reconciliation_temp.php")
        ' The body is ASCII-encoded below, so any non-ASCII character in apikey would be sent as
        ' '?'.
        Dim Query As String = "key=" & apikey
        Dim requestObject As Net.WebRequest
        requestObject = Net.WebRequest.Create(requestServerURI)
        requestObject.ContentType = "application/x-www-form-urlencoded"
        requestObject.Method = "POST"

        Dim requestByte() As Byte = Encoding.ASCII.GetBytes(Query)
        ' ContentLength has to match the byte count and must be set before GetRequestStream is
        ' called.
        requestObject.ContentLength = requestByte.Length

        Dim requestStream As IO.Stream = requestObject.GetRequestStream

        requestStream.Write(requestByte, 0, requestByte.Length)
        Try
            requestStream.Close()
        Catch ex As Exception
            MsgBox(ex.Message)
        End Try

        Dim responseObject As Net.WebResponse, sr As StreamReader, result As String, text As String
        ' GetResponse actually performs the exchange. A network or HTTP error throws out of the
        ' method here, before the connection opened above reaches Close.
        responseObject = requestObject.GetResponse
        sr = New StreamReader(responseObject.GetResponseStream)
        ' The expiry check tests the stripped raw response, while the authentication check tests
        ' the decoded text from gUnZip_php.
        result = string_func_cls.Strip(sr.ReadToEnd.Trim).Trim
        text = gUnZip_php(result)
        If result = "" Then
            Return ""
        End If
        If result = "Your account expired." Then
            Return result
        End If
        If text = "Authentication failed" Then
            Return result
        End If
        Dim buffer1 As String()

        ' A limit of -1 keeps every piece, including empty ones, so a trailing separator produces
        ' an empty last element; the loop below skips it.
        buffer1 = Split(text, "(^|^)", -1, CompareMethod.Binary)

        ' temp_table is emptied first so it holds only this download's records. Both queries in
        ' importBankReconMulti rely on it reflecting the remote side exactly.
        cmd.CommandText = "DELETE FROM temp_table;"
        cmd.ExecuteNonQuery()

        ' The parameters are declared once and the command is prepared, so each record only
        ' rebinds values before ExecuteNonQuery.
        cmd.CommandText = "INSERT INTO temp_table (tempid, tempuuid, datecreation, dateupdate) values (@tempid, @tempuuid, @datecreation, @dateupdate)"
        cmd.Parameters.Clear()
        t_my_param(cmd, "@tempid", SqlDbType.BigInt, 0)
        t_my_param(cmd, "@tempuuid", SqlDbType.NVarChar, 40)
        t_my_param(cmd, "@datecreation", SqlDbType.DateTime, 0)
        t_my_param(cmd, "@dateupdate", SqlDbType.DateTime, 0)
        cmd.Prepare()
        Dim bil As Integer = 1
        Dim label_save As String = tLabel
        For Each buffer2 As String In buffer1
            If buffer2 = "" Then
                Continue For
            End If
            If buffer2 = "Your account expired." Then
                MsgBox("Your online account expired, please do not use serial online.")
                Exit For
            End If
            ' Progress text is the caller's original label, then a new line, then the 1-based
            ' record number; the third record shows label_save followed by "3".
            tLabel = label_save & vbNewLine & bil
            bil = bil + 1
            ' Expected fields are 0 id, 1 uuid, 2 creation date and 3 update date. A record with
            ' fewer fields, or a date CDate cannot parse, throws and ends the import.
            Dim data() As String = Split(buffer2, "~~")
            Dim dpo1 As String = parseDatetime2(CDate(data(2).ToString))
            Dim dpu1 As String = parseDatetime2(CDate(data(3).ToString))
            ' Val reads only the leading numeric part, so Val("12abc") gives 12 and non-numeric
            ' text gives 0.
            cmd.Parameters("@tempid").Value = Val(data(0).ToString)
            cmd.Parameters("@tempuuid").Value = data(1).ToString
            cmd.Parameters("@datecreation").Value = dpo1
            cmd.Parameters("@dateupdate").Value = dpu1
            cmd.ExecuteNonQuery()
        Next
        cmd.Connection.Close()
        Return ""
    End Function

    ''' <summary>
    ''' The temp list must be refreshed before anything else, because every later query compares
    ''' against temp_table.
    ''' </summary>
    Public Sub importBankReconMulti(ByRef tLabel As String)
        Dim label_save As String = tLabel
        Dim reconuuid_multi As String
        Dim temp_result As String
        temp_result = importBankReconTemp(tLabel)
        If temp_result = "Your account expired." Then
            Exit Sub
        End If
        If temp_result = "Authentication failed" Then
            MsgBox(temp_result)
            Exit Sub
        End If
        ' Restores the caller's label, which importBankReconTemp overwrote with its own counter.
        tLabel = label_save
        Dim cmd, cmd2 As SqlCommand
        Dim dr As SqlDataReader
        cmd = getCmd()
        cmd.Connection.Open()

        ' A second command on its own connection is needed because the reader on cmd keeps that
        ' connection busy while the deletes run.
        cmd2 = getCmd()
        cmd2.Connection.Open()

        ' fetching updated
        cmd.CommandText = "select tt.tempuuid as tempuuid from temp_table tt left join bank_reconciliation br on br.reconuuid = tt.tempuuid where (datepart(year, tt.dateupdate) > 2000 and tt.dateupdate > br.dateupdate) union select br.reconuuid as tempuuid from bank_reconciliation br left join temp_table tt on tt.tempuuid = br.reconuuid where (tt.tempuuid is null and br.offline = '0');"
        cmd.CommandText = t_my_select(cmd.CommandText)
        dr = cmd.ExecuteReader
        While dr.Read
            ' Header and details are deleted by the same reconuuid, so the following download step
            ' re-inserts them together as a pair.
            cmd2.CommandText = "delete from bank_reconciliation where reconuuid = @reconuuid;"
            cmd2.Parameters.Clear()
            cmd2.Parameters.AddWithValue("@reconuuid", dr("tempuuid").ToString)
            cmd2.ExecuteNonQuery()

            cmd2.CommandText = "delete from bank_recondetail where reconuuid = @reconuuid;"
            cmd2.Parameters.Clear()
            cmd2.Parameters.AddWithValue("@reconuuid", dr("tempuuid").ToString)
            cmd2.ExecuteNonQuery()
        End While
        dr.Close()
        cmd2.Connection.Close()

        ' After the deletes, every temp uuid without a local header is fetched. This covers both
        ' new remote records and updated ones just removed above.
        cmd.CommandText = "select tt.tempuuid from temp_table tt left join bank_reconciliation br on br.reconuuid = tt.tempuuid where br.reconuuid is null;"
        dr = cmd.ExecuteReader
        Dim bil_for_multi As Integer = 0
        Dim bil_total_time As Integer = 0
        reconuuid_multi = ""
        label_save = tLabel
        While dr.Read
            ' Each uuid is wrapped in colons and the entries are comma-separated; three uuids u1,
            ' u2, u3 give ":u1:,:u2:,:u3:".
            If reconuuid_multi = "" Then
                reconuuid_multi = reconuuid_multi & ":" & dr("tempuuid").ToString & ":"
            Else
                reconuuid_multi = reconuuid_multi & ",:" & dr("tempuuid").ToString & ":"
            End If
            bil_for_multi = bil_for_multi + 1
            bil_total_time = bil_total_time + 1
            tLabel = label_save & vbNewLine & bil_total_time
            ' Every 20 uuids the batch is sent to both import methods and then reset. For 45 rows,
            ' two batches of 20 go from here and the remaining 5 go after the loop.
            If bil_for_multi = 20 Then
                importBankReconViaBankReconuuid(reconuuid_multi)
                importBankReconDetailViaBankReconuuid(reconuuid_multi)
                reconuuid_multi = ""
                bil_for_multi = 0
            End If
        End While
        dr.Close()
        ' Sends the remainder batch. When the count is zero or a multiple of 20, reconuuid_multi
        ' is "" and both requests are still sent with an empty list.
        importBankReconViaBankReconuuid(reconuuid_multi)
        importBankReconDetailViaBankReconuuid(reconuuid_multi)
        cmd.Connection.Close()
    End Sub

    ''' <summary>
    ''' Inserts headers only; callers remove any existing header with the same reconuuid first, as
    ''' importBankReconMulti does.
    ''' </summary>
    Public Sub importBankReconViaBankReconuuid(ByVal reconuuid_multi As String)
        Dim cmd As SqlCommand
        cmd = getCmd()
        cmd.Connection.Open()

        Dim requestServerURI As New Uri(varWELSALIXLink & "APIv2/get_bank_reconciliation_multi.php")
        ' The uuid list is appended without URL encoding, so its colons and commas reach the
        ' server as written.
        Dim Query As String = "key=" & apikey & "&reconuuid_multi=" & reconuuid_multi
        Dim requestObject As Net.WebRequest
        requestObject = Net.WebRequest.Create(requestServerURI)
        requestObject.ContentType = "application/x-www-form-urlencoded"
        requestObject.Method = "POST"

        Dim requestByte() As Byte = Encoding.ASCII.GetBytes(Query)
        requestObject.ContentLength = requestByte.Length

        Dim requestStream As IO.Stream = requestObject.GetRequestStream

        requestStream.Write(requestByte, 0, requestByte.Length)
        Try
            requestStream.Close()
        Catch ex As Exception
            MsgBox(ex.Message)
        End Try

        Dim responseObject As Net.WebResponse, sr As StreamReader, result As String, text As String
        responseObject = requestObject.GetResponse
        sr = New StreamReader(responseObject.GetResponseStream)
        result = string_func_cls.Strip(sr.ReadToEnd.Trim).Trim
        text = gUnZip_php(result)
        ' Unlike importBankReconTemp, an expired account ends this method silently, with no
        ' message box.
        If result = "" Then
            Exit Sub
        End If
        If result = "Your account expired." Then
            Exit Sub
        End If
        If text = "Authentication failed" Then
            MsgBox(text)
            Exit Sub
        End If
        Dim buffer1 As String()

        buffer1 = Split(text, "(^|^)", -1, CompareMethod.Binary)
        ' Each record needs at least 14 fields. Index 0 is reconid, 1 reconuuid, 2 companyid, 3 to
        ' 5 the three statement dates, 6 glaccuuid, 7 to 9 amounts, 10 creation date, 11 insertby,
        ' 12 update date and 13 updateby.
        cmd.CommandText = "INSERT INTO bank_reconciliation(reconid, reconuuid, companyid, statement_date, fromdate, todate, glaccuuid, account_amount, actual_amount, system_amount, datecreation, insertby, dateupdate, updateby, offline) values (@reconid, @reconuuid, @companyid, @statement_date, @fromdate, @todate, @glaccuuid, @account_amount, @actual_amount, @system_amount, @datecreation, @insertby, @dateupdate, @updateby, @offline)"
        cmd.Parameters.Clear()
        t_my_param(cmd, "@reconid", SqlDbType.Int, 0)
        t_my_param(cmd, "@reconuuid", SqlDbType.NVarChar, 40)
        t_my_param(cmd, "@companyid", SqlDbType.Int, 0)
        t_my_param(cmd, "@statement_date", SqlDbType.DateTime, 0)
        t_my_param(cmd, "@fromdate", SqlDbType.DateTime, 0)
        t_my_param(cmd, "@todate", SqlDbType.DateTime, 0)
        t_my_param(cmd, "@glaccuuid", SqlDbType.NVarChar, 40)
        t_my_param(cmd, "@account_amount", SqlDbType.Float, 0)
        t_my_param(cmd, "@actual_amount", SqlDbType.Float, 0)
        t_my_param(cmd, "@system_amount", SqlDbType.Float, 0)
        t_my_param(cmd, "@datecreation", SqlDbType.DateTime, 0)
        t_my_param(cmd, "@insertby", SqlDbType.Int, 0)
        t_my_param(cmd, "@dateupdate", SqlDbType.DateTime, 0)
        t_my_param(cmd, "@updateby", SqlDbType.Int, 0)
        t_my_param(cmd, "@offline", SqlDbType.Int, 0)
        cmd.Prepare()
        Dim bil As Integer = 1
        For Each buffer0 As String In buffer1
            If buffer0 = "" Then
                Continue For
            End If
            If buffer0 = "Your account expired." Then
                Exit For
            End If
            bil = bil + 1
            Dim data() As String = Split(buffer0, "~~")
            ' Single quotes are stripped from every field before conversion. A quoted date such as
            ' '2020-01-31' must lose its quotes before CDate can parse it.
            Dim statement_date1 As String = parseDatetime2(CDate(data(3).ToString.Replace("'", "")))
            Dim fromdate1 As String = parseDatetime2(CDate(data(4).ToString.Replace("'", "")))
            Dim todate1 As String = parseDatetime2(CDate(data(5).ToString.Replace("'", "")))
            Dim datecreation1 As String = parseDatetime2(CDate(data(10).ToString.Replace("'", "")))
            Dim dateupdate1 As String = parseDatetime2(CDate(data(12).ToString.Replace("'", "")))

            cmd.Parameters("@reconid").Value = Val(data(0).ToString.Replace("'", ""))
            cmd.Parameters("@reconuuid").Value = data(1).ToString.Replace("'", "")
            cmd.Parameters("@companyid").Value = Val(data(2).ToString.Replace("'", ""))
            cmd.Parameters("@statement_date").Value = statement_date1
            cmd.Parameters("@fromdate").Value = fromdate1
            cmd.Parameters("@todate").Value = todate1
            cmd.Parameters("@glaccuuid").Value = data(6).ToString.Replace("'", "")
            cmd.Parameters("@account_amount").Value = Val(data(7).ToString.Replace("'", ""))
            cmd.Parameters("@actual_amount").Value = Val(data(8).ToString.Replace("'", ""))
            cmd.Parameters("@system_amount").Value = Val(data(9).ToString.Replace("'", ""))
            cmd.Parameters("@datecreation").Value = datecreation1
            cmd.Parameters("@insertby").Value = Val(data(11).ToString.Replace("'", ""))
            cmd.Parameters("@dateupdate").Value = dateupdate1
            cmd.Parameters("@updateby").Value = Val(data(13).ToString.Replace("'", ""))
            ' Downloaded rows are marked as synced. That makes them eligible for the second delete
            ' branch in importBankReconMulti if they later disappear remotely.
            cmd.Parameters("@offline").Value = 0
            cmd.ExecuteNonQuery()
        Next
        cmd.Connection.Close()
    End Sub

    ''' <summary>
    ''' Mirrors the header import for bank_recondetail. The detail rows for a batch arrive in one
    ''' response, keyed to headers by reconuuid at field index 4.
    ''' </summary>
    Public Sub importBankReconDetailViaBankReconuuid(ByVal reconuuid_multi As String)
        Dim cmd As SqlCommand
        cmd = getCmd()
        cmd.Connection.Open()

        Dim requestServerURI As New Uri(varWELSALIXLink & "APIv2/get_bank_recondetail_multi.php")
        Dim Query As String = "key=" & apikey & "&reconuuid_multi=" & reconuuid_multi
        Dim requestObject As Net.WebRequest
        requestObject = Net.WebRequest.Create(requestServerURI)
        requestObject.ContentType = "application/x-www-form-urlencoded"
        requestObject.Method = "POST"

        Dim requestByte() As Byte = Encoding.ASCII.GetBytes(Query)
        requestObject.ContentLength = requestByte.Length

        Dim requestStream As IO.Stream = requestObject.GetRequestStream

        requestStream.Write(requestByte, 0, requestByte.Length)
        Try
            requestStream.Close()
        Catch ex As Exception
            MsgBox(ex.Message)
        End Try

        Dim responseObject As Net.WebResponse, sr As StreamReader, result As String, text As String
        responseObject = requestObject.GetResponse
        sr = New StreamReader(responseObject.GetResponseStream)
        result = string_func_cls.Strip(sr.ReadToEnd.Trim).Trim
        text = gUnZip_php(result)
        If result = "" Then
            Exit Sub
        End If
        If result = "Your account expired." Then
            Exit Sub
        End If
        If text = "Authentication failed" Then
            MsgBox(text)
            Exit Sub
        End If
        Dim buffer1 As String()

        buffer1 = Split(text, "(^|^)", -1, CompareMethod.Binary)
        ' Each record needs at least 20 fields. Dates sit at indexes 6, 11, 16 and 18; amounts dr
        ' and cr are at 12 and 13; remark is at 19.
        cmd.CommandText = "INSERT INTO bank_recondetail (bankrecondtlid, bankrecondtluuid, companyid, glid, reconuuid, reconcile, reconcileon, glaccuuid, refuuid, refno, refno2, refdate, dr, cr, description, insertby, inserton, updateby, updateon, remark, offline) values (@bankrecondtlid, @bankrecondtluuid, @companyid, @glid, @reconuuid, @reconcile, @reconcileon, @glaccuuid, @refuuid, @refno, @refno2, @refdate, @dr, @cr, @description, @insertby, @inserton, @updateby, @updateon, @remark, @offline)"
        cmd.Parameters.Clear()
        t_my_param(cmd, "@bankrecondtlid", SqlDbType.Int, 0)
        t_my_param(cmd, "@bankrecondtluuid", SqlDbType.NVarChar, 40)
        t_my_param(cmd, "@companyid", SqlDbType.Int, 0)
        t_my_param(cmd, "@glid", SqlDbType.Int, 0)
        t_my_param(cmd, "@reconuuid", SqlDbType.NVarChar, 40)
        t_my_param(cmd, "@reconcile", SqlDbType.Int, 0)
        t_my_param(cmd, "@reconcileon", SqlDbType.DateTime, 0)
        t_my_param(cmd, "@glaccuuid", SqlDbType.NVarChar, 40)
        t_my_param(cmd, "@refuuid", SqlDbType.NVarChar, 40)
        t_my_param(cmd, "@refno", SqlDbType.NVarChar, 255)
        t_my_param(cmd, "@refno2", SqlDbType.NVarChar, 255)
        t_my_param(cmd, "@refdate", SqlDbType.DateTime, 0)
        t_my_param(cmd, "@dr", SqlDbType.Float, 0)
        t_my_param(cmd, "@cr", SqlDbType.Float, 0)
        t_my_param(cmd, "@description", SqlDbType.NVarChar, 3000)
        t_my_param(cmd, "@insertby", SqlDbType.Int, 0)
        t_my_param(cmd, "@inserton", SqlDbType.DateTime, 0)
        t_my_param(cmd, "@updateby", SqlDbType.Int, 0)
        t_my_param(cmd, "@updateon", SqlDbType.DateTime, 0)
        t_my_param(cmd, "@remark", SqlDbType.NVarChar, 255)
        t_my_param(cmd, "@offline", SqlDbType.Int, 0)
        cmd.Prepare()
        Dim bil As Integer = 1
        For Each buffer2 As String In buffer1
            If buffer2 = "" Then
                Continue For
            End If
            If buffer2 = "Your account expired." Then
                MsgBox("Your online account expired, please do not use serial online.")
                Exit For
            End If
            bil = bil + 1
            ' Unlike the header import, these fields are used as received, with no quote
            ' stripping.
            Dim data() As String = Split(buffer2, "~~")
            Dim reconcileon1 As String = parseDatetime2(CDate(data(6).ToString))
            Dim refdate1 As String = parseDatetime2(CDate(data(11).ToString))
            Dim inserton1 As String = parseDatetime2(CDate(data(16).ToString))
            Dim updateon1 As String = parseDatetime2(CDate(data(18).ToString))
            cmd.Parameters("@bankrecondtlid").Value = Val(data(0).ToString)
            cmd.Parameters("@bankrecondtluuid").Value = data(1).ToString
            cmd.Parameters("@companyid").Value = Val(data(2).ToString)
            cmd.Parameters("@glid").Value = Val(data(3).ToString)
            cmd.Parameters("@reconuuid").Value = data(4).ToString
            cmd.Parameters("@reconcile").Value = Val(data(5).ToString)
            cmd.Parameters("@reconcileon").Value = reconcileon1
            cmd.Parameters("@glaccuuid").Value = data(7).ToString
            cmd.Parameters("@refuuid").Value = data(8).ToString
            cmd.Parameters("@refno").Value = data(9).ToString
            cmd.Parameters("@refno2").Value = data(10).ToString
            cmd.Parameters("@refdate").Value = refdate1
            cmd.Parameters("@dr").Value = Val(data(12).ToString)
            cmd.Parameters("@cr").Value = Val(data(13).ToString)
            cmd.Parameters("@description").Value = data(14).ToString
            cmd.Parameters("@insertby").Value = Val(data(15).ToString)
            cmd.Parameters("@inserton").Value = inserton1
            cmd.Parameters("@updateby").Value = Val(data(17).ToString)
            cmd.Parameters("@updateon").Value = updateon1
            cmd.Parameters("@remark").Value = data(19).ToString
            ' Inserted details are flagged 0, the same as downloaded headers.
            cmd.Parameters("@offline").Value = 0
            cmd.ExecuteNonQuery()
        Next
        cmd.Connection.Close()
    End Sub

    ''' <summary>
    ''' Uploads headers only. The detail table is not read here.
    ''' </summary>
    Public Sub uploadBankReconciliation(ByRef tLabel As String)
        Dim cmd As SqlCommand
        cmd = getCmd()
        cmd.Connection.Open()

        Dim dr As SqlDataReader
        Dim requestServerUri As New Uri(varWELSALIXLink & "API/set_bank_reconciliation.php")
        ' Offline values 1, 2 and 3 mark rows changed locally; 0 marks rows already matching the
        ' server.
        cmd.CommandText = "select * from bank_reconciliation where offline = '1' or offline= '2' or offline = '3';"
        dr = cmd.ExecuteReader

        Dim label_save, rec As String
        rec = ""
        Dim bil As Integer = 1
        label_save = tLabel
        While dr.Read
            tLabel = label_save & vbNewLine & bil
            bil = bil + 1
            Dim requestObject As Net.WebRequest
            ' A WebRequest can be sent only once, so a new one is created for each row.
            requestObject = Net.WebRequest.Create(requestServerUri)
            requestObject.ContentType = "application/x-www-form-urlencoded"
            requestObject.Method = "POST"

            Dim statement_date1, fromdate1, todate1, datecreation1, dateupdate1 As String
            Dim x1 As DateTime
            Try
                ' The TryParse result is ignored. On failure x1 becomes DateTime.MinValue and is
                ' sent as "0001-01-01 00:00:00". The Catch branches are reached only if formatting
                ' itself throws.
                DateTime.TryParse(dr("statement_date").ToString, x1)
                statement_date1 = x1.ToString("yyyy-MM-dd HH:mm:ss")
            Catch ex As Exception
                statement_date1 = ""
            End Try
            Try
                DateTime.TryParse(dr("fromdate").ToString, x1)
                fromdate1 = x1.ToString("yyyy-MM-dd HH:mm:ss")
            Catch ex As Exception
                fromdate1 = ""
            End Try
            Try
                DateTime.TryParse(dr("todate").ToString, x1)
                todate1 = x1.ToString("yyyy-MM-dd HH:mm:ss")
            Catch ex As Exception
                todate1 = ""
            End Try
            Try
                DateTime.TryParse(dr("datecreation").ToString, x1)
                datecreation1 = x1.ToString("yyyy-MM-dd HH:mm:ss")
            Catch ex As Exception
                datecreation1 = ""
            End Try
            Try
                DateTime.TryParse(dr("dateupdate").ToString, x1)
                dateupdate1 = x1.ToString("yyyy-MM-dd HH:mm:ss")
            Catch ex As Exception
                dateupdate1 = ""
            End Try

            Dim byteVersion() As Byte
            ' Values are concatenated into the body without URL encoding. Amounts and ids use
            ' ToString in the current culture, and any '&' or '=' inside a value would split the
            ' field.
            byteVersion = Encoding.ASCII.GetBytes("key=" & apikey & "&reconid=" & dr("reconid").ToString & "&reconuuid=" & dr("reconuuid").ToString & "&companyid=" & dr("companyid").ToString & "&statement_date=" & statement_date1 & "&fromdate=" & fromdate1 & "&todate=" & todate1 & "&glaccuuid=" & dr("glaccuuid").ToString & "&account_amount=" & dr("account_amount").ToString & "&actual_amount=" & dr("actual_amount").ToString & "&system_amount=" & dr("system_amount").ToString & "&datecreation=" & datecreation1 & "&insertby=" & dr("insertby").ToString & "&dateupdate=" & dateupdate1 & "&updateby=" & dr("updateby").ToString & "&offline=" & dr("offline").ToString)

            Dim requestStream As IO.Stream = Nothing
            ' Any failure while sending or reading is swallowed and the loop moves on to the next
            ' row. The server's reply in result is read but not examined.
            Try
                requestObject.ContentLength = byteVersion.Length
                requestStream = requestObject.GetRequestStream
                requestStream.Write(byteVersion, 0, byteVersion.Length)
                Dim responseObject As Net.WebResponse
                responseObject = requestObject.GetResponse
                Dim sr As StreamReader
                sr = New StreamReader(responseObject.GetResponseStream)
                Dim result As String
                result = string_func_cls.Strip(sr.ReadToEnd.Trim).Trim
            Catch ex As Exception
            End Try

            Try
                ' If GetRequestStream failed above, requestStream is still Nothing, so Close
                ' throws and its message is shown in a message box.
                requestStream.Close()
            Catch ex As Exception
                MsgBox(ex.Message)
            End Try
        End While
        dr.Close()
        ' With no WHERE clause, every row in bank_reconciliation is set to '0' once the loop ends,
        ' whether or not its upload succeeded.
        cmd.CommandText = "update bank_reconciliation set offline = '0';"
        cmd.ExecuteNonQuery()

        cmd.Connection.Close()
    End Sub

End Class
