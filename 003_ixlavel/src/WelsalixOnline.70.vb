' Pulls inventory adjustment transactions and general ledger records from the online service into
' the local database, and keeps item on-hand quantities in step. Each import first runs its
' matching Temp call. It then compares the temp table with the local tables using left joins and
' fetches the missing rows by uuid, in batches of 20, through a form POST. The reply is stripped,
' unzipped and split into lines on "(^|^)" and into fields on "~~". Quantity changes are gathered
' into an onHandCacheList array and written once through InventoryItem.updateOnHandCache at the
' end of each pass. Each reader loop runs on one connection, while its writes go through a second
' command with its own connection.
Imports System.IO
Imports System.Net
Imports MySql.Data.MySqlClient

Partial Public Class WelsalixOnline

    ''' <summary>
    ''' Runs after importAdjustmentTemp. tLabel is ByRef, so the caller's progress text ends up as
    ''' the saved label plus the running count of uuids queued for fetching.
    ''' </summary>
    Sub importAdjustmentMulti(ByRef tLabel As String)

        Dim varLabel As String = tLabel
        Dim InventoryItem_cls As New InventoryItem(db_conn, Me)
        Dim str_transactionobj As String = importAdjustmentTemp(tLabel)
        ' Either status string stops the import before any local change is made; the expired case
        ' exits without a message.
        If str_transactionobj = "Your account expired." Then
            Exit Sub
        ElseIf str_transactionobj = "Authentication failed" Then
            clsTopMostMessageBox.Show("", str_transactionobj, MessageBoxButtons.OK, MessageBoxIcon.Error)
            Exit Sub
        End If
        ' Restores the label text, which importAdjustmentTemp may have changed through its ByRef
        ' argument.
        tLabel = varLabel

        ' Two commands, each with its own open connection: the data reader holds cmdx2's
        ' connection while it is open, so the per-row updates go through cmdy2.
        Dim cmdx2 As SqlClient.SqlCommand = getCmd()
        cmdx2.Connection.Open()
        Dim cmdy2 As SqlClient.SqlCommand = getCmd()
        cmdy2.Connection.Open()
        Dim objReadertransaction2 As SqlClient.SqlDataReader

        ' Picks rows already stored with offline 4 (the value importAdjustmentViaTransuuid writes)
        ' for physically checked items whose transaction is absent from the temp table, limited to
        ' a fixed id range and two listed ids. The 600 second timeout covers this three-table
        ' join.
        cmdx2.CommandText = "SELECT it.transactionid, it.transactionuuid, it.itemqty, it.itemuuid, it.transactiondate, it.locuuid FROM inventoryitem_transaction it LEFT JOIN inventoryitem_transaction_temp tt ON tt.transactionuuid = it.transactionuuid LEFT JOIN inventoryitem i ON i.itemuuid = it.itemuuid WHERE i.physicalcheck = '1' AND tt.transactionuuid IS NULL AND it.offline = '4' AND (it.transactionid >= '22049196' or it.transactionid = '21458862' or it.transactionid = '21458864');"
        cmdx2.CommandTimeout = 600
        objReadertransaction2 = cmdx2.ExecuteReader

        Dim onHandCacheItem As onHandCacheList() = Nothing
        While objReadertransaction2.Read
            ' Queues the negated quantity, so a row that added 5 units queues -5 for its item and
            ' location; the row is then set to offline 3, so later runs of this query skip it.
            onHandCacheItem = InventoryItem_cls.appendOnHandCache(onHandCacheItem, objReadertransaction2.Item("itemuuid").ToString, (Val(objReadertransaction2.Item("itemqty").ToString) * -1).ToString, objReadertransaction2.Item("locuuid").ToString)
            cmdy2.CommandText = "update inventoryitem_transaction set offline = '3' where transactionuuid = @transactionuuid;"
            cmdy2.Parameters.Clear()
            cmdy2.Parameters.AddWithValue("@transactionuuid", objReadertransaction2.Item("transactionuuid").ToString)
            cmdy2.ExecuteNonQuery()
        End While
        objReadertransaction2.Close()
        cmdy2.Connection.Close()

        ' The array stays Nothing when no rows matched, and the cache is written only once for the
        ' whole loop.
        If Not onHandCacheItem Is Nothing Then
            If onHandCacheItem.Length > 0 Then
                InventoryItem_cls.updateOnHandCache(onHandCacheItem)
            End If
        End If

        ' Temp rows with no local transaction are the ones still to fetch from the server.
        cmdx2.CommandText = "select itt.transactionuuid from inventoryitem_transaction_temp itt left join inventoryitem_transaction it on it.transactionuuid = itt.transactionuuid where it.transactionuuid is null;"
        objReadertransaction2 = cmdx2.ExecuteReader

        Dim i2 As Integer = 0
        Dim i3 As Integer = 0
        Dim transactionuuid_multi As String = ""
        Dim varLabel2 As String = tLabel
        While objReadertransaction2.Read

            ' Builds a comma-separated list of colon-wrapped uuids: a then b gives ":a:,:b:". This
            ' is the transactionuuid_multi value posted to the server.
            If transactionuuid_multi = "" Then
                transactionuuid_multi = transactionuuid_multi & ":" & objReadertransaction2.Item("transactionuuid").ToString & ":"
            Else
                transactionuuid_multi = transactionuuid_multi & ",:" & objReadertransaction2.Item("transactionuuid").ToString & ":"
            End If
            i2 = i2 + 1
            i3 = i3 + 1
            tLabel = varLabel2 & vbCrLf & i3
            ' Every 20 uuids the batch is sent and the list restarted; i2 counts within the batch,
            ' and i3 counts all rows for the label.
            If i2 = 20 Then
                importAdjustmentViaTransuuid(transactionuuid_multi)
                transactionuuid_multi = ""
                i2 = 0
            End If

        End While
        objReadertransaction2.Close()

        ' Sends the remainder. This call also runs with an empty list, for example when no rows
        ' were found or the count is an exact multiple of 20, such as 40.
        importAdjustmentViaTransuuid(transactionuuid_multi)

        cmdx2.Connection.Close()

    End Sub

    ''' <summary>
    ''' Fetches full transaction rows for one batch of colon-wrapped uuids, inserts each one locally
    ''' with offline 4, and queues its quantity into the on-hand cache.
    ''' </summary>
    Sub importAdjustmentViaTransuuid(ByVal transactionuuid_multi As String)

        Dim InventoryItem_cls As New InventoryItem(db_conn, Me)
        Dim i As Integer
        Dim arrLine As String()

        Dim cmdx As SqlClient.SqlCommand = getCmd()
        cmdx.Connection.Open()
        Dim cmdy As SqlClient.SqlCommand = getCmd()
        cmdy.Connection.Open()

        ' The API key and the uuid list are joined into a form-encoded body by plain concatenation
        ' and sent as ASCII bytes.
        Dim tri As System.Uri = New Uri(varWELSALIXLink + "APIv2/get_inventoryitem_transaction_multi.php")
        Dim req As WebRequest = Net.HttpWebRequest.Create(tri)
        req.ContentType = "application/x-www-form-urlencoded"
        req.Method = "POST"
        Dim postvar As String = "key=" & apikey & "&transactionuuid_multi=" & transactionuuid_multi
        Dim postBytes() As Byte = System.Text.Encoding.ASCII.GetBytes(postvar)
        req.ContentLength = postBytes.Length
        Dim requestStream As System.IO.Stream = req.GetRequestStream()
        requestStream.Write(postBytes, 0, postBytes.Length)
        Try
            requestStream.Close()
        Catch ex As Exception
            MsgBox(ex.Message)
        End Try
        Dim resp As WebResponse = req.GetResponse()
        Dim sr As StreamReader = New StreamReader(resp.GetResponseStream())

        ' The reply is stripped and trimmed, then unzipped by gUnZip_php. The empty and expired
        ' checks test the raw text, while the authentication check tests the unzipped text.
        Dim str_transactionobj2 As String = string_func_cls.Strip(sr.ReadToEnd.Trim).Trim()
        Dim return_str2 As String = gUnZip_php(str_transactionobj2)
        If str_transactionobj2 = "" Then
            Exit Sub
        ElseIf str_transactionobj2 = "Your account expired." Then
            Exit Sub
        ElseIf return_str2 = "Authentication failed" Then
            MsgBox(return_str2)
            Exit Sub
        End If

        ' Each row must have at least 22 fields, because index 21 is read below without a guard.
        arrLine = Split(return_str2, "(^|^)")
        ' Parameters are declared once with types and sizes and the command is prepared, so each
        ' loop pass only sets values.
        cmdx.CommandText = "INSERT INTO inventoryitem_transaction(transactionid, locid, locuuid, itemid, itemuuid, itemqty, transactiondate, companyid, itemprice, description, refuuid, datecreation, transactionuuid, customeruuid, balanceuuid, priceuuid, currentqty, currency, refuuid1, refuuid2, refuuid3, offline ) values (@transactionid, @locid, @locuuid, @itemid, @itemuuid, @itemqty, @transactiondate, @companyid, @itemprice, @description, @refuuid, @datecreation, @transactionuuid, @customeruuid, @balanceuuid, @priceuuid, @currentqty, @currency, @refuuid1, @refuuid2, @refuuid3, @offline)"

        cmdx.Parameters.Clear()
        tsql_mysql.t_my_param(cmdx, "@transactionid", SqlDbType.BigInt, 0)
        tsql_mysql.t_my_param(cmdx, "@locid", SqlDbType.Int, 0)
        tsql_mysql.t_my_param(cmdx, "@locuuid", SqlDbType.NVarChar, 40)
        tsql_mysql.t_my_param(cmdx, "@itemid", SqlDbType.Int, 0)
        tsql_mysql.t_my_param(cmdx, "@itemuuid", SqlDbType.NVarChar, 40)
        tsql_mysql.t_my_param(cmdx, "@itemqty", SqlDbType.Float, 0)
        tsql_mysql.t_my_param(cmdx, "@transactiondate", SqlDbType.DateTime, 0)
        tsql_mysql.t_my_param(cmdx, "@companyid", SqlDbType.Int, 0)
        tsql_mysql.t_my_param(cmdx, "@itemprice", SqlDbType.Float, 0)
        tsql_mysql.t_my_param(cmdx, "@description", SqlDbType.NVarChar, 100)
        tsql_mysql.t_my_param(cmdx, "@refuuid", SqlDbType.NVarChar, 40)
        tsql_mysql.t_my_param(cmdx, "@datecreation", SqlDbType.DateTime, 0)
        tsql_mysql.t_my_param(cmdx, "@transactionuuid", SqlDbType.NVarChar, 40)
        tsql_mysql.t_my_param(cmdx, "@customeruuid", SqlDbType.NVarChar, 40)
        tsql_mysql.t_my_param(cmdx, "@balanceuuid", SqlDbType.NVarChar, 40)
        tsql_mysql.t_my_param(cmdx, "@priceuuid", SqlDbType.NVarChar, 40)
        tsql_mysql.t_my_param(cmdx, "@currentqty", SqlDbType.NVarChar, 40)
        tsql_mysql.t_my_param(cmdx, "@currency", SqlDbType.NVarChar, 40)
        tsql_mysql.t_my_param(cmdx, "@refuuid1", SqlDbType.NVarChar, 40)
        tsql_mysql.t_my_param(cmdx, "@refuuid2", SqlDbType.NVarChar, 40)
        tsql_mysql.t_my_param(cmdx, "@refuuid3", SqlDbType.NVarChar, 40)
        tsql_mysql.t_my_param(cmdx, "@offline", SqlDbType.Int, 0)

        cmdx.Prepare()
        i = 1
        Dim onHandCacheItem As onHandCacheList() = Nothing
        For Each strLine In arrLine
            ' Blank pieces, such as the one after a trailing separator, are skipped. An expired
            ' marker stops the loop, but rows already inserted stay and the cache is still updated
            ' below.
            If strLine = "" Then
                Continue For
            ElseIf strLine = "Your account expired." Then
                MsgBox("Your online account expired, please do not use serial online.")
                Exit For
            End If

            Dim arrRow As String()
            i = i + 1
            arrRow = Split(strLine, "~~")


            Dim transdate As String
            Dim transdate_dt As DateTime
            ' TryParse leaves DateTime.MinValue (year 1) on failure, so an unparsable date becomes
            ' the 1900-01-01 floor; the Catch covers a row too short to have field 6.
            Try
                DateTime.TryParse(arrRow(6).ToString.Replace("'", ""), transdate_dt)
                If transdate_dt.Year < 1900 Then
                    transdate = "1900-01-01 00:00:00"
                Else
                    transdate = transdate_dt.ToString("yyyy-MM-dd HH:mm:ss")
                End If
            Catch ex As Exception
                transdate = "1900-01-01 00:00:00"
            End Try

            Dim datecreation As String
            Dim datecreation_dt As DateTime
            Try
                ' Same floor rule for the creation date in field 11.
                DateTime.TryParse(arrRow(11).ToString.Replace("'", ""), datecreation_dt)
                If datecreation_dt.Year < 1900 Then
                    datecreation = "1900-01-01 00:00:00"
                Else
                    datecreation = datecreation_dt.ToString("yyyy-MM-dd HH:mm:ss")
                End If
            Catch ex As Exception
                datecreation = "1900-01-01 00:00:00"
            End Try

            ' Field 21 decides whether the quantity counts. Non-zero always queues it. Zero queues
            ' it only when no local row has the same item, raw date text and description, so an
            ' entry already recorded does not add its quantity twice.
            Dim ipadjustment As Integer = CInt(Val(arrRow(21).ToString))
            If ipadjustment = 0 Then
                cmdy.CommandText = "select count(transactionuuid) from inventoryitem_transaction where itemuuid = @itemuuid and transactiondate = @transactiondate and description = @description;"
                cmdy.Parameters.Clear()
                cmdy.Parameters.AddWithValue("@itemuuid", arrRow(4).ToString)
                ' Matches on the raw field with quotes removed, not on the normalized transdate.
                cmdy.Parameters.AddWithValue("@transactiondate", arrRow(6).ToString.Replace("'", ""))
                cmdy.Parameters.AddWithValue("@description", arrRow(9).ToString)
                Dim transaction_count As Integer = 0
                ' The lookup runs before this row's insert, so it only sees rows stored earlier,
                ' including those inserted earlier in this batch.
                transaction_count = CInt(cmdy.ExecuteScalar)
                If transaction_count = 0 Then
                    onHandCacheItem = InventoryItem_cls.appendOnHandCache(onHandCacheItem, arrRow(4).ToString, arrRow(5).ToString, arrRow(2).ToString)
                End If
            Else
                onHandCacheItem = InventoryItem_cls.appendOnHandCache(onHandCacheItem, arrRow(4).ToString, arrRow(5).ToString, arrRow(2).ToString)
            End If


            ' transactionid goes through Val, so non-numeric text becomes 0; the other fields are
            ' assigned as their raw strings.
            cmdx.Parameters("@transactionid").Value = Val(arrRow(0).ToString)
            cmdx.Parameters("@locid").Value = arrRow(1).ToString
            cmdx.Parameters("@locuuid").Value = arrRow(2).ToString
            cmdx.Parameters("@itemid").Value = arrRow(3).ToString
            cmdx.Parameters("@itemuuid").Value = arrRow(4).ToString
            cmdx.Parameters("@itemqty").Value = arrRow(5).ToString
            cmdx.Parameters("@transactiondate").Value = transdate
            cmdx.Parameters("@companyid").Value = arrRow(7).ToString
            cmdx.Parameters("@itemprice").Value = arrRow(8).ToString
            cmdx.Parameters("@description").Value = arrRow(9).ToString
            cmdx.Parameters("@refuuid").Value = arrRow(10).ToString
            cmdx.Parameters("@datecreation").Value = datecreation
            cmdx.Parameters("@transactionuuid").Value = arrRow(12).ToString
            cmdx.Parameters("@customeruuid").Value = arrRow(13).ToString
            cmdx.Parameters("@balanceuuid").Value = arrRow(14).ToString
            cmdx.Parameters("@priceuuid").Value = arrRow(15).ToString
            cmdx.Parameters("@currentqty").Value = arrRow(16).ToString
            cmdx.Parameters("@currency").Value = arrRow(17).ToString
            cmdx.Parameters("@refuuid1").Value = arrRow(18).ToString
            cmdx.Parameters("@refuuid2").Value = arrRow(19).ToString
            cmdx.Parameters("@refuuid3").Value = arrRow(20).ToString
            ' offline 4 marks rows brought in by this import; importAdjustmentMulti's first query
            ' selects rows by that value.
            cmdx.Parameters("@offline").Value = 4

            cmdx.ExecuteNonQuery()

        Next
        cmdx.Connection.Close()
        cmdy.Connection.Close()

        ' The cache is written once per batch, after both connections are closed.
        If Not onHandCacheItem Is Nothing Then
            If onHandCacheItem.Length > 0 Then
                InventoryItem_cls.updateOnHandCache(onHandCacheItem)
            End If
        End If

    End Sub

    ''' <summary>
    ''' Replaces generalledger_temp with the server's list of ledger ids, uuids and reconcile/update
    ''' times. Returns "" on success, or the status text for the caller to test.
    ''' </summary>
    Function importGeneralLedgerTemp(ByRef tLabel As String) As String

        Dim i As Integer

        Dim cmdx As SqlClient.SqlCommand = getCmd()
        cmdx.Connection.Open()
        cmdx.CommandTimeout = 600

        Dim tri As System.Uri = New Uri(varWELSALIXLink + "APIv2/get_general_ledger_temp.php")
        Dim req As WebRequest = Net.HttpWebRequest.Create(tri)

        req.ContentType = "application/x-www-form-urlencoded"
        req.Method = "POST"
        Dim postvar As String = "key=" & apikey
        Dim postBytes() As Byte = System.Text.Encoding.ASCII.GetBytes(postvar)
        req.ContentLength = postBytes.Length
        Dim requestStream As System.IO.Stream = req.GetRequestStream()
        requestStream.Write(postBytes, 0, postBytes.Length)

        Try
            requestStream.Close()
        Catch ex As Exception
            MsgBox(ex.Message)
        End Try
        Dim resp As WebResponse = req.GetResponse()
        Dim sr As StreamReader = New StreamReader(resp.GetResponseStream())
        Dim str_transactionobj2 As String = string_func_cls.Strip(sr.ReadToEnd.Trim).Trim()
        Dim return_str2 As String = gUnZip_php(str_transactionobj2)

        ' An empty reply returns "" just like success, so the caller carries on with whatever the
        ' temp table holds.
        If str_transactionobj2 = "" Then
            Return ""
        ElseIf str_transactionobj2 = "Your account expired." Then
            Return str_transactionobj2
        ElseIf return_str2 = "Authentication failed" Then
            Return str_transactionobj2
        End If

        Dim arrLine As String()
        arrLine = Split(return_str2, "(^|^)")
        ' The temp table is cleared only after a usable reply, so an early return leaves its
        ' previous contents.
        cmdx.CommandText = "DELETE FROM generalledger_temp;"
        cmdx.ExecuteNonQuery()

        cmdx.CommandText = "INSERT INTO generalledger_temp (glid, gluuid, reconcileon, updateon) values (@glid, @gluuid, @reconcileon, @updateon)"
        cmdx.Parameters.Clear()
        tsql_mysql.t_my_param(cmdx, "@glid", SqlDbType.BigInt, 0)
        tsql_mysql.t_my_param(cmdx, "@gluuid", SqlDbType.NVarChar, 40)
        tsql_mysql.t_my_param(cmdx, "@reconcileon", SqlDbType.DateTime, 0)
        tsql_mysql.t_my_param(cmdx, "@updateon", SqlDbType.DateTime, 0)

        cmdx.Prepare()
        i = 1
        Dim varLabel2 As String = tLabel

        For Each strLine In arrLine
            If strLine = "" Then
                Continue For
            ElseIf strLine = "Your account expired." Then
                ' Stops on an expired marker; rows inserted before it stay in the temp table.
                MsgBox("Your online account expired, please do not use serial online.")
                Exit For
            End If
            tLabel = varLabel2 & vbCrLf & i
            i = i + 1
            Dim arrRow As String()
            arrRow = Split(strLine, "~~")

            ' CDate has no fallback here: an unparsable date throws out of the method, leaving the
            ' temp table partly filled.
            Dim reconcileon As String = parseDatetime2(CDate(arrRow(2).ToString))
            Dim updateon As String = parseDatetime2(CDate(arrRow(3).ToString))
            cmdx.Parameters("@glid").Value = Val(arrRow(0).ToString)
            cmdx.Parameters("@gluuid").Value = arrRow(1).ToString
            cmdx.Parameters("@reconcileon").Value = reconcileon
            cmdx.Parameters("@updateon").Value = updateon
            cmdx.ExecuteNonQuery()

        Next
        cmdx.Connection.Close()

        Return ""

    End Function

    ''' <summary>
    ''' Deletes local ledger rows that are outdated or no longer on the server, then fetches every
    ''' temp uuid that is missing locally, in batches of 20.
    ''' </summary>
    Sub importGeneralLedgerMulti(ByRef tLabel As String)

        Dim varLabel As String = tLabel
        Dim str_result As String = importGeneralLedgerTemp(tLabel)
        If str_result = "Your account expired." Then
            Exit Sub
        ElseIf str_result = "Authentication failed" Then
            MsgBox(str_result)
            Exit Sub
        End If
        ' Restores the label text after importGeneralLedgerTemp's ByRef updates.
        tLabel = varLabel

        Dim cmdx2 As SqlClient.SqlCommand = getCmd()
        cmdx2.Connection.Open()
        Dim cmdy2 As SqlClient.SqlCommand = getCmd()
        cmdy2.Connection.Open()
        Dim objReadertransaction2 As SqlClient.SqlDataReader

        ' The first half selects rows whose server reconcileon or updateon is later than the local
        ' value, counting only server dates after year 2000; temp rows with no local match compare
        ' against NULL and drop out. The second half selects local rows with a non-empty uuid and
        ' offline 0 that the server no longer lists. The text passes through
        ' tsql_mysql.t_my_select before it runs.
        cmdx2.CommandText = "SELECT gt.gluuid AS gluuid FROM generalledger_temp gt LEFT JOIN generalledger gl ON gl.gluuid = gt.gluuid WHERE ( DatePart(Year, gt.reconcileon) > 2000 AND gt.reconcileon > gl.reconcileon ) or (datepart(year, gt.updateon) > 2000 AND gt.updateon > gl.updateon) union select gl.gluuid as gluuid from generalledger gl left join generalledger_temp gt on gt.gluuid = gl.gluuid where gt.gluuid is null and (gl.gluuid is not null and gl.gluuid != '') and gl.offline = '0';"
        cmdx2.CommandText = tsql_mysql.t_my_select(cmdx2.CommandText)
        objReadertransaction2 = cmdx2.ExecuteReader
        While objReadertransaction2.Read

            ' The parameter is set once and reused for both deletes, so a ledger row and its tax
            ' detail rows are removed together.
            cmdy2.Parameters.Clear()
            cmdy2.Parameters.AddWithValue("@gluuid", objReadertransaction2.Item("gluuid").ToString)

            cmdy2.CommandText = "delete from generalledger where gluuid = @gluuid;"
            cmdy2.ExecuteNonQuery()

            cmdy2.CommandText = "delete from generalledger_taxdtl where glrefuuid = @gluuid;"
            cmdy2.ExecuteNonQuery()

        End While
        objReadertransaction2.Close()
        cmdy2.Connection.Close()

        ' This runs after the deletes, so outdated rows removed above now show up as missing and
        ' are fetched again. Rows removed for being absent on the server are not in the temp table
        ' and stay gone.
        cmdx2.CommandText = "select glt.gluuid from generalledger_temp glt left join generalledger gl on gl.gluuid = glt.gluuid where gl.gluuid is null;"
        objReadertransaction2 = cmdx2.ExecuteReader

        Dim i2 As Integer = 0
        Dim i3 As Integer = 0
        Dim gluuid_multi As String = ""
        Dim varLabel2 As String = tLabel
        While objReadertransaction2.Read

            If gluuid_multi = "" Then
                gluuid_multi = gluuid_multi & ":" & objReadertransaction2.Item("gluuid").ToString & ":"
            Else
                gluuid_multi = gluuid_multi & ",:" & objReadertransaction2.Item("gluuid").ToString & ":"
            End If
            i2 = i2 + 1
            i3 = i3 + 1
            tLabel = varLabel2 & vbCrLf & i3
            ' Each batch of 20 uuids, built as in importAdjustmentMulti, requests both the ledger
            ' rows and their tax details.
            If i2 = 20 Then
                importGeneralLedgerViaGluuid(gluuid_multi)
                importGeneralLedgerTaxDtlViaGluuid(gluuid_multi)
                gluuid_multi = ""
                i2 = 0
            End If

        End While
        objReadertransaction2.Close()
        ' Sends the remainder, which is an empty list when no rows were found or the count was an
        ' exact multiple of 20.
        importGeneralLedgerViaGluuid(gluuid_multi)
        importGeneralLedgerTaxDtlViaGluuid(gluuid_multi)
        cmdx2.Connection.Close()

    End Sub

End Class
