' Keeps several local SQL Server tables in step with the online service through form-encoded HTTP
' POST calls. Each import method posts only the API key. It cleans the reply and passes it through
' gUnZip_php, then empties the local table. It then re-inserts every row, where rows are separated
' by "(^|^)" and fields by "~~", and it marks each inserted row offline 0. Each upload method
' reads the local rows flagged offline 1, 2 or 3 and posts them to the server one request per row.
' Every method opens the connection of the command returned by getCmd and closes it at its normal
' end. The ByRef tLabel parameter works as a running row counter for the caller.
Imports System.Net
Imports System.IO

Partial Public Class WelsalixOnline

    ''' <summary>
    ''' Replaces the local pos_payment_cc_type table with the server's list. Because tLabel is
    ''' ByRef, the caller's variable ends up holding its original text followed by the number of the
    ''' last row processed.
    ''' </summary>
    Public Sub importPosPaymentCCType(ByRef tLabel As String)
        Dim MysqlConn2 As SqlClient.SqlCommand
        MysqlConn2 = getCmd()
        ' The one connection stays open across the web call and is reused for the DELETE, the
        ' prepared INSERT and every row.
        MysqlConn2.Connection.Open()

        Dim PostUrl As Uri = New Uri(varWELSALIXLink & "APIv2/get_pos_payment_cc_type.php")
        Dim req As WebRequest = WebRequest.Create(PostUrl)
        req.ContentType = "application/x-www-form-urlencoded"
        req.Method = "POST"
        ' The API key is the only form field sent. Because the body is ASCII bytes, ContentLength
        ' equals the number of characters.
        Dim data As Byte() = System.Text.Encoding.ASCII.GetBytes("key=" & apikey)
        req.ContentLength = data.Length
        Dim postStream As Stream = req.GetRequestStream()
        postStream.Write(data, 0, data.Length)
        Try
            ' The body must be fully written and its stream closed before GetResponse, which sends
            ' the request and waits for the reply.
            postStream.Close()
        Catch ex As Exception
            MsgBox(ex.Message)
        End Try
        Dim postResponse As WebResponse = req.GetResponse()
        Dim streamReader As New StreamReader(postResponse.GetResponseStream())
        Dim xx As String = string_func_cls.Strip(streamReader.ReadToEnd().Trim()).Trim()

        Dim smain As String
        Dim st() As String
        ' The empty and expiry checks below test the raw text xx, not the result of gUnZip_php. So
        ' the expiry message is only recognised when the server sends it as plain text.
        smain = gUnZip_php(xx)
        ' An empty reply or the expiry message returns here, before the DELETE, so the local table
        ' keeps its current rows.
        If xx = "" Then
            Exit Sub
        ElseIf xx = "Your account expired." Then
            Exit Sub
        Else
            ' Split with a string delimiter matches "(^|^)" literally, not as a pattern. A
            ' trailing separator produces an empty last element, which the loop skips.
            st = Split(smain, "(^|^)")
        End If

        ' The table is emptied before any row is parsed, and nothing groups the DELETE and the
        ' INSERTs into one transaction. A row that fails part way through therefore leaves the
        ' table only partly refilled.
        MysqlConn2.CommandText = "DELETE FROM pos_payment_cc_type;"
        MysqlConn2.ExecuteNonQuery()

        MysqlConn2.CommandText = "INSERT INTO pos_payment_cc_type " _
             & "(pos_payment_cc_type_id, pos_payment_cc_type_uuid, pos_payment_cc_type, companyid, offline ) values " _
             & "(@pos_payment_cc_type_id, @pos_payment_cc_type_uuid, @pos_payment_cc_type, @companyid, @offline)"
        ' The parameters are declared once and the statement is prepared once. Each loop pass then
        ' only sets the Values and executes.
        MysqlConn2.Parameters.Clear()
        tsql_mysql.t_my_param(MysqlConn2, "@pos_payment_cc_type_id", SqlDbType.Int, 0)
        tsql_mysql.t_my_param(MysqlConn2, "@pos_payment_cc_type_uuid", SqlDbType.NVarChar, 40)
        tsql_mysql.t_my_param(MysqlConn2, "@pos_payment_cc_type", SqlDbType.NVarChar, 50)
        tsql_mysql.t_my_param(MysqlConn2, "@companyid", SqlDbType.Int, 0)
        tsql_mysql.t_my_param(MysqlConn2, "@offline", SqlDbType.Int, 0)
        MysqlConn2.Prepare()

        Dim irx As Integer
        irx = 1

        ' The original label is kept so that each row writes "original, newline, count" instead of
        ' adding to the previous text. For example, "Importing" becomes "Importing" plus a newline
        ' and "1", then plus a newline and "2" on the next row.
        Dim strLabel1 As String = tLabel
        For Each rstr In st
            ' Empty pieces are skipped without being counted. If the expiry text arrives as a row,
            ' a message box is shown and the loop stops, keeping the rows already inserted.
            If rstr = "" Then
                Continue For
            ElseIf rstr = "Your account expired." Then
                MsgBox("Your online account expired, please do not use serial online.")
                Exit For
            End If

            tLabel = strLabel1 & vbNewLine & irx
            irx = irx + 1
            Dim strsplit() As String
            ' Fields are id, uuid, type name and company id, in that order. A row with fewer than
            ' four fields raises an index error that leaves the method after the table has been
            ' emptied.
            strsplit = Split(rstr, "~~")
            ' Val reads the leading number and gives 0 for text that is not numeric. For example,
            ' "12x" stores 12 and "" stores 0.
            MysqlConn2.Parameters("@pos_payment_cc_type_id").Value = Val(strsplit(0).ToString)
            MysqlConn2.Parameters("@pos_payment_cc_type_uuid").Value = strsplit(1).ToString
            MysqlConn2.Parameters("@pos_payment_cc_type").Value = strsplit(2).ToString
            MysqlConn2.Parameters("@companyid").Value = strsplit(3).ToString
            ' Imported rows get offline 0, which the upload methods do not select, so server data
            ' is not posted back.
            MysqlConn2.Parameters("@offline").Value = 0
            MysqlConn2.ExecuteNonQuery()
        Next

        MysqlConn2.Connection.Close()
    End Sub
    ''' <summary>
    ''' Posts each local customer_voucher row flagged offline 1, 2 or 3 to the server, one POST per
    ''' row. tLabel is read but never reassigned here.
    ''' </summary>
    Public Sub uploadCustomerVoucher(ByRef tLabel As String)
        Dim MysqlConn As SqlClient.SqlCommand
        MysqlConn = getCmd()
        MysqlConn.Connection.Open()

        Dim thisurl As Uri = New Uri(varWELSALIXLink & "API/set_customer_voucher.php")

        ' Rows written by the imports carry offline 0 and are left out by this filter.
        MysqlConn.CommandText = "select * from customer_voucher where offline = '1' or offline= '2' or offline = '3';"
        Dim myreader As SqlClient.SqlDataReader = MysqlConn.ExecuteReader()
        Dim keys As String = ""
        Dim irx As Integer

        irx = 1
        Dim strLabel1 As String = tLabel
        ' A new WebRequest is created for every row because a WebRequest object can send only one
        ' request.
        While myreader.Read()
            Dim tmp As String
            Dim tDate As DateTime

            Dim request As WebRequest = WebRequest.Create(thisurl)
            request.ContentType = "application/x-www-form-urlencoded"
            request.Method = "POST"

            Dim sCreateDate As String
            Dim sExpiryDate As String

            Try
                ' TryParse does not throw on bad text. On failure it sets tDate to
                ' DateTime.MinValue, so a null or unparseable create_date is sent as the formatted
                ' text of that value. The Catch only covers errors such as a missing column.
                DateTime.TryParse(myreader("create_date").ToString, tDate)
                sCreateDate = tDate.ToString("yyyy-MM-dd HH:mm:ss")
            Catch ex As Exception
                sCreateDate = ""
            End Try

            Try
                ' tDate is reused, but TryParse overwrites it whether or not it succeeds, so the
                ' create date never carries over into the expiry date.
                DateTime.TryParse(myreader("expiry_date").ToString, tDate)
                sExpiryDate = tDate.ToString("yyyy-MM-dd HH:mm:ss")
            Catch ex As Exception
                sExpiryDate = ""
            End Try

            Dim myenc As System.Text.Encoding = System.Text.Encoding.ASCII
            ' Column values are placed into the body as read. ToString on a database null gives an
            ' empty string, so null columns go out as empty fields.
            Dim bdata As Byte() = myenc.GetBytes("key=" & apikey _
                                                 & "&cvoucheruuid=" & myreader("cvoucheruuid").ToString _
                                                 & "&customeruuid=" & myreader("customeruuid").ToString _
                                                 & "&cvoucher_from=" & myreader("cvoucher_from").ToString _
                                                 & "&cvoucher_to=" & myreader("cvoucher_to").ToString _
                                                 & "&value=" & myreader("value").ToString _
                                                 & "&valuetype=" & myreader("valuetype").ToString _
                                                 & "&create_date=" & sCreateDate _
                                                 & "&expiry_date=" & sExpiryDate _
                                                 & "&offline=" & myreader("offline").ToString)
            Dim reqstream As Stream = Nothing
            ' Any failure while sending or reading is caught and dropped, so the loop goes on to
            ' the next row.
            Try
                request.ContentLength = bdata.Length
                reqstream = request.GetRequestStream()
                reqstream.Write(bdata, 0, bdata.Length)
                Dim peers As WebResponse = request.GetResponse()
                Dim reader_peers As StreamReader = New StreamReader(peers.GetResponseStream)
                tmp = string_func_cls.Strip(reader_peers.ReadToEnd().Trim()).Trim
            Catch ex As Exception
            End Try
            Try
                ' If GetRequestStream failed, reqstream is still Nothing and Close throws, which
                ' produces one message box for each failed row.
                reqstream.Close()
            Catch ex As Exception
                MsgBox(ex.Message)
            End Try
        End While
        ' The reader is closed before the connection because an open reader keeps the connection
        ' busy.
        myreader.Close()
        MysqlConn.Connection.Close()
    End Sub
    ''' <summary>
    ''' Follows the same fetch, delete and re-insert flow as importPosPaymentCCType, for
    ''' customer_voucher, with two date fields converted through parseDateTime.
    ''' </summary>
    Public Sub importCustomerVoucher(ByRef tLabel As String)
        Dim MysqlConn2 As SqlClient.SqlCommand
        MysqlConn2 = getCmd()
        MysqlConn2.Connection.Open()

        Dim PostUrl As Uri = New Uri(varWELSALIXLink & "APIv2/get_customer_voucher.php")
        Dim req As WebRequest = WebRequest.Create(PostUrl)
        req.ContentType = "application/x-www-form-urlencoded"
        req.Method = "POST"
        Dim data As Byte() = System.Text.Encoding.ASCII.GetBytes("key=" & apikey)
        req.ContentLength = data.Length
        Dim postStream As Stream = req.GetRequestStream()
        postStream.Write(data, 0, data.Length)
        Try
            postStream.Close()
        Catch ex As Exception
            MsgBox(ex.Message)
        End Try
        Dim postResponse As WebResponse = req.GetResponse()
        Dim streamReader As New StreamReader(postResponse.GetResponseStream())
        Dim xx As String = string_func_cls.Strip(streamReader.ReadToEnd().Trim()).Trim()

        Dim smain As String
        Dim st() As String
        smain = gUnZip_php(xx)
        If xx = "" Then
            Exit Sub
        ElseIf xx = "Your account expired." Then
            Exit Sub
        Else
            st = Split(smain, "(^|^)")
        End If

        ' This deletes every voucher row, including rows still flagged 1, 2 or 3 for upload.
        ' uploadCustomerVoucher has to run before this method, or those local changes are lost.
        MysqlConn2.CommandText = "DELETE FROM customer_voucher;"
        MysqlConn2.ExecuteNonQuery()

        'cvoucherid, companyid, cvoucheruuid, customeruuid, cvoucher_from, cvoucher_to, [value], valuetype, create_date, expiry_date
        MysqlConn2.CommandText = "INSERT INTO customer_voucher " _
             & "(cvoucherid, companyid, cvoucheruuid, customeruuid, cvoucher_from, " _
             & "cvoucher_to, [value], valuetype, create_date, expiry_date, offline ) values " _
             & "(@cvoucherid, @companyid, @cvoucheruuid, @customeruuid, @cvoucher_from, " _
             & "@cvoucher_to, @value, @valuetype, @create_date, @expiry_date, @offline)"
        ' The INSERT text is replaced by the result of tsql_mysql.t_my_insert before the
        ' parameters are declared. The pos_payment_cc_type and pos_header imports do not take this
        ' step.
        MysqlConn2.CommandText = tsql_mysql.t_my_insert(MysqlConn2.CommandText)

        MysqlConn2.Parameters.Clear()
        tsql_mysql.t_my_param(MysqlConn2, "@cvoucherid", SqlDbType.Int, 0)
        tsql_mysql.t_my_param(MysqlConn2, "@companyid", SqlDbType.Int, 0)
        tsql_mysql.t_my_param(MysqlConn2, "@cvoucheruuid", SqlDbType.NVarChar, 40)
        tsql_mysql.t_my_param(MysqlConn2, "@customeruuid", SqlDbType.NVarChar, 40)
        ' cvoucher_from, cvoucher_to and value are numeric parameters, but the loop assigns them
        ' strings. The conversion happens when the command runs, so empty or non-numeric text
        ' makes ExecuteNonQuery throw.
        tsql_mysql.t_my_param(MysqlConn2, "@cvoucher_from", SqlDbType.BigInt, 0)
        tsql_mysql.t_my_param(MysqlConn2, "@cvoucher_to", SqlDbType.BigInt, 0)
        tsql_mysql.t_my_param(MysqlConn2, "@value", SqlDbType.Float, 0)
        tsql_mysql.t_my_param(MysqlConn2, "@valuetype", SqlDbType.NVarChar, 50)
        tsql_mysql.t_my_param(MysqlConn2, "@create_date", SqlDbType.DateTime, 0)
        tsql_mysql.t_my_param(MysqlConn2, "@expiry_date", SqlDbType.DateTime, 0)
        tsql_mysql.t_my_param(MysqlConn2, "@offline", SqlDbType.Int, 0)
        MysqlConn2.Prepare()

        Dim irx As Integer
        irx = 1

        Dim strLabel1 As String = tLabel
        Dim sCreateDate As String
        Dim sExpiryDate As String
        For Each rstr In st
            If rstr = "" Then
                Continue For
            ElseIf rstr = "Your account expired." Then
                MsgBox("Your online account expired, please do not use serial online.")
                Exit For
            End If

            tLabel = strLabel1 & vbNewLine & irx
            irx = irx + 1
            Dim strsplit() As String
            ' Fields are 0 id, 1 company, 2 voucher uuid, 3 customer uuid, 4 from, 5 to, 6 value,
            ' 7 value type, 8 create date and 9 expiry date. For example, a row starting
            ' "7~~3~~v1~~c1~~100~~199~~5" gives from 100, to 199 and value 5.
            strsplit = Split(rstr, "~~")
            ' parseDateTime receives the raw field and a fixed fallback-style string. Its string
            ' result is then bound to a DateTime parameter, so it must be text the provider can
            ' convert.
            sCreateDate = parseDateTime(strsplit(8).ToString, "1949-01-01 00:00:01")
            sExpiryDate = parseDateTime(strsplit(9).ToString, "1949-01-01 00:00:01")
            MysqlConn2.Parameters("@cvoucherid").Value = Val(strsplit(0).ToString)
            ' companyid is bound as raw text rather than through Val like cvoucherid, so it
            ' depends on the provider converting it to Int.
            MysqlConn2.Parameters("@companyid").Value = strsplit(1).ToString
            MysqlConn2.Parameters("@cvoucheruuid").Value = strsplit(2).ToString
            MysqlConn2.Parameters("@customeruuid").Value = strsplit(3).ToString
            MysqlConn2.Parameters("@cvoucher_from").Value = strsplit(4).ToString
            MysqlConn2.Parameters("@cvoucher_to").Value = strsplit(5).ToString
            MysqlConn2.Parameters("@value").Value = strsplit(6).ToString
            MysqlConn2.Parameters("@valuetype").Value = strsplit(7).ToString
            MysqlConn2.Parameters("@create_date").Value = sCreateDate
            MysqlConn2.Parameters("@expiry_date").Value = sExpiryDate
            MysqlConn2.Parameters("@offline").Value = 0
            MysqlConn2.ExecuteNonQuery()
        Next

        MysqlConn2.Connection.Close()
    End Sub
    ''' <summary>
    ''' Follows the same fetch, delete and re-insert flow for taxcode, where each row carries 13
    ''' fields.
    ''' </summary>
    Public Sub importTaxCode(ByRef tLabel As String)
        Dim MysqlConn2 As SqlClient.SqlCommand
        MysqlConn2 = getCmd()
        MysqlConn2.Connection.Open()

        Dim PostUrl As Uri = New Uri(varWELSALIXLink & "APIv2/get_taxcode.php")
        Dim req As WebRequest = WebRequest.Create(PostUrl)
        req.ContentType = "application/x-www-form-urlencoded"
        req.Method = "POST"
        Dim data As Byte() = System.Text.Encoding.ASCII.GetBytes("key=" & apikey)
        req.ContentLength = data.Length
        Dim postStream As Stream = req.GetRequestStream()
        postStream.Write(data, 0, data.Length)
        Try
            postStream.Close()
        Catch ex As Exception
            MsgBox(ex.Message)
        End Try
        Dim postResponse As WebResponse = req.GetResponse()
        Dim streamReader As New StreamReader(postResponse.GetResponseStream())
        Dim xx As String = string_func_cls.Strip(streamReader.ReadToEnd().Trim()).Trim()

        Dim smain As String
        Dim st() As String
        smain = gUnZip_php(xx)
        If xx = "" Then
            Exit Sub
        ElseIf xx = "Your account expired." Then
            Exit Sub
        Else
            st = Split(smain, "(^|^)")
        End If

        MysqlConn2.CommandText = "DELETE FROM taxcode;"
        MysqlConn2.ExecuteNonQuery()

        'taxcodeid, listing_type, countrycode, taxcodeuuid, taxtype, [desc], taxcode, taxpercentage, 
        'taxcodedesc, default_glacc, claimable, [active], [default]
        MysqlConn2.CommandText = "INSERT INTO taxcode " _
             & "(taxcodeid, listing_type, countrycode, taxcodeuuid, taxtype, " _
             & "[desc], taxcode, taxpercentage, taxcodedesc, default_glacc, " _
             & "claimable, [active], [default], offline ) values " _
             & "(@taxcodeid, @listing_type, @countrycode, @taxcodeuuid, @taxtype, " _
             & "@desc, @taxcode, @taxpercentage, @taxcodedesc, @default_glacc, " _
             & "@claimable, @active, @default, @offline)"
        ' desc, active and default are bracketed in the column list above because they are
        ' reserved words in SQL Server.
        MysqlConn2.CommandText = tsql_mysql.t_my_insert(MysqlConn2.CommandText)

        MysqlConn2.Parameters.Clear()
        tsql_mysql.t_my_param(MysqlConn2, "@taxcodeid", SqlDbType.Int, 0)
        tsql_mysql.t_my_param(MysqlConn2, "@listing_type", SqlDbType.NVarChar, 40)
        tsql_mysql.t_my_param(MysqlConn2, "@countrycode", SqlDbType.NVarChar, 40)
        tsql_mysql.t_my_param(MysqlConn2, "@taxcodeuuid", SqlDbType.NVarChar, 40)
        tsql_mysql.t_my_param(MysqlConn2, "@taxtype", SqlDbType.NVarChar, 40)
        tsql_mysql.t_my_param(MysqlConn2, "@desc", SqlDbType.NVarChar, 255)
        tsql_mysql.t_my_param(MysqlConn2, "@taxcode", SqlDbType.NVarChar, 40)
        tsql_mysql.t_my_param(MysqlConn2, "@taxpercentage", SqlDbType.Float, 0)
        tsql_mysql.t_my_param(MysqlConn2, "@taxcodedesc", SqlDbType.NVarChar, 255)
        tsql_mysql.t_my_param(MysqlConn2, "@default_glacc", SqlDbType.NVarChar, 255)
        tsql_mysql.t_my_param(MysqlConn2, "@claimable", SqlDbType.BigInt, 0)
        tsql_mysql.t_my_param(MysqlConn2, "@active", SqlDbType.BigInt, 0)
        tsql_mysql.t_my_param(MysqlConn2, "@default", SqlDbType.BigInt, 0)
        tsql_mysql.t_my_param(MysqlConn2, "@offline", SqlDbType.Int, 0)
        MysqlConn2.Prepare()

        Dim irx As Integer
        irx = 1

        Dim strLabel1 As String = tLabel
        For Each rstr In st
            If rstr = "" Then
                Continue For
            ElseIf rstr = "Your account expired." Then
                MsgBox("Your online account expired, please do not use serial online.")
                Exit For
            End If

            tLabel = strLabel1 & vbNewLine & irx
            irx = irx + 1
            Dim strsplit() As String
            ' Fields run, in column order, from taxcodeid at index 0 to default at index 12.
            ' Indexes 0, 7, 10, 11 and 12 go through Val, so empty text stores 0 instead of
            ' failing. For example, "6" for the percentage stores 6.0.
            strsplit = Split(rstr, "~~")
            MysqlConn2.Parameters("@taxcodeid").Value = Val(strsplit(0).ToString)
            MysqlConn2.Parameters("@listing_type").Value = strsplit(1).ToString
            MysqlConn2.Parameters("@countrycode").Value = strsplit(2).ToString
            MysqlConn2.Parameters("@taxcodeuuid").Value = strsplit(3).ToString
            MysqlConn2.Parameters("@taxtype").Value = strsplit(4).ToString
            ' The other text fields are bound as they are. An empty piece stores an empty string,
            ' not null.
            MysqlConn2.Parameters("@desc").Value = strsplit(5).ToString
            MysqlConn2.Parameters("@taxcode").Value = strsplit(6).ToString
            MysqlConn2.Parameters("@taxpercentage").Value = Val(strsplit(7).ToString)
            MysqlConn2.Parameters("@taxcodedesc").Value = strsplit(8).ToString
            MysqlConn2.Parameters("@default_glacc").Value = strsplit(9).ToString
            MysqlConn2.Parameters("@claimable").Value = Val(strsplit(10).ToString)
            MysqlConn2.Parameters("@active").Value = Val(strsplit(11).ToString)
            MysqlConn2.Parameters("@default").Value = Val(strsplit(12).ToString)
            MysqlConn2.Parameters("@offline").Value = 0
            MysqlConn2.ExecuteNonQuery()
        Next

        MysqlConn2.Connection.Close()
    End Sub
    ''' <summary>
    ''' Posts each pos_header row flagged offline 1, 2 or 3 to the server, one request per row, in
    ''' the same way as uploadCustomerVoucher.
    ''' </summary>
    Public Sub uploadPosHeader(ByRef tLabel As String)
        Dim MysqlConn As SqlClient.SqlCommand
        MysqlConn = getCmd()
        MysqlConn.Connection.Open()

        Dim thisurl As Uri = New Uri(varWELSALIXLink & "API/set_pos_header.php")

        ' importPosHeader deletes the whole pos_header table, so this upload must run before it to
        ' keep flagged local rows.
        MysqlConn.CommandText = "select * from pos_header where offline = '1' or offline= '2' or offline = '3';"
        Dim myreader As SqlClient.SqlDataReader = MysqlConn.ExecuteReader()
        Dim keys As String = ""
        Dim irx As Integer

        irx = 1
        Dim strLabel1 As String = tLabel
        While myreader.Read()
            Dim tmp As String
            Dim tDate As DateTime

            ' A fresh request is needed for each row because a WebRequest sends only once.
            Dim request As WebRequest = WebRequest.Create(thisurl)
            request.ContentType = "application/x-www-form-urlencoded"
            request.Method = "POST"

            Dim sCreateDate As String

            Try
                ' On a parse failure tDate becomes DateTime.MinValue and that value's formatted
                ' text is sent.
                DateTime.TryParse(myreader("create_date").ToString, tDate)
                sCreateDate = tDate.ToString("yyyy-MM-dd HH:mm:ss")
            Catch ex As Exception
                sCreateDate = ""
            End Try

            Dim myenc As System.Text.Encoding = System.Text.Encoding.ASCII
            ' Only pos_headeruuid identifies the row to the server. pos_headerid and companyid are
            ' not sent.
            Dim bdata As Byte() = myenc.GetBytes("key=" & apikey _
                                                 & "&pos_headeruuid=" & myreader("pos_headeruuid").ToString _
                                                 & "&pos_line1=" & myreader("pos_line1").ToString _
                                                 & "&pos_line2=" & myreader("pos_line2").ToString _
                                                 & "&pos_line3=" & myreader("pos_line3").ToString _
                                                 & "&pos_line4=" & myreader("pos_line4").ToString _
                                                 & "&pos_line5=" & myreader("pos_line5").ToString _
                                                 & "&pos_line6=" & myreader("pos_line6").ToString _
                                                 & "&pos_header_name=" & myreader("pos_header_name").ToString _
                                                 & "&pos_receipt_label=" & myreader("pos_receipt_label").ToString _
                                                 & "&pos_header_default=" & myreader("pos_header_default").ToString _
                                                 & "&imagepath=" & myreader("imagepath").ToString _
                                                 & "&create_date=" & sCreateDate _
                                                 & "&offline=" & myreader("offline").ToString)
            Dim reqstream As Stream = Nothing
            ' Errors for one row are dropped, and the loop continues with the next row.
            Try
                request.ContentLength = bdata.Length
                reqstream = request.GetRequestStream()
                reqstream.Write(bdata, 0, bdata.Length)
                Dim peers As WebResponse = request.GetResponse()
                Dim reader_peers As StreamReader = New StreamReader(peers.GetResponseStream)
                tmp = string_func_cls.Strip(reader_peers.ReadToEnd().Trim()).Trim
            Catch ex As Exception
            End Try
            Try
                ' This throws and shows a message when GetRequestStream failed, because reqstream
                ' is then Nothing.
                reqstream.Close()
            Catch ex As Exception
                MsgBox(ex.Message)
            End Try
        End While
        myreader.Close()
        MysqlConn.Connection.Close()

    End Sub
    ''' <summary>
    ''' Replaces pos_header with the server's rows, then marks the header that was current before
    ''' the import as default again.
    ''' </summary>
    Public Sub importPosHeader(ByRef tLabel As String)
        Dim MysqlConn2 As SqlClient.SqlCommand
        MysqlConn2 = getCmd()
        MysqlConn2.Connection.Open()

        ' This is read before the DELETE because the local row it refers to is removed there. The
        ' result is later matched against pos_headeruuid, and an empty string skips that step.
        Dim strcurpos_header As String = getCurrentHeader()

        Dim PostUrl As Uri = New Uri(varWELSALIXLink & "APIv2/get_pos_header.php")
        Dim req As WebRequest = WebRequest.Create(PostUrl)
        req.ContentType = "application/x-www-form-urlencoded"
        req.Method = "POST"
        Dim data As Byte() = System.Text.Encoding.ASCII.GetBytes("key=" & apikey)
        req.ContentLength = data.Length
        Dim postStream As Stream = req.GetRequestStream()
        postStream.Write(data, 0, data.Length)
        Try
            postStream.Close()
        Catch ex As Exception
            MsgBox(ex.Message)
        End Try
        Dim postResponse As WebResponse = req.GetResponse()
        Dim streamReader As New StreamReader(postResponse.GetResponseStream())
        Dim xx As String = string_func_cls.Strip(streamReader.ReadToEnd().Trim()).Trim()

        Dim smain As String
        Dim st() As String
        smain = gUnZip_php(xx)
        If xx = "" Then
            Exit Sub
        ElseIf xx = "Your account expired." Then
            Exit Sub
        Else
            st = Split(smain, "(^|^)")
        End If

        ' This removes all headers, including any still flagged for upload.
        MysqlConn2.CommandText = "DELETE FROM pos_header;"
        MysqlConn2.ExecuteNonQuery()

        MysqlConn2.CommandText = "INSERT INTO pos_header " _
             & "(pos_headerid, companyid, pos_headeruuid, pos_line1, pos_line2, " _
             & "pos_line3, pos_line4, pos_line5, imagepath, create_date, " _
             & "pos_header_name, pos_receipt_label, pos_line6, pos_header_default, " _
             & "offline ) values " _
             & "(@pos_headerid, @companyid, @pos_headeruuid, @pos_line1, @pos_line2, " _
             & "@pos_line3, @pos_line4, @pos_line5, @imagepath, @create_date, " _
             & "@pos_header_name, @pos_receipt_label, @pos_line6, @pos_header_default, " _
             & "@offline)"
        MysqlConn2.Parameters.Clear()
        tsql_mysql.t_my_param(MysqlConn2, "@pos_headerid", SqlDbType.Int, 0)
        tsql_mysql.t_my_param(MysqlConn2, "@companyid", SqlDbType.Int, 0)
        tsql_mysql.t_my_param(MysqlConn2, "@pos_headeruuid", SqlDbType.NVarChar, 40)

        tsql_mysql.t_my_param(MysqlConn2, "@pos_line1", SqlDbType.NVarChar, 40)
        tsql_mysql.t_my_param(MysqlConn2, "@pos_line2", SqlDbType.NVarChar, 200)
        tsql_mysql.t_my_param(MysqlConn2, "@pos_line3", SqlDbType.NVarChar, 200)

        tsql_mysql.t_my_param(MysqlConn2, "@pos_line4", SqlDbType.NVarChar, 200)
        tsql_mysql.t_my_param(MysqlConn2, "@pos_line5", SqlDbType.NVarChar, 200)
        tsql_mysql.t_my_param(MysqlConn2, "@imagepath", SqlDbType.NVarChar, 255)

        tsql_mysql.t_my_param(MysqlConn2, "@create_date", SqlDbType.DateTime, 0)
        tsql_mysql.t_my_param(MysqlConn2, "@pos_header_name", SqlDbType.NVarChar, 200)
        tsql_mysql.t_my_param(MysqlConn2, "@pos_receipt_label", SqlDbType.NVarChar, 200)
        tsql_mysql.t_my_param(MysqlConn2, "@pos_line6", SqlDbType.NVarChar, 200)
        tsql_mysql.t_my_param(MysqlConn2, "@pos_header_default", SqlDbType.Int, 0)
        tsql_mysql.t_my_param(MysqlConn2, "@offline", SqlDbType.Int, 0)
        MysqlConn2.Prepare()

        Dim irx As Integer
        irx = 1

        Dim strLabel1 As String = tLabel
        Dim sCreateDate As String
        For Each rstr In st
            If rstr = "" Then
                Continue For
            ElseIf rstr = "Your account expired." Then
                MsgBox("Your online account expired, please do not use serial online.")
                Exit For
            End If

            tLabel = strLabel1 & vbNewLine & irx
            irx = irx + 1
            Dim strsplit() As String
            ' Fields are 0 id, 1 company, 2 uuid, 3 to 7 lines one to five, 8 image path, 9 create
            ' date, 10 name, 11 receipt label, 12 line six and 13 default flag, the same order as
            ' the INSERT column list.
            strsplit = Split(rstr, "~~")
            ' The create date string from parseDateTime is bound to a DateTime parameter.
            sCreateDate = parseDateTime(strsplit(9).ToString, "1949-01-01 00:00:01")
            MysqlConn2.Parameters("@pos_headerid").Value = Val(strsplit(0).ToString)
            MysqlConn2.Parameters("@companyid").Value = strsplit(1).ToString
            MysqlConn2.Parameters("@pos_headeruuid").Value = strsplit(2).ToString
            MysqlConn2.Parameters("@pos_line1").Value = strsplit(3).ToString
            MysqlConn2.Parameters("@pos_line2").Value = strsplit(4).ToString
            MysqlConn2.Parameters("@pos_line3").Value = strsplit(5).ToString
            MysqlConn2.Parameters("@pos_line4").Value = strsplit(6).ToString
            MysqlConn2.Parameters("@pos_line5").Value = strsplit(7).ToString
            MysqlConn2.Parameters("@imagepath").Value = strsplit(8).ToString
            MysqlConn2.Parameters("@create_date").Value = sCreateDate
            MysqlConn2.Parameters("@pos_header_name").Value = strsplit(10).ToString
            MysqlConn2.Parameters("@pos_receipt_label").Value = strsplit(11).ToString
            MysqlConn2.Parameters("@pos_line6").Value = strsplit(12).ToString
            ' The server's default flag goes in as text to an Int parameter. Empty text makes the
            ' insert throw when it runs.
            MysqlConn2.Parameters("@pos_header_default").Value = strsplit(13).ToString
            MysqlConn2.Parameters("@offline").Value = 0
            MysqlConn2.ExecuteNonQuery()
        Next

        ' This runs after all rows are inserted, so the saved uuid can match a freshly imported
        ' row. Other rows keep the default flag the server sent, so more than one row can hold 1.
        ' If the uuid is no longer present, the update changes nothing.
        If strcurpos_header <> "" Then
            MysqlConn2.CommandText = "update pos_header set pos_header_default = '1' where pos_headeruuid = @pos_headeruuid;"
            ' The prepared INSERT's parameters are cleared so the command carries only the single
            ' uuid parameter for the UPDATE.
            MysqlConn2.Parameters.Clear()
            tsql_mysql.t_my_param(MysqlConn2, "@pos_headeruuid", SqlDbType.NVarChar, 40)
            MysqlConn2.Parameters("@pos_headeruuid").Value = strcurpos_header
            MysqlConn2.ExecuteNonQuery()
        End If

        MysqlConn2.Connection.Close()
    End Sub

End Class
