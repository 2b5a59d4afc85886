' Copies customer vehicles and task types from the remote API at varWELSALIXLink into local
' tables, and posts local official receipts, receipt details and customer vehicles back to it. The
' import methods POST only the apikey. They pass the reply through string_func_cls.Strip and
' gUnZip_php, split it into records on "(^|^)" and into fields on "~~", and rebuild the local
' table from the result. The upload methods read every row whose offline column is '1', '2' or '3'
' and send each one as its own form-encoded POST. Each method opens the connection of the command
' from getCmd itself. Each one reports progress by rewriting the ByRef tLabel as the caller's text
' plus a running count.
Imports System.Data.SqlClient

Partial Public Class WelsalixOnline

    ''' <summary>
    ''' Replaces the contents of customer_vehicle with the records returned by
    ''' get_customer_vehicle.php. The table is emptied only after the reply passes the empty and
    ''' expiry checks, so those replies leave the existing rows in place. The caller's tLabel text
    ''' is kept, and a newline and the current record number are appended to it.
    ''' </summary>
    Public Sub importCustomer_vehicle(ByRef tLabel As String)
        Dim lrecInfo, resData As String
        Dim lArr() As String
        Dim cmd As SqlClient.SqlCommand = getCmd()
        cmd.Connection.Open()

        Dim requestUrl As New Uri(varWELSALIXLink & "APIv2/get_customer_vehicle.php")
        Dim request As System.Net.WebRequest = System.Net.WebRequest.Create(requestUrl)
        request.ContentType = "application/x-www-form-urlencoded"
        request.Method = "POST"
        ' The form body holds only the key. ContentLength is taken from the encoded byte array, so
        ' it matches exactly what is written to the stream.
        Dim PostData As Byte() = System.Text.Encoding.ASCII.GetBytes("key=" & apikey)
        request.ContentLength = PostData.Length
        Dim dataStream As IO.Stream = request.GetRequestStream()
        dataStream.Write(PostData, 0, PostData.Length)
        ' Closing the request stream completes the body before GetResponse is called. A failure at
        ' this point only shows a message box, and the method still goes on to read the response.
        Try
            dataStream.Close()
        Catch ex As Exception
            MsgBox(ex.Message)
        End Try
        Dim readStream As System.IO.StreamReader
        Dim response As System.Net.WebResponse
        response = request.GetResponse()
        readStream = New System.IO.StreamReader(response.GetResponseStream())
        ' The reply is trimmed, passed through Strip and trimmed again. The checks below test this
        ' text, not the gUnZip_php result built from it.
        resData = string_func_cls.Strip(readStream.ReadToEnd().Trim.ToString).Trim
        lrecInfo = gUnZip_php(resData)
        ' An empty reply or the expiry message ends the import before the DELETE runs, so the
        ' local rows stay as they are.
        If resData = "" Then
            Exit Sub
        End If
        If resData = "Your account expired." Then
            Exit Sub
        End If
        ' Split with a string delimiter matches "(^|^)" literally, not as a pattern. A trailing
        ' delimiter produces an empty last element, which the loop skips.
        lArr = Split(lrecInfo, "(^|^)")
        Dim scount As Integer
        Dim captureStr As String

        ' All existing rows are removed and then rebuilt from the reply, so the import replaces
        ' the table rather than merging into it.
        cmd.CommandText = "DELETE FROM customer_vehicle;"
        cmd.ExecuteNonQuery()
        cmd.CommandText = "INSERT INTO customer_vehicle (custvhcid,companyid, custvhcuuid, customeruuid, vhcuuid, mileage, buyingprice, sellingprice, buyingdate, sellingdate, buyfrom, sellto, createddate, created_byuuid, remark, lastworkshop, [status], offline) values (@custvhcid, @companyid, @custvhcuuid, @customeruuid, @vhcuuid, @mileage, @buyingprice, @sellingprice, @buyingdate, @sellingdate, @buyfrom, @sellto, @createddate, @created_byuuid, @remark, @lastworkshop, @status, @offline)"
        ' The command text used is whatever tsql_mysql.t_my_insert returns for the insert text.
        ' The parameter names declared below must match its placeholders.
        cmd.CommandText = tsql_mysql.t_my_insert(cmd.CommandText)
        ' The parameters are declared once, with their types and sizes, before Prepare. The loop
        ' only assigns their Values, so the prepared command is reused for every record.
        cmd.Parameters.Clear()
        tsql_mysql.t_my_param(cmd, "@custvhcid", SqlDbType.Int, 0)
        tsql_mysql.t_my_param(cmd, "@companyid", SqlDbType.Int, 0)
        tsql_mysql.t_my_param(cmd, "@custvhcuuid", SqlDbType.NVarChar, 40)
        tsql_mysql.t_my_param(cmd, "@customeruuid", SqlDbType.NVarChar, 40)
        tsql_mysql.t_my_param(cmd, "@vhcuuid", SqlDbType.NVarChar, 40)
        tsql_mysql.t_my_param(cmd, "@mileage", SqlDbType.Int, 0)
        tsql_mysql.t_my_param(cmd, "@buyingprice", SqlDbType.Float, 0)
        tsql_mysql.t_my_param(cmd, "@sellingprice", SqlDbType.Float, 0)
        tsql_mysql.t_my_param(cmd, "@buyingdate", SqlDbType.DateTime, 0)
        tsql_mysql.t_my_param(cmd, "@sellingdate", SqlDbType.DateTime, 0)
        tsql_mysql.t_my_param(cmd, "@buyfrom", SqlDbType.NVarChar, 200)
        tsql_mysql.t_my_param(cmd, "@sellto", SqlDbType.NVarChar, 200)
        tsql_mysql.t_my_param(cmd, "@createddate", SqlDbType.DateTime, 0)
        tsql_mysql.t_my_param(cmd, "@created_byuuid", SqlDbType.NVarChar, 40)
        tsql_mysql.t_my_param(cmd, "@remark", SqlDbType.NText, 3000)
        tsql_mysql.t_my_param(cmd, "@lastworkshop", SqlDbType.NVarChar, 255)
        tsql_mysql.t_my_param(cmd, "@status", SqlDbType.NVarChar, 200)
        tsql_mysql.t_my_param(cmd, "@offline", SqlDbType.Int, 0)
        cmd.Prepare()

        scount = 1
        ' Progress example: if tLabel starts as "Vehicles", the first non-empty record sets it to
        ' "Vehicles" & newline & "1" and the second to "Vehicles" & newline & "2". Empty records
        ' do not advance the count.
        Dim old_tLabel As String = tLabel
        For Each captureStr In lArr
            ' GoTo a jumps to the label just before Next, which skips this record without
            ' inserting anything.
            If captureStr = "" Then
                GoTo a
            End If
            ' When the expiry text appears as a record, the loop stops. Rows inserted before it
            ' stay in the table.
            If captureStr = "Your account expired." Then
                Exit For
            End If
            tLabel = old_tLabel & vbNewLine & scount
            scount = scount + 1
            Dim lArr2() As String
            ' Fields are read by position: 0 to 7 are ids, uuids, mileage and prices; 8, 9 and 12
            ' are dates; 10, 11 and 13 to 16 are text. A record needs at least 17 fields, because
            ' the assignments below index 0 to 16 directly.
            lArr2 = Split(captureStr, "~~")
            Dim bfrom, vfrom, createddate2 As String
            Try
                Dim createddate As Date
                ' If TryParse fails, createddate keeps Date.MinValue (year 1), which is below
                ' 1900. So a blank or unparseable value becomes "1900-01-01 00:00:00". Apostrophes
                ' are removed before parsing, so a quoted value can still parse.
                Date.TryParse(lArr2(8).ToString.Replace("'", ""), createddate)
                If (createddate.Year < 1900) Then
                    bfrom = "1900-01-01 00:00:00"
                Else
                    bfrom = createddate.ToString("yyyy-MM-dd HH:mm:ss")
                End If

            Catch ex As Exception
                ' This Catch also covers a record too short to have index 8, which gets the same
                ' 1900 default.
                bfrom = "1900-01-01 00:00:00"
            End Try
            Try
                Dim createddate As Date
                ' The selling date uses the same rule as the buying date, but reads field 9.
                Date.TryParse(lArr2(9).ToString.Replace("'", ""), createddate)
                If (createddate.Year < 1900) Then
                    vfrom = "1900-01-01 00:00:00"
                Else
                    vfrom = createddate.ToString("yyyy-MM-dd HH:mm:ss")
                End If

            Catch ex As Exception
                vfrom = "1900-01-01 00:00:00"
            End Try
            Try
                Dim createddate As Date
                ' The created date uses the same rule, but reads field 12.
                Date.TryParse(lArr2(12).ToString.Replace("'", ""), createddate)
                If (createddate.Year < 1900) Then
                    createddate2 = "1900-01-01 00:00:00"
                Else
                    createddate2 = createddate.ToString("yyyy-MM-dd HH:mm:ss")
                End If
            Catch ex As Exception
                createddate2 = "1900-01-01 00:00:00"
            End Try
            ' Val reads only the leading numeric part of the text: "42" gives 42, "12.5km" gives
            ' 12.5 and "" gives 0. Non-numeric ids, mileage and prices are therefore stored as 0.
            cmd.Parameters("@custvhcid").Value = Val(lArr2(0).ToString)
            cmd.Parameters("@companyid").Value = Val(lArr2(1).ToString)
            cmd.Parameters("@custvhcuuid").Value = lArr2(2).ToString
            cmd.Parameters("@customeruuid").Value = lArr2(3).ToString
            cmd.Parameters("@vhcuuid").Value = lArr2(4).ToString
            cmd.Parameters("@mileage").Value = Val(lArr2(5).ToString)
            cmd.Parameters("@buyingprice").Value = Val(lArr2(6).ToString)
            cmd.Parameters("@sellingprice").Value = Val(lArr2(7).ToString)
            cmd.Parameters("@buyingdate").Value = bfrom
            cmd.Parameters("@sellingdate").Value = vfrom
            cmd.Parameters("@buyfrom").Value = lArr2(10).ToString
            cmd.Parameters("@sellto").Value = lArr2(11).ToString
            cmd.Parameters("@createddate").Value = createddate2
            cmd.Parameters("@created_byuuid").Value = lArr2(13).ToString
            cmd.Parameters("@remark").Value = lArr2(14).ToString
            cmd.Parameters("@lastworkshop").Value = lArr2(15).ToString
            cmd.Parameters("@status").Value = lArr2(16).ToString
            ' Imported rows are stored with offline 0. The upload methods below select only rows
            ' flagged '1', '2' or '3', so these rows are not among them.
            cmd.Parameters("@offline").Value = 0
            cmd.ExecuteNonQuery()
a:
        Next

        cmd.Connection.Close()
    End Sub

    ''' <summary>
    ''' Sends every officialreceipt row flagged offline '1', '2' or '3' to set_officialreceipt.php,
    ''' one request per row. This method does not change any local row.
    ''' </summary>
    Public Sub uploadofficialreceipt(ByRef tLabel As String)
        Dim cmd As SqlClient.SqlCommand = getCmd()
        cmd.Connection.Open()
        Dim requestUrl As New Uri(varWELSALIXLink & "API/set_officialreceipt.php")
        Dim dr As SqlDataReader
        ' The offline column is compared against the strings '1', '2' and '3'.
        cmd.CommandText = "select * from officialreceipt where offline = '1' or offline= '2' or offline = '3';"
        ' The reader stays open for the whole loop, while the web calls are made. It is closed
        ' before the connection.
        dr = cmd.ExecuteReader()
        Dim resData As String = ""
        Dim scount As Integer = 1
        Dim old_tLabel As String
        old_tLabel = tLabel
        Dim ordate, discountdate, chequedate, datedelete, datecreation, dateupdate, rchqdate As String
        Do While dr.Read()
            tLabel = old_tLabel & vbNewLine & scount
            scount = scount + 1
            ' A new WebRequest is created for each row, because one WebRequest object sends only
            ' one request.
            Dim request As System.Net.WebRequest = System.Net.WebRequest.Create(requestUrl)
            request.ContentType = "application/x-www-form-urlencoded"
            request.Method = "POST"
            Try
                Dim date1 As Date
                ' A NULL column gives "" from ToString, so TryParse fails and date1 stays
                ' Date.MinValue; the field is then sent as "0001-01-01 00:00:00". The Catch,
                ' reached for example when the column is missing, sends an empty string instead.
                Date.TryParse(dr("ordate").ToString, date1)
                ordate = date1.ToString("yyyy-MM-dd HH:mm:ss")
            Catch ex As Exception
                ordate = ""
            End Try
            Try
                Dim date1 As Date
                Date.TryParse(dr("discountdate").ToString, date1)
                discountdate = date1.ToString("yyyy-MM-dd HH:mm:ss")
            Catch ex As Exception
                discountdate = ""
            End Try
            Try
                Dim date1 As Date
                Date.TryParse(dr("chequedate").ToString, date1)
                chequedate = date1.ToString("yyyy-MM-dd HH:mm:ss")
            Catch ex As Exception
                chequedate = ""
            End Try
            Try
                Dim date1 As Date
                Date.TryParse(dr("RCHQdate").ToString, date1)
                rchqdate = date1.ToString("yyyy-MM-dd HH:mm:ss")
            Catch ex As Exception
                rchqdate = ""
            End Try
            Try
                Dim date1 As Date
                Date.TryParse(dr("datedelete").ToString, date1)
                datedelete = date1.ToString("yyyy-MM-dd HH:mm:ss")
            Catch ex As Exception
                datedelete = ""
            End Try
            Try
                Dim date1 As Date
                Date.TryParse(dr("datecreation").ToString, date1)
                datecreation = date1.ToString("yyyy-MM-dd HH:mm:ss")
            Catch ex As Exception
                datecreation = ""
            End Try
            Try
                Dim date1 As Date
                Date.TryParse(dr("dateupdate").ToString, date1)
                dateupdate = date1.ToString("yyyy-MM-dd HH:mm:ss")
            Catch ex As Exception
                dateupdate = ""
            End Try
            Dim encoding As System.Text.Encoding = System.Text.Encoding.ASCII
            ' Each column is concatenated into key=value pairs joined by "&", using the server's
            ' field names, and encoded as ASCII. The seven date fields are sent as the reformatted
            ' strings built above.
            Dim PostData As Byte() = encoding.GetBytes("key=" & apikey & _
                                                       "&orid=" & dr("orid").ToString & _
                                                       "&oruuid=" & dr("oruuid").ToString & _
                                                       "&companyid=" & dr("companyid").ToString & _
                                                       "&orno=" & dr("orno").ToString & _
                                                       "&customeruuid=" & dr("customeruuid").ToString & _
                                                       "&branchuuid=" & dr("branchuuid").ToString & _
                                                       "&ordate=" & ordate & _
                                                       "&description=" & dr("description").ToString & _
                                                       "&receiveperson=" & dr("receiveperson").ToString & _
                                                       "&discountamount=" & dr("discountamount").ToString & _
                                                       "&discountdate=" & discountdate & _
                                                       "&payment_type=" & dr("payment_type").ToString & _
                                                       "&paymenttype=" & dr("paymenttype").ToString & _
                                                       "&card_type=" & dr("card_type").ToString & _
                                                       "&totalamount=" & dr("totalamount").ToString & _
                                                       "&unappliedamount=" & dr("unappliedamount").ToString & _
                                                       "&bank_name=" & dr("bank_name").ToString & _
                                                       "&chequeno=" & dr("chequeno").ToString & _
                                                       "&chequedate=" & chequedate & _
                                                       "&glaccuuid=" & dr("glaccuuid").ToString & _
                                                       "&glchargeuuid=" & dr("glchargeuuid").ToString & _
                                                       "&bank_charge=" & dr("bank_charge").ToString & _
                                                       "&currency_id=" & dr("currency_id").ToString & _
                                                       "&currency_rate=" & dr("currency_rate").ToString & _
                                                       "&status=" & dr("status").ToString & _
                                                       "&RCHQdate=" & rchqdate & _
                                                       "&datedelete=" & datedelete & _
                                                       "&datecreation=" & datecreation & _
                                                       "&dateupdate=" & dateupdate & _
                                                       "&insertby=" & dr("insertby").ToString & _
                                                       "&updateby=" & dr("updateby").ToString & _
                                                       "&currencyuuid=" & dr("currencyuuid").ToString & _
                                                       "&insertbyuuid=" & dr("insertbyuuid").ToString & _
                                                       "&updatebyuuid=" & dr("updatebyuuid").ToString & _
                                                       "&refund=" & dr("refund").ToString & _
                                                       "&ar_refund_voucheruuid=" & dr("ar_refund_voucheruuid").ToString & _
                                                       "&tax_jvuuid=" & dr("tax_jvuuid").ToString & _
                                                       "&posuuid=" & dr("posuuid").ToString & _
                                                       "&pos_payment_hist_uuid=" & dr("pos_payment_hist_uuid").ToString & _
                                                       "&offline=" & dr("offline").ToString)

            Dim PostStream As IO.Stream = Nothing
            Dim readStream As System.IO.StreamReader
            Dim response As System.Net.WebResponse
            Dim readstr As String
            ' Any failure while sending or reading the reply is caught and ignored, so one failed
            ' row does not stop the rest from being posted.
            Try
                request.ContentLength = PostData.Length
                PostStream = request.GetRequestStream()
                PostStream.Write(PostData, 0, PostData.Length)
                response = request.GetResponse()
                readStream = New System.IO.StreamReader(response.GetResponseStream())
                readstr = string_func_cls.Strip(readStream.ReadToEnd().Trim.ToString).Trim

            Catch ex As Exception

            End Try

            ' If GetRequestStream failed, PostStream is still Nothing. Close then raises, the
            ' message box shows the error, and the loop moves on to the next row.
            Try
                PostStream.Close()
            Catch ex As Exception
                MsgBox(ex.Message)
            End Try
        Loop
        dr.Close()
        cmd.Connection.Close()
    End Sub

    ''' <summary>
    ''' Sends every officialreceiptdetail row flagged offline '1', '2' or '3' to
    ''' set_officialreceiptdetail.php, using the same per-row pattern as uploadofficialreceipt. Only
    ''' datecreation is reformatted; every other column is sent as its ToString text.
    ''' </summary>
    Public Sub uploadofficialreceiptdetail(ByRef tLabel As String)
        Dim cmd As SqlClient.SqlCommand = getCmd()
        cmd.Connection.Open()
        Dim requestUrl As New Uri(varWELSALIXLink & "API/set_officialreceiptdetail.php")
        Dim dr As SqlDataReader
        cmd.CommandText = "select * from officialreceiptdetail where offline = '1' or offline= '2' or offline = '3';"
        dr = cmd.ExecuteReader()
        Dim resData As String = ""
        Dim scount As Integer = 1
        Dim old_tLabel As String
        old_tLabel = tLabel
        Dim datecreation As String
        Do While dr.Read()
            tLabel = old_tLabel & vbNewLine & scount
            scount = scount + 1
            Dim request As System.Net.WebRequest = System.Net.WebRequest.Create(requestUrl)
            request.ContentType = "application/x-www-form-urlencoded"
            request.Method = "POST"
            Try
                Dim date1 As Date
                ' A NULL or unparseable datecreation is sent as "0001-01-01 00:00:00", and a Catch
                ' sends an empty string.
                Date.TryParse(dr("datecreation").ToString, date1)
                datecreation = date1.ToString("yyyy-MM-dd HH:mm:ss")
            Catch ex As Exception
                datecreation = ""
            End Try
            Dim encoding As System.Text.Encoding = System.Text.Encoding.ASCII
            ' The pairs are built in the same key=value& form as the receipt upload, and the row's
            ' offline flag is included as the last field.
            Dim PostData As Byte() = encoding.GetBytes("key=" & apikey & _
                                                       "&ordtlid=" & dr("ordtlid").ToString & _
                                                       "&ordtluuid=" & dr("ordtluuid").ToString & _
                                                       "&oruuid=" & dr("oruuid").ToString & _
                                                       "&invoiceuuid=" & dr("invoiceuuid").ToString & _
                                                       "&invoiceno=" & dr("invoiceno").ToString & _
                                                       "&amount=" & dr("amount").ToString & _
                                                       "&remark=" & dr("remark").ToString & _
                                                       "&datecreation=" & datecreation & _
                                                       "&insertby=" & dr("insertby").ToString & _
                                                       "&companyid=" & dr("companyid").ToString & _
                                                       "&insertbyuuid=" & dr("insertbyuuid").ToString & _
                                                       "&RCHQ_update=" & dr("RCHQ_update").ToString & _
                                                       "&pos_payment_hist_uuid=" & dr("pos_payment_hist_uuid").ToString & _
                                                       "&customerglaccuuid=" & dr("customerglaccuuid").ToString & _
                                                       "&offline=" & dr("offline").ToString)
            Dim PostStream As IO.Stream = Nothing
            Dim readStream As System.IO.StreamReader
            Dim response As System.Net.WebResponse
            Dim readstr As String
            ' Errors in sending or reading are ignored for each row, so the loop continues with
            ' the next row.
            Try
                request.ContentLength = PostData.Length
                PostStream = request.GetRequestStream()
                PostStream.Write(PostData, 0, PostData.Length)
                response = request.GetResponse()
                readStream = New System.IO.StreamReader(response.GetResponseStream())
                readstr = string_func_cls.Strip(readStream.ReadToEnd().Trim.ToString).Trim
            Catch ex As Exception
            End Try

            ' A PostStream that is still Nothing after a failed send raises an error here, and it
            ' is reported with a message box.
            Try
                PostStream.Close()
            Catch ex As Exception
                MsgBox(ex.Message)
            End Try
        Loop
        dr.Close()
        cmd.Connection.Close()
    End Sub

    ''' <summary>
    ''' Sends every customer_vehicle row flagged offline '1', '2' or '3' to
    ''' set_customer_vehicle.php. The field names match the columns that importCustomer_vehicle
    ''' fills.
    ''' </summary>
    Public Sub uploadcustomer_vehicle(ByRef tLabel As String)
        Dim cmd As SqlClient.SqlCommand = getCmd()
        cmd.Connection.Open()
        Dim requestUrl As New Uri(varWELSALIXLink & "API/set_customer_vehicle.php")
        Dim dr As SqlDataReader
        cmd.CommandText = "select * from customer_vehicle where offline = '1' or offline= '2' or offline = '3';"
        dr = cmd.ExecuteReader()
        Dim resData As String = ""
        Dim scount As Integer = 1
        Dim old_tLabel As String
        old_tLabel = tLabel
        Dim buyingdate, sellingdate, createddate As String
        Do While dr.Read()
            tLabel = old_tLabel & vbNewLine & scount
            scount = scount + 1
            Dim request As System.Net.WebRequest = System.Net.WebRequest.Create(requestUrl)
            request.ContentType = "application/x-www-form-urlencoded"
            request.Method = "POST"
            Try
                Dim date1 As Date
                ' The buying, selling and created dates become "yyyy-MM-dd HH:mm:ss" text. A NULL
                ' or unparseable value gives "0001-01-01 00:00:00", and a Catch gives an empty
                ' string.
                Date.TryParse(dr("buyingdate").ToString, date1)
                buyingdate = date1.ToString("yyyy-MM-dd HH:mm:ss")
            Catch ex As Exception
                buyingdate = ""
            End Try
            Try
                Dim date1 As Date
                Date.TryParse(dr("sellingdate").ToString, date1)
                sellingdate = date1.ToString("yyyy-MM-dd HH:mm:ss")
            Catch ex As Exception
                sellingdate = ""
            End Try
            Try
                Dim date1 As Date
                Date.TryParse(dr("createddate").ToString, date1)
                createddate = date1.ToString("yyyy-MM-dd HH:mm:ss")
            Catch ex As Exception
                createddate = ""
            End Try

            Dim encoding As System.Text.Encoding = System.Text.Encoding.ASCII
            ' The row's offline value is sent along, so the server receives the flag 1, 2 or 3
            ' that caused the row to be selected.
            Dim PostData As Byte() = encoding.GetBytes("key=" & apikey & _
                                                       "&custvhcid=" & dr("custvhcid").ToString & _
                                                       "&companyid=" & dr("companyid").ToString & _
                                                       "&custvhcuuid=" & dr("custvhcuuid").ToString & _
                                                       "&customeruuid=" & dr("customeruuid").ToString & _
                                                       "&vhcuuid=" & dr("vhcuuid").ToString & _
                                                       "&mileage=" & dr("mileage").ToString & _
                                                       "&buyingprice=" & dr("buyingprice").ToString & _
                                                       "&sellingprice=" & dr("sellingprice").ToString & _
                                                       "&buyingdate=" & buyingdate & _
                                                       "&sellingdate=" & sellingdate & _
                                                       "&buyfrom=" & dr("buyfrom").ToString & _
                                                       "&sellto=" & dr("sellto").ToString & _
                                                       "&createddate=" & createddate & _
                                                       "&created_byuuid=" & dr("created_byuuid").ToString & _
                                                       "&remark=" & dr("remark").ToString & _
                                                       "&lastworkshop=" & dr("lastworkshop").ToString & _
                                                       "&status=" & dr("status").ToString & _
                                                       "&offline=" & dr("offline").ToString)
            Dim PostStream As IO.Stream = Nothing
            Dim readStream As System.IO.StreamReader
            Dim response As System.Net.WebResponse
            Dim readstr As String
            ' A failure while posting or reading is swallowed so the remaining rows are still
            ' sent.
            Try
                request.ContentLength = PostData.Length
                PostStream = request.GetRequestStream()
                PostStream.Write(PostData, 0, PostData.Length)
                response = request.GetResponse()
                readStream = New System.IO.StreamReader(response.GetResponseStream())
                readstr = string_func_cls.Strip(readStream.ReadToEnd().Trim.ToString).Trim
            Catch ex As Exception

            End Try

            ' The stream is closed for each row. A Nothing stream left by a failed send raises an
            ' error that is shown in a message box.
            Try
                PostStream.Close()
            Catch ex As Exception
                MsgBox(ex.Message)
            End Try
        Loop
        dr.Close()
        cmd.Connection.Close()
    End Sub

    ''' <summary>
    ''' Rebuilds task_type from the records returned by get_task_type.php. The insert is built fresh
    ''' for each record with AddWithValue, and every value is passed as text with its apostrophes
    ''' removed.
    ''' </summary>
    Public Sub importTaskType(ByRef tLabel As String)
        Dim lrecInfo As String
        Dim lArr() As String
        Dim cmd As SqlClient.SqlCommand = getCmd()
        cmd.Connection.Open()
        Dim requestUrl As New Uri(varWELSALIXLink & "APIv2/get_task_type.php")
        Dim request As System.Net.WebRequest = System.Net.WebRequest.Create(requestUrl)
        request.ContentType = "application/x-www-form-urlencoded"
        request.Method = "POST"
        Dim PostData As Byte() = System.Text.Encoding.ASCII.GetBytes("key=" & apikey)
        request.ContentLength = PostData.Length
        Dim dataStream As IO.Stream = request.GetRequestStream()
        dataStream.Write(PostData, 0, PostData.Length)
        Try
            dataStream.Close()
        Catch ex As Exception
            MsgBox(ex.Message)
        End Try
        cmd.CommandText = "DELETE FROM task_type;"
        cmd.ExecuteNonQuery()
        Dim readStream As System.IO.StreamReader
        Dim response As System.Net.WebResponse
        response = request.GetResponse()
        readStream = New System.IO.StreamReader(response.GetResponseStream())
        Dim resData As String = string_func_cls.Strip(readStream.ReadToEnd().Trim.ToString).Trim
        lrecInfo = gUnZip_php(resData)
        ' The split happens before the checks. The empty and expiry tests below look at resData,
        ' not at the gUnZip_php output.
        lArr = Split(lrecInfo, "(^|^)")

        If resData = "" Then
            Exit Sub
        End If
        If resData = "Your account expired." Then
            Exit Sub
        End If
        cmd.CommandText = "DELETE FROM task_type;"
        cmd.ExecuteNonQuery()
        Dim scount As Integer
        scount = 1
        Dim old_tLabel As String = tLabel
        For Each captureStr In lArr
            If captureStr = "" Then
                GoTo a
            End If
            If captureStr = "Your account expired." Then
                Exit For
            End If
            tLabel = old_tLabel & vbNewLine & scount
            scount = scount + 1
            Dim lArr2() As String
            lArr2 = Split(captureStr, "~~")
            ' The command text and parameters are reset for each record. offline is written as the
            ' literal '0', which keeps imported task types out of any offline-flagged selection.
            cmd.CommandText = "INSERT INTO task_type(task_type_id, task_type_uuid, companyid, task_type_name, offline) values (@task_type_id, @task_type_uuid, @companyid, @task_type_name, '0');"
            cmd.Parameters.Clear()
            ' The field order is 0 for the id, 1 for the uuid, 2 for the name and 3 for companyid,
            ' so companyid is read from index 3 and the name from index 2. A record needs at least
            ' 4 fields.
            cmd.Parameters.AddWithValue("@task_type_id", lArr2(0).ToString.Replace("'", ""))
            cmd.Parameters.AddWithValue("@task_type_uuid", lArr2(1).ToString.Replace("'", ""))
            cmd.Parameters.AddWithValue("@companyid", lArr2(3).ToString.Replace("'", ""))
            cmd.Parameters.AddWithValue("@task_type_name", lArr2(2).ToString.Replace("'", ""))
            cmd.ExecuteNonQuery()
a:
        Next

        ' The connection is closed after all records have been inserted or the expiry record has
        ' ended the loop.
        cmd.Connection.Close()
    End Sub

End Class
