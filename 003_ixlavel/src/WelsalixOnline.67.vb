' Keeps the local vendor bill voucher, voucher detail and petty cash notes preset tables in step
' with a remote web API. The import routines POST the API key, strip and decompress the reply with
' string_func_cls.Strip and gUnZip_php, and split it into records on "(^|^)" and into fields on
' "~~". They then empty the local table and insert every record again through one prepared,
' parameterized INSERT, with offline set to 0. The upload routines read the rows whose offline
' flag is 1, 2 or 3 and POST each row as form fields, one request per row. Every routine opens the
' connection it gets from getCmd at the start and closes it at the end; tLabel is the caller's
' progress text.
Imports System.Data
Imports System.Data.SqlClient
Imports System
Imports System.IO
Imports System.Runtime.InteropServices


Partial Public Class WelsalixOnline

#Region "VENDOR BILL VOUCHER"
    ''' <summary>
    ''' Replaces the whole local vendorbillvoucher table with the server's copy. tLabel is passed
    ''' ByRef so that it ends up holding the original text plus the number of the last record
    ''' processed.
    ''' </summary>
    Sub importVendorBillVoucher(ByRef tLabel As String)
        ' The same command object is reused for the DELETE and for every INSERT, so it must keep
        ' this one open connection until the loop ends.
        Dim cmd As SqlCommand = getCmd()
        cmd.Connection.Open()

        Dim s As Uri
        Dim request As System.Net.WebRequest
        Dim dataStream As System.IO.Stream


        Dim sr As System.IO.StreamReader
        Dim response As System.Net.WebResponse


        Dim s_body As String

        ' The body holds only the key, so the server decides which vouchers to return.
        s_body = "key=" & apikey

        ' Imports go to the APIv2 endpoints, while the uploads below use the API folder.
        s = New Uri(varWELSALIXLink & "APIv2/get_vendor_bill_voucher.php")
        request = System.Net.WebRequest.Create(s)
        request.ContentType = "application/x-www-form-urlencoded"
        request.Method = "POST"
        ' ContentLength must equal the byte count actually written, so it is set from the encoded
        ' array and not from the string length.
        Dim byteArray As Byte() = System.Text.Encoding.ASCII.GetBytes(s_body)
        request.ContentLength = byteArray.Length
        dataStream = request.GetRequestStream()
        dataStream.Write(byteArray, 0, byteArray.Length)

        Try
            ' The request stream has to be closed before GetResponse, because closing it completes
            ' the body being sent.
            dataStream.Close()

        Catch ex As Exception
            MsgBox(ex.Message)
        End Try

        ' A network or HTTP failure here is not caught, so it escapes before the table is touched
        ' and the local rows stay as they were.
        response = request.GetResponse()
        sr = New System.IO.StreamReader(response.GetResponseStream)
        ' Strip runs on the trimmed raw text, and the result is trimmed again before it is
        ' decompressed and compared below.
        Dim st_readToEnd As String = string_func_cls.Strip(sr.ReadToEnd.Trim).Trim
        ' Decompression runs before the empty and expired checks, and those checks look at the raw
        ' text, not at categ_out.
        Dim categ_out As String = gUnZip_php(st_readToEnd)


        ' An empty reply or the expiry message ends the import before the DELETE runs, so the
        ' existing local data is kept.
        If st_readToEnd = "" Then
            Exit Sub
        ElseIf st_readToEnd = "Your account expired." Then
            Exit Sub
        End If
        Dim varb() As String
        ' Records are separated by the literal "(^|^)"; an empty entry, such as one left by a
        ' trailing separator, is skipped in the loop.
        varb = Split(categ_out, "(^|^)")

        ' This is a full replace with no transaction around it. If any later insert throws, the
        ' table keeps only the rows inserted up to that point.
        cmd.CommandText = "DELETE FROM vendorbillvoucher;"
        cmd.ExecuteNonQuery()

        ' The column order here matches the field order in each "~~" record: field 0 is voucherid
        ' and field 39 is updatebyuuid, while offline is always set locally.
        cmd.CommandText = "INSERT INTO vendorbillvoucher (voucherid, voucheruuid, companyid, vouchertype, branchuuid, department_id, section_id, voucherno, vendoruuid, voucherdate, description, remark, paymentperson, discountamount, discountdate, payment_type, paymenttype, totalamount, totalpoints, unappliedamount, bankcode, chequeno, chequedate, billdate, glaccuuid, glchargeuuid, bank_charge, bank_charge_tax_gluuid, bank_charge_tax_amount, bank_charge_tax_value, acknowledged, is_RCHQ, RCHQdate, datedelete, datecreation, dateupdate, insertby, insertbyuuid, updateby, updatebyuuid, offline) values (@voucherid, @voucheruuid, @companyid, @vouchertype, @branchuuid, @department_id, @section_id, @voucherno, @vendoruuid, @voucherdate, @description, @remark, @paymentperson, @discountamount, @discountdate, @payment_type, @paymenttype, @totalamount, @totalpoints, @unappliedamount, @bankcode, @chequeno, @chequedate, @billdate, @glaccuuid, @glchargeuuid, @bank_charge, @bank_charge_tax_gluuid, @bank_charge_tax_amount, @bank_charge_tax_value, @acknowledged, @is_RCHQ, @RCHQdate, @datedelete, @datecreation, @dateupdate, @insertby, @insertbyuuid, @updateby, @updatebyuuid, @offline)"
        ' Parameters are created once with explicit types and sizes. Prepare needs a size for each
        ' NVarChar parameter, and every row then reuses the same parameter objects by name.
        cmd.Parameters.Clear()
        t_my_param(cmd, "@voucherid", SqlDbType.Int, 0)
        t_my_param(cmd, "@voucheruuid", SqlDbType.NVarChar, 40)
        t_my_param(cmd, "@companyid", SqlDbType.Int, 0)
        t_my_param(cmd, "@vouchertype", SqlDbType.NVarChar, 20)
        t_my_param(cmd, "@branchuuid", SqlDbType.NVarChar, 40)
        t_my_param(cmd, "@department_id", SqlDbType.Int, 0)
        t_my_param(cmd, "@section_id", SqlDbType.Int, 0)
        t_my_param(cmd, "@voucherno", SqlDbType.NVarChar, 255)
        t_my_param(cmd, "@vendoruuid", SqlDbType.NVarChar, 40)

        t_my_param(cmd, "@voucherdate", SqlDbType.DateTime, 0)
        t_my_param(cmd, "@description", SqlDbType.NVarChar, 255)
        t_my_param(cmd, "@remark", SqlDbType.NVarChar, 255)
        t_my_param(cmd, "@paymentperson", SqlDbType.BigInt, 0)
        t_my_param(cmd, "@discountamount", SqlDbType.Float, 0)
        t_my_param(cmd, "@discountdate", SqlDbType.DateTime, 0)
        t_my_param(cmd, "@payment_type", SqlDbType.Int, 0)
        t_my_param(cmd, "@paymenttype", SqlDbType.NVarChar, 100)
        t_my_param(cmd, "@totalamount", SqlDbType.Float, 0)
        t_my_param(cmd, "@totalpoints", SqlDbType.Float, 0)
        t_my_param(cmd, "@unappliedamount", SqlDbType.Float, 0)
        t_my_param(cmd, "@bankcode", SqlDbType.NVarChar, 255)
        t_my_param(cmd, "@chequeno", SqlDbType.NVarChar, 255)
        t_my_param(cmd, "@chequedate", SqlDbType.DateTime, 0)
        t_my_param(cmd, "@billdate", SqlDbType.NVarChar, 255)
        t_my_param(cmd, "@glaccuuid", SqlDbType.NVarChar, 40)
        t_my_param(cmd, "@glchargeuuid", SqlDbType.NVarChar, 40)
        t_my_param(cmd, "@bank_charge", SqlDbType.Float, 0)
        t_my_param(cmd, "@bank_charge_tax_gluuid", SqlDbType.NVarChar, 40)
        t_my_param(cmd, "@bank_charge_tax_amount", SqlDbType.Float, 0)
        t_my_param(cmd, "@bank_charge_tax_value", SqlDbType.Float, 0)
        t_my_param(cmd, "@acknowledged", SqlDbType.Int, 0)
        t_my_param(cmd, "@is_RCHQ", SqlDbType.NVarChar, 5)
        t_my_param(cmd, "@RCHQdate", SqlDbType.DateTime, 0)
        t_my_param(cmd, "@datedelete", SqlDbType.DateTime, 0)
        t_my_param(cmd, "@datecreation", SqlDbType.DateTime, 0)
        t_my_param(cmd, "@dateupdate", SqlDbType.DateTime, 0)

        Dim rowcount As Integer
        t_my_param(cmd, "@insertby", SqlDbType.Int, 0)
        t_my_param(cmd, "@insertbyuuid", SqlDbType.NVarChar, 40)
        t_my_param(cmd, "@updateby", SqlDbType.Int, 0)
        t_my_param(cmd, "@updatebyuuid", SqlDbType.NVarChar, 40)
        t_my_param(cmd, "@offline", SqlDbType.Int, 0)

        cmd.Prepare()

        ' rowcount counts only the records that reach the insert step, so empty entries do not
        ' advance the number shown in tLabel.
        rowcount = 1
        Dim tl As String = tLabel
        Dim datedelete_str As String
        Dim datecreation_str As String
        Dim dateupdate_str As String
        Dim voucherdate_str As String
        Dim discountdate_str As String
        Dim chequedate_str As String
        Dim RCHQdate_str As String
        Dim s_datevalue As DateTime
        ' Each record must have at least 40 fields. Only the date lookups are inside Try blocks; a
        ' shorter record throws at the first direct index and ends the import.
        For Each l_vbvoucher As String In varb
            If l_vbvoucher = "" Then
                Continue For
            ElseIf l_vbvoucher = "Your account expired." Then
                MsgBox("Your online account expired, please do not use serial online.")
                Exit For
            End If
            ' tl keeps the caller's original text, so the label shows that text followed by a line
            ' break and the count, for example "Vendor vouchers" then "3", instead of piling up
            ' the numbers.
            tLabel = tl & vbCrLf & rowcount
            rowcount = rowcount + 1
            Dim varb_vbvoucher() As String
            varb_vbvoucher = Split(l_vbvoucher, "~~")
            Try
                ' Single quotes are removed before parsing. When TryParse fails it sets
                ' s_datevalue to DateTime.MinValue (year 1), so a value from an earlier field
                ' cannot carry over.
                DateTime.TryParse(varb_vbvoucher(9).ToString.Replace("'", ""), s_datevalue)
                ' Any unparseable or pre-1900 value becomes the fixed "1900-01-01 00:00:00" text,
                ' which keeps the DateTime column filled instead of holding an out-of-range date.
                If s_datevalue.Year < 1900 Then
                    voucherdate_str = "1900-01-01 00:00:00"
                Else
                    voucherdate_str = s_datevalue.ToString("yyyy-MM-dd HH:mm:ss")
                End If
            Catch ex As Exception
                voucherdate_str = "1900-01-01 00:00:00"
            End Try
            Try
                ' The same normalisation is applied to fields 14, 22, 32, 33, 34 and 35. Each one
                ' has its own Try so that a bad field only defaults itself.
                DateTime.TryParse(varb_vbvoucher(14).ToString.Replace("'", ""), s_datevalue)
                If s_datevalue.Year < 1900 Then
                    discountdate_str = "1900-01-01 00:00:00"
                Else
                    discountdate_str = s_datevalue.ToString("yyyy-MM-dd HH:mm:ss")
                End If
            Catch ex As Exception
                discountdate_str = "1900-01-01 00:00:00"
            End Try
            Try
                DateTime.TryParse(varb_vbvoucher(22).ToString.Replace("'", ""), s_datevalue)
                If s_datevalue.Year < 1900 Then
                    chequedate_str = "1900-01-01 00:00:00"
                Else
                    chequedate_str = s_datevalue.ToString("yyyy-MM-dd HH:mm:ss")
                End If
            Catch ex As Exception
                chequedate_str = "1900-01-01 00:00:00"
            End Try

            Try
                DateTime.TryParse(varb_vbvoucher(32).ToString.Replace("'", ""), s_datevalue)
                If s_datevalue.Year < 1900 Then
                    RCHQdate_str = "1900-01-01 00:00:00"
                Else
                    RCHQdate_str = s_datevalue.ToString("yyyy-MM-dd HH:mm:ss")
                End If
            Catch ex As Exception
                RCHQdate_str = "1900-01-01 00:00:00"
            End Try

            Try
                DateTime.TryParse(varb_vbvoucher(33).ToString.Replace("'", ""), s_datevalue)
                If s_datevalue.Year < 1900 Then
                    datedelete_str = "1900-01-01 00:00:00"
                Else
                    datedelete_str = s_datevalue.ToString("yyyy-MM-dd HH:mm:ss")
                End If
            Catch ex As Exception
                datedelete_str = "1900-01-01 00:00:00"
            End Try

            Try
                DateTime.TryParse(varb_vbvoucher(34).ToString.Replace("'", ""), s_datevalue)
                If s_datevalue.Year < 1900 Then
                    datecreation_str = "1900-01-01 00:00:00"
                Else
                    datecreation_str = s_datevalue.ToString("yyyy-MM-dd HH:mm:ss")
                End If
            Catch ex As Exception
                datecreation_str = "1900-01-01 00:00:00"
            End Try

            Try
                DateTime.TryParse(varb_vbvoucher(35).ToString.Replace("'", ""), s_datevalue)
                If s_datevalue.Year < 1900 Then
                    dateupdate_str = "1900-01-01 00:00:00"
                Else
                    dateupdate_str = s_datevalue.ToString("yyyy-MM-dd HH:mm:ss")
                End If
            Catch ex As Exception
                dateupdate_str = "1900-01-01 00:00:00"
            End Try

            ' Val turns numeric text into a Double and yields 0 for text that does not start with
            ' a number, so "12abc" stores 12 and "" stores 0.
            cmd.Parameters("@voucherid").Value = Val(varb_vbvoucher(0).ToString)
            cmd.Parameters("@voucheruuid").Value = varb_vbvoucher(1).ToString
            cmd.Parameters("@companyid").Value = Val(varb_vbvoucher(2).ToString)
            cmd.Parameters("@vouchertype").Value = varb_vbvoucher(3).ToString
            cmd.Parameters("@branchuuid").Value = varb_vbvoucher(4).ToString
            cmd.Parameters("@department_id").Value = Val(varb_vbvoucher(5).ToString)
            cmd.Parameters("@section_id").Value = Val(varb_vbvoucher(6).ToString)
            cmd.Parameters("@voucherno").Value = varb_vbvoucher(7).ToString
            cmd.Parameters("@vendoruuid").Value = varb_vbvoucher(8).ToString

            ' The dates are passed as normalised text to DateTime parameters and converted when
            ' the command runs.
            cmd.Parameters("@voucherdate").Value = voucherdate_str
            cmd.Parameters("@description").Value = varb_vbvoucher(10).ToString
            cmd.Parameters("@remark").Value = varb_vbvoucher(11).ToString
            cmd.Parameters("@paymentperson").Value = Val(varb_vbvoucher(12).ToString)
            cmd.Parameters("@discountamount").Value = Val(varb_vbvoucher(13).ToString)
            cmd.Parameters("@discountdate").Value = discountdate_str
            cmd.Parameters("@payment_type").Value = Val(varb_vbvoucher(15).ToString)
            cmd.Parameters("@paymenttype").Value = varb_vbvoucher(16).ToString
            cmd.Parameters("@totalamount").Value = Val(varb_vbvoucher(17).ToString)
            cmd.Parameters("@totalpoints").Value = Val(varb_vbvoucher(18).ToString)
            cmd.Parameters("@unappliedamount").Value = Val(varb_vbvoucher(19).ToString)
            cmd.Parameters("@bankcode").Value = varb_vbvoucher(20).ToString
            cmd.Parameters("@chequeno").Value = varb_vbvoucher(21).ToString
            cmd.Parameters("@chequedate").Value = chequedate_str
            ' billdate is a text column, so field 23 is stored as received, without the date
            ' handling used for the DateTime fields.
            cmd.Parameters("@billdate").Value = varb_vbvoucher(23).ToString
            cmd.Parameters("@glaccuuid").Value = varb_vbvoucher(24).ToString
            cmd.Parameters("@glchargeuuid").Value = varb_vbvoucher(25).ToString
            cmd.Parameters("@bank_charge").Value = Val(varb_vbvoucher(26).ToString)
            cmd.Parameters("@bank_charge_tax_gluuid").Value = varb_vbvoucher(27).ToString
            cmd.Parameters("@bank_charge_tax_amount").Value = Val(varb_vbvoucher(28).ToString)
            cmd.Parameters("@bank_charge_tax_value").Value = Val(varb_vbvoucher(29).ToString)
            cmd.Parameters("@acknowledged").Value = Val(varb_vbvoucher(30).ToString)
            cmd.Parameters("@is_RCHQ").Value = varb_vbvoucher(31).ToString
            cmd.Parameters("@RCHQdate").Value = RCHQdate_str

            cmd.Parameters("@datedelete").Value = datedelete_str
            cmd.Parameters("@datecreation").Value = datecreation_str
            cmd.Parameters("@dateupdate").Value = dateupdate_str


            cmd.Parameters("@insertby").Value = Val(varb_vbvoucher(36).ToString)
            cmd.Parameters("@insertbyuuid").Value = varb_vbvoucher(37).ToString
            cmd.Parameters("@updateby").Value = Val(varb_vbvoucher(38).ToString)
            cmd.Parameters("@updatebyuuid").Value = varb_vbvoucher(39).ToString
            ' Imported rows are marked 0, so the upload routines, which select only offline values
            ' 1 to 3, do not send them back.
            cmd.Parameters("@offline").Value = 0

            ' Each record is one round trip on the prepared statement. A constraint or conversion
            ' error here stops the loop and leaves the rows already inserted in place.
            cmd.ExecuteNonQuery()
        Next
        cmd.Connection.Close()
    End Sub
    ''' <summary>
    ''' Sends each vendorbillvoucher_detail row that is flagged 1, 2 or 3 to the server, one POST
    ''' per row. The server's reply is read but not checked, and nothing here changes the local
    ''' offline flag.
    ''' </summary>
    Sub uploadVendorBillVoucherDetail(ByRef tLabel As String)
        Dim str_file As String
        Dim cmd As SqlCommand = getCmd()
        Dim read_x As SqlDataReader
        cmd.Connection.Open()

        Dim s As Uri

        ' The endpoint is built once and reused; a new WebRequest is still needed for each row,
        ' because a WebRequest can be sent only once.
        s = New Uri(varWELSALIXLink & "API/set_vendor_bill_voucher_detail.php")
        ' The reader keeps this connection busy until it is closed, so no other command can run on
        ' cmd while the loop is going.
        cmd.CommandText = "select * from vendorbillvoucher_detail where offline = '1' or offline= '2' or offline = '3';"
        read_x = cmd.ExecuteReader

        str_file = ""
        Dim s_datevalue_x As DateTime
        Dim s_datevalue As String

        Dim rowcount As Integer
        rowcount = 1
        Dim tl As String = tLabel
        While read_x.Read
            Dim request As System.Net.WebRequest
            Dim dataStream As System.IO.Stream
            Dim encoding_x As System.Text.Encoding
            Dim sr As System.IO.StreamReader
            Dim byteArray As Byte()
            Dim response As System.Net.WebResponse


            Dim s_body As String


            request = System.Net.WebRequest.Create(s)
            request.ContentType = "application/x-www-form-urlencoded"
            request.Method = "POST"
            Try
                ' Unlike the import, this has no pre-1900 check. A creation date that fails to
                ' parse is sent as the MinValue text "0001-01-01 00:00:00", and the Catch default
                ' is used only if an exception is thrown.
                DateTime.TryParse(read_x("datecreation").ToString, s_datevalue_x)
                s_datevalue = s_datevalue_x.ToString("yyyy-MM-dd HH:mm:ss")
            Catch ex As Exception
                s_datevalue = "1900-01-01 00:00:00"
            End Try

            ' Encoding.ASCII turns any non-ASCII character in a value into '?', and the values are
            ' joined as they are, so the body shows exactly what the server receives.
            encoding_x = System.Text.Encoding.ASCII
            s_body = "key=" & apikey
            s_body = s_body & "&voucherdtlid=" & read_x("voucherdtlid").ToString
            s_body = s_body & "&voucherdtluuid=" & read_x("voucherdtluuid").ToString
            s_body = s_body & "&companyid=" & read_x("companyid").ToString

            s_body = s_body & "&voucheruuid=" & read_x("voucheruuid").ToString
            s_body = s_body & "&billuuid=" & read_x("billuuid").ToString
            s_body = s_body & "&invoiceno=" & read_x("invoiceno").ToString
            s_body = s_body & "&amount=" & read_x("amount").ToString
            s_body = s_body & "&points=" & read_x("points").ToString
            s_body = s_body & "&type=" & read_x("type").ToString
            s_body = s_body & "&remark=" & read_x("remark").ToString
            s_body = s_body & "&datecreation=" & s_datevalue
            s_body = s_body & "&insertby=" & read_x("insertby").ToString
            s_body = s_body & "&itemuuid=" & read_x("itemuuid").ToString
            s_body = s_body & "&itemqty=" & read_x("itemqty").ToString
            ' The row's own offline value (1, 2 or 3) is sent along with the row.
            s_body = s_body & "&offline=" & read_x("offline").ToString
            byteArray = encoding_x.GetBytes(s_body)
            ' dataStream is reset so that, if GetRequestStream throws, the Close below gets
            ' Nothing and the resulting error is shown through MsgBox.
            dataStream = Nothing
            ' Errors while sending or reading the reply are swallowed here, so one failed row does
            ' not stop the rows after it.
            Try
                request.ContentLength = byteArray.Length
                dataStream = request.GetRequestStream()
                dataStream.Write(byteArray, 0, byteArray.Length)

                response = request.GetResponse()
                sr = New System.IO.StreamReader(response.GetResponseStream)
                Dim st_readToEnd As String = string_func_cls.Strip(sr.ReadToEnd.Trim).Trim

            Catch ex As Exception

            End Try
            ' The stream is closed after GetResponse, which has already sent the request.
            Try
                dataStream.Close()


            Catch ex As Exception
                MsgBox(ex.Message)
            End Try
        End While
        ' The reader is closed before the connection, after every flagged row has been tried.
        read_x.Close()

        cmd.Connection.Close()
    End Sub
    ''' <summary>
    ''' Does the same full replace as importVendorBillVoucher, but for vendorbillvoucher_detail,
    ''' with 14 "~~" fields per record and offline set locally.
    ''' </summary>
    Sub importVendorBillVoucherDetail(ByRef tLabel As String)
        Dim cmd As SqlCommand = getCmd()
        cmd.Connection.Open()

        Dim s As Uri
        Dim request As System.Net.WebRequest
        Dim dataStream As System.IO.Stream


        Dim sr As System.IO.StreamReader
        Dim response As System.Net.WebResponse


        Dim s_body As String

        s_body = "key=" & apikey

        ' The flow matches the voucher import: send the key, close the request stream, read, strip
        ' and decompress the reply, then check the raw text for empty or expired.
        s = New Uri(varWELSALIXLink & "APIv2/get_vendor_bill_voucher_detail.php")
        request = System.Net.WebRequest.Create(s)
        request.ContentType = "application/x-www-form-urlencoded"
        request.Method = "POST"
        Dim byteArray As Byte() = System.Text.Encoding.ASCII.GetBytes(s_body)
        request.ContentLength = byteArray.Length
        dataStream = request.GetRequestStream()
        dataStream.Write(byteArray, 0, byteArray.Length)

        Try
            dataStream.Close()

        Catch ex As Exception
            MsgBox(ex.Message)
        End Try

        response = request.GetResponse()
        sr = New System.IO.StreamReader(response.GetResponseStream)
        Dim st_readToEnd As String = string_func_cls.Strip(sr.ReadToEnd.Trim).Trim
        Dim categ_out As String = gUnZip_php(st_readToEnd)


        If st_readToEnd = "" Then
            Exit Sub
        ElseIf st_readToEnd = "Your account expired." Then
            Exit Sub
        End If
        Dim varb() As String
        varb = Split(categ_out, "(^|^)")

        ' As with the vouchers, the delete and the inserts run without a transaction, so an insert
        ' error leaves the table partly filled.
        cmd.CommandText = "DELETE FROM vendorbillvoucher_detail;"
        cmd.ExecuteNonQuery()

        ' The field order is voucherdtlid (0) through itemqty (13). Only field 10, datecreation,
        ' gets date normalisation.
        cmd.CommandText = "INSERT INTO vendorbillvoucher_detail (voucherdtlid, voucherdtluuid, companyid, voucheruuid, billuuid, invoiceno, amount, points, type, remark, datecreation, insertby, itemuuid, itemqty, offline) values (@voucherdtlid, @voucherdtluuid, @companyid, @voucheruuid, @billuuid, @invoiceno, @amount, @points, @type, @remark, @datecreation, @insertby, @itemuuid, @itemqty, @offline)"
        cmd.Parameters.Clear()
        t_my_param(cmd, "@voucherdtlid", SqlDbType.Int, 0)
        t_my_param(cmd, "@voucherdtluuid", SqlDbType.NVarChar, 40)
        ' Here companyid is declared BigInt, while the voucher import uses Int for the same field
        ' name.
        t_my_param(cmd, "@companyid", SqlDbType.BigInt, 0)
        t_my_param(cmd, "@voucheruuid", SqlDbType.NVarChar, 40)
        t_my_param(cmd, "@billuuid", SqlDbType.NVarChar, 40)
        t_my_param(cmd, "@invoiceno", SqlDbType.NVarChar, 50)
        t_my_param(cmd, "@amount", SqlDbType.Float, 0)
        t_my_param(cmd, "@points", SqlDbType.Float, 0)
        t_my_param(cmd, "@type", SqlDbType.NVarChar, 40)
        t_my_param(cmd, "@remark", SqlDbType.NVarChar, 1000)
        t_my_param(cmd, "@datecreation", SqlDbType.DateTime, 0)

        Dim rowcount As Integer
        t_my_param(cmd, "@insertby", SqlDbType.Int, 0)
        t_my_param(cmd, "@itemuuid", SqlDbType.NVarChar, 40)
        t_my_param(cmd, "@itemqty", SqlDbType.Int, 0)
        t_my_param(cmd, "@offline", SqlDbType.Int, 0)

        cmd.Prepare()

        rowcount = 1
        Dim tl As String = tLabel
        Dim datecreation_str As String
        Dim s_datevalue As DateTime
        ' Every record must supply fields 0 to 13; a shorter one throws at the first direct index
        ' past its end, and the loop stops there.
        For Each l_vbvoucher_detail As String In varb
            If l_vbvoucher_detail = "" Then
                Continue For
            ElseIf l_vbvoucher_detail = "Your account expired." Then
                MsgBox("Your online account expired, please do not use serial online.")
                Exit For
            End If
            tLabel = tl & vbCrLf & rowcount
            rowcount = rowcount + 1
            Dim varb_pbvoucher_detail() As String
            varb_pbvoucher_detail = Split(l_vbvoucher_detail, "~~")
            Try
                ' Field 10 is normalised the same way as the voucher dates: quotes removed, and
                ' unparseable or pre-1900 values become the 1900 default.
                DateTime.TryParse(varb_pbvoucher_detail(10).ToString.Replace("'", ""), s_datevalue)
                If s_datevalue.Year < 1900 Then
                    datecreation_str = "1900-01-01 00:00:00"
                Else
                    datecreation_str = s_datevalue.ToString("yyyy-MM-dd HH:mm:ss")
                End If
            Catch ex As Exception
                datecreation_str = "1900-01-01 00:00:00"
            End Try

            cmd.Parameters("@voucherdtlid").Value = Val(varb_pbvoucher_detail(0).ToString)
            cmd.Parameters("@voucherdtluuid").Value = varb_pbvoucher_detail(1).ToString
            cmd.Parameters("@companyid").Value = Val(varb_pbvoucher_detail(2).ToString)
            cmd.Parameters("@voucheruuid").Value = varb_pbvoucher_detail(3).ToString
            cmd.Parameters("@billuuid").Value = varb_pbvoucher_detail(4).ToString
            cmd.Parameters("@invoiceno").Value = varb_pbvoucher_detail(5).ToString
            cmd.Parameters("@amount").Value = Val(varb_pbvoucher_detail(6).ToString)
            cmd.Parameters("@points").Value = Val(varb_pbvoucher_detail(7).ToString)
            cmd.Parameters("@type").Value = varb_pbvoucher_detail(8).ToString
            cmd.Parameters("@remark").Value = varb_pbvoucher_detail(9).ToString
            cmd.Parameters("@datecreation").Value = datecreation_str
            cmd.Parameters("@insertby").Value = Val(varb_pbvoucher_detail(11).ToString)
            cmd.Parameters("@itemuuid").Value = varb_pbvoucher_detail(12).ToString
            cmd.Parameters("@itemqty").Value = Val(varb_pbvoucher_detail(13).ToString)
            ' A 0 here keeps the downloaded detail rows out of uploadVendorBillVoucherDetail's
            ' selection.
            cmd.Parameters("@offline").Value = 0

            cmd.ExecuteNonQuery()
        Next
        cmd.Connection.Close()
    End Sub
#End Region

#Region "PETTY CASH NOTES PRESET"
    ''' <summary>
    ''' Posts each petty_cash_notes_preset row flagged 1, 2 or 3 to the server. It follows the same
    ''' per-row pattern as the detail upload but has no date fields to normalise.
    ''' </summary>
    Sub uploadPettyCashNotesPreset(ByRef tLabel As String)
        Dim str_file As String
        Dim cmd As SqlCommand = getCmd()
        Dim read_x As SqlDataReader
        cmd.Connection.Open()

        Dim s As Uri

        s = New Uri(varWELSALIXLink & "API/set_petty_cash_notes_preset.php")
        ' The selection uses the same offline values 1, 2 and 3 as the other upload, so rows
        ' written by an import, which carry 0, are never sent.
        cmd.CommandText = "select * from petty_cash_notes_preset where offline = '1' or offline= '2' or offline = '3';"
        read_x = cmd.ExecuteReader

        str_file = ""


        Dim rowcount As Integer
        rowcount = 1
        Dim tl As String = tLabel
        While read_x.Read
            Dim request As System.Net.WebRequest
            Dim dataStream As System.IO.Stream
            Dim encoding_x As System.Text.Encoding
            Dim sr As System.IO.StreamReader
            Dim byteArray As Byte()
            Dim response As System.Net.WebResponse


            Dim s_body As String


            ' A new request is created for every row, because each WebRequest object can be sent
            ' only once.
            request = System.Net.WebRequest.Create(s)
            request.ContentType = "application/x-www-form-urlencoded"
            request.Method = "POST"

            encoding_x = System.Text.Encoding.ASCII
            ' The fields are the preset's uuid, name, active flag, company, currency, value and
            ' offline flag, sent under the same names as the columns.
            s_body = "key=" & apikey
            s_body = s_body & "&petty_cash_notes_preset_uuid=" & read_x("petty_cash_notes_preset_uuid").ToString
            s_body = s_body & "&petty_cash_notes_preset_name=" & read_x("petty_cash_notes_preset_name").ToString
            s_body = s_body & "&petty_cash_notes_preset_active=" & read_x("petty_cash_notes_preset_active").ToString

            s_body = s_body & "&company_id=" & read_x("company_id").ToString
            s_body = s_body & "&currencies_uuid=" & read_x("currencies_uuid").ToString
            s_body = s_body & "&petty_cash_notes_preset_value=" & read_x("petty_cash_notes_preset_value").ToString
            s_body = s_body & "&offline=" & read_x("offline").ToString
            byteArray = encoding_x.GetBytes(s_body)
            dataStream = Nothing
            ' Send and receive failures for a row are swallowed, and the loop moves on to the next
            ' preset.
            Try
                request.ContentLength = byteArray.Length
                dataStream = request.GetRequestStream()
                dataStream.Write(byteArray, 0, byteArray.Length)

                response = request.GetResponse()
                sr = New System.IO.StreamReader(response.GetResponseStream)
                Dim st_readToEnd As String = string_func_cls.Strip(sr.ReadToEnd.Trim).Trim

            Catch ex As Exception

            End Try
            ' If GetRequestStream failed, dataStream is still Nothing, so this Close throws and
            ' the message is shown for that row.
            Try
                dataStream.Close()


            Catch ex As Exception
                MsgBox(ex.Message)
            End Try
        End While
        ' The reader has to be closed before the connection, since it holds the connection until
        ' every flagged row has been read.
        read_x.Close()

        cmd.Connection.Close()
    End Sub
#End Region
End Class
