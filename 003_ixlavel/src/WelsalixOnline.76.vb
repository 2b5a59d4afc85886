' Pulls stock issue documents from the online server and mirrors them into the local SQL Server
' tables stockissue, stockissuedtl and stockissuedtl_matrix. importStockIssueMulti drives the
' sync. It compares the server's list in temp_table with local rows and deletes stale local
' issues, backing their inventory transactions out of the on-hand cache. It then re-imports
' missing issues in batches of twenty: header first, then details, then the detail matrix keyed by
' the detail ids the detail import returns. Every server call POSTs the api key and splits the
' decoded reply into records on "(^|^)" and fields on "~~". Each method opens and closes its own
' command connection.
Imports System.Data.SqlClient
Imports System.IO
Imports System.Net
Imports System.Text

Partial Public Class WelsalixOnline
	''' <summary>
	''' Fetches receive information for stock issues and writes it onto existing local stockissue
	''' rows matched by issueuuid. It returns "" on success or on an empty reply. It returns the raw
	''' reply text when the account is expired or authentication failed, and importStockIssueMulti
	''' ignores that result.
	''' </summary>
	Public Function importStockIssueReceive(ByRef tLabel As String) As String
        Dim CMD_UPDATE_ONLY As SqlClient.SqlCommand = getCmd()
        ' The connection is opened before the web call so the command can be prepared once and
        ' reused for every record.
        CMD_UPDATE_ONLY.Connection.Open()

        Dim url3 As New Uri(varWELSALIXLink & "APIv2/get_stockissue_receive.php")
		Dim request3 As WebRequest = WebRequest.Create(url3)
		request3.ContentType = "application/x-www-form-urlencoded"
		request3.Method = "POST"
		Dim postData3 As String = "key=" & apikey
		Dim byteArray3 As Byte() = Encoding.ASCII.GetBytes(postData3)
		' ContentLength must be set before GetRequestStream is called, and it is the byte count of
		' the ASCII-encoded form body.
		request3.ContentLength = byteArray3.Length
		Dim dataStream3 As Stream = request3.GetRequestStream()
		dataStream3.Write(byteArray3, 0, byteArray3.Length)
		Try
			dataStream3.Close()
		Catch ex As Exception
			MsgBox(ex.Message)
		End Try

		Dim response3 As WebResponse = request3.GetResponse()
		Dim varUnzipped3 As String
		Dim varresult3 As String
		Dim reader3 As New StreamReader(response3.GetResponseStream)
		varresult3 = string_func_cls.Strip(reader3.ReadToEnd().Trim()).Trim()

		' The expiry and empty checks test the raw reply, while the authentication check tests the
		' decoded text, so that message must arrive in decoded form to be recognised.
		varUnzipped3 = gUnZip_php(varresult3)
		If varresult3 = "" Then
			Return ""
		ElseIf varresult3 = "Your account expired." Then
			Return varresult3
		ElseIf varUnzipped3 = "Authentication failed" Then
			Return varresult3
		End If

		Dim varArr3() As String
		' VB Split uses the whole "(^|^)" string as the delimiter, so each array element is one
		' record; empty pieces, such as a trailing separator, are skipped in the loop.
		varArr3 = Split(varUnzipped3, "(^|^)")

		CMD_UPDATE_ONLY.CommandText = "update stockissue set receiveno = @receiveno, receivedate = @receivedate, receiveperson = @receiveperson, [status] = @status where issueuuid = @issueuuid;"
		CMD_UPDATE_ONLY.CommandText = t_my_insert(CMD_UPDATE_ONLY.CommandText)
		CMD_UPDATE_ONLY.Parameters.Clear()

		' Parameters are declared once and only their values change per record; the update touches
		' just the four receive columns plus status.
		t_my_param(CMD_UPDATE_ONLY, "@issueuuid", SqlDbType.NVarChar, 40)
		t_my_param(CMD_UPDATE_ONLY, "@receiveno", SqlDbType.NVarChar, 255)
		t_my_param(CMD_UPDATE_ONLY, "@receivedate", SqlDbType.DateTime, 0)
		t_my_param(CMD_UPDATE_ONLY, "@receiveperson", SqlDbType.Int, 0)
		t_my_param(CMD_UPDATE_ONLY, "@status", SqlDbType.NVarChar, 255)
		CMD_UPDATE_ONLY.Prepare()

		Dim label_count As Integer = 1
		' The caller's label text is kept so each pass rebuilds it as base text plus a counter
		' rather than appending repeatedly.
		Dim tempLabel As String = tLabel

		For Each element As String In varArr3
			If element = "" Then
				Continue For
			ElseIf element = "Your account expired." Then
				MsgBox("Your online account expired, please do not use serial online.")
				Exit For
			End If

			' Because tLabel is ByRef, the caller sees the progress text; with base "Importing",
			' the first record sets "Importing" & vbCrLf & "1" and the next uses 2.
			tLabel = tempLabel & vbCrLf & label_count
			label_count += 1

			Dim tDate As String
			Dim temp_ar_element() As String = Split(element, "~~")

            ' Field 3 holds the receive date; CDate throws if the text is not a date, which ends
            ' the import at that record with the connection still open. Field 0 is not used.
            tDate = parseDatetime2(CDate(temp_ar_element(3).ToString()))

            CMD_UPDATE_ONLY.Parameters("@issueuuid").Value = temp_ar_element(1).ToString()
            CMD_UPDATE_ONLY.Parameters("@receiveno").Value = temp_ar_element(2).ToString()
            CMD_UPDATE_ONLY.Parameters("@receivedate").Value = tDate
            ' Val reads the leading number, so "7" gives 7, "12ab" gives 12 and an empty field
            ' gives 0. Example record "x~~U1~~R5~~<date>~~7~~Done" updates issue U1 with receiveno
            ' R5, person 7 and status Done.
            CMD_UPDATE_ONLY.Parameters("@receiveperson").Value = Val(temp_ar_element(4).ToString())
            CMD_UPDATE_ONLY.Parameters("@status").Value = temp_ar_element(5).ToString()

            CMD_UPDATE_ONLY.ExecuteNonQuery()
        Next

		CMD_UPDATE_ONLY.Connection.Close()
		Return ""
	End Function
	''' <summary>
	''' Runs the full stock issue sync: refresh temp_table, remove outdated local issues, re-import
	''' what is missing in batches, then apply receive data.
	''' </summary>
	Public Sub importStockIssueMulti(ByRef tLabel As String)
		Dim oic As New InventoryItem(db_conn, Me)
		Dim tempLabel = tLabel

		'import temp
		Dim issueuuid_multi As String

        ' importStockIssueTemp fills temp_table with the server's issue ids; an expired account
        ' exits silently, while an authentication failure is shown first.
        issueuuid_multi = importStockIssueTemp(tLabel)
        If issueuuid_multi = "Your account expired." Then
			Exit Sub
        ElseIf issueuuid_multi = "Authentication failed" Then
			MsgBox(issueuuid_multi)
			Exit Sub
		End If
		' The label is reset after the temp import so the batch counter below starts from the
		' caller's original text.
		tLabel = tempLabel

        Dim DT As SqlClient.SqlDataReader
        Dim CMD As SqlClient.SqlCommand = getCmd()
        CMD.Connection.Open()

        ' A second connection is needed because DT keeps an open reader on CMD's connection while
        ' deletes and lookups run inside the loop.
        Dim CMD_UPDATE_ONLY As SqlClient.SqlCommand = getCmd()
        CMD_UPDATE_ONLY.Connection.Open()

		' The first half picks server ids whose local copy exists and were deleted online
		' (datedelete year above 2000), or were updated online later than the local copy. The
		' union adds local issues absent from temp_table whose offline flag is '0', so server-side
		' removals are dropped too.
		CMD.CommandText = "select tt.tempuuid as tempuuid from temp_table tt left join stockissue si on si.issueuuid = tt.tempuuid where (si.issueuuid is not null and datepart(year, tt.datedelete) > 2000) or (datepart(year, tt.dateupdate) > 2000 and tt.dateupdate > si.dateupdate) union select si.issueuuid as tempuuid from stockissue si left join temp_table tt on tt.tempuuid = si.issueuuid where (tt.tempuuid is null and si.offline = '0');"
        CMD.CommandText = t_my_select(CMD.CommandText)

        DT = CMD.ExecuteReader

        Dim lc3 As SqlClient.SqlDataReader
		' Accumulates stock adjustments across all deleted issues so the on-hand cache is written
		' once after the loop instead of per issue.
		Dim tempOnhand() As onHandCacheList = Nothing

		CMD_UPDATE_ONLY.Parameters.Clear()
		CMD_UPDATE_ONLY.Parameters.AddWithValue("@tempuuid", "")

		' Deletes issue, matrix and detail rows for the id; the same @tempuuid parameter serves
		' every statement because only CommandText changes.
		While DT.Read
			CMD_UPDATE_ONLY.Parameters("@tempuuid").Value = DT("tempuuid").ToString
			CMD_UPDATE_ONLY.CommandText = "delete from stockissue where issueuuid = @tempuuid;"
			CMD_UPDATE_ONLY.ExecuteNonQuery()
			' The matrix delete finds its rows through stockissuedtl, so it must run before the
			' detail rows are deleted or nothing would match.
			CMD_UPDATE_ONLY.CommandText = "delete from stockissuedtl_matrix where issuedtluuid in (select issuedtluuid from stockissuedtl where issueuuid = @tempuuid);"
			CMD_UPDATE_ONLY.ExecuteNonQuery()
			CMD_UPDATE_ONLY.CommandText = "delete from stockissuedtl where issueuuid = @tempuuid;"
			CMD_UPDATE_ONLY.ExecuteNonQuery()

			' A blank id is skipped here so no transactions with an empty refuuid are reversed.
			If DT("tempuuid").ToString <> "" Then
				CMD_UPDATE_ONLY.CommandText = "select * from inventoryitem_transaction where refuuid = @tempuuid;"
                lc3 = CMD_UPDATE_ONLY.ExecuteReader
                While lc3.Read
                    ' Each transaction quantity is negated to undo its effect on stock; an itemqty
                    ' of 5 at a location adds -5 for that item and location to the cache list.
                    tempOnhand = oic.appendOnHandCache(tempOnhand, lc3("itemuuid").ToString, (Val(lc3("itemqty").ToString) * -1).ToString, lc3("locuuid").ToString)
                End While
                ' The reader must be closed before the next ExecuteNonQuery on the same
                ' connection.
                lc3.Close()

				' The linked transactions are kept but flagged offline '3' instead of being
				' deleted.
				CMD_UPDATE_ONLY.CommandText = "update inventoryitem_transaction set offline = '3' where refuuid = @tempuuid;"
				CMD_UPDATE_ONLY.ExecuteNonQuery()
			End If
		End While
		DT.Close()
		CMD_UPDATE_ONLY.Connection.Close()
		' The cache update runs only when at least one transaction was reversed, and after the
		' update connection has been closed.
		If tempOnhand IsNot Nothing AndAlso tempOnhand.Length > 0 Then oic.updateOnHandCache(tempOnhand)

		' Lists server ids with no local row, which includes the issues just deleted above, so
		' they come back in their current server form.
		CMD.CommandText = "select tt.tempuuid from temp_table tt left join stockissue si on si.issueuuid = tt.tempuuid where si.issueuuid is null;"

        DT = CMD.ExecuteReader
        Dim counter As Integer = 0
		Dim counter_total As Integer = 0
		Dim issueuuid_multi_comma As String = ""
        Dim issueuuid_multi_commadtl As String = ""
		Dim tempLabel2 = tLabel

		While DT.Read
			If issueuuid_multi_comma = "" Then
				' Ids are wrapped in colons and joined with commas, so ids a and b become
				' ":a:,:b:", the form posted as issueuuid_multi.
				issueuuid_multi_comma = issueuuid_multi_comma & ":" & DT("tempuuid").ToString & ":"
			Else
				issueuuid_multi_comma = issueuuid_multi_comma & ",:" & DT("tempuuid").ToString & ":"
			End If

			counter += 1
			counter_total += 1
			tLabel = tempLabel2 & vbCrLf & counter_total

			' Every 20 ids the batch is sent and the list reset; for 45 ids the loop sends 20 and
			' 20, and the calls after the loop send the last 5.
			If counter = 20 Then
                importStockIssueViaStockIssueuuid(issueuuid_multi_comma)
                issueuuid_multi_commadtl = importStockIssueDtlViaStockIssueuuid(issueuuid_multi_comma)
                ' The matrix import needs the detail ids returned by the detail import, so header,
                ' detail and matrix must run in this order.
                Call importStockIssueDtlMatrixViaStockIssuedtluuid(issueuuid_multi_commadtl)
                issueuuid_multi_comma = ""
				issueuuid_multi_commadtl = ""
				counter = 0
			End If
		End While
        DT.Close()

        ' Flushes the final partial batch; when the count is an exact multiple of 20, such as 40,
        ' these calls run with an empty list.
        importStockIssueViaStockIssueuuid(issueuuid_multi_comma)
        issueuuid_multi_commadtl = importStockIssueDtlViaStockIssueuuid(issueuuid_multi_comma)
        Call importStockIssueDtlMatrixViaStockIssuedtluuid(issueuuid_multi_commadtl)

		' Receive data is applied last, as an update over the issue rows that now exist locally.
		Call importStockIssueReceive(tLabel)

        CMD.Connection.Close()
    End Sub
	''' <summary>
	''' Downloads the stock issue headers named in issueuuid_multi and inserts each as a new
	''' stockissue row; it returns early on an empty, expired or authentication-failed reply.
	''' </summary>
	Public Sub importStockIssueViaStockIssueuuid(ByVal issueuuid_multi As String)
        Dim CMD_UPDATE_ONLY As SqlClient.SqlCommand = getCmd()
        CMD_UPDATE_ONLY.Connection.Open()

        Dim fromServer As String
        Dim varresult3 As String

		Dim url3 As New Uri(varWELSALIXLink & "APIv2/get_stockissue_multi.php")
		Dim request3 As WebRequest = WebRequest.Create(url3)
		request3.ContentType = "application/x-www-form-urlencoded"
		request3.Method = "POST"
		' The id list is appended to the form body as it stands, in the ":id:,:id:" form built by
		' importStockIssueMulti.
		Dim postData3 As String = "key=" & apikey & "&issueuuid_multi=" & issueuuid_multi
		Dim byteArray3 As Byte() = Encoding.ASCII.GetBytes(postData3)
		request3.ContentLength = byteArray3.Length
		Dim dataStream3 As Stream = request3.GetRequestStream()
		dataStream3.Write(byteArray3, 0, byteArray3.Length)
		Try
			dataStream3.Close()
		Catch ex As Exception
			MsgBox(ex.Message)
		End Try

		Dim response3 As WebResponse = request3.GetResponse()
		Dim reader3 As New StreamReader(response3.GetResponseStream)
		varresult3 = string_func_cls.Strip(reader3.ReadToEnd().Trim()).Trim()

		' The expiry and empty checks use the raw reply; only the authentication failure is
		' reported to the user.
		fromServer = gUnZip_php(varresult3)
		If varresult3 = "" Then
			Exit Sub
		ElseIf varresult3 = "Your account expired." Then
			Exit Sub
		ElseIf fromServer = "Authentication failed" Then
			MsgBox(fromServer)
			Exit Sub
		End If

		Dim varArr() As String
		varArr = Split(fromServer, "(^|^)")

		' Inserts all 39 columns; every row lands with offline set to 0, and the insert assumes no
		' local row with that issueuuid exists yet.
		CMD_UPDATE_ONLY.CommandText = "INSERT INTO stockissue(issueid, issueuuid, companyid, branchuuid, issueno, issuedate, issueperson, receiveno, receivedate, receiveperson, requestno, requestuuid, requestdate, requestperson, salesorderno, souuid, fr_locuuid, to_locuuid, description, notes, [status], internal_use, insertby, datecreation, updateby, dateupdate, datedelete, approval1_adminuuid, approval1_date, approval2_adminuuid, approval2_date, stock_recovery_alert, stock_recover_by_adminuuid, stock_recover_received_by, stock_recovery_refno, stock_recovery_refuuid, stock_recovered_date, stock_recovery_remark, offline) values (@issueid, @issueuuid, @companyid, @branchuuid, @issueno, @issuedate, @issueperson, @receiveno, @receivedate, @receiveperson, @requestno, @requestuuid, @requestdate, @requestperson, @salesorderno, @souuid, @fr_locuuid, @to_locuuid, @description, @notes, @status, @internal_use, @insertby, @datecreation, @updateby, @dateupdate, @datedelete, @approval1_adminuuid, @approval1_date, @approval2_adminuuid, @approval2_date, @stock_recovery_alert, @stock_recover_by_adminuuid, @stock_recover_received_by, @stock_recovery_refno, @stock_recovery_refuuid, @stock_recovered_date, @stock_recovery_remark, @offline)"

		CMD_UPDATE_ONLY.CommandText = t_my_insert(CMD_UPDATE_ONLY.CommandText)
		CMD_UPDATE_ONLY.Parameters.Clear()

		t_my_param(CMD_UPDATE_ONLY, "@issueid", SqlDbType.BigInt, 0)
		t_my_param(CMD_UPDATE_ONLY, "@issueuuid", SqlDbType.NVarChar, 40)
		t_my_param(CMD_UPDATE_ONLY, "@companyid", SqlDbType.BigInt, 0)
		t_my_param(CMD_UPDATE_ONLY, "@branchuuid", SqlDbType.NVarChar, 40)
		t_my_param(CMD_UPDATE_ONLY, "@issueno", SqlDbType.NVarChar, 255)
		t_my_param(CMD_UPDATE_ONLY, "@issuedate", SqlDbType.DateTime, 0)
		t_my_param(CMD_UPDATE_ONLY, "@issueperson", SqlDbType.Int, 0)
		t_my_param(CMD_UPDATE_ONLY, "@receiveno", SqlDbType.NVarChar, 255)
		t_my_param(CMD_UPDATE_ONLY, "@receivedate", SqlDbType.DateTime, 0)
		t_my_param(CMD_UPDATE_ONLY, "@receiveperson", SqlDbType.Int, 0)
		t_my_param(CMD_UPDATE_ONLY, "@requestno", SqlDbType.NVarChar, 255)
		t_my_param(CMD_UPDATE_ONLY, "@requestuuid", SqlDbType.NVarChar, 40)
		t_my_param(CMD_UPDATE_ONLY, "@requestdate", SqlDbType.DateTime, 0)
		t_my_param(CMD_UPDATE_ONLY, "@requestperson", SqlDbType.Int, 0)
		t_my_param(CMD_UPDATE_ONLY, "@salesorderno", SqlDbType.NVarChar, 20)
		t_my_param(CMD_UPDATE_ONLY, "@souuid", SqlDbType.NVarChar, 40)
		t_my_param(CMD_UPDATE_ONLY, "@fr_locuuid", SqlDbType.NVarChar, 40)
		t_my_param(CMD_UPDATE_ONLY, "@to_locuuid", SqlDbType.NVarChar, 40)
		t_my_param(CMD_UPDATE_ONLY, "@description", SqlDbType.NVarChar, 4000)
		t_my_param(CMD_UPDATE_ONLY, "@notes", SqlDbType.NVarChar, 4000)
		t_my_param(CMD_UPDATE_ONLY, "@status", SqlDbType.NVarChar, 50)
		t_my_param(CMD_UPDATE_ONLY, "@internal_use", SqlDbType.Int, 0)
		t_my_param(CMD_UPDATE_ONLY, "@insertby", SqlDbType.BigInt, 0)
		t_my_param(CMD_UPDATE_ONLY, "@datecreation", SqlDbType.DateTime, 0)
		t_my_param(CMD_UPDATE_ONLY, "@updateby", SqlDbType.BigInt, 0)
		t_my_param(CMD_UPDATE_ONLY, "@dateupdate", SqlDbType.DateTime, 0)
		t_my_param(CMD_UPDATE_ONLY, "@datedelete", SqlDbType.DateTime, 0)
		t_my_param(CMD_UPDATE_ONLY, "@approval1_adminuuid", SqlDbType.NVarChar, 40)
		t_my_param(CMD_UPDATE_ONLY, "@approval1_date", SqlDbType.DateTime, 0)
		t_my_param(CMD_UPDATE_ONLY, "@approval2_adminuuid", SqlDbType.NVarChar, 40)
		t_my_param(CMD_UPDATE_ONLY, "@approval2_date", SqlDbType.DateTime, 0)
		t_my_param(CMD_UPDATE_ONLY, "@stock_recovery_alert", SqlDbType.DateTime, 0)
		t_my_param(CMD_UPDATE_ONLY, "@stock_recover_by_adminuuid", SqlDbType.NVarChar, 40)
		t_my_param(CMD_UPDATE_ONLY, "@stock_recover_received_by", SqlDbType.NVarChar, 40)
		t_my_param(CMD_UPDATE_ONLY, "@stock_recovery_refno", SqlDbType.NVarChar, 50)
		t_my_param(CMD_UPDATE_ONLY, "@stock_recovery_refuuid", SqlDbType.NVarChar, 40)
		t_my_param(CMD_UPDATE_ONLY, "@stock_recovered_date", SqlDbType.DateTime, 0)
		t_my_param(CMD_UPDATE_ONLY, "@stock_recovery_remark", SqlDbType.NVarChar, 4000)
		t_my_param(CMD_UPDATE_ONLY, "@offline", SqlDbType.Int, 0)
		CMD_UPDATE_ONLY.Prepare()

		Dim label_count As Integer = 1

		' An "Your account expired." record stops the loop without a message, keeping the rows
		' already inserted.
		For Each element As String In varArr
			If element = "" Then
				Continue For
			ElseIf element = "Your account expired." Then
                Exit For
            End If

			label_count += 1

			Dim tDate3 As String
			Dim tDate4 As String
            Dim tDate4b As String
            Dim tDate5 As String
            Dim tDate5b As String
            Dim tDate6 As String
            Dim tDate7 As String
            Dim tDate7b As String
			Dim tDate9 As String
			Dim tDate10 As String
			Dim temp_ar_element() As String = Split(element, "~~")

			' Date variable names do not follow field order. Fields 5, 8, 12, 23, 25, 26, 28, 30,
			' 31 and 36 feed issuedate, receivedate, requestdate, datecreation, dateupdate,
			' datedelete, approval1_date, approval2_date, stock_recovery_alert and
			' stock_recovered_date.
			tDate5 = parseDatetime2(CDate(temp_ar_element(5).ToString.Replace("'", "")))
			tDate6 = parseDatetime2(CDate(temp_ar_element(8).ToString.Replace("'", "")))
			tDate7 = parseDatetime2(CDate(temp_ar_element(12).ToString.Replace("'", "")))
			tDate3 = parseDatetime2(CDate(temp_ar_element(23).ToString.Replace("'", "")))
			tDate4 = parseDatetime2(CDate(temp_ar_element(25).ToString.Replace("'", "")))
			tDate4b = parseDatetime2(CDate(temp_ar_element(26).ToString.Replace("'", "")))
			tDate5b = parseDatetime2(CDate(temp_ar_element(28).ToString.Replace("'", "")))
			tDate7b = parseDatetime2(CDate(temp_ar_element(30).ToString.Replace("'", "")))
			tDate9 = parseDatetime2(CDate(temp_ar_element(31).ToString.Replace("'", "")))
			tDate10 = parseDatetime2(CDate(temp_ar_element(36).ToString.Replace("'", "")))

			' Every field has single quotes removed before use, and numeric fields pass through
			' Val, so a blank id becomes 0. A record needs at least 38 fields, numbered 0 to 37,
			' or indexing throws.
			CMD_UPDATE_ONLY.Parameters("@issueid").Value = Val(temp_ar_element(0).ToString.Replace("'", ""))
			CMD_UPDATE_ONLY.Parameters("@issueuuid").Value = temp_ar_element(1).ToString.Replace("'", "")
			CMD_UPDATE_ONLY.Parameters("@companyid").Value = Val(temp_ar_element(2).ToString.Replace("'", ""))
			CMD_UPDATE_ONLY.Parameters("@branchuuid").Value = temp_ar_element(3).ToString.Replace("'", "")
			CMD_UPDATE_ONLY.Parameters("@issueno").Value = temp_ar_element(4).ToString.Replace("'", "")
			CMD_UPDATE_ONLY.Parameters("@issuedate").Value = tDate5
			CMD_UPDATE_ONLY.Parameters("@issueperson").Value = Val(temp_ar_element(6).ToString.Replace("'", ""))
			CMD_UPDATE_ONLY.Parameters("@receiveno").Value = temp_ar_element(7).ToString.Replace("'", "")
			CMD_UPDATE_ONLY.Parameters("@receivedate").Value = tDate6
            CMD_UPDATE_ONLY.Parameters("@receiveperson").Value = Val(temp_ar_element(9).ToString.Replace("'", ""))
            CMD_UPDATE_ONLY.Parameters("@requestno").Value = temp_ar_element(10).ToString.Replace("'", "")
            CMD_UPDATE_ONLY.Parameters("@requestuuid").Value = temp_ar_element(11).ToString.Replace("'", "")
            CMD_UPDATE_ONLY.Parameters("@requestdate").Value = tDate7
            CMD_UPDATE_ONLY.Parameters("@requestperson").Value = Val(temp_ar_element(13).ToString.Replace("'", ""))
            CMD_UPDATE_ONLY.Parameters("@salesorderno").Value = temp_ar_element(14).ToString.Replace("'", "")
            CMD_UPDATE_ONLY.Parameters("@souuid").Value = temp_ar_element(15).ToString.Replace("'", "")
            CMD_UPDATE_ONLY.Parameters("@fr_locuuid").Value = temp_ar_element(16).ToString.Replace("'", "")
            CMD_UPDATE_ONLY.Parameters("@to_locuuid").Value = temp_ar_element(17).ToString.Replace("'", "")
            CMD_UPDATE_ONLY.Parameters("@description").Value = temp_ar_element(18).ToString.Replace("'", "")
            CMD_UPDATE_ONLY.Parameters("@notes").Value = temp_ar_element(19).ToString.Replace("'", "")
            CMD_UPDATE_ONLY.Parameters("@status").Value = temp_ar_element(20).ToString.Replace("'", "")
            CMD_UPDATE_ONLY.Parameters("@internal_use").Value = Val(temp_ar_element(21).ToString.Replace("'", ""))
            CMD_UPDATE_ONLY.Parameters("@insertby").Value = Val(temp_ar_element(22).ToString.Replace("'", ""))
            CMD_UPDATE_ONLY.Parameters("@datecreation").Value = tDate3
            CMD_UPDATE_ONLY.Parameters("@updateby").Value = Val(temp_ar_element(24).ToString.Replace("'", ""))
            CMD_UPDATE_ONLY.Parameters("@dateupdate").Value = tDate4
            CMD_UPDATE_ONLY.Parameters("@datedelete").Value = tDate4b
            CMD_UPDATE_ONLY.Parameters("@approval1_adminuuid").Value = temp_ar_element(27).ToString.Replace("'", "")
            CMD_UPDATE_ONLY.Parameters("@approval1_date").Value = tDate5b
            CMD_UPDATE_ONLY.Parameters("@approval2_adminuuid").Value = temp_ar_element(29).ToString.Replace("'", "")
            CMD_UPDATE_ONLY.Parameters("@approval2_date").Value = tDate7b
            CMD_UPDATE_ONLY.Parameters("@stock_recovery_alert").Value = tDate9
            CMD_UPDATE_ONLY.Parameters("@stock_recover_by_adminuuid").Value = temp_ar_element(32).ToString.Replace("'", "")
            CMD_UPDATE_ONLY.Parameters("@stock_recover_received_by").Value = temp_ar_element(33).ToString.Replace("'", "")
            CMD_UPDATE_ONLY.Parameters("@stock_recovery_refno").Value = temp_ar_element(34).ToString.Replace("'", "")
            CMD_UPDATE_ONLY.Parameters("@stock_recovery_refuuid").Value = temp_ar_element(35).ToString.Replace("'", "")
            CMD_UPDATE_ONLY.Parameters("@stock_recovered_date").Value = tDate10
            CMD_UPDATE_ONLY.Parameters("@stock_recovery_remark").Value = temp_ar_element(37).ToString.Replace("'", "")
            ' Rows from the server are stored as offline 0, the flag importStockIssueMulti later
            ' uses to spot local issues missing from temp_table.
            CMD_UPDATE_ONLY.Parameters("@offline").Value = 0

            CMD_UPDATE_ONLY.ExecuteNonQuery()
        Next
        CMD_UPDATE_ONLY.Connection.Close()
    End Sub
	''' <summary>
	''' Downloads the detail lines of the given issues and inserts them into stockissuedtl. It
	''' returns their issuedtluuid values as ":d1:,:d2:" for the matrix import, or Nothing when the
	''' reply is empty, expired or authentication failed.
	''' </summary>
	Public Function importStockIssueDtlViaStockIssueuuid(ByVal issueuuid_multi As String) As String
        Dim CMD_UPDATE_ONLY As SqlClient.SqlCommand = getCmd()
        CMD_UPDATE_ONLY.Connection.Open()

        Dim fromServer As String
        Dim varresult3 As String

        Dim url3 As New Uri(varWELSALIXLink & "APIv2/get_stockissuedtl_multi.php")
        Dim request3 As WebRequest = WebRequest.Create(url3)
        request3.ContentType = "application/x-www-form-urlencoded"
        request3.Method = "POST"
        Dim postData3 As String = "key=" & apikey & "&issueuuid_multi=" & issueuuid_multi
        Dim byteArray3 As Byte() = Encoding.ASCII.GetBytes(postData3)
        request3.ContentLength = byteArray3.Length
        Dim dataStream3 As Stream = request3.GetRequestStream()
        dataStream3.Write(byteArray3, 0, byteArray3.Length)
        Try
            dataStream3.Close()
        Catch ex As Exception
            MsgBox(ex.Message)
        End Try

        Dim response3 As WebResponse = request3.GetResponse()
        Dim reader3 As New StreamReader(response3.GetResponseStream)
        varresult3 = string_func_cls.Strip(reader3.ReadToEnd().Trim()).Trim()

        fromServer = gUnZip_php(varresult3)
        ' The empty branches deliberately do nothing, so all three failure cases fall through to
        ' Return Nothing.
        If varresult3 = "" Then
        ElseIf varresult3 = "Your account expired." Then
        ElseIf fromServer = "Authentication failed" Then
            MsgBox(fromServer)
        Else
            ' Records split on "(^|^)" and each record's 13 fields, numbered 0 to 12, split on
            ' "~~".
            Dim varArr() As String = Split(fromServer, "(^|^)")

            CMD_UPDATE_ONLY.CommandText = "INSERT INTO stockissuedtl (issuedtlid, issuedtluuid, issueuuid, itemuuid, fr_locuuid, to_locuuid, itemqty, qtyunituuid, itemprice, remark, companyid, parentid, requestuuid, offline) values (@issuedtlid, @issuedtluuid, @issueuuid, @itemuuid, @fr_locuuid, @to_locuuid, @itemqty, @qtyunituuid, @itemprice, @remark, @companyid, @parentid, @requestuuid, @offline)"
            CMD_UPDATE_ONLY.Parameters.Clear()

            t_my_param(CMD_UPDATE_ONLY, "@issuedtlid", SqlDbType.BigInt, 0)
            t_my_param(CMD_UPDATE_ONLY, "@issuedtluuid", SqlDbType.NVarChar, 40)
            t_my_param(CMD_UPDATE_ONLY, "@issueuuid", SqlDbType.NVarChar, 40)
            t_my_param(CMD_UPDATE_ONLY, "@itemuuid", SqlDbType.NVarChar, 40)
            t_my_param(CMD_UPDATE_ONLY, "@fr_locuuid", SqlDbType.NVarChar, 40)
            t_my_param(CMD_UPDATE_ONLY, "@to_locuuid", SqlDbType.NVarChar, 40)
            t_my_param(CMD_UPDATE_ONLY, "@itemqty", SqlDbType.Float, 0)
            t_my_param(CMD_UPDATE_ONLY, "@qtyunituuid", SqlDbType.NVarChar, 40)
            t_my_param(CMD_UPDATE_ONLY, "@itemprice", SqlDbType.Float, 0)
            t_my_param(CMD_UPDATE_ONLY, "@remark", SqlDbType.NVarChar, 4000)
            t_my_param(CMD_UPDATE_ONLY, "@companyid", SqlDbType.BigInt, 0)
            t_my_param(CMD_UPDATE_ONLY, "@parentid", SqlDbType.BigInt, 0)
            t_my_param(CMD_UPDATE_ONLY, "@requestuuid", SqlDbType.NVarChar, 40)
            t_my_param(CMD_UPDATE_ONLY, "@offline", SqlDbType.Int, 0)
            CMD_UPDATE_ONLY.Prepare()

            Dim label_count As Integer = 1
            ' Collects the detail ids in the same colon-wrapped, comma-joined form used for issue
            ' ids.
            Dim issuedtlmulti As String = ""

            For Each element As String In varArr
                If element = "" Then
                    Continue For
                ElseIf element = "Your account expired." Then
                    MsgBox("Your online account expired, please do not use serial online.")
                    Exit For
                End If

                label_count += 1

                Dim temp_ar_element() As String = Split(element, "~~")
                ' The id is added to the list before the insert, so if an insert throws, the list
                ' is never returned.
                If issuedtlmulti = "" Then
                    issuedtlmulti = ":" & temp_ar_element(1).ToString & ":"
                Else
                    issuedtlmulti = issuedtlmulti & ",:" & temp_ar_element(1).ToString & ":"
                End If


                CMD_UPDATE_ONLY.Parameters("@issuedtlid").Value = Val(temp_ar_element(0).ToString)
                CMD_UPDATE_ONLY.Parameters("@issuedtluuid").Value = temp_ar_element(1).ToString
                CMD_UPDATE_ONLY.Parameters("@issueuuid").Value = temp_ar_element(2).ToString
                CMD_UPDATE_ONLY.Parameters("@itemuuid").Value = temp_ar_element(3).ToString
                CMD_UPDATE_ONLY.Parameters("@fr_locuuid").Value = temp_ar_element(4).ToString
                CMD_UPDATE_ONLY.Parameters("@to_locuuid").Value = temp_ar_element(5).ToString
                ' Quantity and price go through Val, so non-numeric text becomes 0 in the Float
                ' columns.
                CMD_UPDATE_ONLY.Parameters("@itemqty").Value = Val(temp_ar_element(6).ToString)
                CMD_UPDATE_ONLY.Parameters("@qtyunituuid").Value = temp_ar_element(7).ToString
                CMD_UPDATE_ONLY.Parameters("@itemprice").Value = Val(temp_ar_element(8).ToString)
                CMD_UPDATE_ONLY.Parameters("@remark").Value = temp_ar_element(9).ToString
                CMD_UPDATE_ONLY.Parameters("@companyid").Value = Val(temp_ar_element(10).ToString)
                CMD_UPDATE_ONLY.Parameters("@parentid").Value = Val(temp_ar_element(11).ToString)
                CMD_UPDATE_ONLY.Parameters("@requestuuid").Value = temp_ar_element(12).ToString
                ' As with headers, detail rows are stored with offline 0.
                CMD_UPDATE_ONLY.Parameters("@offline").Value = 0

                CMD_UPDATE_ONLY.ExecuteNonQuery()
            Next

            CMD_UPDATE_ONLY.Connection.Close()
            ' An empty but valid reply still reaches this line and returns "", which
            ' importStockIssueMulti passes to the matrix import.
            Return issuedtlmulti
        End If
        ' Reached only on the failure branches, leaving the caller a Nothing list for the matrix
        ' import.
        Return Nothing
    End Function
End Class
