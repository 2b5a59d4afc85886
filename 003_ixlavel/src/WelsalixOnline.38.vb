' Synchronizes invoice data between the local SQL Server database and the remote WELSALIX API,
' using form-encoded HTTP POSTs that carry apikey. importinvoicedetail pulls invoice lines from
' the server, unpacks a delimited payload and replaces the local invoicedetail table with it,
' marking each row offline = 0. uploadInventoryPropertiesBook and uploadinvoice go the other way:
' they select local rows whose offline flag is 1, 2 or 3 and post each row as its own request.
' Each method opens its own command connection from getCmd and closes it at the end. Each reports
' progress by rewriting the caller's ByRef label with a running row number.
#Region "Imports"
Imports System
Imports System.Data
Imports System.IO
Imports System.Net
Imports System.Text
Imports System.Security.Cryptography
Imports ixlavel.Constants
Imports System.Data.SqlClient
Imports System.Math
Imports ixlavel.String_func
#End Region

Partial Public Class WelsalixOnline

    ''' <summary>
    ''' Downloads invoice lines and rebuilds invoicedetail from them. The response is stripped,
    ''' decompressed by gUnZip_php and split into records on "(^|^)", and each record is split into
    ''' fields on "~~". Fields are read by fixed position 0 to 52, so each non-empty record needs at
    ''' least 53 fields. The table is emptied before the inserts, so afterwards it holds only what
    ''' this download returned.
    ''' </summary>
    Public Sub importinvoicedetail(ByRef tLabel As String)
        Dim tCmd As SqlClient.SqlCommand = getCmd()
        ' The same open connection serves the delete, every insert and the final close. No
        ' transaction wraps them, so an exception in the middle of the loop leaves only the rows
        ' inserted so far.
        tCmd.Connection.Open()
        Dim new_updateby As Integer
        Dim querytemp As String
        Dim request As WebRequest
        Dim requestStream As System.IO.Stream
        Dim responseStream As System.IO.Stream
        Dim reader As StreamReader
        Dim response As WebResponse
        Dim postReqReader As StreamReader
        Dim WELSALIXUrl As New Uri(varWELSALIXLink & "APIv2/get_invoicedetail.php")
        Dim postData As String
        Dim strret As String
        Dim strgetdownload As String
        Dim bytesdownload() As Byte
        Dim arrdownload() As String
        Dim matchingDownload As String

        ' The body is form-encoded to match the ContentType header. Only the key field is sent, so
        ' the server decides which rows come back.
        request = WebRequest.Create(WELSALIXUrl)
        request.ContentType = "application/x-www-form-urlencoded"
        request.Method = "POST"

        postData = "key=" & apikey
        ' ContentLength must be set to the byte count before GetRequestStream, because the body is
        ' then written in one piece.
        Dim byteData As Byte() = Encoding.ASCII.GetBytes(postData)
        request.ContentLength = byteData.Length
        requestStream = request.GetRequestStream()
        requestStream.Write(byteData, 0, byteData.Length)
        ' Closing the request stream completes the body before GetResponse sends the request. A
        ' failure on close is shown in a message box, and execution still goes on to GetResponse.
        Try
            requestStream.Close()
        Catch ex As Exception
            MsgBox(ex.Message)
        End Try

        ' GetResponse is outside any Try, so a network or HTTP error status ends the method with
        ' an exception before the table is touched.
        response = request.GetResponse()

        responseStream = response.GetResponseStream()
        reader = New StreamReader(responseStream)
        strret = reader.ReadToEnd()
        ' The stripped text stays in strret for the status checks below, while the decompressed
        ' form feeds the record split.
        strret = string_func_cls.Strip(strret.Trim).Trim
        strgetdownload = gUnZip_php(strret)
        ' VB Split treats "(^|^)" as one literal multi-character delimiter. An empty payload gives
        ' a one-element array holding "", which the loop skips.
        arrdownload = Split(strgetdownload, "(^|^)")


        ' Both early exits come before the DELETE, so an empty reply or the expiry message leaves
        ' the existing local rows in place.
        If strret = "" Then
            Exit Sub
        End If
        If strret = "Your account expired." Then
            Exit Sub
        End If

        ' This is a full replacement, not a merge: with no WHERE clause, every existing detail row
        ' is removed, whatever its offline value.
        tCmd.CommandText = "DELETE FROM invoicedetail;"
        tCmd.ExecuteNonQuery()


        ' The column list, the parameter declarations below and the field assignments in the loop
        ' must stay in step. Adding a column means adding it here, declaring its parameter and
        ' assigning it from a field index.
        tCmd.CommandText = "INSERT INTO invoicedetail(invoicedetailid,companyid ,invoiceid ,invoiceuuid ,invoiceno, orderno ,itemdesc ,remark, itemid ,itemuuid, priceuuid ,unituuid ,serial_id ,locid ,locuuid, quantity ,qtyunit ,price ,priceunit ,discount, discount1 ,discount2 ,discounttype ,up_net ,cost, qtyprice ,glacc ,invoicedate ,balanceuuid ,datecreation, insertby ,invoice_title ,headerid ,refuuid ,refid, dono ,douuid ,invoicedetail_parentid ,invdtluuid ,invoicedetail_parentuuid, recurref ,nextrecurrdate ,itemcost ,itemcode,tax_amount, tax_type, tax_code, tax_value, tax_adjust, tax_gluuid, posuuid, posdtluuid, subtotal, offline) values (@invoicedetailid, @companyid, @invoiceid, @invoiceuuid, @invoiceno, @orderno, @itemdesc, @remark, @itemid, @itemuuid, @priceuuid, @unituuid, @serial_id, @locid, @locuuid, @quantity, @qtyunit, @price, @priceunit, @discount, @discount1, @discount2, @discounttype, @up_net, @cost, @qtyprice, @glacc, @invoicedate, @balanceuuid, @datecreation, @insertby, @invoice_title, @headerid, @refuuid, @refid, @dono, @douuid, @invoicedetail_parentid, @invdtluuid, @invoicedetail_parentuuid, @recurref, @nextrecurrdate, @itemcost, @itemcode,@tax_amount, @tax_type, @tax_code, @tax_value, @tax_adjust, @tax_gluuid, @posuuid, @posdtluuid, @subtotal, @offline)"
        ' Clearing first ensures that only the parameters declared below are bound to the command.
        tCmd.Parameters.Clear()

        ' Each parameter is declared once with a type and size, and the loop only swaps the
        ' values, so the same statement runs for every record.
        t_my_param(tCmd, "@invoicedetailid", SqlDbType.Int, 0)
        t_my_param(tCmd, "@companyid", SqlDbType.Int, 0)
        t_my_param(tCmd, "@invoiceid", SqlDbType.Int, 0)
        t_my_param(tCmd, "@invoiceuuid", SqlDbType.NVarChar, 40)
        t_my_param(tCmd, "@invoiceno", SqlDbType.NVarChar, 100)
        t_my_param(tCmd, "@orderno", SqlDbType.Int, 0)
        t_my_param(tCmd, "@itemdesc", SqlDbType.NVarChar, 255)
        t_my_param(tCmd, "@remark", SqlDbType.NText, 3000)
        t_my_param(tCmd, "@itemid", SqlDbType.Int, 0)
        t_my_param(tCmd, "@itemuuid", SqlDbType.NVarChar, 40)
        t_my_param(tCmd, "@priceuuid", SqlDbType.NVarChar, 40)
        t_my_param(tCmd, "@unituuid", SqlDbType.NVarChar, 40)
        t_my_param(tCmd, "@serial_id", SqlDbType.Int, 0)
        t_my_param(tCmd, "@locid", SqlDbType.Int, 0)
        t_my_param(tCmd, "@locuuid", SqlDbType.NVarChar, 40)
        t_my_param(tCmd, "@quantity", SqlDbType.Float, 0)
        t_my_param(tCmd, "@qtyunit", SqlDbType.Int, 0)
        t_my_param(tCmd, "@price", SqlDbType.Float, 0)
        t_my_param(tCmd, "@priceunit", SqlDbType.Int, 0)
        t_my_param(tCmd, "@discount", SqlDbType.Float, 0)
        t_my_param(tCmd, "@discount1", SqlDbType.Float, 0)
        t_my_param(tCmd, "@discount2", SqlDbType.Float, 0)
        t_my_param(tCmd, "@discounttype", SqlDbType.NVarChar, 40)
        t_my_param(tCmd, "@up_net", SqlDbType.Float, 0)
        t_my_param(tCmd, "@cost", SqlDbType.Float, 0)
        t_my_param(tCmd, "@qtyprice", SqlDbType.Float, 0)
        t_my_param(tCmd, "@glacc", SqlDbType.NVarChar, 40)
        t_my_param(tCmd, "@invoicedate", SqlDbType.DateTime, 0)
        t_my_param(tCmd, "@balanceuuid", SqlDbType.NVarChar, 40)
        t_my_param(tCmd, "@datecreation", SqlDbType.DateTime, 0)
        t_my_param(tCmd, "@insertby", SqlDbType.Int, 0)
        t_my_param(tCmd, "@invoice_title", SqlDbType.NVarChar, 255)
        t_my_param(tCmd, "@headerid", SqlDbType.Int, 0)
        t_my_param(tCmd, "@refuuid", SqlDbType.NVarChar, 40)
        t_my_param(tCmd, "@refid", SqlDbType.BigInt, 0)
        t_my_param(tCmd, "@dono", SqlDbType.NVarChar, 100)
        t_my_param(tCmd, "@douuid", SqlDbType.NVarChar, 40)
        t_my_param(tCmd, "@invoicedetail_parentid", SqlDbType.NVarChar, 40)
        t_my_param(tCmd, "@invdtluuid", SqlDbType.NVarChar, 40)
        t_my_param(tCmd, "@invoicedetail_parentuuid", SqlDbType.NVarChar, 40)
        t_my_param(tCmd, "@recurref", SqlDbType.NVarChar, 40)
        t_my_param(tCmd, "@nextrecurrdate", SqlDbType.DateTime, 0)
        t_my_param(tCmd, "@itemcost", SqlDbType.Float, 0)
        t_my_param(tCmd, "@itemcode", SqlDbType.NVarChar, 100)

        ' tax_amount, tax_type and tax_code are text parameters and take the raw field string.
        ' tax_value and tax_adjust go through Val as numbers.
        t_my_param(tCmd, "@tax_amount", SqlDbType.NVarChar, 50)
        t_my_param(tCmd, "@tax_type", SqlDbType.NVarChar, 50)
        t_my_param(tCmd, "@tax_code", SqlDbType.NVarChar, 50)
        t_my_param(tCmd, "@tax_value", SqlDbType.Float, 0)
        t_my_param(tCmd, "@tax_adjust", SqlDbType.Float, 0)
        t_my_param(tCmd, "@tax_gluuid", SqlDbType.NVarChar, 50)
        t_my_param(tCmd, "@posuuid", SqlDbType.NVarChar, 40)
        t_my_param(tCmd, "@posdtluuid", SqlDbType.NVarChar, 40)
        t_my_param(tCmd, "@subtotal", SqlDbType.Float, 0)

        ' offline is not read from the payload; it is set to 0 for every row below.
        t_my_param(tCmd, "@offline", SqlDbType.Int, 0)

        ' Prepare compiles the insert once on the open connection, using the explicit types and
        ' sizes declared above.
        tCmd.Prepare()

        Dim ntcount As Integer = 1

        ' The caller's label is saved so each progress update starts from the original text
        ' instead of adding to the previous count.
        Dim l_tlabel As String = tLabel
        For Each itm As String In arrdownload

            ' Blank entries, such as the one a trailing separator produces, are skipped without
            ' being counted.
            If itm = "" Then Continue For
            ' An expiry message appearing as a record stops the import, and the rows inserted
            ' before it stay.
            If itm = "Your account expired." Then Exit For


            ' Because tLabel is ByRef, the caller's variable ends as the original text, a line
            ' break and the number of the latest record. For example, label "Details" at the third
            ' record becomes "Details" & vbCrLf & "3".
            tLabel = l_tlabel & vbCrLf & ntcount

            ntcount = ntcount + 1

            ' Field positions map one-to-one to the parameters below: index 0 is invoicedetailid,
            ' 27 is invoicedate, 29 is datecreation, 41 is nextrecurrdate and 52 is subtotal.
            Dim item_array() As String = Split(itm, "~~")

            ' Only itemdate is used for all three dates. Each TryParse overwrites it, so the value
            ' from one date field never carries into the next.
            Dim itemdate As New DateTime
            Dim itemverifydate As New DateTime

            Dim invoicedate As String

            Try
                ' Single quotes are removed before parsing. If parsing fails, TryParse sets
                ' itemdate to DateTime.MinValue (year 1), and the year test turns that into the
                ' 1900-01-01 00:00:00 floor. So both "" and "0000-00-00" are stored as the floor,
                ' while a parsable value is rewritten as yyyy-MM-dd HH:mm:ss. The Catch covers a
                ' field that cannot be read.
                DateTime.TryParse(item_array(27).ToString.Replace("'", ""), itemdate)
                ' Clamping years below 1900 to the floor keeps the stored value inside the range
                ' of SQL Server's datetime type, which starts at 1753.
                If itemdate.Year < 1900 Then
                    invoicedate = "1900-01-01 00:00:00"
                Else
                    invoicedate = itemdate.ToString("yyyy-MM-dd HH:mm:ss")
                End If
            Catch ex As Exception
                invoicedate = "1900-01-01 00:00:00"
            End Try

            Dim datecreation As String
            Try
                ' Field 29 follows the same parse-and-floor rule as invoicedate.
                DateTime.TryParse(item_array(29).ToString.Replace("'", ""), itemdate)
                If itemdate.Year < 1900 Then
                    datecreation = "1900-01-01 00:00:00"
                Else
                    datecreation = itemdate.ToString("yyyy-MM-dd HH:mm:ss")
                End If
            Catch ex As Exception
                datecreation = "1900-01-01 00:00:00"
            End Try

            Dim nextrecurrdate As String
            Try
                ' Field 41 follows the same rule, so an empty next recurrence date is stored as
                ' the 1900-01-01 floor rather than null.
                DateTime.TryParse(item_array(41).ToString.Replace("'", ""), itemdate)
                If itemdate.Year < 1900 Then
                    nextrecurrdate = "1900-01-01 00:00:00"
                Else
                    nextrecurrdate = itemdate.ToString("yyyy-MM-dd HH:mm:ss")
                End If
            Catch ex As Exception
                nextrecurrdate = "1900-01-01 00:00:00"
            End Try

            ' Val reads the leading numeric part of a string and returns 0 when there is none: ""
            ' gives 0, "12" gives 12 and "12abc" gives 12. Numeric columns therefore never receive
            ' DBNull from this loop.
            tCmd.Parameters("@invoicedetailid").Value = Val(item_array(0).ToString)
            tCmd.Parameters("@companyid").Value = Val(item_array(1).ToString)
            tCmd.Parameters("@invoiceid").Value = Val(item_array(2).ToString)
            tCmd.Parameters("@invoiceuuid").Value = item_array(3).ToString
            tCmd.Parameters("@invoiceno").Value = item_array(4).ToString
            tCmd.Parameters("@orderno").Value = Val(item_array(5).ToString)
            tCmd.Parameters("@itemdesc").Value = item_array(6).ToString
            tCmd.Parameters("@remark").Value = item_array(7).ToString
            tCmd.Parameters("@itemid").Value = Val(item_array(8).ToString)
            tCmd.Parameters("@itemuuid").Value = item_array(9).ToString
            tCmd.Parameters("@priceuuid").Value = item_array(10).ToString
            tCmd.Parameters("@unituuid").Value = item_array(11).ToString
            tCmd.Parameters("@serial_id").Value = Val(item_array(12).ToString)
            tCmd.Parameters("@locid").Value = Val(item_array(13).ToString)
            tCmd.Parameters("@locuuid").Value = item_array(14).ToString
            tCmd.Parameters("@quantity").Value = Val(item_array(15).ToString)
            tCmd.Parameters("@qtyunit").Value = Val(item_array(16).ToString)
            tCmd.Parameters("@price").Value = Val(item_array(17).ToString)
            tCmd.Parameters("@priceunit").Value = Val(item_array(18).ToString)
            tCmd.Parameters("@discount").Value = Val(item_array(19).ToString)
            tCmd.Parameters("@discount1").Value = Val(item_array(20).ToString)
            tCmd.Parameters("@discount2").Value = Val(item_array(21).ToString)
            tCmd.Parameters("@discounttype").Value = item_array(22).ToString
            tCmd.Parameters("@up_net").Value = Val(item_array(23).ToString)
            tCmd.Parameters("@cost").Value = Val(item_array(24).ToString)
            tCmd.Parameters("@qtyprice").Value = Val(item_array(25).ToString)
            tCmd.Parameters("@glacc").Value = item_array(26).ToString
            ' The date parameters are typed DateTime but receive the formatted strings, which
            ' ADO.NET converts when the command runs.
            tCmd.Parameters("@invoicedate").Value = invoicedate
            tCmd.Parameters("@balanceuuid").Value = item_array(28).ToString
            tCmd.Parameters("@datecreation").Value = datecreation
            tCmd.Parameters("@insertby").Value = Val(item_array(30).ToString)
            tCmd.Parameters("@invoice_title").Value = item_array(31).ToString
            tCmd.Parameters("@headerid").Value = Val(item_array(32).ToString)
            tCmd.Parameters("@refuuid").Value = item_array(33).ToString
            tCmd.Parameters("@refid").Value = Val(item_array(34).ToString)
            tCmd.Parameters("@dono").Value = item_array(35).ToString
            tCmd.Parameters("@douuid").Value = item_array(36).ToString
            tCmd.Parameters("@invoicedetail_parentid").Value = Val(item_array(37).ToString)
            tCmd.Parameters("@invdtluuid").Value = item_array(38).ToString
            tCmd.Parameters("@invoicedetail_parentuuid").Value = item_array(39).ToString
            tCmd.Parameters("@recurref").Value = item_array(40).ToString
            tCmd.Parameters("@nextrecurrdate").Value = nextrecurrdate
            tCmd.Parameters("@itemcost").Value = Val(item_array(42).ToString)
            tCmd.Parameters("@itemcode").Value = item_array(43).ToString

            tCmd.Parameters("@tax_amount").Value = item_array(44).ToString
            tCmd.Parameters("@tax_type").Value = item_array(45).ToString
            tCmd.Parameters("@tax_code").Value = item_array(46).ToString
            ' Indices 44 to 51 hold the tax and POS fields, and index 52 is the last one read.
            tCmd.Parameters("@tax_value").Value = Val(item_array(47).ToString)
            tCmd.Parameters("@tax_adjust").Value = Val(item_array(48).ToString)
            tCmd.Parameters("@tax_gluuid").Value = item_array(49).ToString
            tCmd.Parameters("@posuuid").Value = item_array(50).ToString
            tCmd.Parameters("@posdtluuid").Value = item_array(51).ToString

            tCmd.Parameters("@subtotal").Value = Val(item_array(52).ToString)

            ' Rows that arrive from the server are marked 0, which keeps them out of the upload
            ' queries, since those select only offline 1, 2 or 3.
            tCmd.Parameters("@offline").Value = 0

            ' Each record is one database round trip. A failure here leaves the method with the
            ' earlier rows already inserted.
            tCmd.ExecuteNonQuery()


        Next

        ' This close is reached only when the loop finishes or stops at an expiry record.
        tCmd.Connection.Close()

    End Sub

    ''' <summary>
    ''' Pushes local book-property rows to the server. Each row of inventoryproperties_book with
    ''' offline 1, 2 or 3 is posted as its own request, with one form field per column, while the
    ''' reader stays open on the command's connection. The response is read and trimmed, but nothing
    ''' in this method acts on it or changes the offline flag.
    ''' </summary>
    Public Sub uploadInventoryPropertiesBook(ByRef tLabel As String)
        Dim tCmd As SqlClient.SqlCommand = getCmd()
        tCmd.Connection.Open()
        Dim pReader As SqlClient.SqlDataReader
        Dim WELSALIXUrl As New Uri(varWELSALIXLink & "API/set_inventoryproperties_book.php")

        ' Filtering on offline values 1, 2 and 3 picks the rows waiting for upload. Rows written
        ' by the import carry 0 and are excluded.
        tCmd.CommandText = "select * from inventoryproperties_book where offline = '1' or offline= '2' or offline = '3';"
        pReader = tCmd.ExecuteReader

        Dim datereturn As String = ""

        Dim ntcount As Integer = 1
        ' Progress uses the same ByRef scheme as the import: the original label, a line break and
        ' the running row number.
        Dim l_tlabel As String = tLabel
        While pReader.Read
            tLabel = l_tlabel & vbCrLf & ntcount
            ntcount = ntcount + 1

            ' Post to WELSALIX
            Dim request As WebRequest = WebRequest.Create(WELSALIXUrl)
            ' A new WebRequest is created for each row, because a request object sends only one
            ' body.
            request.ContentType = "application/x-www-form-urlencoded"
            request.Method = "POST"
            Dim mydate As String
            Dim DateValue As New DateTime
            Try
                ' An empty or unparsable created_on leaves DateValue at MinValue, so it is posted
                ' as "0001-01-01 00:00:00" rather than as an empty string. The Catch runs only if
                ' reading or formatting throws.
                DateTime.TryParse(pReader("created_on").ToString, DateValue)
                mydate = DateValue.ToString("yyyy-MM-dd HH:mm:ss")
            Catch
                mydate = ""
            End Try
            ' Columns whose names carry bracketed prefixes, such as (NOR) or (UID), are read by
            ' their full names but posted under plain names. For example, "(NUM)Year" goes out as
            ' Year.
            Dim postData As String = "key=" + apikey + "&companyid=" + pReader("companyid").ToString + "&itemuuid=" + pReader("itemuuid").ToString + "&crmuuid=" + pReader("crmuuid").ToString + "&created_on=" + mydate + "&created_by=" + pReader("created_by").ToString + "&Author=" + pReader("(NOR)Author").ToString + "&Co_Author=" + pReader("(NOR)Co_Author").ToString + "&Co_Author2=" + pReader("(NOR)Co_Author2").ToString + "&Publisher=" + pReader("(UID)Publisher").ToString + "&Line1=" + pReader("(HOR)Line1").ToString + "&Year=" + pReader("(NUM)Year").ToString + "&Language=" + pReader("(ENM)Language").ToString + "&Desc=" + pReader("(NOR)Desc").ToString + "&Excerpt=" + pReader("(NOR)Excerpt").ToString + "&offline=" + pReader("offline").ToString
            Dim byteData As Byte() = Encoding.ASCII.GetBytes(postData)
            Dim requestStream As Stream = Nothing
            ' Any failure while writing, sending or reading is swallowed, and the loop moves on to
            ' the next row. That row keeps its flag, so it is selected again on a later run.
            Try
                request.ContentLength = byteData.Length
                requestStream = request.GetRequestStream()
                requestStream.Write(byteData, 0, byteData.Length)
                ' The request goes out here, after the body has been written and while the request
                ' stream is still open.
                Dim response As WebResponse = request.GetResponse()
                Dim postReqReader As StreamReader = New StreamReader(response.GetResponseStream())
                Dim respstring As String = postReqReader.ReadToEnd
                respstring = string_func_cls.Strip(respstring.Trim())
                respstring = respstring.Trim
            Catch ex As Exception

            End Try
            ' If GetRequestStream threw, requestStream is still Nothing and Close raises an
            ' exception, which this empty Catch absorbs.
            Try
                requestStream.Close()
            Catch ex As Exception

            End Try

        End While

        ' The reader is closed before the connection it was using.
        pReader.Close()

        tCmd.Connection.Close()

    End Sub

    ''' <summary>
    ''' Uploads invoice headers flagged offline 1, 2 or 3, one POST per row, in the same pattern as
    ''' uploadInventoryPropertiesBook. Five date columns are rewritten as yyyy-MM-dd HH:mm:ss before
    ''' going into the body, and every other column is sent in its default string form.
    ''' </summary>
    Public Sub uploadinvoice(ByRef tLabel As String)
        Dim tCmd As SqlClient.SqlCommand = getCmd()
        tCmd.Connection.Open()
        Dim pReader As SqlClient.SqlDataReader
        Dim WELSALIXUrl As New Uri(varWELSALIXLink & "API/set_invoice.php")

        tCmd.CommandText = "select * from invoice where offline = '1' or offline= '2' or offline = '3';"
        pReader = tCmd.ExecuteReader

        Dim datereturn As String = ""

        Dim ntcount As Integer = 1
        Dim l_tlabel As String = tLabel
        While pReader.Read
            tLabel = l_tlabel & vbCrLf & ntcount
            ntcount = ntcount + 1

            ' DateValue is shared by the five parses. TryParse overwrites it each time, with
            ' MinValue on failure, so one column's date never leaks into another.
            Dim mydate, duedate, datedelete, datecreation, dateupdate As String
            Dim DateValue As New DateTime

            ' Post to WELSALIX
            Dim request As WebRequest = WebRequest.Create(WELSALIXUrl)
            request.ContentType = "application/x-www-form-urlencoded"
            request.Method = "POST"

            Try
                ' For example, a null invoicedate reads as "" through ToString, fails to parse and
                ' is posted as "0001-01-01 00:00:00".
                DateTime.TryParse(pReader("invoicedate").ToString, DateValue)
                mydate = DateValue.ToString("yyyy-MM-dd HH:mm:ss")
            Catch ex As Exception
                mydate = ""
            End Try
            Try
                DateTime.TryParse(pReader("DueDate").ToString, DateValue)
                duedate = DateValue.ToString("yyyy-MM-dd HH:mm:ss")
            Catch ex As Exception
                duedate = ""
            End Try
            Try
                DateTime.TryParse(pReader("datedelete").ToString, DateValue)
                datedelete = DateValue.ToString("yyyy-MM-dd HH:mm:ss")
            Catch ex As Exception
                datedelete = ""
            End Try
            Try
                DateTime.TryParse(pReader("datecreation").ToString, DateValue)
                datecreation = DateValue.ToString("yyyy-MM-dd HH:mm:ss")
            Catch ex As Exception
                datecreation = ""
            End Try
            Try
                DateTime.TryParse(pReader("dateupdate").ToString, DateValue)
                dateupdate = DateValue.ToString("yyyy-MM-dd HH:mm:ss")
            Catch ex As Exception
                dateupdate = ""
            End Try

            ' billdate is sent through the reader's own ToString, not the fixed format used for
            ' the five dates above, so it goes out as whatever text that column's value yields.
            Dim postData As String = "key=" + apikey + "&invoiceid=" + pReader("invoiceid").ToString + "&invoiceuuid=" + pReader("invoiceuuid").ToString + "&companyid=" + pReader("companyid").ToString + "&customerid=" + pReader("customerid").ToString + "&customeruuid=" + pReader("customeruuid").ToString + "&branchuuid=" + pReader("branchuuid").ToString + "&invoicedate=" + mydate + "&invoiceno=" + pReader("invoiceno").ToString + "&sono=" + pReader("sono").ToString + "&souuid=" + pReader("souuid").ToString + "&dono=" + pReader("dono").ToString + "&douuid=" + pReader("douuid").ToString + "&quoteno=" + pReader("quoteno").ToString + "&quoteuuid=" + pReader("quoteuuid").ToString + "&attn=" + pReader("attn").ToString + "&attn_id=" + pReader("attn_id").ToString + "&purchaseorder=" + pReader("purchaseorder").ToString + "&shippingmethod=" + pReader("shippingmethod").ToString + "&customerbillcode=" + pReader("customerbillcode").ToString + "&salesperson=" + pReader("salesperson").ToString + "&status=" + pReader("status").ToString + "&totalamount=" + pReader("totalamount").ToString + "&paidamount=" + pReader("paidamount").ToString + "&duedate=" + duedate + "&termcon=" + pReader("termcon").ToString + "&remark=" + pReader("remark").ToString + "&hidden_remark=" + pReader("hidden_remark").ToString + "&void_reason=" + pReader("void_reason").ToString + "&custaddruuid=" + pReader("custaddruuid").ToString + "&billdate=" + pReader("billdate").ToString + "&datedelete=" + datedelete + "&datecreation=" + datecreation + "&dateupdate=" + dateupdate + "&assign_to=" + pReader("assign_to").ToString + "&insertby=" + pReader("insertby").ToString + "&updateby=" + pReader("updateby").ToString + "&termid=" + pReader("termid").ToString + "&currency_id=" + pReader("currency_id").ToString + "&currency_rate=" + pReader("currency_rate").ToString + "&activity_id=" + pReader("activity_id").ToString + "&serial_insert=" + pReader("serial_insert").ToString + "&uom_show=" + pReader("uom_show").ToString + "&tax=" + pReader("tax").ToString + "&surcharge=" + pReader("surcharge").ToString + "&discount=" + pReader("discount").ToString + "&invoice_lock=" + pReader("invoice_lock").ToString + "&caseuuid=" + pReader("caseuuid").ToString + "&vhcuuid=" + pReader("vhcuuid").ToString + "&mileage=" + pReader("mileage").ToString + "&surchargetype=" + pReader("surchargetype").ToString + "&termuuid=" + pReader("termuuid").ToString + "&currencyuuid=" + pReader("currencyuuid").ToString + "&salespersonuuid=" + pReader("salespersonuuid").ToString + "&shippingmethoduuid=" + pReader("shippingmethoduuid").ToString + "&headeruuid=" + pReader("headeruuid").ToString + "&s_charge_type=" + pReader("s_charge_type").ToString + "&s_charge_amount=" + pReader("s_charge_amount").ToString + "&offline=" + pReader("offline").ToString + "&extra_disc=" + pReader("extra_disc").ToString + "&rounding_enable=" + pReader("rounding_enable").ToString + "&discount_by=" + pReader("discount_by").ToString + "&servpersonuuid=" + pReader("servpersonuuid").ToString + "&rounding_value=" + pReader("rounding_value").ToString + "&order_by=" + pReader("order_by").ToString + "&passenger_name=" + pReader("passenger_name").ToString + "&passenger_contact=" + pReader("passenger_contact").ToString
            Dim byteData As Byte() = Encoding.ASCII.GetBytes(postData)
            Dim requestStream As Stream = Nothing
            ' As in the book upload, a failed request is swallowed, and the row keeps its flag for
            ' the next run.
            Try
                request.ContentLength = byteData.Length
                requestStream = request.GetRequestStream()
                requestStream.Write(byteData, 0, byteData.Length)
                Dim response As WebResponse = request.GetResponse()
                Dim postReqReader As StreamReader = New StreamReader(response.GetResponseStream())
                Dim respstring As String = postReqReader.ReadToEnd
                respstring = string_func_cls.Strip(respstring.Trim())
                respstring = respstring.Trim
            Catch ex As Exception

            End Try
            ' Unlike the book upload, a failure on close is shown in a message box, including the
            ' Nothing case after a failed GetRequestStream. Because the message box is modal, it
            ' pauses the loop until dismissed.
            Try
                requestStream.Close()
            Catch ex As Exception
                MsgBox(ex.Message)
            End Try


        End While

        ' The reader is closed before the connection, so the open row set is released first.
        pReader.Close()

        tCmd.Connection.Close()

    End Sub

End Class
