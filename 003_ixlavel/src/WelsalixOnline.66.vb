' Keeps vendor bill data in step between a local SQL Server database and a remote web API, in both
' directions. importVendorBillDetail posts the API key, decodes the reply with gUnZip_php and
' empties the local vendorbilldetail table. It then refills the table from records split on
' "(^|^)", with fields split on "~~", through one prepared INSERT. uploadVendorBillVoucher reads
' vendorbillvoucher rows whose offline flag is 1, 2 or 3 and posts each one as a form-encoded
' request. Each routine opens the connection from getCmd at its start and closes it at its end;
' the import also writes a running record count into tLabel.
Imports System.Data.SqlClient
Imports MySql.Data.MySqlClient
Imports System.Text
Imports System.IO
Imports System.Web
Imports System.Net

Partial Public Class WelsalixOnline

#Region "Import Function"

    ''' <summary>
    ''' Replaces the whole local vendorbilldetail table with the server's copy. The URI is built by
    ''' plain string concatenation, so varWELSALIXLink must already end with the path separator for
    ''' "APIv2/..." to land in the right place.
    ''' </summary>
    Public Sub importVendorBillDetail(ByRef tLabel As String)
        Dim cmd As SqlCommand = getCmd()
        cmd.Connection.Open()

        Dim response As String
        Dim uri As New Uri(varWELSALIXLink & "APIv2/get_vendor_bill_detail.php")
        Dim request As System.Net.WebRequest
        request = WebRequest.Create(uri)
        request.ContentType = "application/x-www-form-urlencoded"
        request.Method = "POST"

        ' The body carries only the API key. ContentLength is set before the request stream is
        ' opened because the declared length must match the bytes written.
        Dim byteArray As Byte() = Encoding.ASCII.GetBytes("key=" & apikey)
        request.ContentLength = byteArray.Length
        Dim objStream As Stream = request.GetRequestStream()
        objStream.Write(byteArray, 0, byteArray.Length)
        Try
            objStream.Close()
        Catch ex As Exception
            MsgBox(ex.Message)
        End Try

        Dim responseStream As WebResponse = request.GetResponse()

        Dim sr As StreamReader = New StreamReader(responseStream.GetResponseStream)
        ' The reply is stripped and trimmed, then decoded. The empty and expiry checks below test
        ' this raw text, not the decoded response.
        Dim result1 As String = string_func_cls.Strip(sr.ReadToEnd().Trim()).Trim
        response = gUnZip_php(result1)
        Dim lineCount As Integer
        ' Both early exits happen before the DELETE, so an empty reply or an expired account
        ' leaves the existing local rows untouched.
        If result1 = "" Then
            Exit Sub
        ElseIf result1 = "Your account expired." Then
            Exit Sub
        End If
        ' Split with a multi-character delimiter treats "(^|^)" as one literal separator. A
        ' trailing separator yields an empty last element, which the loop skips.
        Dim str() As String = Split(response, "(^|^)")
        ' This is a full replace. After this point the table holds only the rows the loop below
        ' manages to insert.
        cmd.CommandText = "DELETE FROM vendorbilldetail;"
        cmd.ExecuteNonQuery()

        cmd.CommandText = "INSERT INTO vendorbilldetail (billdetailid, billuuid, companyid, itemuuid, itemqty, itemprice, glacc, itemdesc, remark, datecreation, insertby, vbilldtluuid, unituuid, podtluuid, dateupdate, input_tax_code, input_tax_amount, input_tax_type, input_tax_gluuid, input_tax_value, offline) values (@billdetailid, @billuuid, @companyid, @itemuuid, @itemqty, @itemprice, @glacc, @itemdesc, @remark, @datecreation, @insertby, @vbilldtluuid, @unituuid, @podtluuid, @dateupdate, @input_tax_code, @input_tax_amount, @input_tax_type, @input_tax_gluuid, @input_tax_value, @offline)"
        ' The 21 parameters are declared once here and reused for every record. Only their values
        ' change inside the loop.
        cmd.Parameters.Clear()
        tsql_mysql.t_my_param(cmd, "@billdetailid", SqlDbType.Int, 0)
        tsql_mysql.t_my_param(cmd, "@billuuid", SqlDbType.NVarChar, 40)
        tsql_mysql.t_my_param(cmd, "@companyid", SqlDbType.BigInt, 0)
        tsql_mysql.t_my_param(cmd, "@itemuuid", SqlDbType.NVarChar, 40)
        tsql_mysql.t_my_param(cmd, "@itemqty", SqlDbType.Float, 0)
        tsql_mysql.t_my_param(cmd, "@itemprice", SqlDbType.Float, 0)
        tsql_mysql.t_my_param(cmd, "@glacc", SqlDbType.NVarChar, 40)
        tsql_mysql.t_my_param(cmd, "@itemdesc", SqlDbType.NVarChar, 255)
        tsql_mysql.t_my_param(cmd, "@remark", SqlDbType.NVarChar, 3000)
        tsql_mysql.t_my_param(cmd, "@datecreation", SqlDbType.DateTime, 0)
        tsql_mysql.t_my_param(cmd, "@insertby", SqlDbType.Int, 0)
        tsql_mysql.t_my_param(cmd, "@vbilldtluuid", SqlDbType.NVarChar, 40)
        tsql_mysql.t_my_param(cmd, "@unituuid", SqlDbType.NVarChar, 40)
        tsql_mysql.t_my_param(cmd, "@podtluuid", SqlDbType.NVarChar, 40)
        tsql_mysql.t_my_param(cmd, "@dateupdate", SqlDbType.DateTime, 0)
        tsql_mysql.t_my_param(cmd, "@input_tax_code", SqlDbType.NVarChar, 50)
        ' input_tax_amount is declared as text, unlike the Float amount columns, so its field goes
        ' in as the raw string without Val.
        tsql_mysql.t_my_param(cmd, "@input_tax_amount", SqlDbType.NVarChar, 50)
        tsql_mysql.t_my_param(cmd, "@input_tax_type", SqlDbType.NVarChar, 50)
        tsql_mysql.t_my_param(cmd, "@input_tax_gluuid", SqlDbType.NVarChar, 50)
        tsql_mysql.t_my_param(cmd, "@input_tax_value", SqlDbType.Float, 0)
        tsql_mysql.t_my_param(cmd, "@offline", SqlDbType.Int, 0)
        ' The command is prepared once, before the loop, so each row only rebinds values and
        ' executes.
        cmd.Prepare()
        lineCount = 1
        Dim tmpLabel As String = tLabel
        For Each line As String In str
            If line = "" Then Continue For
            ' An expiry message inside the data stops the loop at once. Rows inserted before it
            ' stay, and the DELETE has already run.
            If line = "Your account expired." Then
                MsgBox("Your online account expired, please do not use serial online.")
                Exit For
            End If

            ' tLabel is ByRef, so the caller sees the original label plus a new line and the
            ' count. For example, "Importing" becomes "Importing" + CRLF + "3" on the third
            ' non-blank record. Blank records do not advance the count.
            tLabel = tmpLabel & vbCrLf & lineCount
            lineCount = lineCount + 1

            ' Each record needs at least 20 fields (indexes 0 to 19). Indexes 9 and 14 are read
            ' inside Try blocks, but a shorter record throws at the parameter assignments below
            ' and ends the import.
            Dim str2() As String = Split(line, "~~")
            Dim dateCreation As String
            Dim dateUpdate As String
            Dim tmpDate As Date

            Try
                ' The TryParse result is ignored. On failure tmpDate is set to Date.MinValue (year
                ' 1), which the year test maps to the 1900 sentinel. Single quotes are removed
                ' first, so a quoted value still parses.
                Date.TryParse(str2(9).ToString.Replace("'", ""), tmpDate)
                If tmpDate.Year < 1900 Then
                    dateCreation = "1900-01-01 00:00:00"
                Else
                    dateCreation = tmpDate.ToString("yyyy-MM-dd HH:mm:ss")
                End If
            Catch ex As Exception
                dateCreation = "1900-01-01 00:00:00"
            End Try
            Try
                ' tmpDate is reused, but TryParse overwrites it with Date.MinValue on failure, so
                ' a good creation date never leaks into a bad update date.
                Date.TryParse(str2(14).ToString.Replace("'", ""), tmpDate)
                If tmpDate.Year < 1900 Then
                    dateUpdate = "1900-01-01 00:00:00"
                Else
                    dateUpdate = tmpDate.ToString("yyyy-MM-dd HH:mm:ss")
                End If
            Catch ex As Exception
                dateUpdate = "1900-01-01 00:00:00"
            End Try

            ' Val reads the leading number and stops at the first invalid character. For example,
            ' "12abc" gives 12 and "" gives 0, so numeric columns get 0 instead of an error.
            cmd.Parameters("@billdetailid").Value = Val(str2(0).ToString)
            cmd.Parameters("@billuuid").Value = str2(1).ToString
            cmd.Parameters("@companyid").Value = Val(str2(2).ToString)
            cmd.Parameters("@itemuuid").Value = str2(3).ToString
            cmd.Parameters("@itemqty").Value = Val(str2(4).ToString)
            cmd.Parameters("@itemprice").Value = Val(str2(5).ToString)
            cmd.Parameters("@glacc").Value = str2(6).ToString
            cmd.Parameters("@itemdesc").Value = str2(7).ToString
            cmd.Parameters("@remark").Value = str2(8).ToString
            ' Dates are bound as yyyy-MM-dd HH:mm:ss strings to DateTime parameters, which leaves
            ' the conversion to the provider.
            cmd.Parameters("@datecreation").Value = dateCreation
            ' insertby is declared Int but receives the raw string, not Val, so a non-numeric
            ' value depends on the provider's conversion.
            cmd.Parameters("@insertby").Value = str2(10).ToString
            cmd.Parameters("@vbilldtluuid").Value = str2(11).ToString
            cmd.Parameters("@unituuid").Value = str2(12).ToString
            cmd.Parameters("@podtluuid").Value = str2(13).ToString
            cmd.Parameters("@dateupdate").Value = dateUpdate
            cmd.Parameters("@input_tax_code").Value = str2(15).ToString
            cmd.Parameters("@input_tax_amount").Value = str2(16).ToString
            cmd.Parameters("@input_tax_type").Value = str2(17).ToString
            cmd.Parameters("@input_tax_gluuid").Value = str2(18).ToString
            cmd.Parameters("@input_tax_value").Value = Val(str2(19).ToString)
            cmd.Parameters("@offline").Value = 0

            cmd.ExecuteNonQuery()
        Next
        cmd.Connection.Close()
    End Sub

#End Region


#Region "Upload Function"

    ''' <summary>
    ''' Sends each locally flagged voucher to set_vendor_bill_voucher.php, under API/ rather than
    ''' APIv2/, with one POST per row while the reader stays open. The offline flag is not changed
    ''' here, so the same rows are selected again on the next call.
    ''' </summary>
    Public Sub uploadVendorBillVoucher(ByRef tLabel As String)
        Dim cmd As SqlCommand = getCmd()
        cmd.Connection.Open()
        Dim reader As SqlDataReader
        Dim tmpLabel As String
        Dim gluuid As String
        Dim dateCreation As String
        Dim dateUpdate As String
        Dim dateDelete As String
        Dim voucherdate As String
        Dim discountdate As String
        Dim chequedate As String
        Dim RCHQdate As String
        Dim tmpDate As Date
        Dim uri2 As New Uri(varWELSALIXLink & "API/set_vendor_bill_voucher.php")
        ' offline is compared as quoted strings '1', '2' and '3'. Rows with any other value,
        ' including 0, are never sent.
        cmd.CommandText = "select * from vendorbillvoucher where offline = '1' or offline= '2' or offline = '3';"
        reader = cmd.ExecuteReader()
        gluuid = ""
        Dim lineCount As Integer
        lineCount = 1

        tmpLabel = tLabel
        Do While reader.Read
            ' A new WebRequest is created for every row because a request cannot be sent again
            ' once its stream is written.
            Dim request As System.Net.WebRequest = WebRequest.Create(uri2)
            request.ContentType = "application/x-www-form-urlencoded"
            request.Method = "POST"

            Try
                ' Unlike the import, there is no year check here. A NULL column gives "" from
                ' ToString, TryParse fails and leaves Date.MinValue, and the value is sent as
                ' "0001-01-01 00:00:00". The Catch fallback runs only if reading or formatting
                ' throws.
                Date.TryParse(reader("voucherdate").ToString, tmpDate)
                voucherdate = tmpDate.ToString("yyyy-MM-dd HH:mm:ss")
            Catch ex As Exception
                voucherdate = "1900-01-01 00:00:00"
            End Try
            Try
                Date.TryParse(reader("discountdate").ToString, tmpDate)
                discountdate = tmpDate.ToString("yyyy-MM-dd HH:mm:ss")
            Catch ex As Exception
                discountdate = "1900-01-01 00:00:00"
            End Try

            Try
                Date.TryParse(reader("chequedate").ToString, tmpDate)
                chequedate = tmpDate.ToString("yyyy-MM-dd HH:mm:ss")
            Catch ex As Exception
                chequedate = "1900-01-01 00:00:00"
            End Try

            Try
                Date.TryParse(reader("RCHQdate").ToString, tmpDate)
                RCHQdate = tmpDate.ToString("yyyy-MM-dd HH:mm:ss")
            Catch ex As Exception
                RCHQdate = "1900-01-01 00:00:00"
            End Try

            Try
                Date.TryParse(reader("datedelete").ToString, tmpDate)
                dateDelete = tmpDate.ToString("yyyy-MM-dd HH:mm:ss")
            Catch ex As Exception
                dateDelete = "1900-01-01 00:00:00"
            End Try
            Try
                Date.TryParse(reader("datecreation").ToString, tmpDate)
                dateCreation = tmpDate.ToString("yyyy-MM-dd HH:mm:ss")
            Catch ex As Exception
                dateCreation = "1900-01-01 00:00:00"
            End Try
            Try
                Date.TryParse(reader("dateupdate").ToString, tmpDate)
                dateUpdate = tmpDate.ToString("yyyy-MM-dd HH:mm:ss")
            Catch ex As Exception
                dateUpdate = "1900-01-01 00:00:00"
            End Try


            Dim textEncoding As Encoding = Encoding.ASCII
            ' Encoding.ASCII turns any non-ASCII character in a text column into '?'. billdate is
            ' sent in its raw ToString form, not in the formatted pattern used for the other
            ' dates.
            Dim byteData As Byte() = textEncoding.GetBytes("key=" & apikey &
                                            "&voucherid=" & reader("voucherid").ToString() &
                                            "&voucheruuid=" & reader("voucheruuid").ToString() &
                                            "&companyid=" & reader("companyid").ToString() &
                                            "&vouchertype=" & reader("vouchertype").ToString() &
                                            "&branchuuid=" & reader("branchuuid").ToString() &
                                            "&department_id=" & reader("department_id").ToString() &
                                            "&section_id=" & reader("section_id").ToString() &
                                            "&voucherno=" & reader("voucherno").ToString() &
                                            "&vendoruuid=" & reader("vendoruuid").ToString() &
                                            "&voucherdate=" & voucherdate &
                                            "&description=" & reader("description").ToString() &
                                            "&remark=" & reader("remark").ToString() &
                                            "&paymentperson=" & reader("paymentperson").ToString() &
                                            "&discountamount=" & reader("discountamount").ToString() &
                                            "&discountdate=" & discountdate &
                                            "&payment_type=" & reader("payment_type").ToString() &
                                            "&paymenttype=" & reader("paymenttype").ToString() &
                                            "&totalamount=" & reader("totalamount").ToString() &
                                            "&totalpoints=" & reader("totalpoints").ToString() &
                                            "&unappliedamount=" & reader("unappliedamount").ToString() &
                                            "&bankcode=" & reader("bankcode").ToString() &
                                            "&chequeno=" & reader("chequeno").ToString() &
                                            "&chequedate=" & chequedate &
                                            "&billdate=" & reader("billdate").ToString() &
                                            "&glaccuuid=" & reader("glaccuuid").ToString() &
                                            "&glchargeuuid=" & reader("glchargeuuid").ToString() &
                                            "&bank_charge=" & reader("bank_charge").ToString() &
                                            "&bank_charge_tax_gluuid=" & reader("bank_charge_tax_gluuid").ToString() &
                                            "&bank_charge_tax_amount=" & reader("bank_charge_tax_amount").ToString() &
                                            "&bank_charge_tax_value=" & reader("bank_charge_tax_value").ToString() &
                                            "&acknowledged=" & reader("acknowledged").ToString() &
                                            "&is_RCHQ=" & reader("is_RCHQ").ToString() &
                                            "&RCHQdate=" & RCHQdate &
                                            "&datedelete=" & dateDelete &
                                            "&datecreation=" & dateCreation &
                                            "&dateupdate=" & dateUpdate &
                                            "&insertby=" & reader("insertby").ToString() &
                                            "&insertbyuuid=" & reader("insertbyuuid").ToString() &
                                            "&updateby=" & reader("updateby").ToString() &
                                            "&updatebyuuid=" & reader("updatebyuuid").ToString() &
                                            "&offline=" & reader("offline").ToString())

            ' reqStream starts as Nothing so the Close below is reached even when GetRequestStream
            ' fails. In that case Close raises a null reference exception, which the Catch shows
            ' in a message box.
            Dim reqStream As Stream = Nothing
            ' Send and receive errors are swallowed here, so one failed row does not stop the loop
            ' over the remaining vendorbillvoucher rows.
            Try
                request.ContentLength = byteData.Length
                reqStream = request.GetRequestStream()
                reqStream.Write(byteData, 0, byteData.Length)

                Dim ResponseStream As WebResponse = request.GetResponse()
                Dim sr As StreamReader = New StreamReader(ResponseStream.GetResponseStream)
                ' The reply is read, which completes the exchange, but result is never checked, so
                ' a server-side rejection goes unnoticed.
                Dim result As String = string_func_cls.Strip(sr.ReadToEnd().Trim()).Trim

            Catch ex As Exception

            End Try
            Try
                reqStream.Close()
            Catch ex As Exception
                MsgBox(ex.Message)
            End Try

        Loop

        ' The reader must be closed before the connection because it holds that connection for its
        ' whole lifetime.
        reader.Close()

        cmd.Connection.Close()
    End Sub

#End Region

End Class
