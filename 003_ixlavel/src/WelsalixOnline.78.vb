' Copies receiving records and a temporary barcode list between the local SQL database and a
' remote web API. Both import routines post the API key as form data, then trim the reply, pass it
' through string_func_cls.Strip and decompress it with gUnZip_php. They split the reply into
' records on "(^|^)" and each record into fields on "~~", then insert each record with one
' prepared command whose parameter values change per record. The upload routine goes the other
' way: it posts each invreceive2 row whose offline flag is 1, 2 or 3 in its own request, then
' resets the flag to 0 across the whole table. Imported receive rows are written with offline 0,
' so a later upload does not send them back.
Imports System.Text
Imports System.Net
Imports System.Data.SqlClient
Imports System.IO
Imports System.Security.AccessControl
Imports Microsoft.Win32
Imports System.IO.Ports
Imports System.Data.Sql

Partial Public Class WelsalixOnline
    ''' <summary>
    ''' Downloads the receiving records named in receiveuuid_multi and inserts each one as a new
    ''' invreceive2 row. Each record must hold at least 48 "~~" fields in the same order as the
    ''' INSERT column list, with field 0 as id and field 47 as invoicedate; a shorter record throws
    ''' an index error at its first missing field. Existing rows are not looked up first, so
    ''' importing the same uuid twice inserts it twice unless a table constraint rejects it.
    ''' </summary>
    Public Sub importInvRedeiveViaInvReceiveuuid(ByVal receiveuuid_multi As String)
        Dim lsCmd As SqlCommand
        lsCmd = getCmd()
        lsCmd.Connection.Open()
        Dim uriString As Uri
        Dim request As WebRequest
        Dim postData As String
        Dim requestStream As Stream
        Dim byteArray As Byte()
        Dim objReader As StreamReader
        Dim strResponse As String


        ' The relative path is appended by plain concatenation, so varWELSALIXLink must end with a
        ' slash for the address to be formed correctly.
        uriString = New Uri(varWELSALIXLink & "APIv2/get_invreceive_multi.php")
        request = WebRequest.Create(uriString)

        request.ContentType = "application/x-www-form-urlencoded"
        request.Method = "POST"
        ' The body is built by concatenation, so receiveuuid_multi reaches the server in exactly
        ' the text form the caller passes.
        postData = "key=" & apikey & "&receiveuuid_multi=" & receiveuuid_multi
        byteArray = System.Text.Encoding.ASCII.GetBytes(postData)
        ' ContentLength has to be set before the request stream is opened. With ASCII encoding
        ' each character is one byte, so the value equals postData.Length.
        request.ContentLength = byteArray.Length

        requestStream = request.GetRequestStream()
        requestStream.Write(byteArray, 0, byteArray.Length)

        ' Closing the stream completes the body; GetResponse below then sends the request and
        ' blocks until the reply arrives.
        Try
            requestStream.Close()
        Catch ex As Exception
            MsgBox(ex.Message)
        End Try
        Dim objResponse As WebResponse = request.GetResponse()
        objReader = New StreamReader(objResponse.GetResponseStream())

        strResponse = string_func_cls.Strip(objReader.ReadToEnd().Trim()).Trim
        Dim strResponse2 As String = gUnZip_php(strResponse)
        ' The empty and expired checks test the raw reply, while the authentication check tests
        ' the decompressed text. Each exit happens before any insert, and only the authentication
        ' failure shows a message.
        If strResponse = "" Then
            Exit Sub
        ElseIf strResponse = "Your account expired." Then
            Exit Sub
        ElseIf strResponse2 = "Authentication failed" Then
            MsgBox(strResponse2)
            Exit Sub
        End If
        ' Split treats the five-character marker literally. A reply ending in the marker yields an
        ' empty last element, which the loop skips; "1~~…(^|^)2~~…(^|^)" gives two records plus
        ' one empty string.
        Dim split_pipe() As String = Split(strResponse2, "(^|^)")
        lsCmd.CommandText = "INSERT INTO invreceive2 (id, companyid, receiveuuid, invpoid, pouuid, itemid, itemuuid, vendorid, vendoruuid, locid, locuuid, itemqty, itemcost, itemqtyused, itemqtydamaged, conversion, track, receiveunitnameid, passtoap, apbillid, gencompanyid, cancel, canceldate, canceluserid, entrydate, entryuserid, lastchangedate, invpodetailid, invpodetailuuid, [status], initials, recnotes, itempriceqty, serialno, datereceive, insertby, shippingmethodid, dateupdate, receiveunconvertunituuid, receiveunconvertqty, receiveunconvertcostunit, receiveunconvertcost, douuid, dono, dodate, invoiceuuid, invoiceno, invoicedate, offline) values (@id, @companyid, @receiveuuid, @invpoid, @pouuid, @itemid, @itemuuid, @vendorid, @vendoruuid, @locid, @locuuid, @itemqty, @itemcost, @itemqtyused, @itemqtydamaged, @conversion, @track, @receiveunitnameid, @passtoap, @apbillid, @gencompanyid, @cancel, @canceldate, @canceluserid, @entrydate, @entryuserid, @lastchangedate, @invpodetailid, @invpodetailuuid, @status, @initials, @recnotes, @itempriceqty, @serialno, @datereceive, @insertby, @shippingmethodid, @dateupdate, @receiveunconvertunituuid, @receiveunconvertqty, @receiveunconvertcostunit, @receiveunconvertcost, @douuid, @dono, @dodate, @invoiceuuid, @invoiceno, @invoicedate, @offline)"
        ' The INSERT text is passed through tsql_mysql.t_my_insert, and its result becomes the
        ' command text before any parameter is declared.
        lsCmd.CommandText = tsql_mysql.t_my_insert(lsCmd.CommandText)

        ' Parameters are registered once, in the same order as the column list, and the command is
        ' then prepared, so the loop only assigns values and executes.
        lsCmd.Parameters.Clear()
        tsql_mysql.t_my_param(lsCmd, "@id", SqlDbType.Float, 0)
        tsql_mysql.t_my_param(lsCmd, "@companyid", SqlDbType.Int, 0)
        tsql_mysql.t_my_param(lsCmd, "@receiveuuid", SqlDbType.NVarChar, 40)
        tsql_mysql.t_my_param(lsCmd, "@invpoid", SqlDbType.Float, 0)
        tsql_mysql.t_my_param(lsCmd, "@pouuid", SqlDbType.NVarChar, 40)
        tsql_mysql.t_my_param(lsCmd, "@itemid", SqlDbType.Float, 0)
        tsql_mysql.t_my_param(lsCmd, "@itemuuid", SqlDbType.NVarChar, 40)
        tsql_mysql.t_my_param(lsCmd, "@vendorid", SqlDbType.Float, 0)
        tsql_mysql.t_my_param(lsCmd, "@vendoruuid", SqlDbType.NVarChar, 40)
        tsql_mysql.t_my_param(lsCmd, "@locid", SqlDbType.Int, 0)
        tsql_mysql.t_my_param(lsCmd, "@locuuid", SqlDbType.NVarChar, 40)
        tsql_mysql.t_my_param(lsCmd, "@itemqty", SqlDbType.Float, 0)
        tsql_mysql.t_my_param(lsCmd, "@itemcost", SqlDbType.Float, 0)
        tsql_mysql.t_my_param(lsCmd, "@itemqtyused", SqlDbType.Float, 0)
        tsql_mysql.t_my_param(lsCmd, "@itemqtydamaged", SqlDbType.Float, 0)
        tsql_mysql.t_my_param(lsCmd, "@conversion", SqlDbType.Float, 0)
        tsql_mysql.t_my_param(lsCmd, "@track", SqlDbType.NVarChar, 40)
        tsql_mysql.t_my_param(lsCmd, "@receiveunitnameid", SqlDbType.Float, 0)
        tsql_mysql.t_my_param(lsCmd, "@passtoap", SqlDbType.Int, 0)
        tsql_mysql.t_my_param(lsCmd, "@apbillid", SqlDbType.Float, 0)
        tsql_mysql.t_my_param(lsCmd, "@gencompanyid", SqlDbType.Float, 0)
        tsql_mysql.t_my_param(lsCmd, "@cancel", SqlDbType.Int, 0)
        tsql_mysql.t_my_param(lsCmd, "@canceldate", SqlDbType.DateTime, 0)
        tsql_mysql.t_my_param(lsCmd, "@canceluserid", SqlDbType.Float, 0)
        tsql_mysql.t_my_param(lsCmd, "@entrydate", SqlDbType.DateTime, 0)
        tsql_mysql.t_my_param(lsCmd, "@entryuserid", SqlDbType.Float, 0)
        tsql_mysql.t_my_param(lsCmd, "@lastchangedate", SqlDbType.DateTime, 0)
        tsql_mysql.t_my_param(lsCmd, "@invpodetailid", SqlDbType.Int, 0)
        tsql_mysql.t_my_param(lsCmd, "@invpodetailuuid", SqlDbType.NVarChar, 40)
        tsql_mysql.t_my_param(lsCmd, "@status", SqlDbType.Int, 0)
        tsql_mysql.t_my_param(lsCmd, "@initials", SqlDbType.NVarChar, 255)
        tsql_mysql.t_my_param(lsCmd, "@recnotes", SqlDbType.NVarChar, 4000)
        tsql_mysql.t_my_param(lsCmd, "@itempriceqty", SqlDbType.Float, 0)
        tsql_mysql.t_my_param(lsCmd, "@serialno", SqlDbType.NVarChar, 4000)
        tsql_mysql.t_my_param(lsCmd, "@datereceive", SqlDbType.DateTime, 0)
        tsql_mysql.t_my_param(lsCmd, "@insertby", SqlDbType.Int, 0)
        tsql_mysql.t_my_param(lsCmd, "@shippingmethodid", SqlDbType.Int, 0)
        tsql_mysql.t_my_param(lsCmd, "@dateupdate", SqlDbType.DateTime, 0)
        tsql_mysql.t_my_param(lsCmd, "@receiveunconvertunituuid", SqlDbType.NVarChar, 40)
        tsql_mysql.t_my_param(lsCmd, "@receiveunconvertqty", SqlDbType.Float, 0)
        tsql_mysql.t_my_param(lsCmd, "@receiveunconvertcostunit", SqlDbType.NVarChar, 40)
        tsql_mysql.t_my_param(lsCmd, "@receiveunconvertcost", SqlDbType.Float, 0)
        tsql_mysql.t_my_param(lsCmd, "@douuid", SqlDbType.NVarChar, 40)
        tsql_mysql.t_my_param(lsCmd, "@dono", SqlDbType.NVarChar, 40)
        tsql_mysql.t_my_param(lsCmd, "@dodate", SqlDbType.DateTime, 0)
        tsql_mysql.t_my_param(lsCmd, "@invoiceuuid", SqlDbType.NVarChar, 40)
        tsql_mysql.t_my_param(lsCmd, "@invoiceno", SqlDbType.NVarChar, 40)
        tsql_mysql.t_my_param(lsCmd, "@invoicedate", SqlDbType.DateTime, 0)
        tsql_mysql.t_my_param(lsCmd, "@offline", SqlDbType.Int, 0)
        lsCmd.Prepare()

        Dim counter As Integer = 1
        ' A record equal to "Your account expired." ends the import after a message. Rows inserted
        ' before it stay, because no transaction wraps the loop.
        For Each Str As String In split_pipe
            If Str = "" Then
            ElseIf Str = "Your account expired." Then
                MsgBox("Your online account expired, please do not use serial online.")
                Exit For
            Else
                counter = counter + 1
                Dim split_shung() As String = Split(Str, "~~")
                ' Single quotes are removed before each date field goes to parseDatetime2, and its
                ' string result is assigned to a DateTime parameter. The date fields are at
                ' positions 22, 24, 26, 34, 37, 44 and 47.
                Dim canceldate As String = parseDatetime2(split_shung(22).ToString.Replace("'", ""))
                Dim entrydate As String = parseDatetime2(split_shung(24).ToString.Replace("'", ""))
                Dim lastchangedate As String = parseDatetime2(split_shung(26).ToString.Replace("'", ""))
                Dim datereceive As String = parseDatetime2(split_shung(34).ToString.Replace("'", ""))
                Dim dateupdate As String = parseDatetime2(split_shung(37).ToString.Replace("'", ""))
                Dim dodate As String = parseDatetime2(split_shung(44).ToString.Replace("'", ""))
                Dim invoicedate As String = parseDatetime2(split_shung(47).ToString.Replace("'", ""))

                ' Numeric fields go through Val, which reads leading digits and stops at the first
                ' character it cannot use. For example, "12.5" gives 12.5, "1,200" gives 1 and an
                ' empty field gives 0. Text fields are stored exactly as received.
                lsCmd.Parameters("@id").Value = Val(split_shung(0).ToString)
                lsCmd.Parameters("@companyid").Value = Val(split_shung(1).ToString)
                lsCmd.Parameters("@receiveuuid").Value = split_shung(2).ToString
                lsCmd.Parameters("@invpoid").Value = Val(split_shung(3).ToString)
                lsCmd.Parameters("@pouuid").Value = split_shung(4).ToString
                lsCmd.Parameters("@itemid").Value = Val(split_shung(5).ToString)
                lsCmd.Parameters("@itemuuid").Value = split_shung(6).ToString
                lsCmd.Parameters("@vendorid").Value = Val(split_shung(7).ToString)
                lsCmd.Parameters("@vendoruuid").Value = split_shung(8).ToString
                lsCmd.Parameters("@locid").Value = Val(split_shung(9).ToString)
                lsCmd.Parameters("@locuuid").Value = split_shung(10).ToString
                lsCmd.Parameters("@itemqty").Value = Val(split_shung(11).ToString)
                lsCmd.Parameters("@itemcost").Value = Val(split_shung(12).ToString)
                lsCmd.Parameters("@itemqtyused").Value = Val(split_shung(13).ToString)
                lsCmd.Parameters("@itemqtydamaged").Value = Val(split_shung(14).ToString)
                lsCmd.Parameters("@conversion").Value = Val(split_shung(15).ToString)
                lsCmd.Parameters("@track").Value = split_shung(16).ToString
                lsCmd.Parameters("@receiveunitnameid").Value = Val(split_shung(17).ToString)
                lsCmd.Parameters("@passtoap").Value = Val(split_shung(18).ToString)
                lsCmd.Parameters("@apbillid").Value = Val(split_shung(19).ToString)
                lsCmd.Parameters("@gencompanyid").Value = Val(split_shung(20).ToString)
                lsCmd.Parameters("@cancel").Value = Val(split_shung(21).ToString)
                lsCmd.Parameters("@canceldate").Value = canceldate
                lsCmd.Parameters("@canceluserid").Value = Val(split_shung(23).ToString)
                lsCmd.Parameters("@entrydate").Value = entrydate
                lsCmd.Parameters("@entryuserid").Value = Val(split_shung(25).ToString)
                lsCmd.Parameters("@lastchangedate").Value = lastchangedate
                lsCmd.Parameters("@invpodetailid").Value = Val(split_shung(27).ToString)
                lsCmd.Parameters("@invpodetailuuid").Value = split_shung(28).ToString
                lsCmd.Parameters("@status").Value = Val(split_shung(29).ToString)
                lsCmd.Parameters("@initials").Value = split_shung(30).ToString
                lsCmd.Parameters("@recnotes").Value = split_shung(31).ToString
                lsCmd.Parameters("@itempriceqty").Value = Val(split_shung(32).ToString)
                lsCmd.Parameters("@serialno").Value = split_shung(33).ToString
                lsCmd.Parameters("@datereceive").Value = datereceive
                lsCmd.Parameters("@insertby").Value = Val(split_shung(35).ToString)
                lsCmd.Parameters("@shippingmethodid").Value = Val(split_shung(36).ToString)
                lsCmd.Parameters("@dateupdate").Value = dateupdate
                lsCmd.Parameters("@receiveunconvertunituuid").Value = split_shung(38).ToString
                lsCmd.Parameters("@receiveunconvertqty").Value = Val(split_shung(39).ToString)
                lsCmd.Parameters("@receiveunconvertcostunit").Value = split_shung(40).ToString
                lsCmd.Parameters("@receiveunconvertcost").Value = Val(split_shung(41).ToString)
                lsCmd.Parameters("@douuid").Value = split_shung(42).ToString
                lsCmd.Parameters("@dono").Value = split_shung(43).ToString
                lsCmd.Parameters("@dodate").Value = dodate
                lsCmd.Parameters("@invoiceuuid").Value = split_shung(45).ToString
                lsCmd.Parameters("@invoiceno").Value = split_shung(46).ToString
                lsCmd.Parameters("@invoicedate").Value = invoicedate
                ' offline is forced to 0 instead of being read from the record. This keeps
                ' imported rows out of uploadInvReceive, which selects only flags 1, 2 and 3.
                lsCmd.Parameters("@offline").Value = 0

                ' Each record is inserted on its own, so an insert that throws leaves the loop
                ' with the earlier rows already stored.
                lsCmd.ExecuteNonQuery()
            End If
        Next
        lsCmd.Connection.Close()


    End Sub

    ''' <summary>
    ''' Sends each invreceive2 row flagged offline 1, 2 or 3 to the server, one POST per row, then
    ''' sets offline to 0 on every row. For progress, tLabel becomes its entry text plus a line
    ''' break and a 1-based row counter. With an entry value of "Receive", the third row shows
    ''' "Receive", a new line, and 3.
    ''' </summary>
    Public Sub uploadInvReceive(ByRef tLabel As String)
        Dim lsCmd As SqlCommand
        lsCmd = getCmd()
        lsCmd.Connection.Open()
        Dim uriString As Uri
        uriString = New Uri(varWELSALIXLink & "API/set_invreceive.php")
        ' The flags are compared as text. Any other value, including 0 and NULL, keeps a row out
        ' of the upload.
        lsCmd.CommandText = "select * from invreceive2 where offline = '1' or offline= '2' or offline = '3';"
        Dim lsRead As SqlDataReader
        lsRead = lsCmd.ExecuteReader
        Dim invstring As String = ""

        Dim rowids As Integer = 0
        Dim parsed_value As Date
        Dim counter As Integer = 1
        Dim counterstring As String = ""
        ' label_array keeps the entry text, so each progress update replaces the previous counter
        ' instead of appending another one.
        Dim label_array = tLabel
        While lsRead.Read
            tLabel = label_array & vbNewLine & counter
            counter = counter + 1
            Dim request As WebRequest
            Dim postData As String
            Dim requestStream As Stream
            Dim byteArray As Byte()

            ' A new WebRequest is created for every row because a request object can only be sent
            ' once.
            request = WebRequest.Create(uriString)
            request.ContentType = "application/x-www-form-urlencoded"
            request.Method = "POST"
            Dim canceldate As String
            ' When the text does not parse, Date.TryParse sets parsed_value to Date.MinValue; this
            ' includes the empty text a NULL column gives. A missing date is therefore sent as
            ' 0001-01-01 00:00:00, not as empty. Parsing uses the current culture, and the output
            ' uses a 24-hour clock, so 3:05 PM becomes 15:05:00. The Catch covers an exception
            ' raised while reading the column.
            Try
                Date.TryParse(lsRead("canceldate").ToString, parsed_value)
                canceldate = parsed_value.ToString("yyyy-MM-dd HH:mm:ss")
            Catch ex As Exception
                canceldate = ""
            End Try

            Dim entrydate As String
            Try
                Date.TryParse(lsRead("entrydate").ToString, parsed_value)
                entrydate = parsed_value.ToString("yyyy-MM-dd HH:mm:ss")
            Catch ex As Exception
                entrydate = ""
            End Try

            Dim lastchangedate As String
            Try
                Date.TryParse(lsRead("lastchangedate").ToString, parsed_value)
                lastchangedate = parsed_value.ToString("yyyy-MM-dd HH:mm:ss")
            Catch ex As Exception
                lastchangedate = ""
            End Try

            Dim datereceive As String
            Try
                Date.TryParse(lsRead("datereceive").ToString, parsed_value)
                datereceive = parsed_value.ToString("yyyy-MM-dd HH:mm:ss")
            Catch ex As Exception
                datereceive = ""
            End Try

            Dim dateupdate As String
            Try
                Date.TryParse(lsRead("dateupdate").ToString, parsed_value)
                dateupdate = parsed_value.ToString("yyyy-MM-dd HH:mm:ss")
            Catch ex As Exception
                dateupdate = ""
            End Try

            Dim dodate As String
            Try
                Date.TryParse(lsRead("dodate").ToString, parsed_value)
                dodate = parsed_value.ToString("yyyy-MM-dd HH:mm:ss")
            Catch ex As Exception
                dodate = ""
            End Try

            Dim invoicedate As String
            Try
                Date.TryParse(lsRead("invoicedate").ToString, parsed_value)
                invoicedate = parsed_value.ToString("yyyy-MM-dd HH:mm:ss")
            Catch ex As Exception
                invoicedate = ""
            End Try
            ' Encoding.ASCII stores one byte per character and turns any character outside 7-bit
            ' ASCII, for example in recnotes or initials, into a question mark.
            Dim encoding As System.Text.Encoding = System.Text.Encoding.ASCII
            ' Column values are joined in their default ToString form. NULL columns become empty,
            ' and numbers follow the current culture's formatting, unlike the dates above, which
            ' use a fixed format. offline carries the row's current flag of 1, 2 or 3.
            postData = "key=" + apikey +
                "&id=" + lsRead("id").ToString +
                "&companyid=" + lsRead("companyid").ToString +
                "&receiveuuid=" + lsRead("receiveuuid").ToString +
                "&invpoid=" + lsRead("invpoid").ToString +
                "&pouuid=" + lsRead("pouuid").ToString +
                "&itemid=" + lsRead("itemid").ToString +
                "&itemuuid=" + lsRead("itemuuid").ToString +
                "&vendorid=" + lsRead("vendorid").ToString +
                "&vendoruuid=" + lsRead("vendoruuid").ToString +
                "&locid=" + lsRead("locid").ToString +
                "&locuuid=" + lsRead("locuuid").ToString +
                "&itemqty=" + lsRead("itemqty").ToString +
                "&itemcost=" + lsRead("itemcost").ToString +
                "&itemqtyused=" + lsRead("itemqtyused").ToString +
                "&itemqtydamaged=" + lsRead("itemqtydamaged").ToString +
                "&conversion=" + lsRead("conversion").ToString +
                "&track=" + lsRead("track").ToString +
                "&receiveunitnameid=" + lsRead("receiveunitnameid").ToString +
                "&passtoap=" + lsRead("passtoap").ToString +
                "&apbillid=" + lsRead("apbillid").ToString +
                "&gencompanyid=" + lsRead("gencompanyid").ToString +
                "&cancel=" + lsRead("cancel").ToString +
                "&canceldate=" + canceldate +
                "&canceluserid=" + lsRead("canceluserid").ToString +
                "&entrydate=" + entrydate +
                "&entryuserid=" + lsRead("entryuserid").ToString +
                "&lastchangedate=" + lastchangedate +
                "&invpodetailid=" + lsRead("invpodetailid").ToString +
                "&invpodetailuuid=" + lsRead("invpodetailuuid").ToString +
                "&status=" + lsRead("status").ToString +
                "&initials=" + lsRead("initials").ToString +
                "&recnotes=" + lsRead("recnotes").ToString +
                "&itempriceqty=" + lsRead("itempriceqty").ToString +
                "&serialno=" + lsRead("serialno").ToString +
                "&datereceive=" + datereceive +
                "&insertby=" + lsRead("insertby").ToString +
                "&shippingmethodid=" + lsRead("shippingmethodid").ToString +
                "&dateupdate=" + dateupdate +
                "&receiveunconvertunituuid=" + lsRead("receiveunconvertunituuid").ToString +
                "&receiveunconvertqty=" + lsRead("receiveunconvertqty").ToString +
                "&receiveunconvertcostunit=" + lsRead("receiveunconvertcostunit").ToString +
                "&receiveunconvertcost=" + lsRead("receiveunconvertcost").ToString +
                "&douuid=" + lsRead("douuid").ToString +
                "&dono=" + lsRead("dono").ToString +
                "&dodate=" + dodate +
                "&invoiceuuid=" + lsRead("invoiceuuid").ToString +
                "&invoiceno=" + lsRead("invoiceno").ToString +
                "&invoicedate=" + invoicedate +
                "&offline=" + lsRead("offline").ToString

            byteArray = encoding.GetBytes(postData)

            Dim strResponse As String
            requestStream = Nothing
            Dim objReader As StreamReader
            ' Sending and reading errors are caught and ignored, so one failed row does not stop
            ' the loop, and the loop goes on whatever the server replies.
            Try
                request.ContentLength = byteArray.Length
                requestStream = request.GetRequestStream()
                requestStream.Write(byteArray, 0, byteArray.Length)
                Dim objResponse As WebResponse = request.GetResponse()
                objReader = New StreamReader(objResponse.GetResponseStream())
                strResponse = string_func_cls.Strip(objReader.ReadToEnd().Trim()).Trim
            Catch ex As Exception
            End Try
            Try
                requestStream.Close()
            Catch ex As Exception
                MsgBox(ex.Message)
            End Try
            ' updateOfflineValue is called once per row with that row's receiveuuid and False. It
            ' shares invstring and rowids with the final call after the loop.
            updateOfflineValue(invstring, rowids, "invreceive2", "receiveuuid", lsRead("receiveuuid").ToString, False)
        End While
        ' The reader must be closed before the same command runs the UPDATE, because by default a
        ' connection with an open reader cannot run another command.
        lsRead.Close()

        ' Every row in the table is reset to 0, not only the rows just read, and this happens
        ' whether or not each upload reached the server.
        lsCmd.CommandText = "update invreceive2 set offline = '0';"
        lsCmd.ExecuteNonQuery()
        lsCmd.Connection.Close()
        ' The final call passes an empty uuid and True, and it runs after the connection has been
        ' closed.
        updateOfflineValue(invstring, rowids, "invreceive2", "receiveuuid", "", True)


    End Sub


    ''' <summary>
    ''' Replaces the contents of temp_table with the list from get_inventory_barcode_temp.php and
    ''' returns text the caller can use to tell the outcome. It returns an empty string for an empty
    ''' reply, a finished import, or a loop stopped by an expired record. It returns the raw reply
    ''' when the server reports an expired account, and the raw text from before decompression when
    ''' authentication fails.
    ''' </summary>
    Public Function importInventoryBarcodeTemp(ByRef tLabel As String) As String
        Dim lsCmd As SqlCommand
        lsCmd = getCmd()
        lsCmd.Connection.Open()

        Dim uriString As Uri
        Dim request As WebRequest
        Dim postData As String
        Dim requestStream As Stream
        Dim byteArray As Byte()
        Dim objReader As StreamReader
        Dim strResponse As String


        uriString = New Uri(varWELSALIXLink & "APIv2/get_inventory_barcode_temp.php")
        request = WebRequest.Create(uriString)

        request.ContentType = "application/x-www-form-urlencoded"
        request.Method = "POST"
        postData = "key=" & apikey
        byteArray = System.Text.Encoding.ASCII.GetBytes(postData)
        request.ContentLength = byteArray.Length
        requestStream = request.GetRequestStream()
        requestStream.Write(byteArray, 0, byteArray.Length)
        Try
            requestStream.Close()
        Catch ex As Exception
            MsgBox(ex.Message)
        End Try

        Dim objResponse As WebResponse = request.GetResponse()
        objReader = New StreamReader(objResponse.GetResponseStream())
        strResponse = string_func_cls.Strip(objReader.ReadToEnd().Trim()).Trim
        Dim strResponse2 As String = gUnZip_php(strResponse)
        ' These checks run before the DELETE, so an empty, expired or unauthenticated reply leaves
        ' the previous temp_table rows in place.
        If strResponse = "" Then
            Return ""
        ElseIf strResponse = "Your account expired." Then
            Return strResponse
        ElseIf strResponse2 = "Authentication failed" Then
            Return strResponse
        End If

        Dim split_pipe() As String = Split(strResponse2, "(^|^)")
        ' All rows are removed before inserting, so after a full run the table holds only this
        ' reply's records. If an insert throws, only the rows inserted so far remain.
        lsCmd.CommandText = "DELETE FROM temp_table;"
        lsCmd.ExecuteNonQuery()

        ' This statement is used as written, without tsql_mysql.t_my_insert. Each record needs at
        ' least four "~~" fields: id, uuid, creation date and update date.
        lsCmd.CommandText = "INSERT INTO temp_table (tempid, tempuuid, datecreation, dateupdate) values (@tempid, @tempuuid, @insertion_date, @updated_date)"

        lsCmd.Parameters.Clear()
        tsql_mysql.t_my_param(lsCmd, "@tempid", SqlDbType.BigInt, 0)
        tsql_mysql.t_my_param(lsCmd, "@tempuuid", SqlDbType.NVarChar, 40)
        tsql_mysql.t_my_param(lsCmd, "@insertion_date", SqlDbType.DateTime, 0)
        tsql_mysql.t_my_param(lsCmd, "@updated_date", SqlDbType.DateTime, 0)
        lsCmd.Prepare()
        Dim counter As Integer = 1
        Dim label_array = tLabel
        For Each Str As String In split_pipe
            If Str = "" Then
            ElseIf Str = "Your account expired." Then
                MsgBox("Your online account expired, please do not use serial online.")
                Exit For
            Else
                ' Progress follows the same pattern as the upload: the entry text, then a line
                ' break, then a 1-based counter of the non-empty records handled.
                tLabel = label_array & vbNewLine & counter
                counter = counter + 1
                Dim split_shung() As String = Split(Str, "~~")
                ' These dates go to parseDatetime2 as they are, with no single-quote removal
                ' beforehand.
                Dim insertion_date As String = parseDatetime2(split_shung(2).ToString)
                Dim updated_date As String = parseDatetime2(split_shung(3).ToString)


                ' Val turns an empty or non-numeric id into 0, so all such records are stored with
                ' tempid 0.
                lsCmd.Parameters("@tempid").Value = Val(split_shung(0).ToString)
                lsCmd.Parameters("@tempuuid").Value = split_shung(1).ToString
                lsCmd.Parameters("@insertion_date").Value = insertion_date
                lsCmd.Parameters("@updated_date").Value = updated_date
                lsCmd.ExecuteNonQuery()
            End If
        Next
        ' The connection is closed only on this path, after the loop ends normally or is stopped
        ' by an expired record.
        lsCmd.Connection.Close()
        Return ""

    End Function
End Class
