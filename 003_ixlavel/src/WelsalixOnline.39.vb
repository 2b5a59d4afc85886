' Keeps several local SQL Server tables in step with a remote web API at varWELSALIXLink, sending
' apikey as the first field of every form-encoded POST body. The upload methods read local rows
' whose offline column is '1', '2' or '3' and send each row to a set_ endpoint in its own request.
' The import methods send only the key to a get_ endpoint, split the reply into records and
' fields, empty the local table and insert each record with offline '0'. Each method gets its
' command from getCmd, opens and closes that connection itself, and rewrites the ByRef tLabel with
' its starting text plus a running row number.
Imports System.Data.SqlClient
Imports System.Net.NetworkInformation
Imports MySql.Data.MySqlClient
Imports System.IO
Imports System.Net
Imports System.Text
Imports System.Web

Partial Public Class WelsalixOnline
    ''' <summary>
    ''' Uploads every pending invoicedetail row to set_invoicedetail.php, one POST per row, in the
    ''' order the reader returns them. Nothing is written back to the local table here, so the rows
    ''' keep their offline value after the upload.
    ''' </summary>
    Public Sub uploadinvoicedetail(ByRef tLabel As String)
        ' The same command and connection carry the select below, and the reader keeps that
        ' connection busy until dr.Close near the end.
        Dim cmd1 As SqlCommand = getCmd()
        cmd1.Connection.Open()
        Dim found As Boolean = False
        Dim serverResponse As String = ""
        Dim request As System.Net.WebRequest
        Dim response As System.Net.WebResponse = Nothing
        Dim reader As StreamReader
        Dim address As Uri
        Dim data As Byte()
        Dim dataStream As IO.Stream
        Dim encoding As System.Text.Encoding
        Dim sData As String
        Dim dr As SqlDataReader
        ' The whole form body is turned into bytes with Encoding.ASCII, so ContentLength is the
        ' byte count of that ASCII text.
        encoding = System.Text.Encoding.ASCII
        Dim sResponse As String

        address = New Uri(varWELSALIXLink & "API/set_invoicedetail.php")
        ' Every column of the matching rows is read, because the body sends most of them by name.
        ' The row's own offline value goes to the server as the last field.
        cmd1.CommandText = "select * from invoicedetail where offline = '1' or offline= '2' or offline = '3';"

        dr = cmd1.ExecuteReader()
        Dim sqlState As String = ""
        Dim counter As Integer = 1
        ' tLabel1 keeps the caller's starting text, so each pass replaces the number instead of
        ' appending to it. With "Uploading" and three rows, tLabel ends as "Uploading" & vbNewLine
        ' & "3".
        Dim tLabel1 As String = tLabel
        Do While dr.Read() = True

            tLabel = tLabel1 & vbNewLine & counter
            counter = counter + 1
            ' A fresh WebRequest is built for each row because a WebRequest carries a single
            ' request and response.
            request = System.Net.WebRequest.Create(address)
            request.ContentType = "application/x-www-form-urlencoded"
            request.Method = "POST"
            Dim tdate As DateTime
            Dim sinvoicedate As String
            Try
                ' A DBNull column turns into "" through ToString, so TryParse fails and sets tdate
                ' to DateTime.MinValue. The sent text is then "0001-01-01 00:00:00", not an empty
                ' value. The Catch runs only when dr.Item itself throws, for example when the
                ' column does not exist, and then the field is sent empty.
                DateTime.TryParse(dr.Item("invoicedate").ToString(), tdate)
                sinvoicedate = tdate.ToString("yyyy-MM-dd HH:mm:ss")
            Catch ex As Exception
                sinvoicedate = ""
            End Try
            Dim screationdate As String
            Try
                ' tdate is reused for each date, but TryParse always overwrites it, so a failed
                ' parse here never carries over the invoice date.
                DateTime.TryParse(dr.Item("datecreation").ToString(), tdate)
                screationdate = tdate.ToString("yyyy-MM-dd HH:mm:ss")
            Catch ex As Exception
                screationdate = ""
            End Try
            Dim snextrecurrdate As String
            Try
                DateTime.TryParse(dr.Item("nextrecurrdate").ToString(), tdate)
                snextrecurrdate = tdate.ToString("yyyy-MM-dd HH:mm:ss")
            Catch ex As Exception
                snextrecurrdate = ""
            End Try

            ' Each value is joined into the body as ToString returns it, with only the three date
            ' columns reformatted. The field names must match what set_invoicedetail.php reads.
            sData = "key=" & apikey &
                "&invoicedetailid=" & dr.Item("invoicedetailid").ToString() &
                "&companyid=" & dr.Item("companyid").ToString() &
                "&invoiceid=" & dr.Item("invoiceid").ToString() &
                "&invoiceuuid=" & dr.Item("invoiceuuid").ToString() &
                "&invoiceno=" & dr.Item("invoiceno").ToString() &
                "&orderno=" & dr.Item("orderno").ToString() &
                "&itemdesc=" & dr.Item("itemdesc").ToString() &
                "&remark=" & dr.Item("remark").ToString() &
                "&itemid=" & dr.Item("itemid").ToString() &
                "&itemuuid=" & dr.Item("itemuuid").ToString() &
                "&priceuuid=" & dr.Item("priceuuid").ToString() &
                "&unituuid=" & dr.Item("unituuid").ToString() &
                "&serial_id=" & dr.Item("serial_id").ToString() &
                "&locid=" & dr.Item("locid").ToString() &
                "&locuuid=" & dr.Item("locuuid").ToString() &
                "&quantity=" & dr.Item("quantity").ToString() &
                "&qtyunit=" & dr.Item("qtyunit").ToString() &
                "&price=" & dr.Item("price").ToString() &
                "&priceunit=" & dr.Item("priceunit").ToString() &
                "&discount=" & dr.Item("discount").ToString() &
                "&discount1=" & dr.Item("discount1").ToString() &
                "&discount2=" & dr.Item("discount2").ToString() &
                "&discounttype=" & dr.Item("discounttype").ToString() &
                "&up_net=" & dr.Item("up_net").ToString() &
                "&cost=" & dr.Item("cost").ToString() &
                "&qtyprice=" & dr.Item("qtyprice").ToString() &
                "&glacc=" & dr.Item("glacc").ToString() &
                "&invoicedate=" & sinvoicedate &
                "&balanceuuid=" & dr.Item("balanceuuid").ToString() &
                "&datecreation=" & screationdate &
                "&insertby=" & dr.Item("insertby").ToString() &
                "&invoice_title=" & dr.Item("invoice_title").ToString() &
                "&headerid=" & dr.Item("headerid").ToString() &
                "&refuuid=" & dr.Item("refuuid").ToString() &
                "&refid=" & dr.Item("refid").ToString() &
                "&dono=" & dr.Item("dono").ToString() &
                "&douuid=" & dr.Item("douuid").ToString() &
                "&invoicedetail_parentid=" & dr.Item("invoicedetail_parentid").ToString() &
                "&invdtluuid=" & dr.Item("invdtluuid").ToString() &
                "&invoicedetail_parentuuid=" & dr.Item("invoicedetail_parentuuid").ToString() &
                "&recurref=" & dr.Item("recurref").ToString() &
                "&nextrecurrdate=" & snextrecurrdate &
                "&itemcost=" & dr.Item("itemcost").ToString() &
                "&itemcode=" & dr.Item("itemcode").ToString() &
                "&tax_type=" & dr.Item("tax_type").ToString() &
                "&tax_amount=" & dr.Item("tax_amount").ToString() &
                "&tax_code=" & dr.Item("tax_code").ToString() &
                "&tax_value=" & dr.Item("tax_value").ToString() &
                "&tax_adjust=" & dr.Item("tax_adjust").ToString() &
                "&tax_gluuid=" & dr.Item("tax_gluuid").ToString() &
                "&posuuid=" & dr.Item("posuuid").ToString() &
                "&posdtluuid=" & dr.Item("posdtluuid").ToString() &
                "&subtotal=" & dr.Item("subtotal").ToString() &
                "&offline=" & dr.Item("offline").ToString()

            ' request.ContentLength is set from this same array inside the Try, so the declared
            ' length and the bytes written always agree.
            data = encoding.GetBytes(sData)
            ' dataStream is reset on every row. Without the reset, the Close below would act on
            ' the previous row's stream when GetRequestStream fails.
            dataStream = Nothing
            ' Any failure while sending this row or reading the reply is caught and ignored, and
            ' the loop goes on to the next row. sResponse is only assigned here.
            Try
                request.ContentLength = data.Length
                dataStream = request.GetRequestStream
                dataStream.Write(data, 0, data.Length)
                response = request.GetResponse()
                reader = New StreamReader(response.GetResponseStream())
                serverResponse = reader.ReadToEnd()
                sResponse = string_func_cls.Strip(serverResponse.Trim()).Trim()
            Catch ex As Exception
            End Try
            ' If the request stream was never opened, dataStream is Nothing and Close throws. In
            ' this method that exception is shown in a message box once for each such row.
            Try
                dataStream.Close()
            Catch ex As Exception
                MsgBox(ex.Message)
            End Try

        Loop
        ' The reader is closed before the connection that it holds.
        dr.Close()
        cmd1.Connection.Close()
    End Sub
    ''' <summary>
    ''' Replaces the local inventoryproperties_book table with the records returned by
    ''' get_inventoryproperties_book.php. Records are separated by "(^|^)" and their fields by "~~".
    ''' </summary>
    Public Sub importInventoryPropertiesBook(ByRef tLabel As String)
        Dim cmd As SqlCommand = getCmd()
        cmd.Connection.Open()
        Dim data As Byte()
        Dim dataStream As IO.Stream
        Dim address As Uri = New Uri(varWELSALIXLink & "API/get_inventoryproperties_book.php")
        Dim request As System.Net.WebRequest = System.Net.WebRequest.Create(address)
        request.ContentType = "application/x-www-form-urlencoded"
        request.Method = "POST"
        ' The request body carries only the key, for example "key=" followed by the apikey value.
        data = System.Text.Encoding.ASCII.GetBytes("key=" & apikey)
        request.ContentLength = data.Length
        dataStream = request.GetRequestStream
        dataStream.Write(data, 0, data.Length)
        Try
            ' The request body has to be fully written and its stream closed before GetResponse is
            ' called. A failure here shows a message box, and the method still goes on to ask for
            ' the response.
            dataStream.Close()
        Catch ex As Exception
            MsgBox(ex.Message)
        End Try

        Dim response As System.Net.WebResponse = request.GetResponse()
        Dim reader As StreamReader = New StreamReader(response.GetResponseStream())
        Dim serverResponse As String = reader.ReadToEnd()
        Dim sResponse As String = string_func_cls.Strip(serverResponse.Trim()).Trim()
        ' VB Split treats "(^|^)" as literal text, not as a pattern. "a~~b(^|^)c~~d" gives the two
        ' records "a~~b" and "c~~d", and a trailing delimiter adds one empty element.
        Dim sData As String() = Split(sResponse, "(^|^)")


        ' Both early exits come before the DELETE, so a blank or expired reply leaves the existing
        ' local rows in place.
        If sResponse = "" Then
            Exit Sub
        End If

        If sResponse = "Your account expired." Then
            Exit Sub
        End If

        ' The whole table is cleared, not only this company's rows, so after this point the table
        ' holds only what the reply contains.
        cmd.CommandText = "DELETE FROM inventoryproperties_book;"
        cmd.ExecuteNonQuery()

        Dim counter As Integer = 1
        Dim tLabel1 As String = tLabel
        For Each sField As String In sData
            ' Empty records, such as the one produced by a trailing "(^|^)", are skipped and do
            ' not advance the counter.
            If sField = "" Then
                Continue For
            End If
            ' The expiry text inside the list ends the import. Records already inserted stay, and
            ' the rest of the list is dropped.
            If sField = "Your account expired." Then
                Exit For
            End If

            tLabel = tLabel1 & vbNewLine & counter
            counter = counter + 1
            ' A record must give at least 15 fields, index 0 to 14, because each of them is read
            ' in the insert below.
            Dim sDataL As String() = Split(sField, "~~")
            Dim tDate As DateTime
            Dim inserton As String
            Try
                ' Field 4 is the creation date, with its quotes removed before parsing. An
                ' unparseable value leaves tDate at DateTime.MinValue, whose year 1 is below 1900,
                ' so it is stored as "1900-01-01 00:00:00". "2021-03-05 10:00" is stored as
                ' "2021-03-05 10:00:00".
                DateTime.TryParse(sDataL(4).ToString().Replace("'", ""), tDate)
                If tDate.Year < 1900 Then
                    inserton = "1900-01-01 00:00:00"
                Else
                    inserton = tDate.ToString("yyyy-MM-dd HH:mm:ss")
                End If
            Catch ex As Exception
                ' This catches an exception from reading field 4, for example when the record has
                ' fewer than five fields, and uses the same 1900 fallback date.
                inserton = "1900-01-01 00:00:00"
            End Try

            ' Fields 0 to 3 and 5 to 14 go in order into the listed columns, with field 4 replaced
            ' by inserton. Single quotes are removed from each value so it cannot end its quoted
            ' literal early. Every inserted row gets offline '0', so the upload select, which
            ' looks for '1', '2' or '3', does not pick it up.
            cmd.CommandText = "INSERT INTO inventoryproperties_book(property_id, companyid, itemuuid, " &
                                                                "crmuuid,created_on, " &
                                                                "created_by, [(NOR)Author], [(NOR)Co_Author]," &
                                                                "[(NOR)Co_Author2], [(UID)Publisher], [(HOR)Line1], [(NUM)Year]," &
                                                                "[(ENM)Language], [(NOR)Desc], [(NOR)Excerpt], " &
                                                                "offline) values ('" &
                                                        sDataL(0).ToString().Replace("'", "") & "','" &
                                                        sDataL(1).ToString().Replace("'", "") & "','" &
                                                        sDataL(2).ToString().Replace("'", "") & "','" &
                                                        sDataL(3).ToString().Replace("'", "") & "','" &
                                                        inserton & "','" &
                                                        sDataL(5).ToString().Replace("'", "") & "','" &
                                                        sDataL(6).ToString().Replace("'", "") & "','" &
                                                        sDataL(7).ToString().Replace("'", "") & "','" &
                                                        sDataL(8).ToString().Replace("'", "") & "','" &
                                                        sDataL(9).ToString().Replace("'", "") & "','" &
                                                        sDataL(10).ToString().Replace("'", "") & "','" &
                                                        sDataL(11).ToString().Replace("'", "") & "','" &
                                                        sDataL(12).ToString().Replace("'", "") & "','" &
                                                        sDataL(13).ToString().Replace("'", "") & "','" &
                                                        sDataL(14).ToString().Replace("'", "") & "', '0')"
            ' The built statement is passed through tsql_mysql.t_my_insert, and the text that call
            ' returns is what runs.
            cmd.CommandText = tsql_mysql.t_my_insert(cmd.CommandText)
            cmd.ExecuteNonQuery()

        Next
        cmd.Connection.Close()
    End Sub
    ''' <summary>
    ''' Replaces the local marc_code_lang table with the code and description pairs returned by
    ''' get_marc_code_lang.php.
    ''' </summary>
    Public Sub importMarcCodeLang(ByRef tLabel As String)
        Dim cmd As SqlCommand = getCmd()
        cmd.Connection.Open()
        Dim data As Byte()
        Dim dataStream As IO.Stream
        Dim address As Uri = New Uri(varWELSALIXLink & "API/get_marc_code_lang.php")
        Dim request As System.Net.WebRequest = System.Net.WebRequest.Create(address)
        request.ContentType = "application/x-www-form-urlencoded"
        request.Method = "POST"
        data = System.Text.Encoding.ASCII.GetBytes("key=" & apikey)
        request.ContentLength = data.Length
        dataStream = request.GetRequestStream
        dataStream.Write(data, 0, data.Length)
        Try
            dataStream.Close()
        Catch ex As Exception
            MsgBox(ex.Message)
        End Try

        ' Here the table is emptied before the reply is read. A blank or expired reply, or a
        ' failure in GetResponse, therefore leaves marc_code_lang empty.
        cmd.CommandText = "DELETE FROM marc_code_lang;"
        cmd.ExecuteNonQuery()

        Dim response As System.Net.WebResponse = request.GetResponse()
        Dim reader As StreamReader = New StreamReader(response.GetResponseStream())
        Dim serverResponse As String = reader.ReadToEnd()
        Dim sResponse As String = string_func_cls.Strip(serverResponse.Trim()).Trim()
        Dim sData As String() = Split(sResponse, "(^|^)")


        If sResponse = "" Then
            Exit Sub
        End If

        If sResponse = "Your account expired." Then
            Exit Sub
        End If

        ' The table is cleared a second time just before the inserts, after the blank and expired
        ' checks.
        cmd.CommandText = "DELETE FROM marc_code_lang;"
        cmd.ExecuteNonQuery()

        Dim counter As Integer = 1
        Dim tLabel1 As String = tLabel
        For Each sField As String In sData
            If sField = "" Then
                Continue For
            End If
            If sField = "Your account expired." Then
                Exit For
            End If

            tLabel = tLabel1 & vbNewLine & counter
            counter = counter + 1
            ' Only fields 0 and 1 are read, so each record needs at least two "~~"-separated
            ' parts. Extra parts are ignored.
            Dim sDataL As String() = Split(sField, "~~")


            ' desc is bracketed in the column list because DESC is an SQL keyword. This table has
            ' no offline column to set.
            cmd.CommandText = "INSERT INTO marc_code_lang(marc_code, [desc]) values ('" &
                                                        sDataL(0).ToString().Replace("'", "") & "','" &
                                                        sDataL(1).ToString().Replace("'", "") & "')"
            cmd.CommandText = tsql_mysql.t_my_insert(cmd.CommandText)
            cmd.ExecuteNonQuery()

        Next
        cmd.Connection.Close()
    End Sub
    ''' <summary>
    ''' Uploads every pending publisher row to set_publisher.php, one POST per row. The body carries
    ''' the key, pubuuid, companyid, pubname and offline.
    ''' </summary>
    Public Sub uploadPublisher(ByRef tLabel As String)
        Dim cmd1 As SqlCommand = getCmd()
        cmd1.Connection.Open()
        Dim found As Boolean = False
        Dim serverResponse As String = ""
        Dim request As System.Net.WebRequest
        Dim response As System.Net.WebResponse = Nothing
        Dim reader As StreamReader
        Dim address As Uri
        Dim data As Byte()
        Dim dataStream As IO.Stream
        Dim encoding As System.Text.Encoding
        Dim sData As String
        Dim dr As SqlDataReader
        encoding = System.Text.Encoding.ASCII
        Dim sResponse As String

        address = New Uri(varWELSALIXLink & "API/set_publisher.php")
        ' pubid is not selected into the body, so the server receives the row by pubuuid and
        ' companyid.
        cmd1.CommandText = "select * from publisher where offline = '1' or offline= '2' or offline = '3';"

        dr = cmd1.ExecuteReader()
        Dim sqlState As String = ""
        Dim counter As Integer = 1
        Dim tLabel1 As String = tLabel
        Do While dr.Read() = True

            tLabel = tLabel1 & vbNewLine & counter
            counter = counter + 1
            request = System.Net.WebRequest.Create(address)
            request.ContentType = "application/x-www-form-urlencoded"
            request.Method = "POST"
            ' The values are joined in as ToString returns them. A DBNull column is sent as an
            ' empty value.
            sData = "key=" & apikey &
                "&pubuuid=" & dr.Item("pubuuid").ToString() &
                "&companyid=" & dr.Item("companyid").ToString() &
                "&pubname=" & dr.Item("pubname").ToString() &
                "&offline=" & dr.Item("offline").ToString()
            data = encoding.GetBytes(sData)
            dataStream = Nothing
            ' Send and read failures are swallowed for each row, as in uploadinvoicedetail.
            Try
                request.ContentLength = data.Length
                dataStream = request.GetRequestStream
                dataStream.Write(data, 0, data.Length)
                response = request.GetResponse()
                reader = New StreamReader(response.GetResponseStream())
                serverResponse = reader.ReadToEnd()
                sResponse = string_func_cls.Strip(serverResponse.Trim()).Trim()

            Catch ex As Exception
            End Try
            ' Unlike uploadinvoicedetail, a failing Close is ignored without any message.
            Try
                dataStream.Close()
            Catch ex1 As Exception
            End Try
        Loop
        dr.Close()
        cmd1.Connection.Close()

    End Sub
    ''' <summary>
    ''' Replaces the local publisher table with the records returned by get_publisher.php.
    ''' </summary>
    Public Sub importPublisher(ByRef tLabel As String)
        Dim cmd As SqlCommand = getCmd()
        cmd.Connection.Open()
        Dim data As Byte()
        Dim dataStream As IO.Stream
        Dim address As Uri = New Uri(varWELSALIXLink & "API/get_publisher.php")
        Dim request As System.Net.WebRequest = System.Net.WebRequest.Create(address)
        request.ContentType = "application/x-www-form-urlencoded"
        request.Method = "POST"
        data = System.Text.Encoding.ASCII.GetBytes("key=" & apikey)
        request.ContentLength = data.Length
        dataStream = request.GetRequestStream
        dataStream.Write(data, 0, data.Length)
        Try
            dataStream.Close()
        Catch ex As Exception
            MsgBox(ex.Message)
        End Try

        Dim response As System.Net.WebResponse = request.GetResponse()
        Dim reader As StreamReader = New StreamReader(response.GetResponseStream())
        Dim serverResponse As String = reader.ReadToEnd()
        Dim sResponse As String = string_func_cls.Strip(serverResponse.Trim()).Trim()
        Dim sData As String() = Split(sResponse, "(^|^)")


        If sResponse = "" Then
            Exit Sub
        End If

        If sResponse = "Your account expired." Then
            Exit Sub
        End If

        ' The DELETE runs only after the blank and expired checks, so those replies keep the
        ' current publishers.
        cmd.CommandText = "DELETE FROM publisher;"
        cmd.ExecuteNonQuery()

        Dim counter As Integer = 1
        Dim tLabel1 As String = tLabel
        For Each sField As String In sData
            If sField = "" Then
                Continue For
            End If
            If sField = "Your account expired." Then
                Exit For
            End If

            tLabel = tLabel1 & vbNewLine & counter
            counter = counter + 1
            ' Each record needs at least four fields: pubid, pubuuid, companyid and pubname, in
            ' that order.
            Dim sDataL As String() = Split(sField, "~~")


            ' Quotes are stripped from each value, and offline is fixed at '0' for every imported
            ' publisher.
            cmd.CommandText = "INSERT INTO publisher(pubid, pubuuid, companyid, pubname,offline) values ('" &
                                                        sDataL(0).ToString().Replace("'", "") & "','" &
                                                        sDataL(1).ToString().Replace("'", "") & "','" &
                                                        sDataL(2).ToString().Replace("'", "") & "','" &
                                                        sDataL(3).ToString().Replace("'", "") & "', '0')"
            ' Unlike the book and language imports, this statement runs as built, without passing
            ' through tsql_mysql.t_my_insert.
            cmd.ExecuteNonQuery()

        Next
        cmd.Connection.Close()
    End Sub
    ''' <summary>
    ''' Uploads every pending customer_locker row to set_customer_locker.php, one POST per row, in
    ''' the same way as the other upload methods.
    ''' </summary>
    Public Sub uploadCustomerLocker(ByRef tLabel As String)
        Dim cmd1 As SqlCommand = getCmd()
        cmd1.Connection.Open()
        Dim found As Boolean = False
        Dim serverResponse As String = ""
        Dim request As System.Net.WebRequest
        Dim response As System.Net.WebResponse = Nothing
        Dim reader As StreamReader
        Dim address As Uri
        Dim data As Byte()
        Dim dataStream As IO.Stream
        Dim encoding As System.Text.Encoding
        Dim sData As String
        Dim dr As SqlDataReader
        encoding = System.Text.Encoding.ASCII
        Dim sResponse As String

        address = New Uri(varWELSALIXLink & "API/set_customer_locker.php")
        ' The matching rows are read whole, and nineteen named fields are taken from each one for
        ' the body.
        cmd1.CommandText = "select * from customer_locker where offline = '1' or offline= '2' or offline = '3';"

        dr = cmd1.ExecuteReader()
        Dim sqlState As String = ""
        Dim counter As Integer = 1
        Dim tLabel1 As String = tLabel
        Do While dr.Read() = True

            tLabel = tLabel1 & vbNewLine & counter
            counter = counter + 1
            request = System.Net.WebRequest.Create(address)
            request.ContentType = "application/x-www-form-urlencoded"
            request.Method = "POST"
            ' Four date columns are normalised the same way as in uploadinvoicedetail. A null or
            ' unparseable date is sent as "0001-01-01 00:00:00", and only a missing column gives
            ' "".
            Dim tdate As DateTime
            Dim sdate_start As String
            Try
                DateTime.TryParse(dr.Item("date_start").ToString(), tdate)
                sdate_start = tdate.ToString("yyyy-MM-dd HH:mm:ss")
            Catch ex As Exception
                sdate_start = ""
            End Try
            Dim sdate_end As String
            Try
                DateTime.TryParse(dr.Item("date_end").ToString(), tdate)
                sdate_end = tdate.ToString("yyyy-MM-dd HH:mm:ss")
            Catch ex As Exception
                sdate_end = ""
            End Try
            Dim sdate_created As String
            Try
                DateTime.TryParse(dr.Item("date_created").ToString(), tdate)
                sdate_created = tdate.ToString("yyyy-MM-dd HH:mm:ss")
            Catch ex As Exception
                sdate_created = ""
            End Try
            Dim sdate_expiry As String
            Try
                DateTime.TryParse(dr.Item("date_expiry").ToString(), tdate)
                sdate_expiry = tdate.ToString("yyyy-MM-dd HH:mm:ss")
            Catch ex As Exception
                sdate_expiry = ""
            End Try


            ' offline is sent in the middle of this body, not at the end. Every value is named, so
            ' the server reads them by name.
            sData = "key=" & apikey &
                "&lockeruuid=" & dr.Item("lockeruuid").ToString() &
                "&customeruuid=" & dr.Item("customeruuid").ToString() &
                "&itemuuid=" & dr.Item("itemuuid").ToString() &
                "&refuuid=" & dr.Item("refuuid").ToString() &
                "&serialuuid=" & dr.Item("serialuuid").ToString() &
                "&serialno=" & dr.Item("serialno").ToString() &
                "&date_start=" & sdate_start &
                "&remark=" & dr.Item("remark").ToString() &
                "&date_end=" & sdate_end &
                "&insert_by=" & dr.Item("insert_by").ToString() &
                "&adminuuid=" & dr.Item("adminuuid").ToString() &
                "&date_created=" & sdate_created &
                "&companyid=" & dr.Item("companyid").ToString() &
                "&qty=" & dr.Item("qty").ToString() &
                "&date_expiry=" & sdate_expiry &
                "&offline=" & dr.Item("offline").ToString() &
                "&locker_no=" & dr.Item("locker_no").ToString() &
                "&amount=" & dr.Item("amount").ToString() &
                "&imgPath=" & dr.Item("imgPath").ToString()
            data = encoding.GetBytes(sData)
            dataStream = Nothing
            ' As in the other uploads, a failed row is skipped silently and the loop continues.
            Try
                request.ContentLength = data.Length
                dataStream = request.GetRequestStream
                dataStream.Write(data, 0, data.Length)
                response = request.GetResponse()
                reader = New StreamReader(response.GetResponseStream())
                serverResponse = reader.ReadToEnd()
                sResponse = string_func_cls.Strip(serverResponse.Trim()).Trim()
            Catch ex As Exception
            End Try
            ' Closing a stream that was never opened throws here, and the exception is ignored.
            Try
                dataStream.Close()
            Catch ex As Exception
            End Try
        Loop
        ' The reader must be closed first, because it holds the connection.
        dr.Close()
        cmd1.Connection.Close()
    End Sub

End Class
