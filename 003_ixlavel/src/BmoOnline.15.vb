' Pulls accounting data from a remote web API and mirrors it into the local SQL database. Each
' method sends a form-encoded POST to a PHP endpoint under varBMOLink, reads the body, runs it
' through string_func_cls.Strip and gUnZip_php, and splits the text on delimiters: "(^|^)" between
' records and "~~" between fields. syncContactCheck compares a remote contact count with a local
' one. The two import methods wipe a table and refill it row by row through one prepared,
' parameterised insert. Each method opens its own connection from getCmd before the web call and
' closes it on its normal exit paths.
Imports System.Web.HttpUtility
Imports System.Data.SqlClient
Imports System.IO
Imports System.Net

Partial Public Class WelsalixOnline
    ''' <summary>
    ''' Returns how many more contacts the server reports than exist locally, or 0 when the local
    ''' count is equal or higher. For example, a remote count of 120 against a local 100 gives 20,
    ''' while a remote count of 90 gives 0.
    ''' </summary>
    Function syncContactCheck() As Integer
        Dim count_new As Integer = 0
        Dim cmd = getCmd()
        ' The connection is opened before the web round trip and stays open until the final Close,
        ' so the whole HTTP exchange runs while it is held.
        cmd.Connection.Open()
        Dim response As WebResponse
        Dim requestStream As Stream
        ' Sends the same body as the import methods, plus currentAdminID.
        Dim uriString = New Uri(varBMOLink & "APIv2/get_contacts_count.php")

        Dim request__1 As WebRequest = WebRequest.Create(uriString)
        request__1.ContentType = "application/x-www-form-urlencoded"
        request__1.Method = "POST"

        ' The body is ASCII-encoded, and apikey and currentAdminID are concatenated as they stand.
        ' ContentLength must equal the byte count and must be set before GetRequestStream is
        ' called.
        Dim byteArray As Byte() = System.Text.Encoding.ASCII.GetBytes("key=" & apikey & "&currentAdminID=" & currentAdminID)
        request__1.ContentLength = byteArray.Length
        requestStream = request__1.GetRequestStream()
        requestStream.Write(byteArray, 0, byteArray.Length)
        ' A failure while closing the request stream is only shown in a message box. Execution
        ' then still goes on to GetResponse.
        Try
            requestStream.Close()
        Catch ex As Exception
            MsgBox(ex.Message)
        End Try
        response = request__1.GetResponse()
        Dim reader = New StreamReader(response.GetResponseStream())
        ' The body is trimmed, passed through Strip, and trimmed again before it goes to
        ' gUnZip_php.
        Dim responseString = string_func_cls.Strip(reader.ReadToEnd().Trim()).Trim()

        Dim uncompr As String = gUnZip_php(responseString)

        ' The reply is expected as a marker and a number joined by "~~", and the number is read
        ' from element 1. If the marker is present but there is no "~~", reading arrayRes(1)
        ' throws.
        Dim arrayRes As String() = Split(uncompr, "~~")


        ' If the marker is absent, no local query runs and the method returns 0.
        If uncompr.Contains("contactcount") Then
            Dim main_count As Integer = 0

            Dim sql As String = ""

            ' Only customers of the current companyid with offline '0' or '2' are counted, so rows
            ' with any other offline value are left out of the comparison.
            sql = "select count(customeruuid) from customer where companyid = @companyid and (offline = '0' or offline = '2');"
            cmd.CommandText = sql
            cmd.Parameters.Clear()
            cmd.Parameters.AddWithValue("@companyid", companyid)
            main_count = CInt(cmd.ExecuteScalar())

            ' Val reads the leading numeric part of the field and returns 0 for empty or
            ' non-numeric text. A remote count of 0 can never exceed the local count, so the
            ' result stays 0. CInt then rounds the Double.
            Dim gen_count As Integer = CInt(Val(arrayRes(1)))

            If gen_count > main_count Then
                count_new = gen_count - main_count
            End If

        End If

        ' This close is reached only when nothing above has thrown.
        cmd.Connection.Close()

        Return count_new
    End Function
    ''' <summary>
    ''' Replaces the whole local officialreceipt table with the records the server returns. tLabel
    ''' is ByRef and acts as a progress display: its starting text is kept, and for each record it
    ''' is set to that text, a newline and a 1-based counter, so the caller's variable ends with the
    ''' last count.
    ''' </summary>
    Sub importofficialreceipt(ByRef tLabel As String)
        Dim cmd As SqlCommand = getCmd()
        cmd.Connection.Open()
        Dim response As WebResponse
        Dim requestStream As Stream
        Dim uriString = New Uri(varBMOLink & "APIv2/get_officialreceipt.php")

        Dim request__1 As WebRequest = WebRequest.Create(uriString)
        request__1.ContentType = "application/x-www-form-urlencoded"
        request__1.Method = "POST"

        Dim byteArray As Byte() = System.Text.Encoding.ASCII.GetBytes("key=" & apikey)
        request__1.ContentLength = byteArray.Length
        requestStream = request__1.GetRequestStream()
        requestStream.Write(byteArray, 0, byteArray.Length)
        Try
            requestStream.Close()
        Catch ex As Exception
            MsgBox(ex.Message)
        End Try
        response = request__1.GetResponse()
        Dim reader = New StreamReader(response.GetResponseStream())
        Dim responseString = string_func_cls.Strip(reader.ReadToEnd().Trim()).Trim()

        Dim uncompr As String = gUnZip_php(responseString)

        ' Records are separated by "(^|^)" and fields inside a record by "~~". The split runs
        ' before the guard checks below, which test the raw reply rather than the unpacked text.
        Dim arrayRes As String() = Split(uncompr, "(^|^)")

        ' An empty reply or the expiry message exits before the DELETE, so in those cases the
        ' existing local rows are kept.
        If responseString = "" Then
            cmd.Connection.Close()
            Exit Sub
        End If
        If responseString = "Your account expired." Then
            cmd.Connection.Close()
            Exit Sub
        End If

        ' All existing rows are removed before any insert runs, and no transaction wraps the two
        ' steps. If a later record throws, the table holds only the rows inserted before that
        ' record.
        cmd.CommandText = "DELETE FROM officialreceipt;"
        cmd.ExecuteNonQuery()

        cmd.CommandText = "INSERT INTO officialreceipt(orid, oruuid, companyid, orno, customeruuid, branchuuid, ordate, description, receiveperson, discountamount, discountdate, payment_type, paymenttype, card_type, totalamount, unappliedamount, bank_name, chequeno, chequedate, glaccuuid, glchargeuuid, bank_charge, currency_id, currency_rate, [status], RCHQdate, datedelete, datecreation, dateupdate, insertby, updateby, currencyuuid, insertbyuuid, updatebyuuid, refund, ar_refund_voucheruuid, tax_jvuuid, posuuid, pos_payment_hist_uuid, offline) values (@orid, @oruuid, @companyid, @orno, @customeruuid , @branchuuid, @ordate, @description, @receiveperson, @discountamount , @discountdate, @payment_type, @paymenttype, @card_type, @totalamount , @unappliedamount, @bank_name, @chequeno, @chequedate, @glaccuuid , @glchargeuuid, @bank_charge, @currency_id, @currency_rate, @status , @RCHQdate, @datedelete, @datecreation, @dateupdate, @insertby , @updateby,@currencyuuid,@insertbyuuid,@updatebyuuid,@refund, @ar_refund_voucheruuid, @tax_jvuuid, @posuuid, @pos_payment_hist_uuid, @offline)"
        ' The insert text passes through tsql_mysql.t_my_insert before the parameters are
        ' declared.
        cmd.CommandText = tsql_mysql.t_my_insert(cmd.CommandText)
        cmd.Parameters.Clear()

        ' Every parameter is declared once, with its type and size (0 where the type needs no
        ' size), so Prepare can compile the statement once. The loop below only assigns values.
        ' Each name must match a placeholder in the insert text.
        tsql_mysql.t_my_param(cmd, "@orid", SqlDbType.Int, 0)
        tsql_mysql.t_my_param(cmd, "@oruuid", SqlDbType.NVarChar, 40)
        tsql_mysql.t_my_param(cmd, "@companyid", SqlDbType.Int, 0)
        tsql_mysql.t_my_param(cmd, "@orno", SqlDbType.NVarChar, 255)
        tsql_mysql.t_my_param(cmd, "@customeruuid", SqlDbType.NVarChar, 40)
        tsql_mysql.t_my_param(cmd, "@branchuuid", SqlDbType.NVarChar, 40)
        tsql_mysql.t_my_param(cmd, "@ordate", SqlDbType.DateTime, 0)
        tsql_mysql.t_my_param(cmd, "@description", SqlDbType.NVarChar, 255)
        tsql_mysql.t_my_param(cmd, "@receiveperson", SqlDbType.BigInt, 0)
        tsql_mysql.t_my_param(cmd, "@discountamount", SqlDbType.Float, 0)
        tsql_mysql.t_my_param(cmd, "@discountdate", SqlDbType.DateTime, 0)
        tsql_mysql.t_my_param(cmd, "@payment_type", SqlDbType.Int, 0)
        tsql_mysql.t_my_param(cmd, "@paymenttype", SqlDbType.NVarChar, 20)
        tsql_mysql.t_my_param(cmd, "@card_type", SqlDbType.NVarChar, 20)
        tsql_mysql.t_my_param(cmd, "@totalamount", SqlDbType.Float, 0)
        tsql_mysql.t_my_param(cmd, "@unappliedamount", SqlDbType.Float, 0)
        tsql_mysql.t_my_param(cmd, "@bank_name", SqlDbType.NVarChar, 255)
        tsql_mysql.t_my_param(cmd, "@chequeno", SqlDbType.NVarChar, 255)
        tsql_mysql.t_my_param(cmd, "@chequedate", SqlDbType.DateTime, 0)
        tsql_mysql.t_my_param(cmd, "@glaccuuid", SqlDbType.NVarChar, 40)
        tsql_mysql.t_my_param(cmd, "@glchargeuuid", SqlDbType.NVarChar, 40)
        tsql_mysql.t_my_param(cmd, "@bank_charge", SqlDbType.Float, 0)
        tsql_mysql.t_my_param(cmd, "@currency_id", SqlDbType.Int, 0)
        tsql_mysql.t_my_param(cmd, "@currency_rate", SqlDbType.Float, 0)
        tsql_mysql.t_my_param(cmd, "@status", SqlDbType.NVarChar, 20)
        tsql_mysql.t_my_param(cmd, "@RCHQdate", SqlDbType.DateTime, 0)
        tsql_mysql.t_my_param(cmd, "@datedelete", SqlDbType.DateTime, 0)
        tsql_mysql.t_my_param(cmd, "@datecreation", SqlDbType.DateTime, 0)
        tsql_mysql.t_my_param(cmd, "@dateupdate", SqlDbType.DateTime, 0)
        tsql_mysql.t_my_param(cmd, "@insertby", SqlDbType.Int, 0)
        tsql_mysql.t_my_param(cmd, "@updateby", SqlDbType.Int, 0)
        tsql_mysql.t_my_param(cmd, "@currencyuuid", SqlDbType.NVarChar, 40)
        tsql_mysql.t_my_param(cmd, "@insertbyuuid", SqlDbType.NVarChar, 40)
        tsql_mysql.t_my_param(cmd, "@updatebyuuid", SqlDbType.NVarChar, 40)
        tsql_mysql.t_my_param(cmd, "@refund", SqlDbType.Float, 0)
        tsql_mysql.t_my_param(cmd, "@ar_refund_voucheruuid", SqlDbType.NVarChar, 40)
        tsql_mysql.t_my_param(cmd, "@tax_jvuuid", SqlDbType.NVarChar, 40)
        tsql_mysql.t_my_param(cmd, "@posuuid", SqlDbType.NVarChar, 40)
        tsql_mysql.t_my_param(cmd, "@pos_payment_hist_uuid", SqlDbType.NVarChar, 40)
        tsql_mysql.t_my_param(cmd, "@offline", SqlDbType.Int, 0)
        ' Prepare runs after all parameters exist and before the first ExecuteNonQuery.
        cmd.Prepare()

        Dim cnt_label As Integer = 1
        Dim bkp_tLabel As String = tLabel
        ' Empty pieces, such as the one left by a trailing separator, are skipped. An expiry
        ' message found as a record ends the loop, and rows already inserted are kept.
        For Each s As String In arrayRes
            If s = "" Then Continue For
            If s = "Your account expired." Then
                Exit For
            End If
            tLabel = bkp_tLabel & vbNewLine & cnt_label
            cnt_label = cnt_label + 1

            ' Fields are read by position, indexes 0 to 38. A record with fewer fields throws at
            ' the first missing index that is read outside the date Try blocks.
            Dim arrayRec As String()
            arrayRec = Split(s, "~~")
            Dim OrDate As String
            ' Quotes are removed before parsing. If TryParse fails, temp_date keeps Date.MinValue
            ' (year 1), which is below 1900, so the value becomes the "1900-01-01 00:00:00"
            ' sentinel. The Catch gives the same sentinel when field 6 does not exist. A valid
            ' date is rewritten in 24-hour yyyy-MM-dd HH:mm:ss form. TryParse uses the current
            ' culture.
            Try
                Dim temp_date As Date
                Date.TryParse(arrayRec(6).ToString.Replace("'", ""), temp_date)

                If temp_date.Year < 1900 Then
                    OrDate = "1900-01-01 00:00:00"
                Else
                    OrDate = temp_date.ToString("yyyy-MM-dd HH:mm:ss")
                End If
            Catch ex As Exception
                OrDate = "1900-01-01 00:00:00"
            End Try

            ' Same normalisation as the order date, applied to field 10.
            Dim DiscountDate As String
            Try
                Dim temp_date As Date
                Date.TryParse(arrayRec(10).ToString.Replace("'", ""), temp_date)

                If temp_date.Year < 1900 Then
                    DiscountDate = "1900-01-01 00:00:00"
                Else
                    DiscountDate = temp_date.ToString("yyyy-MM-dd HH:mm:ss")
                End If
            Catch ex As Exception
                DiscountDate = "1900-01-01 00:00:00"
            End Try

            ' Same normalisation, applied to field 18.
            Dim Chequedate As String
            Try
                Dim temp_date As Date
                Date.TryParse(arrayRec(18).ToString.Replace("'", ""), temp_date)

                If temp_date.Year < 1900 Then
                    Chequedate = "1900-01-01 00:00:00"
                Else
                    Chequedate = temp_date.ToString("yyyy-MM-dd HH:mm:ss")
                End If
            Catch ex As Exception
                Chequedate = "1900-01-01 00:00:00"
            End Try

            ' Fields 25 to 28 are four consecutive dates, and each one gets the same sentinel
            ' fallback.
            Dim RCHQdate As String
            Try
                Dim temp_date As Date
                Date.TryParse(arrayRec(25).ToString.Replace("'", ""), temp_date)

                If temp_date.Year < 1900 Then
                    RCHQdate = "1900-01-01 00:00:00"
                Else
                    RCHQdate = temp_date.ToString("yyyy-MM-dd HH:mm:ss")
                End If
            Catch ex As Exception
                RCHQdate = "1900-01-01 00:00:00"
            End Try

            Dim datedelete As String
            Try
                Dim temp_date As Date
                Date.TryParse(arrayRec(26).ToString.Replace("'", ""), temp_date)

                If temp_date.Year < 1900 Then
                    datedelete = "1900-01-01 00:00:00"
                Else
                    datedelete = temp_date.ToString("yyyy-MM-dd HH:mm:ss")
                End If
            Catch ex As Exception
                datedelete = "1900-01-01 00:00:00"
            End Try

            Dim datecreation As String
            Try
                Dim temp_date As Date
                Date.TryParse(arrayRec(27).ToString.Replace("'", ""), temp_date)

                If temp_date.Year < 1900 Then
                    datecreation = "1900-01-01 00:00:00"
                Else
                    datecreation = temp_date.ToString("yyyy-MM-dd HH:mm:ss")
                End If
            Catch ex As Exception
                datecreation = "1900-01-01 00:00:00"
            End Try

            Dim dateupdate As String
            Try
                Dim temp_date As Date
                Date.TryParse(arrayRec(28).ToString.Replace("'", ""), temp_date)

                If temp_date.Year < 1900 Then
                    dateupdate = "1900-01-01 00:00:00"
                Else
                    dateupdate = temp_date.ToString("yyyy-MM-dd HH:mm:ss")
                End If
            Catch ex As Exception
                dateupdate = "1900-01-01 00:00:00"
            End Try
            ' Numeric columns go through Val, so an empty or non-numeric field becomes 0 and
            ' "12.5x" becomes 12.5. Text columns are passed unchanged. The date parameters receive
            ' the formatted strings built above.
            cmd.Parameters("@orid").Value = Val(arrayRec(0).ToString)
            cmd.Parameters("@oruuid").Value = arrayRec(1).ToString
            cmd.Parameters("@companyid").Value = Val(arrayRec(2).ToString)
            cmd.Parameters("@orno").Value = arrayRec(3).ToString
            cmd.Parameters("@customeruuid").Value = arrayRec(4).ToString
            cmd.Parameters("@branchuuid").Value = arrayRec(5).ToString
            cmd.Parameters("@ordate").Value = OrDate
            cmd.Parameters("@description").Value = arrayRec(7).ToString
            cmd.Parameters("@receiveperson").Value = Val(arrayRec(8).ToString)
            cmd.Parameters("@discountamount").Value = Val(arrayRec(9).ToString)
            cmd.Parameters("@discountdate").Value = DiscountDate
            cmd.Parameters("@payment_type").Value = Val(arrayRec(11).ToString)
            cmd.Parameters("@paymenttype").Value = arrayRec(12).ToString
            cmd.Parameters("@card_type").Value = arrayRec(13).ToString
            cmd.Parameters("@totalamount").Value = Val(arrayRec(14).ToString)
            cmd.Parameters("@unappliedamount").Value = Val(arrayRec(15).ToString)
            cmd.Parameters("@bank_name").Value = arrayRec(16).ToString
            cmd.Parameters("@chequeno").Value = arrayRec(17).ToString
            cmd.Parameters("@chequedate").Value = Chequedate
            cmd.Parameters("@glaccuuid").Value = arrayRec(19).ToString
            cmd.Parameters("@glchargeuuid").Value = arrayRec(20).ToString
            cmd.Parameters("@bank_charge").Value = Val(arrayRec(21).ToString)
            cmd.Parameters("@currency_id").Value = Val(arrayRec(22).ToString)
            cmd.Parameters("@currency_rate").Value = Val(arrayRec(23).ToString)
            cmd.Parameters("@status").Value = arrayRec(24).ToString
            cmd.Parameters("@RCHQdate").Value = RCHQdate
            cmd.Parameters("@datedelete").Value = datedelete
            cmd.Parameters("@datecreation").Value = datecreation
            cmd.Parameters("@dateupdate").Value = dateupdate
            cmd.Parameters("@insertby").Value = Val(arrayRec(29).ToString)
            cmd.Parameters("@updateby").Value = Val(arrayRec(30).ToString)
            cmd.Parameters("@currencyuuid").Value = arrayRec(31).ToString
            cmd.Parameters("@insertbyuuid").Value = arrayRec(32).ToString
            cmd.Parameters("@updatebyuuid").Value = arrayRec(33).ToString
            cmd.Parameters("@refund").Value = Val(arrayRec(34).ToString)
            cmd.Parameters("@ar_refund_voucheruuid").Value = arrayRec(35).ToString
            cmd.Parameters("@tax_jvuuid").Value = arrayRec(36).ToString
            cmd.Parameters("@posuuid").Value = arrayRec(37).ToString
            cmd.Parameters("@pos_payment_hist_uuid").Value = arrayRec(38).ToString
            ' Every imported row is stored with offline 0, whatever the server sent.
            cmd.Parameters("@offline").Value = 0

            ' One insert per record, reusing the same prepared command with the new values.
            cmd.ExecuteNonQuery()


        Next

        ' The connection is closed only after the loop finishes without an exception.
        cmd.Connection.Close()
    End Sub
    ''' <summary>
    ''' Refreshes officialreceiptdetail in the same way as the receipt import: POST the key, unpack
    ''' and split the reply, delete every local row, then insert one row per record. tLabel shows
    ''' progress in the same way. Unlike the receipt import, this insert text is not passed through
    ''' tsql_mysql.t_my_insert.
    ''' </summary>
    Sub importofficialreceiptdetail(ByRef tLabel As String)
        Dim cmd As SqlCommand = getCmd()
        cmd.Connection.Open()
        Dim response As WebResponse
        Dim requestStream As Stream
        Dim uriString = New Uri(varBMOLink & "APIv2/get_officialreceiptdetail.php")

        Dim request__1 As WebRequest = WebRequest.Create(uriString)
        request__1.ContentType = "application/x-www-form-urlencoded"
        request__1.Method = "POST"

        Dim byteArray As Byte() = System.Text.Encoding.ASCII.GetBytes("key=" & apikey)
        request__1.ContentLength = byteArray.Length
        requestStream = request__1.GetRequestStream()
        requestStream.Write(byteArray, 0, byteArray.Length)
        Try
            requestStream.Close()
        Catch ex As Exception
            MsgBox(ex.Message)
        End Try
        response = request__1.GetResponse()
        Dim reader = New StreamReader(response.GetResponseStream())
        Dim responseString = string_func_cls.Strip(reader.ReadToEnd().Trim()).Trim()

        Dim uncompr As String = gUnZip_php(responseString)

        ' The split uses the same record and field separators as the receipt import.
        Dim arrayRes As String() = Split(uncompr, "(^|^)")

        ' An empty or expired reply leaves the existing local detail rows untouched.
        If responseString = "" Then
            cmd.Connection.Close()
            Exit Sub
        End If
        If responseString = "Your account expired." Then
            cmd.Connection.Close()
            Exit Sub
        End If

        ' All rows are deleted without a transaction, so a record that fails part-way leaves only
        ' the rows inserted before it.
        cmd.CommandText = "DELETE FROM officialreceiptdetail;"
        cmd.ExecuteNonQuery()

        cmd.CommandText = "INSERT INTO officialreceiptdetail(ordtlid, ordtluuid, oruuid, invoiceuuid, invoiceno, amount, remark, datecreation, insertby, companyid, insertbyuuid, RCHQ_update, pos_payment_hist_uuid, customerglaccuuid, offline) values (@ordtlid, @ordtluuid, @oruuid, @invoiceuuid, @invoiceno, @amount, @remark, @datecreation, @insertby, @companyid, @insertbyuuid, @RCHQ_update, @pos_payment_hist_uuid, @customerglaccuuid, @offline)"
        cmd.Parameters.Clear()

        ' Parameters are declared once for the prepared insert. companyid is BigInt here, while
        ' the receipt import declares it as Int.
        tsql_mysql.t_my_param(cmd, "@ordtlid", SqlDbType.Int, 0)
        tsql_mysql.t_my_param(cmd, "@ordtluuid", SqlDbType.NVarChar, 40)
        tsql_mysql.t_my_param(cmd, "@oruuid", SqlDbType.NVarChar, 40)
        tsql_mysql.t_my_param(cmd, "@invoiceuuid", SqlDbType.NVarChar, 40)
        tsql_mysql.t_my_param(cmd, "@invoiceno", SqlDbType.NVarChar, 50)
        tsql_mysql.t_my_param(cmd, "@amount", SqlDbType.Float, 0)
        tsql_mysql.t_my_param(cmd, "@remark", SqlDbType.NVarChar, 4000)
        tsql_mysql.t_my_param(cmd, "@datecreation", SqlDbType.DateTime, 0)
        tsql_mysql.t_my_param(cmd, "@insertby", SqlDbType.Int, 0)
        tsql_mysql.t_my_param(cmd, "@companyid", SqlDbType.BigInt, 0)
        tsql_mysql.t_my_param(cmd, "@insertbyuuid", SqlDbType.NVarChar, 40)
        tsql_mysql.t_my_param(cmd, "@RCHQ_update", SqlDbType.NVarChar, 1)
        tsql_mysql.t_my_param(cmd, "@pos_payment_hist_uuid", SqlDbType.NVarChar, 40)
        tsql_mysql.t_my_param(cmd, "@customerglaccuuid", SqlDbType.NVarChar, 40)
        tsql_mysql.t_my_param(cmd, "@offline", SqlDbType.Int, 0)
        cmd.Prepare()

        Dim cnt_label As Integer = 1
        Dim bkp_tLabel As String = tLabel
        ' Blank pieces are skipped, and the expiry message stops the loop with earlier rows kept.
        For Each s As String In arrayRes
            If s = "" Then Continue For
            If s = "Your account expired." Then
                Exit For
            End If
            tLabel = bkp_tLabel & vbNewLine & cnt_label
            cnt_label = cnt_label + 1

            Dim arrayRec As String()
            ' Each record needs 14 fields, indexes 0 to 13. Index 7 is the only date field.
            arrayRec = Split(s, "~~")
            Dim datecreation As String
            ' An unparsable or missing creation date becomes the "1900-01-01 00:00:00" sentinel. A
            ' parsed date is rewritten in 24-hour yyyy-MM-dd HH:mm:ss form.
            Try
                Dim temp_date As Date
                Date.TryParse(arrayRec(7).ToString.Replace("'", ""), temp_date)

                If temp_date.Year < 1900 Then
                    datecreation = "1900-01-01 00:00:00"
                Else
                    datecreation = temp_date.ToString("yyyy-MM-dd HH:mm:ss")
                End If
            Catch ex As Exception
                datecreation = "1900-01-01 00:00:00"
            End Try
            ' Val turns empty or non-numeric numeric fields into 0. Text fields are copied as
            ' received.
            cmd.Parameters("@ordtlid").Value = Val(arrayRec(0).ToString)
            cmd.Parameters("@ordtluuid").Value = arrayRec(1).ToString
            cmd.Parameters("@oruuid").Value = arrayRec(2).ToString
            cmd.Parameters("@invoiceuuid").Value = arrayRec(3).ToString
            cmd.Parameters("@invoiceno").Value = arrayRec(4).ToString
            cmd.Parameters("@amount").Value = Val(arrayRec(5).ToString)
            cmd.Parameters("@remark").Value = arrayRec(6).ToString
            cmd.Parameters("@datecreation").Value = datecreation
            cmd.Parameters("@insertby").Value = Val(arrayRec(8).ToString)
            cmd.Parameters("@companyid").Value = Val(arrayRec(9).ToString)
            cmd.Parameters("@insertbyuuid").Value = arrayRec(10).ToString
            ' RCHQ_update is declared with size 1, and the field is assigned exactly as received.
            cmd.Parameters("@RCHQ_update").Value = (arrayRec(11).ToString)
            cmd.Parameters("@pos_payment_hist_uuid").Value = arrayRec(12).ToString
            cmd.Parameters("@customerglaccuuid").Value = arrayRec(13).ToString
            ' Imported detail rows are always stored with offline 0.
            cmd.Parameters("@offline").Value = 0

            cmd.ExecuteNonQuery()

        Next

        ' Reached only when no record has thrown.
        cmd.Connection.Close()
    End Sub
End Class
