' Synchronizes three local SQL Server tables (admin_credit, admin_credit_trans and
' cust_credit_trans) with a remote web API using form-encoded HTTP POSTs that carry apikey. Each
' upload method reads the rows whose offline column is '1', '2' or '3' and posts them, one request
' per row. Each import method posts only the key and passes the reply through
' string_func_cls.Strip and gUnZip_php. It then splits the reply into rows on "(^|^)" and fields
' on "~~", and writes the rows locally with offline set to 0. Both admin imports delete every
' local row first, so calling them before the matching upload drops rows still waiting to be sent;
' the customer import deletes only offline '0' rows. For customer transactions, updateOfflineValue
' collects the keys of posted rows and clears or removes them locally in batches of up to 100.
Imports System.Data.SqlClient
Imports VB = Microsoft.VisualBasic

Partial Public Class WelsalixOnline

#Region "admin credit"
    ''' <summary>
    ''' Posts each pending admin_credit row to set_admin_credit.php while the data reader stays
    ''' open, and ignores a failure on any one row so the loop goes on to the next. Unlike
    ''' uploadCustomerCreditTrans, it never calls updateOfflineValue, so the offline flags stay as
    ''' they are. The same rows are therefore selected again on every call until importAdminCredit
    ''' replaces the table.
    ''' </summary>
    Public Sub uploadAdminCredit()

        Dim welsalix_online_db As SqlCommand = getCmd()
        welsalix_online_db.Connection.Open()

        Dim uriString As New Uri(varWELSALIXLink & "API/set_admin_credit.php")

        ' Rows flagged '1', '2' or '3' are the ones awaiting upload; rows written by the import
        ' methods carry '0' and are never selected here.
        welsalix_online_db.CommandText = "select * from admin_credit where offline = '1' or offline= '2' or offline = '3';"
        Dim dr = welsalix_online_db.ExecuteReader
        Dim tableRow = ""

        While dr.Read

            ' A new WebRequest is built for every row because a request object can be sent only
            ' once.
            Dim request As System.Net.WebRequest
            'Create request
            request = System.Net.WebRequest.Create(uriString)
            'Set the Method property of the request to POST.
            request.ContentType = "application/x-www-form-urlencoded"
            request.Method = "POST"
            Dim created_date As String
            Try
                Dim tmp_date As Date
                ' TryParse uses the current culture and leaves tmp_date at Date.MinValue when it
                ' fails, so a DBNull created_date is posted as "0001-01-01 00:00:00"; the Catch
                ' only covers a column lookup that throws, which sends an empty date.
                Date.TryParse(dr("created_date").ToString, tmp_date)
                created_date = tmp_date.ToString("yyyy-MM-dd HH:mm:ss")
            Catch ex As Exception
                created_date = ""
            End Try
            'Construct the POST data string
            Dim str As System.Text.Encoding = System.Text.Encoding.ASCII
            ' Encoding.ASCII turns any character outside ASCII into '?' in the posted body; the
            ' offline flag is sent along with the data columns.
            Dim PostData() As Byte = str.GetBytes("key=" + apikey + "&companyid=" + dr("companyid").ToString + "&adminid=" + dr("adminid").ToString + "&prepaid=" + dr("prepaid").ToString + "&customeruuid=" + dr("customeruuid").ToString + "&currency_code=" & dr("currency_code").ToString & "&currency_rate=" & dr("currency_rate").ToString & "&created_date=" & created_date & "&usageqty=" & dr("usageqty").ToString & "&offline=" & dr("offline").ToString)
            Dim requestStream As System.IO.Stream = Nothing
            Try

                'Set the content length of the POST data
                request.ContentLength = PostData.Length
                'Get Request Stream
                requestStream = request.GetRequestStream
                requestStream.Write(PostData, 0, PostData.Length)
                ' Any exception from writing the body or from GetResponse, which raises
                ' WebException on an error status, lands in the empty Catch below, so one failed
                ' row does not stop the upload.
                Dim response As System.Net.WebResponse = request.GetResponse
                'Open the response stream
                Dim reader As New System.IO.StreamReader(response.GetResponseStream)
                'Read the remaining response data to the end of the stream
                Dim result As String = string_func_cls.Strip(reader.ReadToEnd.Trim).Trim

            Catch ex As Exception

            End Try

            Try

                ' Closed in its own Try: if GetRequestStream threw, requestStream is still
                ' Nothing, and the exception that Close then raises is discarded here as well.
                requestStream.Close()

            Catch ex As Exception

            End Try

        End While

        dr.Close()
        welsalix_online_db.Connection.Close()

    End Sub

    ''' <summary>
    ''' Replaces the whole local admin_credit table with the server copy from get_admin_credit.php.
    ''' The fetch has no surrounding Try, so a network or HTTP error reaches the caller before the
    ''' table is touched.
    ''' </summary>
    Public Sub importAdminCredit()
        Dim welsalix_online_db As SqlCommand = getCmd()
        welsalix_online_db.Connection.Open()

        Dim uriString As New Uri(varWELSALIXLink & "APIv2/get_admin_credit.php")
        Dim request As System.Net.WebRequest
        'Create request
        request = System.Net.WebRequest.Create(uriString)
        'Set the Method property of the request to POST.
        request.ContentType = "application/x-www-form-urlencoded"
        request.Method = "POST"
        'Construct the POST data string
        Dim PostData() As Byte = System.Text.Encoding.ASCII.GetBytes("key=" + apikey)
        'Set the content length of the POST data
        request.ContentLength = PostData.Length
        'Get Request Stream
        Dim requestStream As System.IO.Stream = request.GetRequestStream
        requestStream.Write(PostData, 0, PostData.Length)
        Try

            ' Closing the request stream completes the body; if that fails the message is shown in
            ' a box and the method still goes on to GetResponse.
            requestStream.Close()

        Catch ex As Exception
            MsgBox(ex.Message)
        End Try
        Dim response As System.Net.WebResponse = request.GetResponse
        'Open the response stream
        Dim reader As New System.IO.StreamReader(response.GetResponseStream)
        'Read the remaining response data to the end of the stream
        Dim result As String = string_func_cls.Strip(reader.ReadToEnd.Trim).Trim

        ' The reply is decoded and split before it is checked, but the checks on the raw result
        ' run before any table change, so an empty reply or the expiry text leaves admin_credit
        ' untouched.
        Dim csv_string As String = gUnZip_php(result)
        Dim getRowResult() As String = Split(csv_string, "(^|^)")

        If result = "" Then
            Exit Sub
        ElseIf result = "Your account expired." Then
            Exit Sub
        End If

        ' Every local row is deleted, including any still flagged '1' to '3', so uploadAdminCredit
        ' has to run first for pending rows to reach the server.
        welsalix_online_db.CommandText = "DELETE FROM admin_credit;"
        welsalix_online_db.ExecuteNonQuery()

        welsalix_online_db.CommandText = "INSERT INTO admin_credit(admin_credit_id, companyid, adminid, prepaid,customeruuid, currency_code, currency_rate, created_date,usageqty, offline) values (@admin_credit_id, @companyid, @adminid, @prepaid,@customeruuid, @currency_code, @currency_rate, @created_date,@usageqty, @offline)"
        welsalix_online_db.Parameters.Clear()
        ' Parameters are declared once with their SQL types and the command is prepared, so the
        ' loop only swaps Values for each row.
        tsql_mysql.t_my_param(welsalix_online_db, "@admin_credit_id", SqlDbType.Int, 0)
        tsql_mysql.t_my_param(welsalix_online_db, "@companyid", SqlDbType.Int, 0)
        tsql_mysql.t_my_param(welsalix_online_db, "@adminid", SqlDbType.Int, 0)
        tsql_mysql.t_my_param(welsalix_online_db, "@prepaid", SqlDbType.Int, 0)
        tsql_mysql.t_my_param(welsalix_online_db, "@customeruuid", SqlDbType.NVarChar, 40)
        tsql_mysql.t_my_param(welsalix_online_db, "@currency_code", SqlDbType.NVarChar, 5)
        tsql_mysql.t_my_param(welsalix_online_db, "@currency_rate", SqlDbType.Real, 0)
        tsql_mysql.t_my_param(welsalix_online_db, "@created_date", SqlDbType.DateTime, 0)
        tsql_mysql.t_my_param(welsalix_online_db, "@usageqty", SqlDbType.Real, 0)
        tsql_mysql.t_my_param(welsalix_online_db, "@offline", SqlDbType.Int, 0)
        welsalix_online_db.Prepare()
        Dim created_date As String
        ' Each row carries its fields in the order admin_credit_id, companyid, adminid, prepaid,
        ' customeruuid, currency_code, currency_rate, created_date, usageqty. A blank entry, such
        ' as the one after a trailing "(^|^)", is skipped, and the expiry text ends the loop.
        For Each row In getRowResult
            If row = "" Then
                Continue For
            ElseIf row = "Your account expired." Then
                Exit For
            End If

            Dim getColumnResult() As String = Split(row, "~~")
            Try
                Dim tmp_date As Date
                ' Quotes are stripped before parsing. Text that does not parse leaves
                ' Date.MinValue, whose year 1 is below 1900, so it is stored as 1900-01-01. A
                ' valid value keeps only its day part, and the Catch also covers a row too short
                ' to have index 7.
                Date.TryParse(getColumnResult(7).ToString.Replace("'", ""), tmp_date)
                If tmp_date.Year < 1900 Then
                    created_date = "1900-01-01"
                Else
                    created_date = tmp_date.ToString("yyyy-MM-dd")
                End If
            Catch ex As Exception
                created_date = "1900-01-01"
            End Try
            welsalix_online_db.Parameters("@admin_credit_id").Value = getColumnResult(0)
            welsalix_online_db.Parameters("@companyid").Value = getColumnResult(1)
            welsalix_online_db.Parameters("@adminid").Value = getColumnResult(2)
            ' Val reads the leading number with a period as decimal separator whatever the culture
            ' and returns 0 for empty or non-numeric text, e.g. Val("12.5x") = 12.5 and Val("") =
            ' 0.
            welsalix_online_db.Parameters("@prepaid").Value = Val(getColumnResult(3).ToString)
            welsalix_online_db.Parameters("@customeruuid").Value = getColumnResult(4)
            welsalix_online_db.Parameters("@currency_code").Value = getColumnResult(5)
            welsalix_online_db.Parameters("@currency_rate").Value = Val(getColumnResult(6).ToString)
            welsalix_online_db.Parameters("@created_date").Value = created_date
            welsalix_online_db.Parameters("@usageqty").Value = Val(getColumnResult(8).ToString)
            ' Imported rows are marked 0 so that the upload methods, which select only '1' to '3',
            ' do not send them back.
            welsalix_online_db.Parameters("@offline").Value = 0

            welsalix_online_db.ExecuteNonQuery()

        Next
        welsalix_online_db.Connection.Close()

    End Sub
#End Region

#Region "admin credit trans"
    ''' <summary>
    ''' Same per-row POST loop as uploadAdminCredit, aimed at set_admin_credit_trans.php, and it
    ''' likewise leaves the offline flags unchanged.
    ''' </summary>
    Public Sub uploadAdminCreditTrans()

        Dim welsalix_online_db As SqlCommand = getCmd()
        welsalix_online_db.Connection.Open()

        Dim uriString As New Uri(varWELSALIXLink & "API/set_admin_credit_trans.php")

        welsalix_online_db.CommandText = "select * from admin_credit_trans where offline = '1' or offline= '2' or offline = '3';"
        Dim dr = welsalix_online_db.ExecuteReader
        Dim tableRow = ""

        While dr.Read

            Dim request As System.Net.WebRequest
            'Create request
            request = System.Net.WebRequest.Create(uriString)
            'Set the Method property of the request to POST.
            request.ContentType = "application/x-www-form-urlencoded"
            request.Method = "POST"
            Dim dt As String
            Try
                Dim tmp_date As Date
                Date.TryParse(dr("created_date").ToString, tmp_date)
                dt = tmp_date.ToString("yyyy-MM-dd HH:mm:ss")
            Catch ex As Exception
                dt = ""
            End Try
            'Construct the POST data string
            Dim str As System.Text.Encoding = System.Text.Encoding.ASCII
            ' Columns are posted as their ToString text, so DBNull values go out empty; the dt
            ' field is the table's dt column as the reader renders it.
            Dim PostData() As Byte = str.GetBytes("key=" + apikey + "&companyid=" + dr("companyid").ToString + "&adminid=" + dr("adminid").ToString + "&customeruuid=" + dr("customeruuid").ToString + "&currency_code=" & dr("currency_code").ToString & "&currency_rate=" & dr("currency_rate").ToString & "&cost=" & dr("cost").ToString & "&usageqty=" & dr("usageqty").ToString & "&refuuid=" + dr("refuuid").ToString + "&referenceid=" + dr("referenceid").ToString + "&type=" + dr("type").ToString + "&dt=" + dr("dt").ToString + "&itemuuid=" + dr("itemuuid").ToString + "&offline=" & dr("offline").ToString)
            Dim requestStream As System.IO.Stream = Nothing
            Try

                'Set the content length of the POST data
                request.ContentLength = PostData.Length
                'Get Request Stream
                requestStream = request.GetRequestStream
                requestStream.Write(PostData, 0, PostData.Length)
                Dim response As System.Net.WebResponse = request.GetResponse
                'Open the response stream
                Dim reader As New System.IO.StreamReader(response.GetResponseStream)
                'Read the remaining response data to the end of the stream
                Dim result As String = string_func_cls.Strip(reader.ReadToEnd.Trim).Trim

            Catch ex As Exception

            End Try

            Try

                requestStream.Close()

            Catch ex As Exception

            End Try

        End While

        dr.Close()
        welsalix_online_db.Connection.Close()

    End Sub

    ''' <summary>
    ''' Replaces admin_credit_trans wholesale from get_admin_credit_trans.php, using the same fetch,
    ''' checks and delete-all as importAdminCredit, so pending local transactions must be uploaded
    ''' first.
    ''' </summary>
    Public Sub importAdminCreditTrans()
        Dim welsalix_online_db As SqlCommand = getCmd()
        welsalix_online_db.Connection.Open()

        Dim uriString As New Uri(varWELSALIXLink & "APIv2/get_admin_credit_trans.php")
        Dim request As System.Net.WebRequest
        'Create request
        request = System.Net.WebRequest.Create(uriString)
        'Set the Method property of the request to POST.
        request.ContentType = "application/x-www-form-urlencoded"
        request.Method = "POST"
        'Construct the POST data string
        Dim PostData() As Byte = System.Text.Encoding.ASCII.GetBytes("key=" + apikey)
        'Set the content length of the POST data
        request.ContentLength = PostData.Length
        'Get Request Stream
        Dim requestStream As System.IO.Stream = request.GetRequestStream
        requestStream.Write(PostData, 0, PostData.Length)
        Try

            requestStream.Close()

        Catch ex As Exception
            MsgBox(ex.Message)
        End Try
        Dim response As System.Net.WebResponse = request.GetResponse
        'Open the response stream
        Dim reader As New System.IO.StreamReader(response.GetResponseStream)
        'Read the remaining response data to the end of the stream
        Dim result As String = string_func_cls.Strip(reader.ReadToEnd.Trim).Trim

        Dim csv_string As String = gUnZip_php(result)
        Dim getRowResult() As String = Split(csv_string, "(^|^)")

        If result = "" Then
            Exit Sub
        ElseIf result = "Your account expired." Then
            Exit Sub
        End If

        welsalix_online_db.CommandText = "DELETE FROM admin_credit_trans;"
        welsalix_online_db.ExecuteNonQuery()

        welsalix_online_db.CommandText = "INSERT INTO admin_credit_trans(transaction_id, companyid, adminid, customeruuid,currency_code, currency_rate, cost, usageqty,refuuid, referenceid, type, dt, itemuuid, offline) values (@transaction_id, @companyid, @adminid, @customeruuid,@currency_code, @currency_rate, @cost, @usageqty,@refuuid, @referenceid, @type, @dt, @itemuuid, @offline)"
        welsalix_online_db.Parameters.Clear()
        tsql_mysql.t_my_param(welsalix_online_db, "@transaction_id", SqlDbType.Int, 0)
        tsql_mysql.t_my_param(welsalix_online_db, "@companyid", SqlDbType.Int, 0)
        tsql_mysql.t_my_param(welsalix_online_db, "@adminid", SqlDbType.Int, 0)
        tsql_mysql.t_my_param(welsalix_online_db, "@customeruuid", SqlDbType.NVarChar, 40)
        tsql_mysql.t_my_param(welsalix_online_db, "@currency_code", SqlDbType.NVarChar, 5)
        ' Rate, cost and quantity are declared as Float here, while admin_credit uses Real for its
        ' numeric columns.
        tsql_mysql.t_my_param(welsalix_online_db, "@currency_rate", SqlDbType.Float, 0)
        tsql_mysql.t_my_param(welsalix_online_db, "@cost", SqlDbType.Float, 0)
        tsql_mysql.t_my_param(welsalix_online_db, "@usageqty", SqlDbType.Float, 0)
        tsql_mysql.t_my_param(welsalix_online_db, "@refuuid", SqlDbType.NVarChar, 40)
        tsql_mysql.t_my_param(welsalix_online_db, "@referenceid", SqlDbType.NVarChar, 50)
        tsql_mysql.t_my_param(welsalix_online_db, "@type", SqlDbType.NVarChar, 20)
        tsql_mysql.t_my_param(welsalix_online_db, "@dt", SqlDbType.DateTime, 0)
        tsql_mysql.t_my_param(welsalix_online_db, "@itemuuid", SqlDbType.NVarChar, 40)
        tsql_mysql.t_my_param(welsalix_online_db, "@offline", SqlDbType.Int, 0)
        welsalix_online_db.Prepare()
        Dim dt As String
        For Each row In getRowResult
            If row = "" Then
                Continue For
            ElseIf row = "Your account expired." Then
                Exit For
            End If

            ' Fields come at positions 0 to 12, with the date at index 11 and itemuuid last.
            Dim getColumnResult() As String = Split(row, "~~")
            Try
                Dim tmp_date As Date
                ' Same date rule as importAdminCredit: text that does not parse, or a row without
                ' index 11, is stored as 1900-01-01, and valid values lose their time.
                Date.TryParse(getColumnResult(11).ToString.Replace("'", ""), tmp_date)
                If tmp_date.Year < 1900 Then
                    dt = "1900-01-01"
                Else
                    dt = tmp_date.ToString("yyyy-MM-dd")
                End If
            Catch ex As Exception
                dt = "1900-01-01"
            End Try
            welsalix_online_db.Parameters("@transaction_id").Value = getColumnResult(0)
            welsalix_online_db.Parameters("@companyid").Value = getColumnResult(1)
            welsalix_online_db.Parameters("@adminid").Value = getColumnResult(2)
            welsalix_online_db.Parameters("@customeruuid").Value = getColumnResult(3)
            welsalix_online_db.Parameters("@currency_code").Value = getColumnResult(4)
            welsalix_online_db.Parameters("@currency_rate").Value = Val(getColumnResult(5).ToString)
            welsalix_online_db.Parameters("@cost").Value = Val(getColumnResult(6).ToString)
            welsalix_online_db.Parameters("@usageqty").Value = Val(getColumnResult(7).ToString)
            welsalix_online_db.Parameters("@refuuid").Value = getColumnResult(8)
            welsalix_online_db.Parameters("@referenceid").Value = getColumnResult(9)
            welsalix_online_db.Parameters("@type").Value = getColumnResult(10)
            welsalix_online_db.Parameters("@dt").Value = dt
            welsalix_online_db.Parameters("@itemuuid").Value = getColumnResult(12)
            welsalix_online_db.Parameters("@offline").Value = 0

            welsalix_online_db.ExecuteNonQuery()

        Next
        welsalix_online_db.Connection.Close()

    End Sub
#End Region

#Region "customer credit trans"
    ''' <summary>
    ''' Posts each pending cust_credit_trans row to set_customer_credit_trans.php. Unlike the admin
    ''' uploads, it records every row whose request got a response so that updateOfflineValue can
    ''' reset it locally. tLabel is passed ByRef and rewritten on every row with a running counter.
    ''' </summary>
    Public Sub uploadCustomerCreditTrans(ByRef tLabel As String)

        Dim welsalix_online_db As SqlCommand = getCmd()
        welsalix_online_db.Connection.Open()

        Dim uriString As New Uri(varWELSALIXLink & "API/set_customer_credit_trans.php")

        welsalix_online_db.CommandText = "select * from cust_credit_trans where offline = '1' or offline= '2' or offline = '3';"
        Dim dr = welsalix_online_db.ExecuteReader
        Dim tableRow = ""
        Dim rownum As Integer = 1
        Dim tmp_label As String = tLabel
        ' uploadedRowsuuid and uploadedCount are the batch state that updateOfflineValue reads and
        ' rewrites through ByRef across its calls.
        Dim uploadedRowsuuid As String = ""
        Dim uploadedCount As Integer = 0
        While dr.Read
            ' With tLabel "Uploading", the first row sets it to "Uploading" & vbNewLine & "1" and
            ' the second to the same text ending in "2"; tmp_label keeps the original so numbers
            ' replace each other instead of piling up.
            tLabel = tmp_label & vbNewLine & rownum
            rownum += 1
            Dim request As System.Net.WebRequest
            'Create request
            request = System.Net.WebRequest.Create(uriString)
            'Set the Method property of the request to POST.
            request.ContentType = "application/x-www-form-urlencoded"
            request.Method = "POST"
            Dim insertdate As String
            Try
                Dim tmp_date As Date
                Date.TryParse(dr("insertdate").ToString, tmp_date)
                insertdate = tmp_date.ToString("yyyy-MM-dd HH:mm:ss")
            Catch ex As Exception
                insertdate = ""
            End Try
            'Construct the POST data string
            Dim str As System.Text.Encoding = System.Text.Encoding.ASCII
            Dim PostData() As Byte = str.GetBytes("key=" + apikey + "&companyid=" + dr("companyid").ToString + "&transactionuuid=" + dr("transactionuuid").ToString + "&customeruuid=" + dr("customeruuid").ToString + "&itemuuid=" + dr("itemuuid").ToString + "&priceuuid=" + dr("priceuuid").ToString + "&currency_code=" & dr("currency_code").ToString & "&currency_rate=" & dr("currency_rate").ToString & "&price=" & dr("price").ToString & "&credit=" & dr("credit").ToString & "&insertdate=" & insertdate & "&transtype=" + dr("transtype").ToString + "&giver_uuid=" + dr("giver_uuid").ToString + "&company_transactionuuid=" + dr("company_transactionuuid").ToString + "&remark=" + dr("remark").ToString + "&offline=" & dr("offline").ToString)
            Dim requestStream As System.IO.Stream = Nothing
            Try

                'Set the content length of the POST data
                request.ContentLength = PostData.Length
                'Get Request Stream
                requestStream = request.GetRequestStream
                requestStream.Write(PostData, 0, PostData.Length)
                Dim response As System.Net.WebResponse = request.GetResponse
                'Open the response stream
                Dim reader As New System.IO.StreamReader(response.GetResponseStream)
                'Read the remaining response data to the end of the stream
                Dim result As String = string_func_cls.Strip(reader.ReadToEnd.Trim).Trim
                ' Reached only when GetResponse returned without throwing, so rows whose request
                ' failed stay flagged and are sent again on a later run. The call happens while
                ' the reader is still open and goes through its own command from getCmd.
                updateOfflineValue(uploadedRowsuuid, uploadedCount, "cust_credit_trans", "transactionuuid", dr("transactionuuid").ToString, False)
            Catch ex As Exception

            End Try

            Try

                requestStream.Close()

            Catch ex As Exception

            End Try

        End While

        dr.Close()
        welsalix_online_db.Connection.Close()
        ' A last call with an empty key and leftOver True flushes any remaining batch of fewer
        ' than 100 keys; with nothing pending it does nothing.
        updateOfflineValue(uploadedRowsuuid, uploadedCount, "cust_credit_trans", "transactionuuid", "", True)

    End Sub

    ''' <summary>
    ''' Gathers row keys into a quoted, comma-separated SQL list and, once 100 are held or a final
    ''' flush is asked for, resets the sent rows with two statements. Single quotes in a key are
    ''' doubled, so after keys abc and d'e the list is 'abc','d''e' and uploadedCount is 2. An empty
    ''' currentRowuuid adds nothing and only runs the flush check.
    ''' </summary>
    Public Sub updateOfflineValue(ByRef uploadedRowsuuid As String, ByRef uploadedCount As Integer, currentTable As String, currentColumn As String, currentRowuuid As String, leftOver As Boolean)
        If currentRowuuid <> "" Then
            If uploadedRowsuuid = "" Then
                uploadedRowsuuid = "'" & currentRowuuid.Replace("'", "''") & "'"
            Else
                uploadedRowsuuid = uploadedRowsuuid & ",'" & currentRowuuid.Replace("'", "''") & "'"
            End If
            uploadedCount += 1
        End If
        ' AndAlso binds tighter than Or, so this reads uploadedCount = 100 Or (leftOver AndAlso
        ' list not empty): a full batch always flushes, and a leftover flush happens only when
        ' something is pending.
        If uploadedCount = 100 Or leftOver = True AndAlso uploadedRowsuuid <> "" Then
            Dim welsalix_online_db As SqlCommand = getCmd()
            welsalix_online_db.Connection.Open()

            Dim sqlCmd As String = ""
            ' Sent rows flagged '1' or '2' become '0', so the next upload skips them and the
            ' customer import's delete of offline '0' rows can later replace them.
            sqlCmd = "update " & currentTable & " set offline = '0' where " & currentColumn & " in (" & uploadedRowsuuid & ") and (offline = '1' or offline = '2');"
            welsalix_online_db.CommandText = sqlCmd
            welsalix_online_db.ExecuteNonQuery()

            ' Sent rows flagged '3' are removed locally instead of being reset.
            sqlCmd = "delete from " & currentTable & " where " & currentColumn & " in (" & uploadedRowsuuid & ") and (offline = '3');"
            welsalix_online_db.CommandText = sqlCmd
            welsalix_online_db.ExecuteNonQuery()

            welsalix_online_db.Connection.Close()
            ' Clearing the ByRef state also clears the caller's variables, so the next batch
            ' starts empty.
            uploadedRowsuuid = ""
            uploadedCount = 0
        End If
    End Sub

    ''' <summary>
    ''' Merges the server's customer credit transactions into cust_credit_trans by deleting only the
    ''' rows already marked offline '0' and then inserting the server rows. Rows still waiting for
    ''' uploadCustomerCreditTrans therefore survive the import. tLabel gets the same running row
    ''' counter as in the upload.
    ''' </summary>
    Public Sub importCustomerCreditTrans(ByRef tLabel As String)
        Dim welsalix_online_db As SqlCommand = getCmd()
        welsalix_online_db.Connection.Open()

        Dim uriString As New Uri(varWELSALIXLink & "APIv2/get_customer_credit_trans.php")
        Dim request As System.Net.WebRequest
        'Create request
        request = System.Net.WebRequest.Create(uriString)
        'Set the Method property of the request to POST.
        request.ContentType = "application/x-www-form-urlencoded"
        request.Method = "POST"
        'Construct the POST data string
        Dim PostData() As Byte = System.Text.Encoding.ASCII.GetBytes("key=" + apikey)
        'Set the content length of the POST data
        request.ContentLength = PostData.Length
        'Get Request Stream
        Dim requestStream As System.IO.Stream = request.GetRequestStream
        requestStream.Write(PostData, 0, PostData.Length)
        Try

            requestStream.Close()

        Catch ex As Exception
            MsgBox(ex.Message)
        End Try
        Dim response As System.Net.WebResponse = request.GetResponse
        'Open the response stream
        Dim reader As New System.IO.StreamReader(response.GetResponseStream)
        'Read the remaining response data to the end of the stream
        Dim result As String = string_func_cls.Strip(reader.ReadToEnd.Trim).Trim

        Dim csv_string As String = gUnZip_php(result)
        Dim getRowResult() As String = Split(csv_string, "(^|^)")

        If result = "" Then
            Exit Sub
        ElseIf result = "Your account expired." Then
            Exit Sub
        End If

        welsalix_online_db.CommandText = "DELETE FROM cust_credit_trans where offline = '0';"
        welsalix_online_db.ExecuteNonQuery()

        Dim rownum As Integer = 1
        Dim tmp_label As String = tLabel
        For Each row In getRowResult
            If row = "" Then
                Continue For
            ElseIf row = "Your account expired." Then
                Exit For
            End If
            tLabel = tmp_label & vbNewLine & rownum
            rownum += 1
            Dim getColumnResult() As String = Split(row, "~~")
            ' CommandText and parameters are rebuilt for every row, and Parameters.Clear below
            ' stops AddWithValue from piling up the previous row's parameters.
            welsalix_online_db.CommandText = "INSERT INTO cust_credit_trans(transaction_id, transactionuuid, companyid, customeruuid,itemuuid, priceuuid, currency_code, currency_rate,price, credit, insertdate, transtype, giver_uuid, company_transactionuuid, remark, offline) values ( @transaction_id, @transactionuuid, @companyid, @customeruuid,@itemuuid, @priceuuid, @currency_code, @currency_rate,@price, @credit, @insertdate, @transtype, @giver_uuid, @company_transactionuuid, @remark, @offline);"
            Dim insertdate As String
            Try
                Dim tmp_date As Date
                ' Unlike the admin imports, the time is kept; unparsable text or a row without
                ' index 10 becomes 1900-01-01 00:00:00.
                Date.TryParse(getColumnResult(10).ToString.Replace("'", ""), tmp_date)
                If tmp_date.Year < 1900 Then
                    insertdate = "1900-01-01 00:00:00"
                Else
                    insertdate = tmp_date.ToString("yyyy-MM-dd HH:mm:ss")
                End If
            Catch ex As Exception
                insertdate = "1900-01-01 00:00:00"
            End Try
            welsalix_online_db.Parameters.Clear()
            ' Every value is passed as a string with single quotes stripped, so AddWithValue
            ' infers NVarChar and SQL Server converts each value to its column type.
            welsalix_online_db.Parameters.AddWithValue("@transaction_id", getColumnResult(0).ToString.Replace("'", ""))
            welsalix_online_db.Parameters.AddWithValue("@transactionuuid", getColumnResult(1).ToString.Replace("'", ""))
            welsalix_online_db.Parameters.AddWithValue("@companyid", getColumnResult(2).ToString.Replace("'", ""))
            welsalix_online_db.Parameters.AddWithValue("@customeruuid", getColumnResult(3).ToString.Replace("'", ""))
            welsalix_online_db.Parameters.AddWithValue("@itemuuid", getColumnResult(4).ToString.Replace("'", ""))
            welsalix_online_db.Parameters.AddWithValue("@priceuuid", getColumnResult(5).ToString.Replace("'", ""))
            welsalix_online_db.Parameters.AddWithValue("@currency_code", getColumnResult(6).ToString.Replace("'", ""))
            welsalix_online_db.Parameters.AddWithValue("@currency_rate", getColumnResult(7).ToString.Replace("'", ""))
            ' An empty price or credit is sent as "0" so the insert gets a number; other empty
            ' fields go in as empty strings.
            welsalix_online_db.Parameters.AddWithValue("@price", If(getColumnResult(8).ToString.Replace("'", "") = "", "0", getColumnResult(8).ToString.Replace("'", "")))
            welsalix_online_db.Parameters.AddWithValue("@credit", If(getColumnResult(9).ToString.Replace("'", "") = "", "0", getColumnResult(9).ToString.Replace("'", "")))
            welsalix_online_db.Parameters.AddWithValue("@insertdate", insertdate)
            welsalix_online_db.Parameters.AddWithValue("@transtype", getColumnResult(11).ToString.Replace("'", ""))
            welsalix_online_db.Parameters.AddWithValue("@giver_uuid", getColumnResult(12).ToString.Replace("'", ""))
            welsalix_online_db.Parameters.AddWithValue("@company_transactionuuid", getColumnResult(13).ToString.Replace("'", ""))
            welsalix_online_db.Parameters.AddWithValue("@remark", getColumnResult(14).ToString.Replace("'", ""))
            ' Offline 0 marks the row as synced, so the next import's delete removes it and the
            ' next upload skips it.
            welsalix_online_db.Parameters.AddWithValue("@offline", "0")
            welsalix_online_db.ExecuteNonQuery()

        Next
        welsalix_online_db.Connection.Close()

    End Sub
#End Region

End Class
