' Moves quotation data between the local SQL Server tables and the web API at varBMOLink. One
' method downloads the detail lines for given quote UUIDs, splits the reply into records on
' "(^|^)" and fields on "~~", and inserts each record as a quotationdetail row with offline 0.
' Three upload methods read rows of quotation, quotationdetail or quotationstatus whose offline
' flag is 1, 2 or 3. They turn each row into "key=...~~name=value" text and post the rows through
' uploadGZippedData in batches of 20. After posting, the quotation and detail uploads set flags 1
' and 2 back to 0, and the detail upload also deletes rows flagged 3. Each method gets its own
' command from getCmd and uses the shared apikey and varBMOLink values.
Imports System.IO
Imports System.Net
Imports System.Linq
Imports MySql.Data.MySqlClient

Partial Public Class WelsalixOnline

    ''' <summary>
    ''' Fetches the detail lines for one or more quotations and inserts them into the local
    ''' quotationdetail table. quoteuuid_multi goes into the form body as it is, after the apikey
    ''' field, so its format is whatever get_quotationdetail_multi.php accepts.
    ''' </summary>
    Public Sub importQuotationDetailViaquoteuuid(ByVal quoteuuid_multi As String)
        Dim cmd As SqlClient.SqlCommand = getCmd()
        Dim sr As StreamReader
        ' The connection is opened before the web request and is held through the download and all
        ' of the inserts.
        cmd.Connection.Open()
        Dim req As WebRequest
        Dim Response As WebResponse
        Dim requestStream As Stream
        Dim uri As New Uri(varBMOLink & "APIv2/get_quotationdetail_multi.php")
        Dim postParameters As String
        Dim dataBytes() As Byte
        req = WebRequest.Create(uri)
        req.ContentType = "application/x-www-form-urlencoded"
        req.Method = "POST"
        ' The form body has two urlencoded-style fields, key and quoteuuid_multi, matching the
        ' ContentType set above.
        postParameters = "key=" & apikey & "&quoteuuid_multi=" & quoteuuid_multi
        '/--convert the parameters into a byte array
        dataBytes = System.Text.Encoding.ASCII.GetBytes(postParameters)
        '/--Set the content length of the strings being posted
        req.ContentLength = dataBytes.Length
        '/--get the request stream and write the bytes into it
        requestStream = req.GetRequestStream()
        requestStream.Write(dataBytes, 0, dataBytes.Length)
        '/--clean up the request stream
        Try
            ' A failure while closing the request stream is only reported in a message box, and
            ' the method still goes on to read the response.
            requestStream.Close()
        Catch ex As Exception
            MsgBox(ex.Message)
        End Try

        ' GetResponse blocks until the server replies, and any exception it throws leaves this
        ' method.
        Response = req.GetResponse()


        sr = New System.IO.StreamReader(Response.GetResponseStream())
        ' alldata is the trimmed reply after string_func_cls.Strip, and result is that text after
        ' gUnZip_php. The empty and expired checks below test alldata, while the authentication
        ' check and the split use result.
        Dim alldata As String = string_func_cls.Strip(sr.ReadToEnd().Trim()).Trim()
        Dim result As String = gUnZip_php(alldata)
        If alldata = "" Then Exit Sub
        ' Only an exact match of the whole trimmed reply counts here; the same text appearing as
        ' one record is handled inside the loop.
        If alldata = "Your account expired." Then
            Exit Sub
        End If

        ' An authentication failure is shown to the user and nothing is inserted.
        If result = "Authentication failed" Then
            MsgBox(result)
            Exit Sub
        End If
        ' Records are separated by "(^|^)", the same delimiter the upload methods below place
        ' between rows, and each record's fields are separated by "~~".
        Dim alldatas() As String = Split(result, "(^|^)")
        Dim data() As String
        ' The column list and the placeholder list run in the same order. The loop fills each
        ' placeholder from a fixed record index, so adding a column here also needs its parameter,
        ' its index and a matching field from the server.
        cmd.CommandText = "INSERT INTO quotationdetail " & _
"(quotedetailid, quoteid, quoteuuid, quotedetailuuid, parent_quotedtluuid, " & _
"companyid, orderno, quoteno, itemid, itemuuid, " & _
"locid, locuuid, unituuid, itemdesc, remark, " & _
"itemqty, itemprice, price_title, discount, discount1, " & _
"discount2, discounttype, up_net, weight, width, " & _
"length, height, headerid, priceid, priceuuid, " & _
"tax_code, tax_amount, tax_value, tax_type, datecreation, " & _
"insertby, offline " & _
") values (@quotedetailid, @quoteid, @quoteuuid, @quotedetailuuid, " & _
"@parent_quotedtluuid, @companyid, @orderno, @quoteno, @itemid, @itemuuid, " & _
"@locid, @locuuid, @unituuid, @itemdesc, @remark, @itemqty, @itemprice, " & _
"@price_title, @discount, @discount1, @discount2, @discounttype, @up_net, " & _
"@weight, @width, @length, @height, @headerid, @priceid, @priceuuid, " & _
"@tax_code, @tax_amount, @tax_value, @tax_type, @datecreation, @insertby, " & _
"@offline" & _
")"
        ' Parameters are cleared, registered once and then prepared, so each record only replaces
        ' values and reruns the same statement. Each name must match its @ placeholder exactly,
        ' because the loop looks every parameter up by name.
        cmd.Parameters.Clear()
        t_my_param(cmd, "@quotedetailid", SqlDbType.Int, 0)
        t_my_param(cmd, "@quoteid", SqlDbType.Int, 0)
        t_my_param(cmd, "@quoteuuid", SqlDbType.NVarChar, 40)
        t_my_param(cmd, "@quotedetailuuid", SqlDbType.NVarChar, 40)
        t_my_param(cmd, "@parent_quotedtluuid", SqlDbType.NVarChar, 40)
        t_my_param(cmd, "@companyid", SqlDbType.Int, 0)
        t_my_param(cmd, "@orderno", SqlDbType.Int, 0)
        t_my_param(cmd, "@quoteno", SqlDbType.NVarChar, 255)
        t_my_param(cmd, "@itemid", SqlDbType.Int, 0)
        t_my_param(cmd, "@itemuuid", SqlDbType.NVarChar, 40)
        t_my_param(cmd, "@locid", SqlDbType.Int, 0)
        t_my_param(cmd, "@locuuid", SqlDbType.NVarChar, 40)
        t_my_param(cmd, "@unituuid", SqlDbType.NVarChar, 40)
        t_my_param(cmd, "@itemdesc", SqlDbType.NVarChar, 4000)
        t_my_param(cmd, "@remark", SqlDbType.NVarChar, 4000)
        t_my_param(cmd, "@itemqty", SqlDbType.Float, 0)
        t_my_param(cmd, "@itemprice", SqlDbType.Float, 0)
        t_my_param(cmd, "@price_title", SqlDbType.NVarChar, 50)
        t_my_param(cmd, "@discount", SqlDbType.Float, 0)
        t_my_param(cmd, "@discount1", SqlDbType.Float, 0)
        t_my_param(cmd, "@discount2", SqlDbType.Float, 0)
        t_my_param(cmd, "@discounttype", SqlDbType.NVarChar, 50)
        t_my_param(cmd, "@up_net", SqlDbType.Float, 0)
        t_my_param(cmd, "@weight", SqlDbType.Float, 0)
        t_my_param(cmd, "@width", SqlDbType.Float, 0)
        t_my_param(cmd, "@length", SqlDbType.Float, 0)
        t_my_param(cmd, "@height", SqlDbType.Float, 0)
        t_my_param(cmd, "@headerid", SqlDbType.BigInt, 0)
        t_my_param(cmd, "@priceid", SqlDbType.BigInt, 0)
        t_my_param(cmd, "@priceuuid", SqlDbType.NVarChar, 40)
        t_my_param(cmd, "@tax_code", SqlDbType.NVarChar, 40)
        ' tax_amount is bound as text and receives the raw field, while tax_value is numeric and
        ' goes through Val.
        t_my_param(cmd, "@tax_amount", SqlDbType.NVarChar, 50)
        t_my_param(cmd, "@tax_value", SqlDbType.Float, 0)
        t_my_param(cmd, "@tax_type", SqlDbType.NVarChar, 50)
        t_my_param(cmd, "@datecreation", SqlDbType.DateTime, 0)
        t_my_param(cmd, "@insertby", SqlDbType.Int, 0)
        t_my_param(cmd, "@offline", SqlDbType.Int, 0)
        cmd.Prepare()

        Dim i As Integer = 1
        Dim quotedetailcreation_datetime As String
        ' Blank entries, such as the one a trailing delimiter produces, are skipped. An
        ' expired-account record stops the loop, but rows inserted before it stay in the table,
        ' since no transaction wraps the inserts.
        For Each dat In alldatas
            If dat = "" Then
                Continue For
            ElseIf dat = "Your account expired." Then
                MsgBox("Your online account expired, please do not use serial online.")
                Exit For
            End If
            i += 1
            ' Each record must hold at least 36 fields (indices 0 to 35). A shorter record makes
            ' the index read throw, which ends the import at that record.
            data = Split(dat, "~~")
            ' Field 34 is the creation time. Apostrophes are removed, CDate parses it with the
            ' current culture, and parseDatetime2 turns it into the string bound to @datecreation.
            ' A field that CDate cannot read throws here.
            quotedetailcreation_datetime = parseDatetime2(CDate(data(34).ToString.Replace("'", "")))
            ' Numeric fields go through Val, which reads the leading number and ignores the rest.
            ' For example, Val("12.5kg") gives 12.5 and Val("") gives 0, so a blank or non-numeric
            ' field becomes 0 instead of raising an error. Text fields are bound as received.
            cmd.Parameters("@quotedetailid").Value = Val(data(0).ToString)
            cmd.Parameters("@quoteid").Value = Val(data(1).ToString)
            cmd.Parameters("@quoteuuid").Value = data(2).ToString
            cmd.Parameters("@quotedetailuuid").Value = data(3).ToString
            cmd.Parameters("@parent_quotedtluuid").Value = data(4).ToString
            cmd.Parameters("@companyid").Value = Val(data(5).ToString)
            cmd.Parameters("@orderno").Value = Val(data(6).ToString)
            cmd.Parameters("@quoteno").Value = data(7).ToString
            cmd.Parameters("@itemid").Value = Val(data(8).ToString)
            cmd.Parameters("@itemuuid").Value = data(9).ToString
            cmd.Parameters("@locid").Value = Val(data(10).ToString)
            cmd.Parameters("@locuuid").Value = data(11).ToString
            cmd.Parameters("@unituuid").Value = data(12).ToString
            cmd.Parameters("@itemdesc").Value = data(13).ToString
            cmd.Parameters("@remark").Value = data(14).ToString
            cmd.Parameters("@itemqty").Value = Val(data(15).ToString)
            cmd.Parameters("@itemprice").Value = Val(data(16).ToString)
            cmd.Parameters("@price_title").Value = data(17).ToString
            cmd.Parameters("@discount").Value = Val(data(18).ToString)
            cmd.Parameters("@discount1").Value = Val(data(19).ToString)
            cmd.Parameters("@discount2").Value = Val(data(20).ToString)
            cmd.Parameters("@discounttype").Value = data(21).ToString
            cmd.Parameters("@up_net").Value = Val(data(22).ToString)
            cmd.Parameters("@weight").Value = Val(data(23).ToString)
            cmd.Parameters("@width").Value = Val(data(24).ToString)
            cmd.Parameters("@length").Value = Val(data(25).ToString)
            cmd.Parameters("@height").Value = Val(data(26).ToString)
            cmd.Parameters("@headerid").Value = Val(data(27).ToString)
            cmd.Parameters("@priceid").Value = Val(data(28).ToString)
            cmd.Parameters("@priceuuid").Value = data(29).ToString
            cmd.Parameters("@tax_code").Value = data(30).ToString
            cmd.Parameters("@tax_amount").Value = data(31).ToString
            cmd.Parameters("@tax_value").Value = Val(data(32).ToString)
            cmd.Parameters("@tax_type").Value = data(33).ToString
            cmd.Parameters("@datecreation").Value = quotedetailcreation_datetime
            cmd.Parameters("@insertby").Value = Val(data(35).ToString)
            ' Downloaded rows are stored with offline 0. uploadQuotationDetail selects only flags
            ' 1, 2 and 3, so it does not send these rows back.
            cmd.Parameters("@offline").Value = 0
            cmd.ExecuteNonQuery()
        Next
        cmd.Connection.Close()
    End Sub


    ''' <summary>
    ''' Sends every quotation row with offline flag 1, 2 or 3 to set_quotation.php. tLabel is ByRef
    ''' and is rebuilt on each row from its starting text, a newline and the row counter. After
    ''' three rows, "Uploading" ends as "Uploading" &amp; vbCrLf &amp; "3" in the caller's variable.
    ''' </summary>
    Public Sub uploadQuotation(ByRef tLabel As String)
        Dim cmd As SqlClient.SqlCommand = getCmd()
        Dim rd As SqlClient.SqlDataReader
        cmd.Connection.Open()

        Dim uri As New Uri(varBMOLink & "APIv2/set_quotation.php")
        Dim postParameters As String
        cmd.CommandText = "select * from quotation where offline = '1' or offline= '2' or offline = '3';"
        rd = cmd.ExecuteReader
        Dim barcode_datetime As String
        barcode_datetime = ""
        Dim tempLabel As String
        Dim i As Integer

        i = 1
        tempLabel = tLabel
        postParameters = ""
        Dim count_upload, max_upload As Integer
        ' At most 20 rows go into one post. With 45 pending rows, two posts of 20 are made inside
        ' the loop and a final post of 5 after it.
        max_upload = 20
        count_upload = 0
        While rd.Read
            tLabel = tempLabel & vbCrLf & i
            i = i + 1

            Dim quotedate As String
            ' dtx is reused for all seven date columns. TryParse overwrites it on both success and
            ' failure, so one column's date never carries over into the next.
            Dim dtx As DateTime
            ' Each date column is rewritten as yyyy-MM-dd HH:mm:ss. TryParse does not throw on bad
            ' text; on failure it sets dtx to DateTime.MinValue, so a NULL or unreadable date is
            ' sent as 0001-01-01 00:00:00. The Catch gives an empty string only when reading the
            ' column itself throws, for example when the column is absent.
            Try
                DateTime.TryParse(rd.Item("quotedate").ToString, dtx)
                quotedate = dtx.ToString("yyyy-MM-dd HH:mm:ss")
            Catch ex As Exception
                quotedate = ""
            End Try

            Dim datecreation As String
            Try
                DateTime.TryParse(rd.Item("datecreation").ToString, dtx)
                datecreation = dtx.ToString("yyyy-MM-dd HH:mm:ss")
            Catch ex As Exception
                datecreation = ""
            End Try

            Dim dateupdate As String
            Try
                DateTime.TryParse(rd.Item("dateupdate").ToString, dtx)
                dateupdate = dtx.ToString("yyyy-MM-dd HH:mm:ss")
            Catch ex As Exception
                dateupdate = ""
            End Try

            Dim datedelete As String
            Try
                DateTime.TryParse(rd.Item("datedelete").ToString, dtx)
                datedelete = dtx.ToString("yyyy-MM-dd HH:mm:ss")
            Catch ex As Exception
                datedelete = ""
            End Try

            Dim approval1_date As String
            Try
                DateTime.TryParse(rd.Item("approval1_date").ToString, dtx)
                approval1_date = dtx.ToString("yyyy-MM-dd HH:mm:ss")
            Catch ex As Exception
                approval1_date = ""
            End Try

            Dim approval2_date As String
            Try
                DateTime.TryParse(rd.Item("approval2_date").ToString, dtx)
                approval2_date = dtx.ToString("yyyy-MM-dd HH:mm:ss")
            Catch ex As Exception
                approval2_date = ""
            End Try

            Dim expiry_date As String
            Try
                DateTime.TryParse(rd.Item("expiry_date").ToString, dtx)
                expiry_date = dtx.ToString("yyyy-MM-dd HH:mm:ss")
            Catch ex As Exception
                expiry_date = ""
            End Try

            ' Rows in one batch are joined by "(^|^)". This check keeps the separator off the
            ' front of each batch's first row, because postParameters is emptied after every post.
            If postParameters <> "" Then
                postParameters = postParameters & "(^|^)"
            End If
            ' Each row is one record of name=value pairs split by "~~", starting with the apikey.
            ' Values go in as their ToString text, so NULL columns become empty strings.
            postParameters = postParameters & _
            "key=" & apikey & _
            "~~quoteid=" & rd.Item("quoteid").ToString & _
            "~~quoteuuid=" & rd.Item("quoteuuid").ToString & _
            "~~parent_quote=" & rd.Item("parent_quote").ToString & _
            "~~companyid=" & rd.Item("companyid").ToString & _
            "~~quotationtitle=" & rd.Item("quotationtitle").ToString & _
            "~~quoteno=" & rd.Item("quoteno").ToString & _
            "~~quotedate=" & quotedate & _
            "~~customerid=" & rd.Item("customerid").ToString & _
            "~~customeruuid=" & rd.Item("customeruuid").ToString & _
            "~~related_to_type=" & rd.Item("related_to_type").ToString & _
            "~~related_to_name=" & rd.Item("related_to_name").ToString & _
            "~~related_to_id=" & rd.Item("related_to_id").ToString & _
            "~~personid=" & rd.Item("personid").ToString & _
            "~~note=" & rd.Item("note").ToString & _
            "~~hidden_remark=" & rd.Item("hidden_remark").ToString & _
            "~~attn=" & rd.Item("attn").ToString & _
            "~~totalamount=" & rd.Item("totalamount").ToString & _
            "~~statusid=" & rd.Item("statusid").ToString & _
            "~~istemplate=" & rd.Item("istemplate").ToString & _
            "~~currencies_id=" & rd.Item("currencies_id").ToString & _
            "~~currenciesuuid=" & rd.Item("currenciesuuid").ToString & _
            "~~custaddruuid=" & rd.Item("custaddruuid").ToString & _
            "~~termcon=" & rd.Item("termcon").ToString & _
            "~~headeruuid=" & rd.Item("headeruuid").ToString & _
            "~~branch_id=" & rd.Item("branch_id").ToString & _
            "~~department_id=" & rd.Item("department_id").ToString & _
            "~~section_id=" & rd.Item("section_id").ToString & _
            "~~datecreation=" & datecreation & _
            "~~insertby=" & rd.Item("insertby").ToString & _
            "~~dateupdate=" & dateupdate & _
            "~~updateby=" & rd.Item("updateby").ToString & _
            "~~datedelete=" & datedelete & _
            "~~attn_id=" & rd.Item("attn_id").ToString & _
            "~~disc_type=" & rd.Item("disc_type").ToString & _
            "~~rounding_enable=" & rd.Item("rounding_enable").ToString & _
            "~~rounding_value=" & rd.Item("rounding_value").ToString & _
            "~~tax=" & rd.Item("tax").ToString & _
            "~~surcharge_value=" & rd.Item("surcharge_value").ToString & _
            "~~surcharge_percent=" & rd.Item("surcharge_percent").ToString & _
            "~~surcharge_tax_rate=" & rd.Item("surcharge_tax_rate").ToString & _
            "~~approvedby=" & rd.Item("approvedby").ToString & _
            "~~approvedbyuuid=" & rd.Item("approvedbyuuid").ToString & _
            "~~approval1_adminuuid=" & rd.Item("approval1_adminuuid").ToString & _
            "~~approval1_date=" & approval1_date & _
            "~~approval2_adminuuid=" & rd.Item("approval2_adminuuid").ToString & _
            "~~approval2_date=" & approval2_date & _
            "~~approve_status=" & rd.Item("approve_status").ToString & _
            "~~display_item_image=" & rd.Item("display_item_image").ToString & _
            "~~decimal_point=" & rd.Item("decimal_point").ToString & _
            "~~report_uuid=" & rd.Item("report_uuid").ToString & _
            "~~invoice_uuid=" & rd.Item("invoice_uuid").ToString & _
            "~~invoice_no=" & rd.Item("invoice_no").ToString & _
            "~~statusuuid=" & rd.Item("statusuuid").ToString & _
            "~~expiry_date=" & expiry_date & _
            "~~offline=" & rd.Item("offline").ToString
            ' The counter resets after each post, so the next batch starts from zero.
            count_upload = count_upload + 1
            If count_upload = max_upload Then
                uploadGZippedData(uri, postParameters)
                postParameters = ""
                count_upload = 0
            End If
        End While
        ' The reader must be closed before the same command runs the update below, because it
        ' holds the command's connection.
        rd.Close()
        ' Sends the last, partly filled batch. When the row count is an exact multiple of 20,
        ' postParameters is already empty and no further post is made.
        If postParameters <> "" Then
            uploadGZippedData(uri, postParameters)
        End If
        ' After all batches are posted, rows flagged 1 or 2 are set to 0 so the next upload skips
        ' them. Rows flagged 3 are not changed by this statement.
        cmd.CommandText = "update quotation set offline = '0' where (offline = '1' or offline = '2')"
        cmd.ExecuteNonQuery()
        cmd.Connection.Close()
    End Sub

    ''' <summary>
    ''' Uses the same batching and label counting as uploadQuotation, for quotationdetail rows and
    ''' set_quotationdetail.php. Only datecreation is reformatted. Every other column is sent as its
    ''' ToString text, so numbers such as itemqty follow the current culture's format.
    ''' </summary>
    Public Sub uploadQuotationDetail(ByRef tLabel As String)
        Dim cmd As SqlClient.SqlCommand = getCmd()
        Dim rd As SqlClient.SqlDataReader
        cmd.Connection.Open()

        Dim uri As New Uri(varBMOLink & "APIv2/set_quotationdetail.php")
        Dim postParameters As String
        cmd.CommandText = "select * from quotationdetail where offline = '1' or offline= '2' or offline = '3';"
        rd = cmd.ExecuteReader
        Dim barcode_datetime As String
        barcode_datetime = ""
        Dim tempLabel As String
        Dim i As Integer

        i = 1
        tempLabel = tLabel
        postParameters = ""
        Dim count_upload, max_upload As Integer
        max_upload = 20
        count_upload = 0
        While rd.Read
            tLabel = tempLabel & vbCrLf & i
            i = i + 1

            Dim datecreation As String
            Dim dtx As DateTime
            Try
                ' As in uploadQuotation, a NULL or unreadable datecreation is sent as 0001-01-01
                ' 00:00:00, not as an empty string.
                DateTime.TryParse(rd.Item("datecreation").ToString, dtx)
                datecreation = dtx.ToString("yyyy-MM-dd HH:mm:ss")
            Catch ex As Exception
                datecreation = ""
            End Try

            If postParameters <> "" Then
                postParameters = postParameters & "(^|^)"
            End If
            ' The field names and their order match the columns that
            ' importQuotationDetailViaquoteuuid writes, but here each value carries its own name.
            postParameters = postParameters & _
            "key=" & apikey & _
            "~~quotedetailid=" & rd.Item("quotedetailid").ToString & _
            "~~quoteid=" & rd.Item("quoteid").ToString & _
            "~~quoteuuid=" & rd.Item("quoteuuid").ToString & _
            "~~quotedetailuuid=" & rd.Item("quotedetailuuid").ToString & _
            "~~parent_quotedtluuid=" & rd.Item("parent_quotedtluuid").ToString & _
            "~~companyid=" & rd.Item("companyid").ToString & _
            "~~orderno=" & rd.Item("orderno").ToString & _
            "~~quoteno=" & rd.Item("quoteno").ToString & _
            "~~itemid=" & rd.Item("itemid").ToString & _
            "~~itemuuid=" & rd.Item("itemuuid").ToString & _
            "~~locid=" & rd.Item("locid").ToString & _
            "~~locuuid=" & rd.Item("locuuid").ToString & _
            "~~unituuid=" & rd.Item("unituuid").ToString & _
            "~~itemdesc=" & rd.Item("itemdesc").ToString & _
            "~~remark=" & rd.Item("remark").ToString & _
            "~~itemqty=" & rd.Item("itemqty").ToString & _
            "~~itemprice=" & rd.Item("itemprice").ToString & _
            "~~price_title=" & rd.Item("price_title").ToString & _
            "~~discount=" & rd.Item("discount").ToString & _
            "~~discount1=" & rd.Item("discount1").ToString & _
            "~~discount2=" & rd.Item("discount2").ToString & _
            "~~discounttype=" & rd.Item("discounttype").ToString & _
            "~~up_net=" & rd.Item("up_net").ToString & _
            "~~weight=" & rd.Item("weight").ToString & _
            "~~width=" & rd.Item("width").ToString & _
            "~~length=" & rd.Item("length").ToString & _
            "~~height=" & rd.Item("height").ToString & _
            "~~headerid=" & rd.Item("headerid").ToString & _
            "~~priceid=" & rd.Item("priceid").ToString & _
            "~~priceuuid=" & rd.Item("priceuuid").ToString & _
            "~~tax_code=" & rd.Item("tax_code").ToString & _
            "~~tax_amount=" & rd.Item("tax_amount").ToString & _
            "~~tax_value=" & rd.Item("tax_value").ToString & _
            "~~tax_type=" & rd.Item("tax_type").ToString & _
            "~~datecreation=" & datecreation & _
            "~~insertby=" & rd.Item("insertby").ToString & _
            "~~offline=" & rd.Item("offline").ToString
            count_upload = count_upload + 1
            If count_upload = max_upload Then
                uploadGZippedData(uri, postParameters)
                postParameters = ""
                count_upload = 0
            End If
        End While
        rd.Close()
        If postParameters <> "" Then
            uploadGZippedData(uri, postParameters)
        End If
        ' Rows flagged 3 are deleted locally once the posts are made, and then flags 1 and 2 are
        ' set to 0. The two statements touch different flag values, so either order leaves the
        ' same rows.
        cmd.CommandText = "delete from quotationdetail where offline = '3';"
        cmd.ExecuteNonQuery()
        cmd.CommandText = "update quotationdetail set offline = '0' where (offline = '1' or offline = '2')"
        cmd.ExecuteNonQuery()
        cmd.Connection.Close()
    End Sub

    ''' <summary>
    ''' Posts quotationstatus rows flagged 1, 2 or 3 to set_quotationstatus.php, using the same
    ''' batching, separators and date handling as the other uploads. No statement here changes the
    ''' offline flags, so the same rows are selected again on the next call.
    ''' </summary>
    Public Sub uploadQuotationStatus(ByRef tLabel As String)
        Dim cmd As SqlClient.SqlCommand = getCmd()
        Dim rd As SqlClient.SqlDataReader
        cmd.Connection.Open()

        Dim uri As New Uri(varBMOLink & "APIv2/set_quotationstatus.php")
        Dim postParameters As String
        cmd.CommandText = "select * from quotationstatus where offline = '1' or offline= '2' or offline = '3';"
        rd = cmd.ExecuteReader
        Dim barcode_datetime As String
        barcode_datetime = ""
        Dim tempLabel As String
        Dim i As Integer

        i = 1
        tempLabel = tLabel
        postParameters = ""
        Dim count_upload, max_upload As Integer
        max_upload = 20
        count_upload = 0
        While rd.Read
            tLabel = tempLabel & vbCrLf & i
            i = i + 1

            Dim datecreation As String
            Dim dtx As DateTime
            Try
                DateTime.TryParse(rd.Item("datecreation").ToString, dtx)
                datecreation = dtx.ToString("yyyy-MM-dd HH:mm:ss")
            Catch ex As Exception
                datecreation = ""
            End Try

            Dim dateupdate As String
            Try
                DateTime.TryParse(rd.Item("dateupdate").ToString, dtx)
                dateupdate = dtx.ToString("yyyy-MM-dd HH:mm:ss")
            Catch ex As Exception
                dateupdate = ""
            End Try

            Dim datedelete As String
            Try
                DateTime.TryParse(rd.Item("datedelete").ToString, dtx)
                datedelete = dtx.ToString("yyyy-MM-dd HH:mm:ss")
            Catch ex As Exception
                datedelete = ""
            End Try

            If postParameters <> "" Then
                postParameters = postParameters & "(^|^)"
            End If
            postParameters = postParameters & _
            "key=" & apikey & _
            "~~statusid=" & rd.Item("statusid").ToString & _
            "~~companyid=" & rd.Item("companyid").ToString & _
            "~~statusname=" & rd.Item("statusname").ToString & _
            "~~backcolor=" & rd.Item("backcolor").ToString & _
            "~~datecreation=" & datecreation & _
            "~~insertby=" & rd.Item("insertby").ToString & _
            "~~dateupdate=" & dateupdate & _
            "~~updateby=" & rd.Item("updateby").ToString & _
            "~~datedelete=" & datedelete & _
            "~~statusuuid=" & rd.Item("statusuuid").ToString & _
            "~~offline=" & rd.Item("offline").ToString
            count_upload = count_upload + 1
            If count_upload = max_upload Then
                uploadGZippedData(uri, postParameters)
                postParameters = ""
                count_upload = 0
            End If
        End While
        rd.Close()
        ' The connection is closed before the last batch is sent. The final post uses only uri and
        ' postParameters, so it needs no database access.
        cmd.Connection.Close()
        If postParameters <> "" Then
            uploadGZippedData(uri, postParameters)
        End If
    End Sub

End Class
