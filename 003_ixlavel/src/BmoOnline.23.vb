' Synchronizes several local tables with the remote API rooted at varBMOLink, in both directions.
' Import methods post the API key, decode the reply with gUnZip_php, split it into records on
' "(^|^)" and fields on "~~", then either rebuild a local table through one prepared INSERT or
' update customer rows in place. Upload methods read rows whose offline flag is 1, 2 or 3, encode
' each as a "key=...~~name=value" record, and send them to uploadGZippedData in batches of 20.
' Every method reports progress by rewriting the caller's tLabel as its original text, a newline
' and the running record number.
Imports System.Net
Imports System.IO
Imports System.Text
Imports System.IO.Compression
Imports System.Web
Imports MySql.Data.MySqlClient

Partial Public Class WelsalixOnline
    ''' <summary>
    ''' Rebuilds quotationstatus from the server's list. The DELETE runs only after the reply has
    ''' passed the empty and expired-account checks, so a blank or expired reply leaves the existing
    ''' rows in place. Every inserted row gets offline 0, a value the upload queries in this class
    ''' do not select.
    ''' </summary>
    Sub importQuotationStatus(ByRef tLabel As String)
        Dim line As String
        Dim kn, counter As Integer
        Dim request As WebRequest
        Dim response As WebResponse
        Dim loadData As String
        Dim dataStream As Stream
        Dim byteArray() As Byte
        Dim reader As StreamReader
        Dim responseFromServer As String
        Dim arr() As String
        Dim rawData As String

        Dim tCmd = getCmd()
        tCmd.Connection.Open()

        ' The relative path is appended directly to varBMOLink, so that base string has to end
        ' with a path separator for the Uri to point at the APIv2 folder.
        Dim link As Uri = New Uri(varBMOLink & "APIv2/get_quotationstatus.php")
        request = WebRequest.Create(link)
        request.ContentType = "application/x-www-form-urlencoded"
        request.Method = "POST"
        ' The body is a single form field. ASCII encoding keeps one byte per character, so
        ' ContentLength equals the string length, and any non-ASCII character in apikey is sent as
        ' '?'.
        byteArray = System.Text.Encoding.ASCII.GetBytes("key=" + apikey)
        ' ContentLength has to be set before GetRequestStream is called.
        request.ContentLength = byteArray.Length
        dataStream = request.GetRequestStream()
        dataStream.Write(byteArray, 0, byteArray.Length)
        ' If closing the request stream fails, the message is shown and the method still goes on
        ' to read the response.
        Try
            dataStream.Close()
        Catch ex As Exception
            MsgBox(ex.Message)
        End Try

        response = request.GetResponse()
        reader = New StreamReader(response.GetResponseStream())
        ' rawData holds the trimmed and stripped text before decoding, and the checks below
        ' compare against it rather than against the decoded loadData.
        rawData = string_func_cls.Strip(reader.ReadToEnd().Trim).Trim
        loadData = gUnZip_php(rawData)
        ' For example, "1~~a(^|^)2~~b(^|^)" yields three elements, and the trailing empty one is
        ' skipped by the loop.
        arr = Split(loadData, "(^|^)")

        If rawData = "" Then
            Exit Sub
        End If

        If rawData = "Your account expired." Then
            Exit Sub
        End If

        ' No transaction wraps the DELETE and the inserts here, so if a later insert throws, the
        ' table keeps only the rows inserted before it.
        tCmd.CommandText = "DELETE FROM quotationstatus;"
        tCmd.ExecuteNonQuery()

        ' The command is prepared once, and each record only rebinds parameter values. The sizes
        ' given to t_my_param (255 for names and colours, 40 for the uuid) must match the column
        ' definitions.
        tCmd.CommandText = "INSERT INTO quotationstatus (statusid, companyid, statusname, backcolor, datecreation, insertby, dateupdate, updateby, datedelete, statusuuid, offline ) values (@statusid, @companyid, @statusname, @backcolor, @datecreation, @insertby, @dateupdate, @updateby, @datedelete, @statusuuid, @offline)"
        tCmd.Parameters.Clear()
        t_my_param(tCmd, "@statusid", SqlDbType.Int, 0)
        t_my_param(tCmd, "@companyid", SqlDbType.Int, 0)
        t_my_param(tCmd, "@statusname", SqlDbType.NVarChar, 255)
        t_my_param(tCmd, "@backcolor", SqlDbType.NVarChar, 255)
        t_my_param(tCmd, "@datecreation", SqlDbType.DateTime, 0)
        t_my_param(tCmd, "@insertby", SqlDbType.Int, 0)
        t_my_param(tCmd, "@dateupdate", SqlDbType.DateTime, 0)
        t_my_param(tCmd, "@updateby", SqlDbType.Int, 0)
        t_my_param(tCmd, "@datedelete", SqlDbType.DateTime, 0)
        t_my_param(tCmd, "@statusuuid", SqlDbType.NVarChar, 40)
        t_my_param(tCmd, "@offline", SqlDbType.Int, 0)
        tCmd.Prepare()

        counter = 1
        Dim tempLabel As String
        tempLabel = tLabel
        Dim dataline As String
        Dim collength As String
        Dim sLine() As String
        Dim dateCreation, dateDelete, dateUpdate As String

        ' The counter advances only for records that are actually inserted, so empty elements do
        ' not affect the displayed count.
        For Each line In arr
            If line = "" Then
                Continue For
            End If
            ' A record that equals the expiry message stops the loop, and rows inserted before it
            ' are kept.
            If line = "Your account expired." Then
                Exit For
            End If

            tLabel = tempLabel & vbNewLine & (counter)
            counter = counter + 1

            ' Fields are positional: 0 id, 1 company, 2 name, 3 colour, 4/6/8 dates, 5/7 user ids,
            ' 9 uuid. A record with fewer than ten fields throws IndexOutOfRangeException.
            sLine = Split(line, "~~")
            ' Single quotes are removed before parsing, and the resulting string is bound to a
            ' DateTime parameter.
            dateCreation = parseDatetime2(sLine(4).ToString.Replace("'", ""))
            dateUpdate = parseDatetime2(sLine(6).ToString.Replace("'", ""))
            dateDelete = parseDatetime2(sLine(8).ToString.Replace("'", ""))

            ' Val reads the leading numeric part of the text: "17" gives 17, "12abc" gives 12, and
            ' "" gives 0.
            tCmd.Parameters("@statusid").Value = Val(sLine(0).ToString)
            tCmd.Parameters("@companyid").Value = Val(sLine(1).ToString)
            tCmd.Parameters("@statusname").Value = sLine(2).ToString
            tCmd.Parameters("@backcolor").Value = sLine(3).ToString
            tCmd.Parameters("@datecreation").Value = dateCreation
            tCmd.Parameters("@insertby").Value = Val(sLine(5).ToString)
            tCmd.Parameters("@dateupdate").Value = dateUpdate
            tCmd.Parameters("@updateby").Value = Val(sLine(7).ToString)
            tCmd.Parameters("@datedelete").Value = dateDelete
            tCmd.Parameters("@statusuuid").Value = sLine(9).ToString
            tCmd.Parameters("@offline").Value = 0
            tCmd.ExecuteNonQuery()
        Next

        tCmd.Connection.Close()
    End Sub
    ''' <summary>
    ''' Sends every quotationheader row flagged offline 1, 2 or 3 to set_quotationheader.php.
    ''' Records are accumulated into one string and flushed every 20 rows, with a final flush for
    ''' the remainder. This method does not reset the offline flag on the rows it sends.
    ''' </summary>
    Sub uploadQuotationHeader(ByRef tLabel As String)
        Dim tCmd = getCmd()
        Dim mycounter, max_row As Integer
        Dim sqldr As SqlClient.SqlDataReader
        Dim varmobileupdatecommand, loopData As String
        tCmd.Connection.Open()
        ' This local Uri shadows the varBMOLink member, so Me. is needed to read the base string.
        ' Everything after this line uses the Uri.
        Dim varBMOLink As Uri = New Uri(Me.varBMOLink & "APIv2/set_quotationheader.php")
        ' offline is compared against the quoted strings '1', '2' and '3', and the query takes
        ' every column with select *.
        tCmd.CommandText = "select * from quotationheader where offline = '1' or offline= '2' or offline = '3';"
        sqldr = tCmd.ExecuteReader

        Dim varmobileupdate As String = ""
        Dim counter As Integer = 1
        Dim temp_label As String
        temp_label = tLabel
        Dim strArray() As String
        Dim loopcount As Integer

        Dim dateCreation, dateDelete, dateUpdate As String
        loopData = ""
        max_row = 20
        loopcount = 0

        ' The reader stays open on tCmd's connection while batches are uploaded. uploadGZippedData
        ' receives only the Uri and the batch string.
        While sqldr.Read
            tLabel = temp_label & vbNewLine & (counter)
            counter = counter + 1

            Dim dt2 As Date
            Try
                ' TryParse sets dt2 to Date.MinValue when it fails, so a DBNull value (which
                ' ToString turns into "") or unparseable text is sent as "0001-01-01 00:00:00"
                ' rather than as an empty string.
                Date.TryParse(sqldr("datecreation").ToString, dt2)
                dateCreation = dt2.ToString("yyyy-MM-dd HH:mm:ss")
            Catch ex As Exception
                dateCreation = ""
            End Try

            Try
                Date.TryParse(sqldr("dateupdate").ToString, dt2)
                dateUpdate = dt2.ToString("yyyy-MM-dd HH:mm:ss")
            Catch ex As Exception
                dateUpdate = ""
            End Try

            Try
                Date.TryParse(sqldr("datedelete").ToString, dt2)
                dateDelete = dt2.ToString("yyyy-MM-dd HH:mm:ss")
            Catch ex As Exception
                dateDelete = ""
            End Try

            ' The separator goes only between records, so a batch never starts or ends with
            ' "(^|^)".
            If loopData <> "" Then
                loopData = loopData & "(^|^)"
            End If

            ' Each record repeats the API key and names every field. Values are concatenated
            ' without escaping, so they must not contain "~~" or "(^|^)".
            loopData = loopData & "key=" & apikey _
                            & "~~headerid=" & sqldr("headerid").ToString _
                            & "~~companyid=" & sqldr("companyid").ToString _
                            & "~~headeruuid=" & sqldr("headeruuid").ToString _
                            & "~~headername=" & sqldr("headername").ToString _
                            & "~~datecreation=" & dateCreation _
                            & "~~insertby=" & sqldr("insertby").ToString _
                            & "~~dateupdate=" & dateUpdate _
                            & "~~updateby=" & sqldr("updateby").ToString _
                            & "~~datedelete=" & dateDelete _
                            & "~~offline=" & sqldr("offline").ToString

            ' Example: with 45 rows, batches go out after rows 20 and 40, and the last 5 are sent
            ' after the loop. With exactly 40 rows, loopData is empty after the loop and no extra
            ' call is made.
            loopcount = loopcount + 1
            If loopcount = max_row Then
                uploadGZippedData(varBMOLink, loopData)
                loopData = ""
                loopcount = 0
            End If
        End While
        ' The reader is closed before the connection, and the final flush runs after both are
        ' closed.
        sqldr.Close()

        tCmd.Connection.Close()

        If loopData <> "" Then
            uploadGZippedData(varBMOLink, loopData)
        End If
    End Sub
    ''' <summary>
    ''' Rebuilds quotationheader from get_quotationheader.php, following the same sequence as
    ''' importQuotationStatus: the checks come first, then the full-table DELETE, then one prepared
    ''' INSERT per record with offline 0.
    ''' </summary>
    Sub importQuotationHeader(ByRef tLabel As String)
        Dim line As String
        Dim kn, counter As Integer
        Dim request As WebRequest
        Dim response As WebResponse
        Dim loadData As String
        Dim dataStream As Stream
        Dim byteArray() As Byte
        Dim reader As StreamReader
        Dim responseFromServer As String
        Dim arr() As String
        Dim rawData As String

        Dim tCmd = getCmd()
        tCmd.Connection.Open()

        Dim link As Uri = New Uri(varBMOLink & "APIv2/get_quotationheader.php")
        request = WebRequest.Create(link)
        request.ContentType = "application/x-www-form-urlencoded"
        request.Method = "POST"
        byteArray = System.Text.Encoding.ASCII.GetBytes("key=" + apikey)
        request.ContentLength = byteArray.Length
        dataStream = request.GetRequestStream()
        dataStream.Write(byteArray, 0, byteArray.Length)
        Try
            dataStream.Close()
        Catch ex As Exception
            MsgBox(ex.Message)
        End Try

        response = request.GetResponse()
        reader = New StreamReader(response.GetResponseStream())
        rawData = string_func_cls.Strip(reader.ReadToEnd().Trim).Trim
        loadData = gUnZip_php(rawData)
        arr = Split(loadData, "(^|^)")

        If rawData = "" Then
            Exit Sub
        End If

        If rawData = "Your account expired." Then
            Exit Sub
        End If

        tCmd.CommandText = "DELETE FROM quotationheader;"
        tCmd.ExecuteNonQuery()

        tCmd.CommandText = "INSERT INTO quotationheader (headerid, companyid, headeruuid, headername, datecreation, insertby, dateupdate, updateby, datedelete, offline ) values (@headerid, @companyid, @headeruuid, @headername, @datecreation, @insertby, @dateupdate, @updateby, @datedelete, @offline)"
        tCmd.Parameters.Clear()
        t_my_param(tCmd, "@headerid", SqlDbType.Int, 0)
        t_my_param(tCmd, "@companyid", SqlDbType.Int, 0)
        t_my_param(tCmd, "@headeruuid", SqlDbType.NVarChar, 40)
        t_my_param(tCmd, "@headername", SqlDbType.NVarChar, 255)
        t_my_param(tCmd, "@datecreation", SqlDbType.DateTime, 0)
        t_my_param(tCmd, "@insertby", SqlDbType.Int, 0)
        t_my_param(tCmd, "@dateupdate", SqlDbType.DateTime, 0)
        t_my_param(tCmd, "@updateby", SqlDbType.Int, 0)
        t_my_param(tCmd, "@datedelete", SqlDbType.DateTime, 0)
        t_my_param(tCmd, "@offline", SqlDbType.Int, 0)
        tCmd.Prepare()

        counter = 1
        Dim tempLabel As String
        tempLabel = tLabel
        Dim dataline As String
        Dim collength As String
        Dim sLine() As String
        Dim dateCreation, dateDelete, dateUpdate As String

        For Each line In arr
            If line = "" Then
                Continue For
            End If
            If line = "Your account expired." Then
                Exit For
            End If

            tLabel = tempLabel & vbNewLine & (counter)
            counter = counter + 1

            ' Positional fields: 0 id, 1 company, 2 uuid, 3 name, 4/6/8 dates, 5/7 user ids. Nine
            ' fields are needed. This order matches the one uploadQuotationHeader sends.
            sLine = Split(line, "~~")
            dateCreation = parseDatetime2(sLine(4).ToString.Replace("'", ""))
            dateUpdate = parseDatetime2(sLine(6).ToString.Replace("'", ""))
            dateDelete = parseDatetime2(sLine(8).ToString.Replace("'", ""))

            tCmd.Parameters("@headerid").Value = Val(sLine(0).ToString)
            tCmd.Parameters("@companyid").Value = Val(sLine(1).ToString)
            tCmd.Parameters("@headeruuid").Value = sLine(2).ToString
            tCmd.Parameters("@headername").Value = sLine(3).ToString
            tCmd.Parameters("@datecreation").Value = dateCreation
            tCmd.Parameters("@insertby").Value = Val(sLine(5).ToString)
            tCmd.Parameters("@dateupdate").Value = dateUpdate
            tCmd.Parameters("@updateby").Value = Val(sLine(7).ToString)
            tCmd.Parameters("@datedelete").Value = dateDelete
            tCmd.Parameters("@offline").Value = 0
            tCmd.ExecuteNonQuery()
        Next

        tCmd.Connection.Close()
    End Sub
    ''' <summary>
    ''' Uploads cust_credit_trans_company rows flagged offline 1, 2 or 3, batching them by 20 in the
    ''' same way as the other uploads. It also calls updateOfflineValue once per row with that row's
    ''' transactionuuid and False, and once more at the end with an empty key and True. Both
    ''' Last_update_field and last_update_value are passed on every call.
    ''' </summary>
    Sub uploadCustCreditTransCompany(ByRef tLabel As String)
        Dim tCmd = getCmd()
        Dim mycounter, max_row As Integer
        Dim sqldr As SqlClient.SqlDataReader
        Dim varmobileupdatecommand, loopData As String
        tCmd.Connection.Open()
        Dim varBMOLink As Uri = New Uri(Me.varBMOLink & "APIv2/set_cust_credit_trans_company.php")
        tCmd.CommandText = "select * from cust_credit_trans_company where offline = '1' or offline= '2' or offline = '3';"
        sqldr = tCmd.ExecuteReader

        Dim varmobileupdate As String = ""
        Dim counter As Integer = 1
        Dim temp_label As String
        temp_label = tLabel
        Dim strArray() As String
        Dim loopcount As Integer

        Dim insertdate As String
        loopData = ""
        max_row = 20
        loopcount = 0

        Dim Last_update_field As String
        Dim last_update_value As Integer
        Last_update_field = ""
        last_update_value = 0

        While sqldr.Read

            tLabel = temp_label & vbNewLine & (counter)
            counter = counter + 1


            Dim dt2 As Date
            Try
                ' Only insertdate is formatted. When parsing fails, dt2 becomes Date.MinValue and
                ' is sent as "0001-01-01 00:00:00".
                Date.TryParse(sqldr("insertdate").ToString, dt2)
                insertdate = dt2.ToString("yyyy-MM-dd HH:mm:ss")
            Catch ex As Exception
                insertdate = ""
            End Try

            If loopData <> "" Then
                loopData = loopData & "(^|^)"
            End If

            ' Record field order: transaction_id, transactionuuid, companyid, customeruuid,
            ' posuuid, credit, insertdate, offline.
            loopData = loopData & "key=" & apikey _
                            & "~~transaction_id=" & sqldr("transaction_id").ToString _
                            & "~~transactionuuid=" & sqldr("transactionuuid").ToString _
                            & "~~companyid=" & sqldr("companyid").ToString _
                            & "~~customeruuid=" & sqldr("customeruuid").ToString _
                            & "~~posuuid=" & sqldr("posuuid").ToString _
                            & "~~credit=" & sqldr("credit").ToString _
                            & "~~insertdate=" & insertdate _
                            & "~~offline=" & sqldr("offline").ToString

            loopcount = loopcount + 1
            If loopcount = max_row Then
                uploadGZippedData(varBMOLink, loopData)
                loopData = ""
                loopcount = 0
            End If
            ' This call runs as soon as the row is appended to loopData, even when its batch has
            ' not been sent yet. It also runs while the reader is still open.
            updateOfflineValue(Last_update_field, last_update_value, "cust_credit_trans_company", "transactionuuid", sqldr("transactionuuid").ToString, False)
        End While
        sqldr.Close()

        tCmd.Connection.Close()

        If loopData <> "" Then
            uploadGZippedData(varBMOLink, loopData)
        End If

        ' The closing call comes after the remaining batch has been sent and the local connection
        ' has been closed.
        updateOfflineValue(Last_update_field, last_update_value, "cust_credit_trans_company", "transactionuuid", "", True)
    End Sub
    ''' <summary>
    ''' Reloads server transactions into cust_credit_trans_company. Only rows with offline '0' are
    ''' deleted first, so local rows still flagged 1, 2 or 3 survive the reload alongside the
    ''' inserted server rows.
    ''' </summary>
    Sub importCustCreditTransCompany(ByRef tLabel As String)
        Dim line As String
        Dim kn, counter As Integer
        Dim request As WebRequest
        Dim response As WebResponse
        Dim loadData As String
        Dim dataStream As Stream
        Dim byteArray() As Byte
        Dim reader As StreamReader
        Dim responseFromServer As String
        Dim arr() As String
        Dim rawData As String

        Dim tCmd = getCmd()
        tCmd.Connection.Open()

        Dim link As Uri = New Uri(varBMOLink & "APIv2/get_cust_credit_trans_company.php")
        request = WebRequest.Create(link)
        request.ContentType = "application/x-www-form-urlencoded"
        request.Method = "POST"
        byteArray = System.Text.Encoding.ASCII.GetBytes("key=" + apikey)
        request.ContentLength = byteArray.Length
        dataStream = request.GetRequestStream()
        dataStream.Write(byteArray, 0, byteArray.Length)
        Try
            dataStream.Close()
        Catch ex As Exception
            MsgBox(ex.Message)
        End Try

        response = request.GetResponse()
        reader = New StreamReader(response.GetResponseStream())
        rawData = string_func_cls.Strip(reader.ReadToEnd().Trim).Trim
        loadData = gUnZip_php(rawData)
        arr = Split(loadData, "(^|^)")

        If rawData = "" Then
            Exit Sub
        End If

        If rawData = "Your account expired." Then
            Exit Sub
        End If

        tCmd.CommandText = "DELETE FROM cust_credit_trans_company where offline = '0';"
        tCmd.ExecuteNonQuery()

        tCmd.CommandText = "INSERT INTO cust_credit_trans_company (transaction_id, transactionuuid, companyid, customeruuid, posuuid, credit, insertdate, offline ) values (@transaction_id, @transactionuuid, @companyid, @customeruuid, @posuuid, @credit, @insertdate, @offline)"
        tCmd.Parameters.Clear()
        ' IDs are bound as BigInt and credit as Float, unlike the Int columns in the quotation
        ' imports.
        t_my_param(tCmd, "@transaction_id", SqlDbType.BigInt, 0)
        t_my_param(tCmd, "@transactionuuid", SqlDbType.NVarChar, 40)
        t_my_param(tCmd, "@companyid", SqlDbType.BigInt, 0)
        t_my_param(tCmd, "@customeruuid", SqlDbType.NVarChar, 40)
        t_my_param(tCmd, "@posuuid", SqlDbType.NVarChar, 40)
        t_my_param(tCmd, "@credit", SqlDbType.Float, 0)
        t_my_param(tCmd, "@insertdate", SqlDbType.DateTime, 0)
        t_my_param(tCmd, "@offline", SqlDbType.Int, 0)
        tCmd.Prepare()

        counter = 1
        Dim tempLabel As String
        tempLabel = tLabel
        Dim dataline As String
        Dim collength As String
        Dim sLine() As String
        Dim insertdate As String

        For Each line In arr
            If line = "" Then
                Continue For
            End If
            If line = "Your account expired." Then
                Exit For
            End If

            tLabel = tempLabel & vbNewLine & (counter)
            counter = counter + 1

            sLine = Split(line, "~~")
            ' Positional fields: 0 transaction id, 1 transaction uuid, 2 company, 3 customer uuid,
            ' 4 pos uuid, 5 credit, 6 insert date. Seven fields are needed.
            insertdate = parseDatetime2(sLine(6).ToString.Replace("'", ""))

            tCmd.Parameters("@transaction_id").Value = Val(sLine(0).ToString)
            tCmd.Parameters("@transactionuuid").Value = sLine(1).ToString
            tCmd.Parameters("@companyid").Value = Val(sLine(2).ToString)
            tCmd.Parameters("@customeruuid").Value = sLine(3).ToString
            tCmd.Parameters("@posuuid").Value = sLine(4).ToString
            ' Val always reads '.' as the decimal point, regardless of culture: "12.50" gives
            ' 12.5, and "" gives 0.
            tCmd.Parameters("@credit").Value = Val(sLine(5).ToString)
            tCmd.Parameters("@insertdate").Value = insertdate
            tCmd.Parameters("@offline").Value = 0
            tCmd.ExecuteNonQuery()
        Next

        tCmd.Connection.Close()
    End Sub
    ''' <summary>
    ''' Copies server-side credit balances onto existing customer rows. No table is cleared, and a
    ''' record whose customeruuid matches no row changes nothing.
    ''' </summary>
    Sub importCreditBalance(ByRef tLabel As String)
        Dim line As String
        Dim kn, counter As Integer
        Dim request As WebRequest
        Dim response As WebResponse
        Dim loadData As String
        Dim dataStream As Stream
        Dim byteArray() As Byte
        Dim reader As StreamReader
        Dim responseFromServer As String
        Dim arr() As String
        Dim rawData As String

        Dim tCmd = getCmd()
        tCmd.Connection.Open()

        Dim link As Uri = New Uri(varBMOLink & "APIv2/get_credit_balance.php")
        request = WebRequest.Create(link)
        request.ContentType = "application/x-www-form-urlencoded"
        request.Method = "POST"
        byteArray = System.Text.Encoding.ASCII.GetBytes("key=" + apikey)
        request.ContentLength = byteArray.Length
        dataStream = request.GetRequestStream()
        dataStream.Write(byteArray, 0, byteArray.Length)
        Try
            dataStream.Close()
        Catch ex As Exception
            MsgBox(ex.Message)
        End Try

        response = request.GetResponse()
        reader = New StreamReader(response.GetResponseStream())
        rawData = string_func_cls.Strip(reader.ReadToEnd().Trim).Trim
        loadData = gUnZip_php(rawData)
        arr = Split(loadData, "(^|^)")

        If rawData = "" Then
            Exit Sub
        End If

        If rawData = "Your account expired." Then
            Exit Sub
        End If

        counter = 1
        Dim tempLabel As String
        tempLabel = tLabel
        Dim dataline As String
        Dim collength As String
        Dim sLine() As String

        For Each line In arr
            If line = "" Then
                Continue For
            End If
            If line = "Your account expired." Then
                Exit For
            End If

            tLabel = tempLabel & vbNewLine & (counter)
            counter = counter + 1

            ' Field 0 is credit_balance_decimal, 1 is credit_balance_company and 2 is the
            ' customeruuid used as the match key.
            sLine = Split(line, "~~")

            ' The text and parameters are rebuilt for every record because AddWithValue appends to
            ' the collection, so Parameters.Clear is needed first.
            tCmd.CommandText = "update customer set credit_balance_decimal = @credit_balance_decimal, credit_balance_company = @credit_balance_company where customeruuid = @customeruuid;"
            tCmd.Parameters.Clear()
            ' CStr(Val(...)) normalises the number text, for example "0012.50" becomes "12.5" and
            ' an empty field becomes "0", before it is bound as a string.
            tCmd.Parameters.AddWithValue("@credit_balance_decimal", CStr(Val(sLine(0).ToString)))
            tCmd.Parameters.AddWithValue("@credit_balance_company", CStr(Val(sLine(1).ToString)))
            tCmd.Parameters.AddWithValue("@customeruuid", sLine(2).ToString)
            tCmd.ExecuteNonQuery()
        Next

        tCmd.Connection.Close()
    End Sub
    ''' <summary>
    ''' Uploads customer_education rows flagged offline 1, 2 or 3 to set_customer_education.php in
    ''' batches of 20. A final flush after the loop sends any remainder smaller than 20.
    ''' </summary>
    Sub uploadCustomerEducation(ByRef tLabel As String)
        Dim tCmd = getCmd()
        Dim mycounter, max_row As Integer
        Dim sqldr As SqlClient.SqlDataReader
        Dim varmobileupdatecommand, loopData As String
        tCmd.Connection.Open()
        Dim varBMOLink As Uri = New Uri(Me.varBMOLink & "APIv2/set_customer_education.php")
        tCmd.CommandText = "select * from customer_education where offline = '1' or offline= '2' or offline = '3';"
        sqldr = tCmd.ExecuteReader

        Dim varmobileupdate As String = ""
        Dim counter As Integer = 1
        Dim temp_label As String
        temp_label = tLabel
        Dim strArray() As String
        Dim loopcount As Integer

        Dim year_start, year_end, updated_on As String
        loopData = ""
        max_row = 20
        loopcount = 0

        While sqldr.Read
            tLabel = temp_label & vbNewLine & (counter)
            counter = counter + 1

            Dim dt2 As Date
            Try
                ' year_start, year_end and updated_on are all sent as full date-times. Any of them
                ' that is empty or unparseable goes out as "0001-01-01 00:00:00".
                Date.TryParse(sqldr("year_start").ToString, dt2)
                year_start = dt2.ToString("yyyy-MM-dd HH:mm:ss")
            Catch ex As Exception
                year_start = ""
            End Try

            Try
                Date.TryParse(sqldr("year_end").ToString, dt2)
                year_end = dt2.ToString("yyyy-MM-dd HH:mm:ss")
            Catch ex As Exception
                year_end = ""
            End Try

            Try
                Date.TryParse(sqldr("updated_on").ToString, dt2)
                updated_on = dt2.ToString("yyyy-MM-dd HH:mm:ss")
            Catch ex As Exception
                updated_on = ""
            End Try

            If loopData <> "" Then
                loopData = loopData & "(^|^)"
            End If

            ' Record field order: education_id, education_uuid, customeruuid, companyid,
            ' institute_name, year_start, year_end, certification, grade, updated_on, offline.
            loopData = loopData & "key=" & apikey _
                            & "~~education_id=" & sqldr("education_id").ToString _
                            & "~~education_uuid=" & sqldr("education_uuid").ToString _
                            & "~~customeruuid=" & sqldr("customeruuid").ToString _
                            & "~~companyid=" & sqldr("companyid").ToString _
                            & "~~institute_name=" & sqldr("institute_name").ToString _
                            & "~~year_start=" & year_start _
                            & "~~year_end=" & year_end _
                            & "~~certification=" & sqldr("certification").ToString _
                            & "~~grade=" & sqldr("grade").ToString _
                            & "~~updated_on=" & updated_on _
                            & "~~offline=" & sqldr("offline").ToString

            ' The batch is sent at exactly 20 rows, and the counter and buffer are then reset for
            ' the next batch.
            loopcount = loopcount + 1
            If loopcount = max_row Then
                uploadGZippedData(varBMOLink, loopData)
                loopData = ""
                loopcount = 0
            End If
        End While
        sqldr.Close()

        tCmd.Connection.Close()

        ' This sends the remainder of fewer than 20 rows. It is skipped when the row count is a
        ' multiple of 20 or when no rows were flagged.
        If loopData <> "" Then
            uploadGZippedData(varBMOLink, loopData)
        End If
    End Sub

End Class
