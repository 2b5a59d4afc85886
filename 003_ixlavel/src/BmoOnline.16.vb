' Synchronises several local SQL Server tables with a remote HTTP API. The import routines POST
' the API key, read a compressed text reply and split it into records and fields. They then clear
' the local rows and insert each record through one prepared, parameterised INSERT. The upload
' routines read local rows whose offline flag is 1, 2 or 3 and POST each row as a form body to the
' matching set endpoint. Each routine gets a command from getCmd and opens its connection, and the
' imports rewrite the ByRef tLabel with a running record count so the caller can show progress.
' The pos_payment_3voucher and petty_cash_custom_type imports delete every local row, so their
' uploads must run first or rows still flagged 1 to 3 are lost.
Imports System.Net
Imports System.Text
Imports System.IO
Imports System.Data.SqlClient
Imports System.Windows.Forms

Partial Public Class WelsalixOnline


    ''' <summary>
    ''' Pulls inventory item transactions for the current location and branch, and stores them
    ''' locally with offline = 4. The download only happens when no offline-4 rows exist yet, so
    ''' once a set has been imported, later calls leave it alone.
    ''' </summary>
    Public Sub importAdjustment(ByRef tLabel As String)

        Dim t_titles() As String
        Dim t_Data() As String

        Dim sqlCmd As SqlClient.SqlCommand
        sqlcmd = getCmd()

        sqlCmd.Connection.Open()

        ' The offline column is compared as text here, but rows are inserted with the integer 4
        ' below. The count therefore depends on SQL Server converting between the two.
        sqlCmd.CommandText = "select count(itemuuid) from inventoryitem_transaction where offline = '4';"
        Dim num_of_records As Integer = 0
        Try
            ' Val turns the scalar into a number, and a null or non-numeric result gives 0. If the
            ' query throws, the exception is swallowed and num_of_records stays 0, so the import
            ' still goes ahead.
            num_of_records = Val(sqlCmd.ExecuteScalar())
        Catch ex As Exception
        End Try

        If num_of_records = 0 Then

            Dim request As WebRequest
            Dim response As WebResponse
            Dim test_ As String
            Dim Answer As String
            Dim test_list() As String
            Dim dataStream As Stream
            Dim objReader As StreamReader

            ' varBMOLink is the base URL and must end with a separator, because the endpoint path
            ' is appended directly to it.
            Dim uri As Uri = New Uri(varBMOLink + "APIv2/get_inventoryitem_transaction.php")
            request = WebRequest.Create(uri)
            request.ContentType = "application/x-www-form-urlencoded"
            request.Method = "POST"

            ' The form body carries the API key together with the location and branch identifiers.
            ' ContentLength is set from this ASCII byte count, so it must be computed from the
            ' same array that is written.
            Dim byteArray As Byte() = Encoding.ASCII.GetBytes("key=" + apikey +
                                                              "&locuuid=" + locuuid +
                                                              "&branchuuid=" + currentBranchUUID)

            request.ContentLength = byteArray.Length
            dataStream = request.GetRequestStream()
            dataStream.Write(byteArray, 0, byteArray.Length)
            Try
                dataStream.Close()
            Catch ex As Exception
                MsgBox(ex.Message)
            End Try

            response = request.GetResponse()
            objReader = New StreamReader(response.GetResponseStream())
            ' Answer is the raw reply after Strip and both trims. It is checked before decoding,
            ' because the server sends an empty body or the plain expiry text uncompressed.
            Answer = string_func_cls.Strip(objReader.ReadToEnd().Trim()).Trim
            ' test_ holds the decoded payload. The authentication failure message is only
            ' recognised in this decoded form.
            test_ = gUnZip_php(Answer)

            ' Each early exit happens before the DELETE, so an empty, expired or rejected reply
            ' leaves the local table untouched.
            If Answer = "" Then
                Exit Sub
            ElseIf Answer = "Your account expired." Then
                Exit Sub
            ElseIf test_ = "Authentication failed" Then
                clsTopMostMessageBox.Show("", test_, MessageBoxButtons.OK, MessageBoxIcon.Error)
                Exit Sub
            End If

            ' Strings.Split treats the whole "(^|^)" string as one delimiter. Each resulting
            ' element is one transaction record, and its fields are split on "~~" further down.
            test_list = Split(test_, "(^|^)")
            Dim u As Integer
            sqlCmd.CommandText = "DELETE FROM inventoryitem_transaction where offline = '4';"
            sqlCmd.ExecuteNonQuery()

            ' There are 22 columns and 22 named parameters in matching order. Adding a column
            ' means adding it here, registering a parameter below and assigning its value in the
            ' loop.
            sqlCmd.CommandText = "INSERT INTO " +
                                       "inventoryitem_transaction(transactionid, locid, locuuid, itemid, itemuuid, itemqty, transactiondate, companyid, itemprice, description, refuuid, datecreation," +
                                       " transactionuuid, customeruuid, balanceuuid, priceuuid, currentqty, currency, refuuid1, refuuid2, refuuid3, offline ) " +
                                       "values (@transactionid, @locid, @locuuid, @itemid, @itemuuid, @itemqty, @transactiondate, @companyid, @itemprice, @description, @refuuid, @datecreation," +
                                       " @transactionuuid, @customeruuid, @balanceuuid, @priceuuid, @currentqty, @currency, @refuuid1, @refuuid2, @refuuid3, @offline)"
            ' The command is reused from the count and delete queries, so stale parameters are
            ' cleared before the INSERT's parameter set is built.
            sqlCmd.Parameters.Clear()
            t_my_param(sqlCmd, "@transactionid", SqlDbType.BigInt, 0)
            t_my_param(sqlCmd, "@locid", SqlDbType.Int, 0)
            t_my_param(sqlCmd, "@locuuid", SqlDbType.NVarChar, 40)

            t_my_param(sqlCmd, "@itemid", SqlDbType.Int, 0)
            t_my_param(sqlCmd, "@itemuuid", SqlDbType.NVarChar, 40)
            t_my_param(sqlCmd, "@itemqty", SqlDbType.Float, 0)
            t_my_param(sqlCmd, "@transactiondate", SqlDbType.DateTime, 0)
            t_my_param(sqlCmd, "@companyid", SqlDbType.Int, 0)
            t_my_param(sqlCmd, "@itemprice", SqlDbType.Float, 0)
            t_my_param(sqlCmd, "@description", SqlDbType.NVarChar, 100)

            t_my_param(sqlCmd, "@refuuid", SqlDbType.NVarChar, 40)
            t_my_param(sqlCmd, "@datecreation", SqlDbType.DateTime, 0)
            t_my_param(sqlCmd, "@transactionuuid", SqlDbType.NVarChar, 40)
            t_my_param(sqlCmd, "@customeruuid", SqlDbType.NVarChar, 40)
            t_my_param(sqlCmd, "@balanceuuid", SqlDbType.NVarChar, 40)
            t_my_param(sqlCmd, "@priceuuid", SqlDbType.NVarChar, 40)

            ' currentqty is typed as NVarChar with size 40, not as a numeric type, so the value is
            ' stored as the server sent it.
            t_my_param(sqlCmd, "@currentqty", SqlDbType.NVarChar, 40)
            t_my_param(sqlCmd, "@currency", SqlDbType.NVarChar, 40)
            t_my_param(sqlCmd, "@refuuid1", SqlDbType.NVarChar, 40)
            t_my_param(sqlCmd, "@refuuid2", SqlDbType.NVarChar, 40)
            t_my_param(sqlCmd, "@refuuid3", SqlDbType.NVarChar, 40)
            t_my_param(sqlCmd, "@offline", SqlDbType.Int, 0)

            ' Prepare needs an open connection and a non-zero size on every variable-length
            ' parameter, which is why each NVarChar gets 40, 100 or 255. The statement is then
            ' compiled once and reused for every record.
            sqlCmd.Prepare()

            u = 1

            ' The caller's label text is captured once, so each record replaces only the counter
            ' line rather than appending a new line every time. For example, with "Adjustments"
            ' the label reads "Adjustments" then a newline then "3" on the third kept record.
            Dim last_label As String = tLabel
            For Each t_data_string As String In test_list
                ' A trailing delimiter in the reply produces empty elements, and these are skipped
                ' without advancing the counter.
                If t_data_string = "" Then Continue For


                ' The expiry text can also arrive as a record. In that case the loop stops, and
                ' rows already inserted in this call are kept because no transaction wraps the
                ' inserts.
                If t_data_string = "Your account expired." Then
                    MsgBox("Your online account expired, please do not use serial online.")
                    Exit For
                End If

                tLabel = last_label + vbNewLine + CStr(u)

                u = u + 1
                ' A record must have at least 21 "~~"-separated fields, indices 0 to 20. Index 6
                ' is the transaction date, index 11 the creation date and index 12 the transaction
                ' UUID.
                t_Data = Split(t_data_string, "~~")
                Dim d_datecreation As Date
                Dim _datecreation As String
                ' Single quotes are removed before parsing. If TryParse fails it leaves the date
                ' at its minimum value, whose year is 1, so the under-1900 branch sends the fixed
                ' 1900 fallback. A record too short to have field 6 lands in the Catch with the
                ' same fallback.
                Try
                    Date.TryParse(t_Data(6).ToString.Replace("'", ""), d_datecreation)
                    ' A parsed date is reformatted as yyyy-MM-dd HH:mm:ss, so the DateTime
                    ' parameter always receives one fixed textual layout, whatever culture was
                    ' used to parse it.
                    If d_datecreation.Year < 1900 Then
                        _datecreation = "1900-01-01 00:00:00"
                    Else
                        _datecreation = d_datecreation.ToString("yyyy-MM-dd HH:mm:ss")
                    End If

                Catch ex As Exception
                    _datecreation = "1900-01-01 00:00:00"
                End Try


                Dim datecreation As Date
                Dim _datecreation_1 As String
                Try
                    ' Field 11 is parsed the same way as field 6. Its fallback is also the 1900
                    ' value, and a record with fewer than 12 fields ends up in the Catch.
                    Date.TryParse(t_Data(11).ToString.Replace("'", ""), datecreation)
                    If datecreation.Year < 1900 Then
                        _datecreation_1 = "1900-01-01 00:00:00"
                    Else
                        _datecreation_1 = datecreation.ToString("yyyy-MM-dd HH:mm:ss")
                    End If

                Catch ex As Exception
                    _datecreation_1 = "1900-01-01 00:00:00"
                End Try

                Dim transactionuuid As String = t_Data(12).ToString

                ' checkDontSync is consulted before any parameter is set, and a True result drops
                ' this transaction without inserting it. The counter has already advanced, so
                ' tLabel counts skipped records too.
                If checkDontSync("inventoryitem_transaction", "transactionuuid", transactionuuid) = True Then Continue For

                ' Val keeps only the leading numeric part, so "125x" gives 125 and a non-numeric
                ' id gives 0.
                sqlCmd.Parameters("@transactionid").Value = Val(t_Data(0).ToString)
                sqlCmd.Parameters("@locid").Value = t_Data(1).ToString
                sqlCmd.Parameters("@locuuid").Value = t_Data(2).ToString
                sqlCmd.Parameters("@itemid").Value = t_Data(3).ToString
                sqlCmd.Parameters("@itemuuid").Value = t_Data(4).ToString
                ' The numeric and integer columns receive strings, which SqlClient converts when
                ' the command executes. A field that cannot convert throws from ExecuteNonQuery,
                ' and no handler here catches it.
                sqlCmd.Parameters("@itemqty").Value = t_Data(5).ToString
                sqlCmd.Parameters("@transactiondate").Value = _datecreation
                sqlCmd.Parameters("@companyid").Value = t_Data(7).ToString
                sqlCmd.Parameters("@itemprice").Value = t_Data(8).ToString

                sqlCmd.Parameters("@description").Value = t_Data(9).ToString
                sqlCmd.Parameters("@refuuid").Value = t_Data(10).ToString
                sqlCmd.Parameters("@datecreation").Value = _datecreation_1
                sqlCmd.Parameters("@transactionuuid").Value = transactionuuid
                sqlCmd.Parameters("@customeruuid").Value = t_Data(13).ToString
                sqlCmd.Parameters("@balanceuuid").Value = t_Data(14).ToString

                sqlCmd.Parameters("@priceuuid").Value = t_Data(15).ToString
                sqlCmd.Parameters("@currentqty").Value = t_Data(16).ToString
                sqlCmd.Parameters("@currency").Value = t_Data(17).ToString
                sqlCmd.Parameters("@refuuid1").Value = t_Data(18).ToString
                sqlCmd.Parameters("@refuuid2").Value = t_Data(19).ToString
                sqlCmd.Parameters("@refuuid3").Value = t_Data(20).ToString

                ' Every imported row is tagged 4, and this is the value the count query at the top
                ' uses to decide whether a set is already present.
                sqlCmd.Parameters("@offline").Value = 4
                sqlCmd.ExecuteNonQuery()
            Next

        End If

        sqlCmd.Connection.Close()

    End Sub

    ''' <summary>
    ''' Posts each local pos_payment_3voucher row flagged offline 1, 2 or 3 to the set endpoint, one
    ''' HTTP request per row, with the flag passed through unchanged. Nothing here rewrites the flag
    ''' after a successful post.
    ''' </summary>
    Sub uploadPosPayment3Voucher(ByRef tLabel As String)

        Dim sqlCmd As SqlClient.SqlCommand
        sqlcmd = getCmd()

        sqlCmd.Connection.Open()

        Dim sqlRd1 As SqlClient.SqlDataReader
        Dim varCommandMysql As String
        Dim varCommand As String


        Dim uri As Uri = New Uri(varBMOLink + "API/set_pos_payment_3voucher.php")

        Dim test_ As String
        Dim Answer As String

        ' The data reader keeps the connection busy until it is closed, so no other command runs
        ' on this connection inside the loop.
        sqlCmd.CommandText = "select * from pos_payment_3voucher where offline = '1' or offline= '2' or offline = '3';"
        sqlRd1 = sqlCmd.ExecuteReader()

        varCommandMysql = ""

        Dim u As Integer = 1
        Dim last_label As String = tLabel
        While sqlRd1.Read()
            Dim dataStream As Stream
            ' A new WebRequest is needed for each row, because a request object can only be sent
            ' once.
            Dim request As WebRequest = WebRequest.Create(uri)
            request.ContentType = "application/x-www-form-urlencoded"
            request.Method = "POST"

            ' The column values are concatenated straight into the form body and encoded as ASCII,
            ' so any non-ASCII character is sent as a question mark.
            Dim byteArray As Byte() = Encoding.ASCII.GetBytes("key=" + apikey +
                                                              "&cpvoucheruuid=" + sqlRd1("cpvoucheruuid").ToString +
                                                              "&companyid=" + sqlRd1("companyid").ToString +
                                                              "&posuuid=" + sqlRd1("posuuid").ToString +
                                                              "&cvoucherno=" + sqlRd1("cvoucherno").ToString +
                                                              "&cvouchervalue=" + sqlRd1("cvouchervalue").ToString +
                                                              "&cvouchertype=" + sqlRd1("cvouchertype").ToString +
                                                              "&cvoucherremark=" + sqlRd1("cvoucherremark").ToString +
                                                              "&offline=" + sqlRd1("offline").ToString)
            Dim response As WebResponse
            Dim objReader As StreamReader

            ' In Visual Basic, a local declared inside a loop keeps its value from the previous
            ' pass unless it is reset. Clearing it here stops the Close below from acting on the
            ' previous row's stream when GetRequestStream fails.
            dataStream = Nothing
            Try
                request.ContentLength = byteArray.Length
                dataStream = request.GetRequestStream()
                dataStream.Write(byteArray, 0, byteArray.Length)

                response = request.GetResponse()
                objReader = New StreamReader(response.GetResponseStream())
                ' Network or server errors while posting a row are swallowed here, so the loop
                ' carries on with the next row.
                Answer = string_func_cls.Strip(objReader.ReadToEnd().Trim()).Trim

            Catch ex As Exception
            End Try


            ' The request stream is closed only after the response has been read, and any failure
            ' to close it is reported in a message box rather than ending the loop.
            Try
                dataStream.Close()
            Catch ex As Exception
                MsgBox(ex.Message)
            End Try

        End While

        ' The reader must be closed before the connection is closed.
        sqlRd1.Close()

        sqlCmd.Connection.Close()
    End Sub

    ''' <summary>
    ''' Replaces the entire local pos_payment_3voucher table with the server's list and marks every
    ''' inserted row offline 0.
    ''' </summary>
    Sub importPosPayment3Voucher(ByRef tLabel As String)
        Dim t_titles() As String
        Dim t_Data() As String

        Dim sqlCmd As SqlClient.SqlCommand
        sqlcmd = getCmd()

        sqlCmd.Connection.Open()

        Dim request As WebRequest
        Dim response As WebResponse
        Dim test_ As String
        Dim Answer As String
        Dim Answer1 As String

        Dim test_list() As String
        Dim dataStream As Stream
        Dim objReader As StreamReader

        Dim uri As Uri = New Uri(varBMOLink + "APIv2/get_pos_payment_3voucher.php")
        request = WebRequest.Create(uri)
        request.ContentType = "application/x-www-form-urlencoded"
        request.Method = "POST"

        ' Only the API key is sent, so the server decides which vouchers to return.
        Dim byteArray As Byte() = Encoding.ASCII.GetBytes("key=" + apikey)

        request.ContentLength = byteArray.Length
        dataStream = request.GetRequestStream()
        dataStream.Write(byteArray, 0, byteArray.Length)
        Try
            dataStream.Close()
        Catch ex As Exception
            MsgBox(ex.Message)
        End Try
        response = request.GetResponse()
        objReader = New StreamReader(response.GetResponseStream())
        Answer = string_func_cls.Strip(objReader.ReadToEnd().Trim()).Trim
        test_ = gUnZip_php(Answer)

        ' Only an empty reply or the plain expiry text stops the import before the delete. Any
        ' other reply, including one that decodes to nothing useful, still clears the table.
        If Answer = "" Then
            Exit Sub
        ElseIf Answer = "Your account expired." Then
            Exit Sub
        End If

        test_list = Split(test_, "(^|^)")

        ' The delete has no offline filter, so locally created rows still waiting for upload are
        ' removed as well.
        sqlCmd.CommandText = "DELETE FROM pos_payment_3voucher;"
        sqlCmd.ExecuteNonQuery()

        ' The cpaymentid column is filled from field 0 of each record, and fields 1 to 7 follow in
        ' column order. Each record therefore needs at least 8 fields.
        sqlCmd.CommandText = "INSERT INTO " +
                                   "pos_payment_3voucher (cpaymentid,cpvoucheruuid,companyid,posuuid, cvoucherno,cvouchervalue,cvouchertype,cvoucherremark, offline) " +
                                     "values (@cpaymentid,@cpvoucheruuid,@companyid,@posuuid, @cvoucherno,@cvouchervalue,@cvouchertype,@cvoucherremark, @offline)"
        sqlCmd.Parameters.Clear()

        t_my_param(sqlCmd, "@cpaymentid", SqlDbType.BigInt, 0)
        t_my_param(sqlCmd, "@cpvoucheruuid", SqlDbType.NVarChar, 40)
        t_my_param(sqlCmd, "@companyid", SqlDbType.Int, 0)
        t_my_param(sqlCmd, "@posuuid", SqlDbType.NVarChar, 40)
        t_my_param(sqlCmd, "@cvoucherno", SqlDbType.NVarChar, 100)
        t_my_param(sqlCmd, "@cvouchervalue", SqlDbType.NVarChar, 100)
        t_my_param(sqlCmd, "@cvouchertype", SqlDbType.NVarChar, 100)
        t_my_param(sqlCmd, "@cvoucherremark", SqlDbType.NVarChar, 255)
        t_my_param(sqlCmd, "@offline", SqlDbType.Int, 0)


        ' The command is prepared once after its nine parameters are registered, and each record
        ' only swaps parameter values before execution.
        sqlCmd.Prepare()

        Dim u As Integer = 1

        Dim last_label As String = tLabel

        For Each t_data_string As String In test_list
            If t_data_string = "" Then Continue For

            If t_data_string = "Your account expired." Then
                MsgBox("Your online account expired, please do not use serial online.")
                Exit For
            End If

            tLabel = last_label + vbNewLine + CStr(u)
            u = u + 1
            t_Data = Split(t_data_string, "~~")


            ' Val parses the leading digits of the id, and the BigInt parameter receives the
            ' resulting number.
            sqlCmd.Parameters("@cpaymentid").Value = Val(t_Data(0).ToString)

            sqlCmd.Parameters("@cpvoucheruuid").Value = t_Data(1).ToString
            sqlCmd.Parameters("@companyid").Value = t_Data(2).ToString
            sqlCmd.Parameters("@posuuid").Value = t_Data(3).ToString
            sqlCmd.Parameters("@cvoucherno").Value = t_Data(4).ToString

            sqlCmd.Parameters("@cvouchervalue").Value = t_Data(5).ToString
            sqlCmd.Parameters("@cvouchertype").Value = t_Data(6).ToString
            sqlCmd.Parameters("@cvoucherremark").Value = t_Data(7).ToString

            ' Offline 0 marks these rows as coming from the server, so the upload query, which
            ' selects flags 1 to 3, will not send them back.
            sqlCmd.Parameters("@offline").Value = 0
            sqlCmd.ExecuteNonQuery()

        Next


        sqlCmd.Connection.Close()


    End Sub


    ''' <summary>
    ''' Despite the routine's name, the code reads petty_cash_custom_type rows flagged 1, 2 or 3 and
    ''' posts each one to the petty cash custom type endpoint. It uses the same per-row request
    ''' pattern as the voucher upload.
    ''' </summary>
    Sub uploadEmployeeBankInfo(ByRef tLabel As String)

        Dim sqlCmd As SqlClient.SqlCommand
        sqlcmd = getCmd()

        sqlCmd.Connection.Open()

        Dim sqlRd1 As SqlClient.SqlDataReader
        Dim varCommandMysql As String
        Dim varCommand As String


        ' The endpoint path is built from varBMOLink in the same way as the other API calls.
        Dim uri As Uri = New Uri(varBMOLink + "API/set_petty_cash_custom_type.php")

        Dim test_ As String
        Dim Answer As String

        sqlCmd.CommandText = "select * from petty_cash_custom_type where offline = '1' or offline= '2' or offline = '3';"
        sqlRd1 = sqlCmd.ExecuteReader()

        varCommandMysql = ""

        Dim u As Integer = 1
        Dim last_label As String = tLabel
        While sqlRd1.Read()
            Dim dataStream As Stream
            Dim request As WebRequest = WebRequest.Create(uri)
            request.ContentType = "application/x-www-form-urlencoded"
            request.Method = "POST"

            ' The body sends the UUID, name, company and offline flag. The local id column is not
            ' sent.
            Dim byteArray As Byte() = Encoding.ASCII.GetBytes("key=" + apikey +
                                                              "&pc_custom_type_uuid=" + sqlRd1("pc_custom_type_uuid").ToString +
                                                              "&pc_custom_type_name=" + sqlRd1("pc_custom_type_name").ToString +
                                                              "&company_id=" + sqlRd1("company_id").ToString +
                                                              "&offline=" + sqlRd1("offline").ToString)
            Dim response As WebResponse
            Dim objReader As StreamReader

            ' This resets the stream left over from the previous loop pass, so a failed request
            ' does not close an old stream twice.
            dataStream = Nothing
            Try
                request.ContentLength = byteArray.Length
                dataStream = request.GetRequestStream()
                dataStream.Write(byteArray, 0, byteArray.Length)

                response = request.GetResponse()
                objReader = New StreamReader(response.GetResponseStream())
                Answer = string_func_cls.Strip(objReader.ReadToEnd().Trim()).Trim

            Catch ex As Exception
            End Try


            Try
                dataStream.Close()
            Catch ex As Exception
                MsgBox(ex.Message)
            End Try

        End While

        sqlRd1.Close()

        sqlCmd.Connection.Close()
    End Sub

    ''' <summary>
    ''' Downloads the petty cash custom types and replaces the whole local petty_cash_custom_type
    ''' table, inserting each record with offline 0.
    ''' </summary>
    Sub importEmployeeBankInfo(ByRef tLabel As String)
        Dim t_titles() As String
        Dim t_Data() As String

        Dim sqlCmd As SqlClient.SqlCommand
        sqlcmd = getCmd()

        sqlCmd.Connection.Open()

        Dim request As WebRequest
        Dim response As WebResponse
        Dim test_ As String
        Dim Answer As String
        Dim Answer1 As String

        Dim test_list() As String
        Dim dataStream As Stream
        Dim objReader As StreamReader

        Dim uri As Uri = New Uri(varBMOLink + "APIv2/get_petty_cash_custom_type.php")
        request = WebRequest.Create(uri)
        request.ContentType = "application/x-www-form-urlencoded"
        request.Method = "POST"

        Dim byteArray As Byte() = Encoding.ASCII.GetBytes("key=" + apikey)

        request.ContentLength = byteArray.Length
        dataStream = request.GetRequestStream()
        dataStream.Write(byteArray, 0, byteArray.Length)
        Try
            dataStream.Close()
        Catch ex As Exception
            MsgBox(ex.Message)
        End Try
        response = request.GetResponse()
        objReader = New StreamReader(response.GetResponseStream())
        Answer = string_func_cls.Strip(objReader.ReadToEnd().Trim()).Trim
        test_ = gUnZip_php(Answer)

        ' Only empty and expiry replies stop the import before the table is cleared.
        If Answer = "" Then
            Exit Sub
        ElseIf Answer = "Your account expired." Then
            Exit Sub
        End If

        test_list = Split(test_, "(^|^)")

        ' All local rows are removed, including any that uploadEmployeeBankInfo has not posted
        ' yet.
        sqlCmd.CommandText = "DELETE FROM petty_cash_custom_type;"
        sqlCmd.ExecuteNonQuery()

        sqlCmd.CommandText = "INSERT INTO " +
                                   "petty_cash_custom_type (pc_custom_type_id,pc_custom_type_uuid,company_id, pc_custom_type_name,offline ) " +
                                     "values (@pc_custom_type_id, @pc_custom_type_uuid,@company_id, @pc_custom_type_name,@offline)"
        sqlCmd.Parameters.Clear()

        t_my_param(sqlCmd, "@pc_custom_type_id", SqlDbType.BigInt, 0)
        t_my_param(sqlCmd, "@pc_custom_type_uuid", SqlDbType.NVarChar, 40)
        ' company_id is BigInt here, while the other tables in this file use Int for companyid.
        t_my_param(sqlCmd, "@company_id", SqlDbType.BigInt, 0)
        t_my_param(sqlCmd, "@pc_custom_type_name", SqlDbType.NVarChar, 255)


        t_my_param(sqlCmd, "@offline", SqlDbType.Int, 0)


        sqlCmd.Prepare()

        Dim u As Integer = 1

        Dim last_label As String = tLabel

        For Each t_data_string As String In test_list
            If t_data_string = "" Then Continue For

            If t_data_string = "Your account expired." Then
                MsgBox("Your online account expired, please do not use serial online.")
                Exit For
            End If

            ' The label keeps the caller's original text with the current record number on a new
            ' line.
            tLabel = last_label + vbNewLine + CStr(u)
            u = u + 1
            t_Data = Split(t_data_string, "~~")


            ' Each record needs at least 4 "~~"-separated fields: the id in field 0, then the
            ' UUID, company and name in fields 1 to 3.
            sqlCmd.Parameters("@pc_custom_type_id").Value = Val(t_Data(0).ToString)

            sqlCmd.Parameters("@pc_custom_type_uuid").Value = t_Data(1).ToString
            sqlCmd.Parameters("@company_id").Value = t_Data(2).ToString
            sqlCmd.Parameters("@pc_custom_type_name").Value = t_Data(3).ToString


            ' Offline 0 keeps these downloaded rows out of the upload query.
            sqlCmd.Parameters("@offline").Value = 0
            sqlCmd.ExecuteNonQuery()

        Next


        sqlCmd.Connection.Close()


    End Sub

    ''' <summary>
    ''' Posts each local pos_payment_type_other row flagged offline 1, 2 or 3 to its set endpoint,
    ''' one request per row. Errors on any row are swallowed so the remaining rows are still
    ''' attempted.
    ''' </summary>
    Sub uploadPosPaymentTypeOther(ByRef tLabel As String)


        Dim sqlCmd As SqlClient.SqlCommand
        sqlcmd = getCmd()

        sqlCmd.Connection.Open()

        Dim sqlRd1 As SqlClient.SqlDataReader
        Dim varCommandMysql As String
        Dim varCommand As String


        Dim uri As Uri = New Uri(varBMOLink + "API/set_pos_payment_type_other.php")

        Dim test_ As String
        Dim Answer As String

        ' Each row returned here becomes one HTTP POST. With 5 flagged rows, the method makes 5
        ' requests in reader order.
        sqlCmd.CommandText = "select * from pos_payment_type_other where offline = '1' or offline= '2' or offline = '3';"
        sqlRd1 = sqlCmd.ExecuteReader()

        varCommandMysql = ""

        Dim u As Integer = 1
        Dim last_label As String = tLabel
        While sqlRd1.Read()
            Dim dataStream As Stream
            Dim request As WebRequest = WebRequest.Create(uri)
            request.ContentType = "application/x-www-form-urlencoded"
            request.Method = "POST"

            ' Unlike the other uploads, this body includes the local id alongside the UUID, name,
            ' percent, company, petty cash and shortcut columns and the offline flag.
            Dim byteArray As Byte() = Encoding.ASCII.GetBytes("key=" + apikey +
                                                              "&payment_type_other_id=" + sqlRd1("payment_type_other_id").ToString +
                                                              "&payment_type_other_uuid=" + sqlRd1("payment_type_other_uuid").ToString +
                                                              "&payment_type_other=" + sqlRd1("payment_type_other").ToString +
                                                              "&payment_type_other_percent=" + sqlRd1("payment_type_other_percent").ToString +
                                                              "&companyid=" + sqlRd1("companyid").ToString +
                                                              "&payment_type_other_pettycash=" + sqlRd1("payment_type_other_pettycash").ToString +
                                                              "&payment_type_other_shortcut=" + sqlRd1("payment_type_other_shortcut").ToString +
                                                              "&offline=" + sqlRd1("offline").ToString)
            Dim response As WebResponse
            Dim objReader As StreamReader

            ' Because the stream variable keeps its value across loop passes, it is cleared here
            ' so a failed GetRequestStream leaves nothing from the previous row to close.
            dataStream = Nothing
            Try
                request.ContentLength = byteArray.Length
                dataStream = request.GetRequestStream()
                dataStream.Write(byteArray, 0, byteArray.Length)

                response = request.GetResponse()
                objReader = New StreamReader(response.GetResponseStream())
                Answer = string_func_cls.Strip(objReader.ReadToEnd().Trim()).Trim

            Catch ex As Exception
            End Try


            Try
                dataStream.Close()
            Catch ex As Exception
                MsgBox(ex.Message)
            End Try

        End While

        ' Closing the reader frees the connection so that it can then be closed.
        sqlRd1.Close()

        sqlCmd.Connection.Close()

    End Sub

End Class
