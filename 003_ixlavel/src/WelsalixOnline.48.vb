' Keeps the local vendor_item, vendor_contacts and vendor_order_contacts tables in step with the
' remote service at varWELSALIXLink. Each import method posts the apikey and reads the whole
' reply. It passes the reply through gUnZip_php, splits it into records on "(^|^)" and into fields
' on "~~", empties the local table, and refills it through one prepared INSERT. The upload methods
' read local rows whose offline flag is 1, 2 or 3 and post each one as its own form request.
' Imported rows are written with offline 0, so the upload queries never pick them up. Each method
' opens and closes its own connection from getCmd and reports progress by rewriting the ByRef
' tLabel.
Imports System.IO
Imports System.Net
Imports System.Text
Imports System.Web.HttpUtility
Imports System.Security.Cryptography.X509Certificates
Imports System.Net.Security
Imports System.Data.SqlClient

Partial Public Class WelsalixOnline

    ''' <summary>
    ''' Replaces the whole local vendor_item table with the records returned by get_vendor_item.php.
    ''' While it inserts, it writes a running record count into tLabel for the caller.
    ''' </summary>
    Sub importVendorItem(ByRef tLabel As String)

        Dim cmd_tgt As SqlCommand = getCmd()

        ' The connection is opened before any network traffic and stays open for the DELETE, the
        ' Prepare and every insert.
        cmd_tgt.Connection.Open()

        Dim Url = New Uri(varWELSALIXLink & "APIv2/get_vendor_item.php")
        Dim Request As System.Net.WebRequest
        Dim Response As System.Net.WebResponse
        Dim ReqDataStreamHandler As System.IO.Stream
        Dim ReadDataStreamHandler As System.IO.StreamReader

        Dim ReqData() As Byte
        Dim RespData As String
        Dim respData1 As String
        Dim gunzipresp As String
        Dim gunzipres() As String
        Dim linectr As Integer

        Request = System.Net.WebRequest.Create(Url)

        Request.ContentType = "application/x-www-form-urlencoded"
        Request.Method = "POST"

        ' The body holds only the key. ASCII gives one byte per character, so ContentLength equals
        ' the character count; for example, a 32-character key gives 4 + 32 = 36 bytes.
        ReqData = Encoding.ASCII.GetBytes("key=" & apikey)

        Request.ContentLength = ReqData.Length

        ' The body must be written and the stream closed before GetResponse, or the request would
        ' be sent incomplete.
        ReqDataStreamHandler = Request.GetRequestStream()
        ReqDataStreamHandler.Write(ReqData, 0, ReqData.Length)
        Try
            ReqDataStreamHandler.Close()
        Catch ex As Exception
            MsgBox(ex.Message)
        End Try

        ' An HTTP error status or a network failure throws here, outside any Try, so it goes
        ' straight to the caller before the table is touched.
        Response = Request.GetResponse()
        ReadDataStreamHandler = New System.IO.StreamReader(Response.GetResponseStream())
        ' The reply is trimmed, passed through string_func_cls.Strip, then trimmed again, so
        ' surrounding whitespace never reaches the checks below.
        respData1 = string_func_cls.Strip(ReadDataStreamHandler.ReadToEnd().Trim()).Trim()

        ' Only the gUnZip_php output is split into records; the raw text is kept in RespData for
        ' the empty and expired checks.
        gunzipresp = gUnZip_php(respData1)
        ' VB Split treats "(^|^)" as a literal multi-character separator, not a pattern;
        ' "a(^|^)b(^|^)" yields "a", "b" and a trailing empty string.
        gunzipres = Split(gunzipresp, "(^|^)")
        RespData = respData1

        ' These checks run before the DELETE, so an empty or expired reply leaves the existing
        ' local rows untouched.
        If RespData = "" Then
            Exit Sub
        End If

        If RespData = "Your account expired." Then
            Exit Sub
        End If

        Dim s_sql As String
        Dim i_sql As String

        ' No transaction wraps the DELETE and the inserts, so if an insert throws partway through,
        ' the old rows are gone and only the rows inserted so far remain.
        s_sql = "DELETE FROM vendor_item;"
        cmd_tgt.CommandText = s_sql
        cmd_tgt.ExecuteNonQuery()

        i_sql = "INSERT INTO vendor_item (priceid, vendoritemuuid, itemuuid, vendoruuid, companyid, price, currency, fromdate, todate, currencyuuid, offline ) " &
                "values (@priceid, @vendoritemuuid, @itemuuid, @vendoruuid, @companyid, @price, @currency, @fromdate, @todate, @currencyuuid, @offline)"
        cmd_tgt.CommandText = i_sql

        ' Parameters are defined once with their types and sizes. The loop below only assigns
        ' values and executes, reusing the same prepared statement for every record.
        cmd_tgt.Parameters.Clear()
        t_my_param(cmd_tgt, "@priceid", SqlDbType.Int, 0)
        t_my_param(cmd_tgt, "@vendoritemuuid", SqlDbType.NVarChar, 40)
        t_my_param(cmd_tgt, "@itemuuid", SqlDbType.NVarChar, 40)
        t_my_param(cmd_tgt, "@vendoruuid", SqlDbType.NVarChar, 40)
        t_my_param(cmd_tgt, "@companyid", SqlDbType.Int, 0)
        t_my_param(cmd_tgt, "@price", SqlDbType.Float, 0)
        t_my_param(cmd_tgt, "@currency", SqlDbType.NVarChar, 20)
        t_my_param(cmd_tgt, "@fromdate", SqlDbType.DateTime, 0)
        t_my_param(cmd_tgt, "@todate", SqlDbType.DateTime, 0)
        t_my_param(cmd_tgt, "@currencyuuid", SqlDbType.NVarChar, 40)
        t_my_param(cmd_tgt, "@offline", SqlDbType.Int, 0)

        cmd_tgt.Prepare()

        Dim cut_str() As String
        linectr = 1
        Dim originalLabel As String
        ' The starting label is kept so that each update replaces only the counter instead of
        ' appending to the previous one.
        originalLabel = tLabel


        For Each line As String In gunzipres

            ' Empty pieces, such as the one after a trailing separator, are skipped and do not
            ' advance the counter.
            If line = "" Then
                Continue For
            End If

            ' The expired message can also arrive as a record inside the unzipped text; it stops
            ' the loop but keeps any rows already inserted.
            If line = "Your account expired." Then
                Exit For
            End If

            ' For example, with originalLabel "Items", the third non-empty record sets tLabel to
            ' "Items", a newline and "3".
            tLabel = originalLabel & vbNewLine & linectr
            linectr += 1

            ' Each record must hold at least ten "~~"-separated fields (indices 0 to 9). Index 9
            ' is read outside any Try, so a shorter record throws and ends the import.
            cut_str = Split(line, "~~")

            Dim Newfromdate As String
            Try
                Dim fromdate As Date
                ' Quotes are removed first and parsing follows the current culture. If TryParse
                ' fails, fromdate stays at its default value in year 1, which is below 1900, so
                ' the fallback "1900-01-01 00:00:00" is used. The Catch covers a record too short
                ' to have index 7.
                DateTime.TryParse(cut_str(7).ToString.Replace("'", ""), fromdate)
                If fromdate.Year < 1900 Then
                    Newfromdate = "1900-01-01 00:00:00"
                Else
                    Newfromdate = fromdate.ToString("yyyy-MM-dd HH:mm:ss")
                End If
            Catch ex As Exception
                Newfromdate = "1900-01-01 00:00:00"
            End Try


            Dim Newtodate As String
            Try

                Dim todate As Date
                ' Uses the same rule as fromdate, applied to field 8: unparseable text or a year
                ' before 1900 becomes "1900-01-01 00:00:00".
                DateTime.TryParse(cut_str(8).ToString.Replace("'", ""), todate)

                If todate.Year < 1900 Then
                    Newtodate = "1900-01-01 00:00:00"
                Else
                    Newtodate = todate.ToString("yyyy-MM-dd HH:mm:ss")
                End If

            Catch ex As Exception
                Newtodate = "1900-01-01 00:00:00"
            End Try


            ' The Int parameters priceid and companyid receive the raw text and are converted when
            ' the command runs, so non-numeric text there makes ExecuteNonQuery throw.
            cmd_tgt.Parameters.Item("@priceid").Value = cut_str(0).ToString
            cmd_tgt.Parameters.Item("@vendoritemuuid").Value = cut_str(1).ToString
            cmd_tgt.Parameters.Item("@itemuuid").Value = cut_str(2).ToString
            cmd_tgt.Parameters.Item("@vendoruuid").Value = cut_str(3).ToString
            cmd_tgt.Parameters.Item("@companyid").Value = cut_str(4).ToString
            ' Val reads the leading number and ignores the rest: "12.5abc" gives 12.5, and an
            ' empty field gives 0.
            cmd_tgt.Parameters.Item("@price").Value = Val(cut_str(5).ToString)
            cmd_tgt.Parameters.Item("@currency").Value = cut_str(6).ToString
            cmd_tgt.Parameters.Item("@fromdate").Value = Newfromdate
            cmd_tgt.Parameters.Item("@todate").Value = Newtodate
            cmd_tgt.Parameters.Item("@currencyuuid").Value = cut_str(9).ToString
            ' Rows coming from the server are marked 0, which keeps them apart from the 1, 2 and 3
            ' flags the upload methods select.
            cmd_tgt.Parameters.Item("@offline").Value = 0
            cmd_tgt.ExecuteNonQuery()


        Next

        ' The connection is closed only when the loop ends; the early Exit Sub paths above return
        ' before this line.
        cmd_tgt.Connection.Close()


    End Sub
    'VENDOR_CONTACTS START

    Sub uploadVendorContacts(ByRef tLabel As String)

        ' Posts each local vendor_contacts row flagged 1, 2 or 3 to set_vendor_contacts.php, one
        ' request per row. The data reader stays open on this connection for the whole loop.
        Dim cmd_src As SqlCommand = getCmd()
        cmd_src.Connection.Open()

        Dim linectr As Integer
        Dim Url = New Uri(varWELSALIXLink & "API/set_vendor_contacts.php")

        ' The query only reads rows; this method does not change the offline flags of the rows it
        ' sends.
        cmd_src.CommandText = "select * from vendor_contacts where offline = '1' or offline= '2' or offline = '3';"
        Dim rd As SqlDataReader = cmd_src.ExecuteReader()


        Dim RespData As String = ""

        linectr = 1
        Dim originalLabel As String
        originalLabel = tLabel
        While rd.Read

            ' The counter counts rows attempted, including any whose request fails.
            tLabel = originalLabel & vbNewLine & linectr
            linectr = linectr + 1

            Dim Request As System.Net.WebRequest
            Dim ReqDataStreamHandler As System.IO.Stream
            Dim ReqData() As Byte
            Dim ansiStream = Encoding.ASCII


            Dim Response As System.Net.WebResponse
            Dim ReadDataStreamHandler As System.IO.StreamReader


            ' A WebRequest can be sent only once, so a fresh request is created for every row.
            Request = System.Net.WebRequest.Create(Url)
            Request.ContentType = "application/x-www-form-urlencoded"
            Request.Method = "POST"

            ' Each column is appended as name=value after the key, in a fixed order. A DBNull
            ' column turns into an empty string through ToString, so the field is still sent, only
            ' empty.
            ReqData = ansiStream.GetBytes("key=" & apikey & "&vdid=" & rd("vdid").ToString &
            "&vduuid=" & rd("vduuid").ToString & "&companyid=" & rd("companyid").ToString & "&branch=" & rd("branch").ToString &
            "&phone_no=" & rd("phone_no").ToString & "&fax=" & rd("fax").ToString & "&email=" & rd("email").ToString &
            "&mobile_no=" & rd("mobile_no").ToString & "&street_add=" & rd("street_add").ToString & "&street_add2=" & rd("street_add2").ToString &
            "&street_add3=" & rd("street_add3").ToString & "&city=" & rd("city").ToString & "&state=" & rd("state").ToString &
            "&postcode=" & rd("postcode").ToString & "&country=" & rd("country").ToString & "&vendor_uuid=" & rd("vendor_uuid").ToString &
            "&web_address=" & rd("web_address").ToString & "&pay_compname=" & rd("pay_compname").ToString & "&pay_salutation=" & rd("pay_salutation").ToString &
            "&pay_contactname=" & rd("pay_contactname").ToString & "&refid=" & rd("refid").ToString & "&offline=" & rd("offline").ToString)


            ReqDataStreamHandler = Nothing

            ' Any failure while sending or reading the reply is caught and ignored, so one failing
            ' row does not stop the remaining rows from being posted.
            Try
                Request.ContentLength = ReqData.Length

                ReqDataStreamHandler = Request.GetRequestStream()
                ReqDataStreamHandler.Write(ReqData, 0, ReqData.Length)
                Response = Request.GetResponse()
                ReadDataStreamHandler = New System.IO.StreamReader(Response.GetResponseStream())
                ' The reply text is stored in RespData but not examined anywhere in this method.
                RespData = string_func_cls.Strip(ReadDataStreamHandler.ReadToEnd().Trim()).Trim()
            Catch ex As Exception

            End Try

            Try
                ReqDataStreamHandler.Close()

            Catch ex As Exception
                MsgBox(ex.Message)
            End Try

        End While

        ' The reader must be closed before the connection it is reading from is closed.
        rd.Close()

        cmd_src.Connection.Close()

    End Sub

    ''' <summary>
    ''' Follows the same flow as importVendorItem for vendor_contacts: post the key, unzip and split
    ''' the reply, clear the table, then insert one row per record with 22 parameters.
    ''' </summary>
    Sub importVendorContacts(ByRef tLabel As String)

        Dim cmd_tgt As SqlCommand = getCmd()

        cmd_tgt.Connection.Open()


        Dim Url = New Uri(varWELSALIXLink & "APIv2/get_vendor_contacts.php")
        Dim Request As System.Net.WebRequest
        Dim Response As System.Net.WebResponse
        Dim ReqDataStreamHandler As System.IO.Stream
        Dim ReadDataStreamHandler As System.IO.StreamReader

        Dim ReqData() As Byte
        Dim RespData As String
        Dim respData1 As String
        Dim gunzipresp As String
        Dim gunzipres() As String
        Dim linectr As Integer

        Request = System.Net.WebRequest.Create(Url)

        Request.ContentType = "application/x-www-form-urlencoded"
        Request.Method = "POST"

        ' As in the other imports, the only request field is the key, and ContentLength must match
        ' the ASCII byte count.
        ReqData = Encoding.ASCII.GetBytes("key=" & apikey)

        Request.ContentLength = ReqData.Length

        ReqDataStreamHandler = Request.GetRequestStream()
        ReqDataStreamHandler.Write(ReqData, 0, ReqData.Length)
        Try
            ReqDataStreamHandler.Close()
        Catch ex As Exception
            MsgBox(ex.Message)
        End Try

        ' A failed request throws here and reaches the caller before vendor_contacts is cleared.
        Response = Request.GetResponse()
        ReadDataStreamHandler = New System.IO.StreamReader(Response.GetResponseStream())
        respData1 = string_func_cls.Strip(ReadDataStreamHandler.ReadToEnd().Trim()).Trim()

        gunzipresp = gUnZip_php(respData1)
        gunzipres = Split(gunzipresp, "(^|^)")
        RespData = respData1


        ' The raw reply is checked before the DELETE, so an empty or expired reply keeps the
        ' current contacts.
        If RespData = "" Then
            Exit Sub
        End If

        If RespData = "Your account expired." Then
            Exit Sub
        End If


        Dim s_sql As String
        Dim i_sql As String

        ' Every existing contact row is removed, including rows still flagged for upload, so run
        ' uploadVendorContacts first if those rows are needed.
        s_sql = "DELETE FROM vendor_contacts;"
        cmd_tgt.CommandText = s_sql
        cmd_tgt.ExecuteNonQuery()

        i_sql = "INSERT INTO vendor_contacts (vdid, vduuid, companyid, branch, phone_no, fax, email, mobile_no, street_add, street_add2, street_add3, city, state, postcode, country, vendor_uuid, web_address, pay_compname, pay_salutation, pay_contactname, refid, offline ) " &
                "values (@vdid, @vduuid, @companyid, @branch, @phone_no, @fax, @email, @mobile_no, @street_add, @street_add2, @street_add3, @city, @state, @postcode, @country, @vendor_uuid, @web_address, @pay_compname, @pay_salutation, @pay_contactname, @refid, @offline)"
        cmd_tgt.CommandText = i_sql

        ' vdid, companyid, branch and refid are Int parameters; the rest are NVarChar with the
        ' sizes given, and Prepare fixes this shape for the loop.
        cmd_tgt.Parameters.Clear()
        t_my_param(cmd_tgt, "@vdid", SqlDbType.Int, 0)
        t_my_param(cmd_tgt, "@vduuid", SqlDbType.NVarChar, 40)
        t_my_param(cmd_tgt, "@companyid", SqlDbType.Int, 0)
        t_my_param(cmd_tgt, "@branch", SqlDbType.Int, 0)
        t_my_param(cmd_tgt, "@phone_no", SqlDbType.NVarChar, 20)
        t_my_param(cmd_tgt, "@fax", SqlDbType.NVarChar, 20)
        t_my_param(cmd_tgt, "@email", SqlDbType.NVarChar, 100)
        t_my_param(cmd_tgt, "@mobile_no", SqlDbType.NVarChar, 20)
        t_my_param(cmd_tgt, "@street_add", SqlDbType.NVarChar, 255)
        t_my_param(cmd_tgt, "@street_add2", SqlDbType.NVarChar, 255)
        t_my_param(cmd_tgt, "@street_add3", SqlDbType.NVarChar, 255)
        t_my_param(cmd_tgt, "@city", SqlDbType.NVarChar, 50)
        t_my_param(cmd_tgt, "@state", SqlDbType.NVarChar, 50)
        t_my_param(cmd_tgt, "@postcode", SqlDbType.NVarChar, 50)
        t_my_param(cmd_tgt, "@country", SqlDbType.NVarChar, 50)
        t_my_param(cmd_tgt, "@vendor_uuid", SqlDbType.NVarChar, 40)
        t_my_param(cmd_tgt, "@web_address", SqlDbType.NVarChar, 50)
        t_my_param(cmd_tgt, "@pay_compname", SqlDbType.NVarChar, 50)
        t_my_param(cmd_tgt, "@pay_salutation", SqlDbType.NVarChar, 50)
        t_my_param(cmd_tgt, "@pay_contactname", SqlDbType.NVarChar, 50)
        t_my_param(cmd_tgt, "@refid", SqlDbType.Int, 0)
        t_my_param(cmd_tgt, "@offline", SqlDbType.Int, 0)

        cmd_tgt.Prepare()

        Dim cut_str() As String
        linectr = 1
        Dim originalLabel As String
        originalLabel = tLabel


        ' Records are read in reply order; blank pieces are skipped and an expired message ends
        ' the loop early.
        For Each line As String In gunzipres

            If line = "" Then
                Continue For
            End If


            If line = "Your account expired." Then
                Exit For
            End If

            tLabel = originalLabel & vbNewLine & linectr
            linectr += 1

            ' Each record needs at least 21 fields (indices 0 to 20). Any index access here sits
            ' outside a Try, so a shorter record throws and stops the import.
            cut_str = Split(line, "~~")


            ' The numeric fields go through Val, so "7", " 7" and "7x" all store 7, and an empty
            ' field stores 0.
            cmd_tgt.Parameters.Item("@vdid").Value = Val(cut_str(0).ToString)
            cmd_tgt.Parameters.Item("@vduuid").Value = cut_str(1).ToString
            cmd_tgt.Parameters.Item("@companyid").Value = Val(cut_str(2).ToString)
            cmd_tgt.Parameters.Item("@branch").Value = Val(cut_str(3).ToString)
            cmd_tgt.Parameters.Item("@phone_no").Value = cut_str(4).ToString
            cmd_tgt.Parameters.Item("@fax").Value = cut_str(5).ToString
            cmd_tgt.Parameters.Item("@email").Value = cut_str(6).ToString
            cmd_tgt.Parameters.Item("@mobile_no").Value = cut_str(7).ToString
            cmd_tgt.Parameters.Item("@street_add").Value = cut_str(8).ToString
            cmd_tgt.Parameters.Item("@street_add2").Value = cut_str(9).ToString
            cmd_tgt.Parameters.Item("@street_add3").Value = cut_str(10).ToString
            cmd_tgt.Parameters.Item("@city").Value = cut_str(11).ToString
            cmd_tgt.Parameters.Item("@state").Value = cut_str(12).ToString
            cmd_tgt.Parameters.Item("@postcode").Value = cut_str(13).ToString
            cmd_tgt.Parameters.Item("@country").Value = cut_str(14).ToString
            cmd_tgt.Parameters.Item("@vendor_uuid").Value = cut_str(15).ToString
            cmd_tgt.Parameters.Item("@web_address").Value = cut_str(16).ToString
            cmd_tgt.Parameters.Item("@pay_compname").Value = cut_str(17).ToString
            cmd_tgt.Parameters.Item("@pay_salutation").Value = cut_str(18).ToString
            cmd_tgt.Parameters.Item("@pay_contactname").Value = cut_str(19).ToString
            cmd_tgt.Parameters.Item("@refid").Value = Val(cut_str(20).ToString)
            ' Stores 0 so that uploadVendorContacts, which selects flags 1, 2 and 3, does not send
            ' server rows back.
            cmd_tgt.Parameters.Item("@offline").Value = 0
            cmd_tgt.ExecuteNonQuery()

        Next

        cmd_tgt.Connection.Close()

    End Sub
    'VENDOR_ORDER_CONATCTS START

    Sub uploadVendorOrderContacts(ByRef tLabel As String)

        ' Posts each vendor_order_contacts row flagged 1, 2 or 3 to set_vendor_order_contacts.php,
        ' one request per row. The flow matches uploadVendorContacts.
        Dim cmd_src As SqlCommand = getCmd()
        cmd_src.Connection.Open()

        Dim linectr As Integer
        Dim Url = New Uri(varWELSALIXLink & "API/set_vendor_order_contacts.php")

        ' Uses the same selection as the contacts upload; the flags of the sent rows are left as
        ' they are.
        cmd_src.CommandText = "select * from vendor_order_contacts where offline = '1' or offline= '2' or offline = '3';"
        Dim rd As SqlDataReader = cmd_src.ExecuteReader()


        Dim RespData As String = ""

        linectr = 1
        Dim originalLabel As String
        originalLabel = tLabel
        While rd.Read

            tLabel = originalLabel & vbNewLine & linectr
            linectr = linectr + 1

            Dim Request As System.Net.WebRequest
            Dim ReqDataStreamHandler As System.IO.Stream
            Dim ReqData() As Byte
            Dim ansiStream = Encoding.ASCII


            Dim Response As System.Net.WebResponse
            Dim ReadDataStreamHandler As System.IO.StreamReader


            ' A new request is built for each row, because a sent WebRequest cannot be reused.
            Request = System.Net.WebRequest.Create(Url)
            Request.ContentType = "application/x-www-form-urlencoded"
            Request.Method = "POST"

            ' The field list differs from the contacts upload: it has vdoid, vdouuid,
            ' order_compname and order_contactname, and no refid, pay_ fields or salutation.
            ' DBNull values are sent as empty strings.
            ReqData = ansiStream.GetBytes("key=" & apikey & "&vdoid=" & rd("vdoid").ToString &
            "&vdouuid=" & rd("vdouuid").ToString & "&vendor_uuid=" & rd("vendor_uuid").ToString & "&companyid=" & rd("companyid").ToString & "&branch=" & rd("branch").ToString &
            "&phone_no=" & rd("phone_no").ToString & "&fax=" & rd("fax").ToString & "&email=" & rd("email").ToString &
            "&mobile_no=" & rd("mobile_no").ToString & "&street_add=" & rd("street_add").ToString & "&street_add2=" & rd("street_add2").ToString &
            "&street_add3=" & rd("street_add3").ToString & "&city=" & rd("city").ToString & "&state=" & rd("state").ToString &
            "&postcode=" & rd("postcode").ToString & "&country=" & rd("country").ToString &
            "&web_address=" & rd("web_address").ToString & "&order_compname=" & rd("order_compname").ToString & "&order_contactname=" & rd("order_contactname").ToString &
            "&offline=" & rd("offline").ToString)


            ReqDataStreamHandler = Nothing

            ' Send and receive errors for a row are swallowed, so the loop moves on to the next
            ' row.
            Try
                Request.ContentLength = ReqData.Length

                ReqDataStreamHandler = Request.GetRequestStream()
                ReqDataStreamHandler.Write(ReqData, 0, ReqData.Length)
                Response = Request.GetResponse()
                ReadDataStreamHandler = New System.IO.StreamReader(Response.GetResponseStream())
                RespData = string_func_cls.Strip(ReadDataStreamHandler.ReadToEnd().Trim()).Trim()
            Catch ex As Exception

            End Try

            Try
                ReqDataStreamHandler.Close()

            Catch ex As Exception
                MsgBox(ex.Message)
            End Try

        End While

        ' The reader is released first because it holds the connection open.
        rd.Close()

        cmd_src.Connection.Close()

    End Sub

    ''' <summary>
    ''' Rebuilds vendor_order_contacts from get_vendor_order_contacts.php. It differs from the other
    ''' imports in two ways: it splits the reply only after the empty and expired checks, and it
    ''' shows a message if an expired record is found mid-stream.
    ''' </summary>
    Sub importVendorOrderContacts(ByRef tLabel As String)

        Dim cmd_tgt As SqlCommand = getCmd()

        cmd_tgt.Connection.Open()


        Dim Url = New Uri(varWELSALIXLink & "APIv2/get_vendor_order_contacts.php")
        Dim Request As System.Net.WebRequest
        Dim Response As System.Net.WebResponse
        Dim ReqDataStreamHandler As System.IO.Stream
        Dim ReadDataStreamHandler As System.IO.StreamReader

        Dim ReqData() As Byte
        Dim RespData As String
        Dim respData1 As String
        Dim gunzipresp As String
        Dim gunzipres() As String
        Dim linectr As Integer

        Request = System.Net.WebRequest.Create(Url)

        Request.ContentType = "application/x-www-form-urlencoded"
        Request.Method = "POST"

        ' The request body carries only the key, as in the other import methods.
        ReqData = Encoding.ASCII.GetBytes("key=" & apikey)

        Request.ContentLength = ReqData.Length

        ReqDataStreamHandler = Request.GetRequestStream()
        ReqDataStreamHandler.Write(ReqData, 0, ReqData.Length)
        Try
            ReqDataStreamHandler.Close()
        Catch ex As Exception
            MsgBox(ex.Message)
        End Try

        ' Network or HTTP failures throw here, before any local change is made.
        Response = Request.GetResponse()
        ReadDataStreamHandler = New System.IO.StreamReader(Response.GetResponseStream())
        respData1 = string_func_cls.Strip(ReadDataStreamHandler.ReadToEnd().Trim()).Trim()

        ' Only the unzipped text is split later; the raw reply is kept in RespData for the checks
        ' below.
        gunzipresp = gUnZip_php(respData1)
        RespData = respData1


        ' An empty or expired raw reply returns before the DELETE, leaving the table as it was.
        If RespData = "" Then
            Exit Sub
        End If

        If RespData = "Your account expired." Then
            Exit Sub

        End If

        ' The split is done only after the checks pass, so a rejected reply is never split.
        gunzipres = Split(gunzipresp, "(^|^)")

        Dim s_sql As String
        Dim i_sql As String

        ' The table is emptied with no transaction, so rows inserted before a later failure remain
        ' and the old rows are lost.
        s_sql = "DELETE FROM vendor_order_contacts;"
        cmd_tgt.CommandText = s_sql
        cmd_tgt.ExecuteNonQuery()

        i_sql = "INSERT INTO vendor_order_contacts (vdoid,vdouuid,vendor_uuid,companyid,branch, " &
            "phone_no,fax,email,mobile_no,street_add, street_add2,street_add3,city,state,postcode, " &
            "country,web_address,order_compname,order_contactname, " &
            " offline ) " &
            "values (@vdoid,@vdouuid,@vendor_uuid,@companyid,@branch, " &
            "@phone_no,@fax,@email,@mobile_no,@street_add, @street_add2,@street_add3,@city,@state,@postcode, " &
            "@country,@web_address,@order_compname,@order_contactname, " &
            " @offline)"
        cmd_tgt.CommandText = i_sql

        ' Field sizes here differ from vendor_contacts; for example, phone_no and email are 50 and
        ' vendor_uuid is 50 rather than 40. Values longer than these sizes fail or are cut
        ' according to the prepared parameter.
        cmd_tgt.Parameters.Clear()
        t_my_param(cmd_tgt, "@vdoid", SqlDbType.Int, 0)
        t_my_param(cmd_tgt, "@vdouuid", SqlDbType.NVarChar, 40)
        t_my_param(cmd_tgt, "@vendor_uuid", SqlDbType.NVarChar, 50)
        t_my_param(cmd_tgt, "@companyid", SqlDbType.Int, 0)
        t_my_param(cmd_tgt, "@branch", SqlDbType.Int, 0)
        t_my_param(cmd_tgt, "@phone_no", SqlDbType.NVarChar, 50)
        t_my_param(cmd_tgt, "@fax", SqlDbType.NVarChar, 50)
        t_my_param(cmd_tgt, "@email", SqlDbType.NVarChar, 50)
        t_my_param(cmd_tgt, "@mobile_no", SqlDbType.NVarChar, 50)
        t_my_param(cmd_tgt, "@street_add", SqlDbType.NVarChar, 255)
        t_my_param(cmd_tgt, "@street_add2", SqlDbType.NVarChar, 255)
        t_my_param(cmd_tgt, "@street_add3", SqlDbType.NVarChar, 255)
        t_my_param(cmd_tgt, "@city", SqlDbType.NVarChar, 50)
        t_my_param(cmd_tgt, "@state", SqlDbType.NVarChar, 50)
        t_my_param(cmd_tgt, "@postcode", SqlDbType.NVarChar, 50)
        t_my_param(cmd_tgt, "@country", SqlDbType.NVarChar, 50)
        t_my_param(cmd_tgt, "@web_address", SqlDbType.NVarChar, 50)
        t_my_param(cmd_tgt, "@order_compname", SqlDbType.NVarChar, 50)
        t_my_param(cmd_tgt, "@order_contactname", SqlDbType.NVarChar, 50)
        t_my_param(cmd_tgt, "@offline", SqlDbType.Int, 0)

        cmd_tgt.Prepare()

        Dim cut_str() As String
        linectr = 1
        Dim originalLabel As String
        originalLabel = tLabel


        ' Blank pieces are skipped, and the expired message stops the loop after showing a notice.
        For Each line As String In gunzipres

            If line = "" Then
                Continue For
            End If


            ' Rows inserted before this record stay in the table; the message box blocks until the
            ' user closes it.
            If line = "Your account expired." Then
                MsgBox("Your online account expired, please do not use serial online.")
                Exit For
            End If

            tLabel = originalLabel & vbNewLine & linectr
            linectr += 1

            ' Each record needs at least 19 fields (indices 0 to 18); a shorter record throws an
            ' uncaught IndexOutOfRangeException.
            cut_str = Split(line, "~~")


            ' The numeric fields go through Val, so an empty or non-numeric field stores 0 instead
            ' of failing.
            cmd_tgt.Parameters.Item("@vdoid").Value = Val(cut_str(0).ToString)
            cmd_tgt.Parameters.Item("@vdouuid").Value = cut_str(1).ToString
            cmd_tgt.Parameters.Item("@vendor_uuid").Value = cut_str(2).ToString
            cmd_tgt.Parameters.Item("@companyid").Value = Val(cut_str(3).ToString)
            cmd_tgt.Parameters.Item("@branch").Value = Val(cut_str(4).ToString)
            cmd_tgt.Parameters.Item("@phone_no").Value = cut_str(5).ToString
            cmd_tgt.Parameters.Item("@fax").Value = cut_str(6).ToString
            cmd_tgt.Parameters.Item("@email").Value = cut_str(7).ToString
            cmd_tgt.Parameters.Item("@mobile_no").Value = cut_str(8).ToString
            cmd_tgt.Parameters.Item("@street_add").Value = cut_str(9).ToString
            cmd_tgt.Parameters.Item("@street_add2").Value = cut_str(10).ToString
            cmd_tgt.Parameters.Item("@street_add3").Value = cut_str(11).ToString
            cmd_tgt.Parameters.Item("@city").Value = cut_str(12).ToString
            cmd_tgt.Parameters.Item("@state").Value = cut_str(13).ToString
            cmd_tgt.Parameters.Item("@postcode").Value = cut_str(14).ToString
            cmd_tgt.Parameters.Item("@country").Value = cut_str(15).ToString
            cmd_tgt.Parameters.Item("@web_address").Value = cut_str(16).ToString
            cmd_tgt.Parameters.Item("@order_compname").Value = cut_str(17).ToString
            cmd_tgt.Parameters.Item("@order_contactname").Value = cut_str(18).ToString
            ' Stores 0 so that uploadVendorOrderContacts, which selects flags 1, 2 and 3, skips
            ' rows that came from the server.
            cmd_tgt.Parameters.Item("@offline").Value = 0
            cmd_tgt.ExecuteNonQuery()

        Next

        ' The connection is closed only on the normal path after all records have been inserted.
        cmd_tgt.Connection.Close()

    End Sub

End Class
