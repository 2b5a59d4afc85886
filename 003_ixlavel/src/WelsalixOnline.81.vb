' Pushes locally flagged delivery order, delivery order detail and affiliate upline rows from the
' SQL Server database to the web API, and pulls affiliate upline rows and QR code online orders
' back into local tables. The upload methods read rows whose offline flag is '1', '2' or '3' and
' serialise each row as "key=value" pairs joined by "~~". Records are joined by "(^|^)" and sent
' to uploadGZippedData in batches of 20, after which the local flags are updated. The import
' methods POST the API key, run the reply through string_func_cls.Strip and gUnZip_php, split it
' the same way, and insert each record through a prepared, parameterised command.
Imports System.Data.SqlClient
Imports MySql.Data.MySqlClient
Imports System.IO
Imports System.Net
Imports System.Text
Imports System.Security.Cryptography
Imports System.Math
Imports System.IO.Compression 'required for zip


Partial Public Class WelsalixOnline
    Inherits DbConstring
   

    ''' <summary>
    ''' tLabel is ByRef so the caller's label shows progress: it becomes the original text, a line
    ''' break and a running row number starting at 1. The connection from getCmd is opened here and
    ''' closed at the end, and the same command is reused for the reader and the final update.
    ''' </summary>
    Public Sub uploadDeliveryOrder(ByRef tLabel As String)
        Dim cmd As SqlCommand = getCmd()
        cmd.Connection.Open()
        Dim rs As SqlDataReader

        Dim cbuf As String

        Dim link As Uri = New Uri(varWELSALIXLink & "APIv2/set_deliveryorder.php")
        ' Offline values '1', '2' and '3' mark rows still waiting to be sent; '0' rows are
        ' skipped.
        cmd.CommandText = "select * from deliveryorder where offline = '1' or offline= '2' or offline = '3';"
        rs = cmd.ExecuteReader()
        cbuf = ""
        Dim count As Integer = 1
        Dim rlabel As String = tLabel
        Dim databuf As String = ""
        ' Batch size for uploads. With 45 matching rows, batches are sent after rows 20 and 40,
        ' and the last 5 go out after the loop.
        Dim maxCount As Integer = 20
        Dim zCount As Integer = 0

        While rs.Read
            ' rlabel keeps the original label, so each row replaces the previous number instead of
            ' appending to it.
            tLabel = rlabel & vbCrLf & count
            count += 1
            Dim datecreation, dateupdate, datedelete, deliverdate, dodate As String
            Dim itemdate As DateTime

            Try
                ' On a failed parse TryParse sets itemdate to DateTime.MinValue, so an empty or
                ' invalid column is sent as "0001-01-01 00:00:00". Every date is sent in the fixed
                ' "yyyy-MM-dd HH:mm:ss" form, whatever the local culture.
                DateTime.TryParse(rs("dodate").ToString(), itemdate)
                dodate = itemdate.ToString("yyyy-MM-dd HH:mm:ss")
            Catch ex As Exception

                dodate = ""
            End Try

            Try
                DateTime.TryParse(rs("datecreation").ToString(), itemdate)
                datecreation = itemdate.ToString("yyyy-MM-dd HH:mm:ss")
            Catch ex As Exception

                datecreation = ""
            End Try

            Try
                DateTime.TryParse(rs("dateupdate").ToString(), itemdate)
                dateupdate = itemdate.ToString("yyyy-MM-dd HH:mm:ss")
            Catch ex As Exception

                dateupdate = ""
            End Try

            Try
                DateTime.TryParse(rs("datedelete").ToString(), itemdate)
                datedelete = itemdate.ToString("yyyy-MM-dd HH:mm:ss")
            Catch ex As Exception

                datedelete = ""
            End Try

            Try
                DateTime.TryParse(rs("deliverdate").ToString(), itemdate)
                deliverdate = itemdate.ToString("yyyy-MM-dd HH:mm:ss")
            Catch ex As Exception

                deliverdate = ""
            End Try

            ' The separator goes only between records, so a batch never starts or ends with
            ' "(^|^)".
            If databuf <> "" Then
                databuf = databuf & "(^|^)"  'new line break
            End If

            ' Each record carries the API key and its fields in a fixed order. A "~~" or "(^|^)"
            ' inside a column value is not escaped and would shift the fields when the text is
            ' split again.
            databuf = databuf _
                      & "key=" & apikey _
                      & "~~doid=" & rs("doid").ToString _
                      & "~~douuid=" & rs("douuid").ToString() _
                      & "~~companyid=" & rs("companyid").ToString _
                      & "~~customeruuid=" & rs("customeruuid").ToString _
                      & "~~comname=" & rs("comname").ToString _
                      & "~~dono=" & rs("dono").ToString _
                      & "~~invoiceno=" & rs("invoiceno").ToString _
                      & "~~invoiceuuid=" & rs("invoiceuuid").ToString _
                      & "~~sono=" & rs("sono").ToString _
                      & "~~souuid=" & rs("souuid").ToString _
                      & "~~csno=" & rs("csno").ToString _
                      & "~~csuuid=" & rs("csuuid").ToString _
                      & "~~purchaseorder=" & rs("purchaseorder").ToString _
                      & "~~branchuuid=" & rs("branchuuid").ToString _
                      & "~~dodate=" & dodate _
                      & "~~currency_id=" & rs("currency_id").ToString _
                      & "~~personid=" & rs("personid").ToString _
                      & "~~attn=" & rs("attn").ToString _
                      & "~~custaddruuid=" & rs("custaddruuid").ToString _
                      & "~~surcharge=" & rs("surcharge").ToString _
                      & "~~tax=" & rs("tax").ToString _
                      & "~~termcon=" & rs("termcon").ToString _
                      & "~~status=" & rs("status").ToString _
                      & "~~remark=" & rs("remark").ToString _
                      & "~~hidden_remark=" & rs("hidden_remark").ToString _
                      & "~~termid=" & rs("termid").ToString _
                      & "~~dotype=" & rs("dotype").ToString _
                      & "~~datecreation=" & datecreation _
                      & "~~dateupdate=" & dateupdate _
                      & "~~datedelete=" & datedelete _
                      & "~~insertby=" & rs("insertby").ToString _
                      & "~~updateby=" & rs("updateby").ToString _
                      & "~~tax_jvuuid=" & rs("tax_jvuuid").ToString _
                      & "~~quoteno=" & rs("quoteno").ToString _
                      & "~~quoteuuid=" & rs("quoteuuid").ToString _
                      & "~~add1=" & rs("add1").ToString _
                      & "~~add2=" & rs("add2").ToString _
                      & "~~add3=" & rs("add3").ToString _
                      & "~~deliverby1=" & rs("deliverby1").ToString _
                      & "~~deliverby2=" & rs("deliverby2").ToString _
                      & "~~deliverby3=" & rs("deliverby3").ToString _
                      & "~~deliverdate=" & deliverdate _
                      & "~~offline=" & rs("offline").ToString

            zCount += 1

            ' When the 20th record is added, the batch is sent and both the buffer and the counter
            ' restart from empty.
            If zCount = maxCount Then
                uploadGZippedData(link, databuf)
                databuf = ""
                zCount = 0
            End If

        End While
        ' The reader must be closed before the same command runs the update below.
        rs.Close()
        ' Sends the partial last batch. With no matching rows, nothing is uploaded.
        If databuf <> "" Then
            uploadGZippedData(link, databuf)
        End If
        ' Only flags '1' and '2' are reset to '0'. Rows flagged '3' were uploaded but keep their
        ' flag, so they are selected again on the next run.
        cmd.CommandText = "update deliveryorder set offline = '0' where (offline = '1' or offline = '2')"
        cmd.ExecuteNonQuery()
        cmd.Connection.Close()
    End Sub

    ''' <summary>
    ''' Follows the same batching and label pattern as uploadDeliveryOrder, using the detail table
    ''' and its own endpoint.
    ''' </summary>
    Public Sub uploadDeliveryOrderDetail(ByRef tLabel As String)
        Dim cmd As SqlCommand = getCmd()
        cmd.Connection.Open()
        Dim rs As SqlDataReader

        Dim cbuf As String

        Dim link As Uri = New Uri(varWELSALIXLink & "APIv2/set_deliveryorderdetail.php")
        cmd.CommandText = "select * from deliveryorderdetail where offline = '1' or offline= '2' or offline = '3';"
        rs = cmd.ExecuteReader()
        cbuf = ""
        Dim count As Integer = 1
        Dim rlabel As String = tLabel
        Dim databuf As String = ""
        Dim maxCount As Integer = 20
        Dim zCount As Integer = 0

        While rs.Read
            tLabel = rlabel & vbCrLf & count
            count += 1
            Dim datecreation As String
            Dim itemdate As DateTime

            Try
                ' On a failed parse TryParse sets itemdate to DateTime.MinValue, so an empty or
                ' invalid creation date is sent as "0001-01-01 00:00:00".
                DateTime.TryParse(rs("datecreation").ToString(), itemdate)
                datecreation = itemdate.ToString("yyyy-MM-dd HH:mm:ss")
            Catch ex As Exception

                datecreation = ""
            End Try

            If databuf <> "" Then
                databuf = databuf & "(^|^)"  'new line break
            End If

            databuf = databuf _
                      & "key=" & apikey _
                      & "~~dodetailid=" & rs("dodetailid").ToString _
                      & "~~dodtluuid=" & rs("dodtluuid").ToString _
                      & "~~companyid=" & rs("companyid").ToString _
                      & "~~doid=" & rs("doid").ToString _
                      & "~~douuid=" & rs("douuid").ToString() _
                      & "~~itemid=" & rs("itemid").ToString _
                      & "~~itemuuid=" & rs("itemuuid").ToString _
                      & "~~orderno=" & rs("orderno").ToString _
                      & "~~locid=" & rs("locid").ToString _
                      & "~~locuuid=" & rs("locuuid").ToString _
                      & "~~itemqty=" & rs("itemqty").ToString _
                      & "~~itemprice=" & rs("itemprice").ToString _
                      & "~~priceuuid=" & rs("priceuuid").ToString _
                      & "~~itemdesc=" & rs("itemdesc").ToString _
                      & "~~remark=" & rs("remark").ToString _
                      & "~~discount=" & rs("discount").ToString _
                      & "~~discount1=" & rs("discount1").ToString _
                      & "~~discount2=" & rs("discount2").ToString _
                      & "~~discounttype=" & rs("discounttype").ToString _
                      & "~~up_net=" & rs("up_net").ToString _
                      & "~~serial_id=" & rs("serial_id").ToString _
                      & "~~datecreation=" & datecreation _
                      & "~~insertby=" & rs("insertby").ToString _
                      & "~~documentno=" & rs("documentno").ToString _
                      & "~~documentuuid=" & rs("documentuuid").ToString _
                      & "~~salesperson=" & rs("salesperson").ToString _
                      & "~~dodetail_parentid=" & rs("dodetail_parentid").ToString _
                      & "~~documenttype=" & rs("documenttype").ToString _
                      & "~~unituuid=" & rs("unituuid").ToString _
                      & "~~unitname=" & rs("unitname").ToString _
                      & "~~pono=" & rs("pono").ToString _
                      & "~~tax_code=" & rs("tax_code").ToString _
                      & "~~tax_amount=" & rs("tax_amount").ToString _
                      & "~~tax_value=" & rs("tax_value").ToString _
                      & "~~tax_adjust=" & rs("tax_adjust").ToString _
                      & "~~tax_type=" & rs("tax_type").ToString _
                      & "~~tax_gluuid=" & rs("tax_gluuid").ToString _
                      & "~~offline=" & rs("offline").ToString

            zCount += 1

            If zCount = maxCount Then
                uploadGZippedData(link, databuf)
                databuf = ""
                zCount = 0
            End If

        End While
        rs.Close()
        If databuf <> "" Then
            uploadGZippedData(link, databuf)
        End If
        ' Rows flagged '3' are deleted locally once every batch has been sent, and before the
        ' reset below.
        cmd.CommandText = "delete from deliveryorderdetail where offline = '3';"
        cmd.ExecuteNonQuery()
        ' Remaining pending rows ('1' or '2') are marked as synced with '0'.
        cmd.CommandText = "update deliveryorderdetail set offline = '0' where (offline = '1' or offline = '2')"
        cmd.ExecuteNonQuery()
        cmd.Connection.Close()
    End Sub


    ''' <summary>
    ''' Uses the same batching as the delivery order uploads, but hands each row's uuid to
    ''' updateOfflineValue instead of running a single UPDATE at the end.
    ''' </summary>
    Public Sub uploadAffiliateUpline(ByRef tLabel As String)
        Dim cmd As SqlCommand = getCmd()
        cmd.Connection.Open()
        Dim rs As SqlDataReader

        Dim link As Uri = New Uri(varWELSALIXLink & "APIv2/set_affiliate_upline.php")

        cmd.CommandText = "select * from affiliate_upline where offline = '1' or offline= '2' or offline = '3';"

        rs = cmd.ExecuteReader()
        Dim hbuf As String = ""
        Dim count As Integer = 1
        Dim rlabel As String = tLabel
        Dim databuf As String = ""
        Dim maxCount As Integer = 20
        Dim zCount As Integer = 0
        ' arruuid and arrCount start empty and at zero. They are passed to every
        ' updateOfflineValue call in this method.
        Dim arruuid As String = ""
        Dim arrCount As Integer = 0

        While rs.Read
            tLabel = rlabel & vbCrLf & count
            count += 1
            Dim sdate_join As String
            Dim idate_join As DateTime

            Try
                DateTime.TryParse(rs("date_join").ToString(), idate_join)
                sdate_join = idate_join.ToString("yyyy-MM-dd HH:mm:ss")
            Catch ex As Exception

                sdate_join = ""
            End Try

            If databuf <> "" Then
                databuf = databuf & "(^|^)"  'new line break
            End If

            databuf = databuf _
                      & "key=" & apikey _
                      & "~~affiliate_upline_id=" & rs("affiliate_upline_id").ToString _
                      & "~~affiliate_upline_uuid=" & rs("affiliate_upline_uuid").ToString _
                      & "~~agentid=" & rs("agentid").ToString _
                      & "~~companyid=" & rs("companyid").ToString _
                      & "~~customeruuid=" & rs("customeruuid").ToString() _
                      & "~~uplineuuid=" & rs("uplineuuid").ToString _
                      & "~~refereruuid=" & rs("refereruuid").ToString _
                      & "~~refuuid=" & rs("refuuid").ToString _
                      & "~~upline=" & rs("upline").ToString _
                      & "~~commission_amount=" & rs("commission_amount").ToString _
                      & "~~commission_receive=" & rs("commission_receive").ToString _
                      & "~~parentid=" & rs("parentid").ToString _
                      & "~~status=" & rs("status").ToString _
                      & "~~date_join=" & sdate_join _
                      & "~~offline=" & rs("offline").ToString

            zCount += 1

            If zCount = maxCount Then
                uploadGZippedData(link, databuf)
                databuf = ""
                zCount = 0
            End If

            ' Called once for each row read, with the row's uuid and False, after the batch check
            ' for that row.
            updateOfflineValue(arruuid, arrCount, "affiliate_upline", "affiliate_upline_uuid", rs("affiliate_upline_uuid").ToString, False)
        End While
        rs.Close()
        ' The connection is closed before the last partial batch is sent and before the final
        ' updateOfflineValue call.
        cmd.Connection.Close()
        If databuf <> "" Then
            uploadGZippedData(link, databuf)
        End If

        ' Final call with an empty uuid and True, made once after every row has been handled.
        updateOfflineValue(arruuid, arrCount, "affiliate_upline", "affiliate_upline_uuid", "", True)
    End Sub

    ''' <summary>
    ''' Replaces the local copies of server-side affiliate upline rows while keeping rows that still
    ''' hold local changes.
    ''' </summary>
    Public Sub importAffiliateUpline(ByRef tLabel As String)
        Dim cmd As SqlCommand = getCmd()
        cmd.Connection.Open()
        Dim read_stream As StreamReader
        Dim request As WebRequest
        Dim postBytes() As Byte
        Dim postStream As Stream
        Dim response As WebResponse
        Dim var_data, tmp_data As String

        Dim link As Uri = New Uri(varWELSALIXLink & "APIv2/get_affiliate_upline.php")
        request = WebRequest.Create(link)
        request.ContentType = "application/x-www-form-urlencoded"
        request.Method = "POST"
        ' The form body is only "key=" plus the API key, ASCII-encoded, and ContentLength is set
        ' from its byte count.
        postBytes = System.Text.Encoding.ASCII.GetBytes("key=" & apikey)
        request.ContentLength = postBytes.Length
        postStream = request.GetRequestStream
        postStream.Write(postBytes, 0, postBytes.Length)
        Try
            postStream.Close()
        Catch e As Exception
            MsgBox(e.Message)
        End Try
        response = request.GetResponse
        read_stream = New StreamReader(response.GetResponseStream)
        ' The trimmed reply goes through Strip and then gUnZip_php. tmp_data keeps the text before
        ' unzipping, and the checks below test that text.
        tmp_data = string_func_cls.Strip(read_stream.ReadToEnd().Trim).Trim
        var_data = gUnZip_php(tmp_data)
        ' The split happens before the empty and expiry checks; its result is only used once both
        ' checks pass.
        Dim dataList As String() = Split(var_data, "(^|^)")

        ' An empty reply ends the method before anything is deleted, so the local table stays as
        ' it was.
        If tmp_data = "" Then
            cmd.Connection.Close()
            Exit Sub
        End If

        ' The expiry message is plain text, so it is compared before any delete or insert.
        If tmp_data = "Your account expired." Then
            cmd.Connection.Close()
            Exit Sub
        End If


        ' Only synced rows ('0') are removed. Rows flagged '1', '2' or '3' still have local
        ' changes and survive the refresh.
        cmd.CommandText = "DELETE FROM affiliate_upline where offline = '0';"
        cmd.ExecuteNonQuery()

        cmd.CommandText = "INSERT INTO affiliate_upline (affiliate_upline_id, affiliate_upline_uuid, agentid, companyid, customeruuid, uplineuuid, refereruuid, refuuid, upline, commission_amount, commission_receive, parentid, [status], date_join, offline) values (@affiliate_upline_id, @affiliate_upline_uuid, @agentid, @companyid, @customeruuid, @uplineuuid, @refereruuid, @refuuid, @upline, @commission_amount, @commission_receive, @parentid, @status, @date_join, @offline)"
        ' The insert text goes through tsql_mysql.t_my_insert before its parameters are declared
        ' and the command is prepared.
        cmd.CommandText = tsql_mysql.t_my_insert(cmd.CommandText)
        cmd.Parameters.Clear()
        tsql_mysql.t_my_param(cmd, "@affiliate_upline_id", SqlDbType.BigInt, 0)
        tsql_mysql.t_my_param(cmd, "@affiliate_upline_uuid", SqlDbType.NVarChar, 40)
        tsql_mysql.t_my_param(cmd, "@agentid", SqlDbType.BigInt, 0)
        tsql_mysql.t_my_param(cmd, "@companyid", SqlDbType.BigInt, 0)
        tsql_mysql.t_my_param(cmd, "@customeruuid", SqlDbType.NVarChar, 40)
        tsql_mysql.t_my_param(cmd, "@uplineuuid", SqlDbType.NVarChar, 40)
        tsql_mysql.t_my_param(cmd, "@refereruuid", SqlDbType.NVarChar, 40)
        tsql_mysql.t_my_param(cmd, "@refuuid", SqlDbType.NVarChar, 40)
        tsql_mysql.t_my_param(cmd, "@upline", SqlDbType.NVarChar, 4000)
        tsql_mysql.t_my_param(cmd, "@commission_amount", SqlDbType.Float, 0)
        tsql_mysql.t_my_param(cmd, "@commission_receive", SqlDbType.Float, 0)
        tsql_mysql.t_my_param(cmd, "@parentid", SqlDbType.BigInt, 0)
        tsql_mysql.t_my_param(cmd, "@status", SqlDbType.NVarChar, 50)
        tsql_mysql.t_my_param(cmd, "@date_join", SqlDbType.DateTime, 0)
        tsql_mysql.t_my_param(cmd, "@offline", SqlDbType.Int, 0)
        ' Prepared once and then executed for every record, with only the parameter values
        ' changing.
        cmd.Prepare()
        Dim c = 1
        Dim orgTlabel As String = tLabel

        ' Each record is a "~~"-separated list read by position, so it needs at least 14 fields
        ' (indexes 0 to 13) or indexing fails.
        For Each var_buf As String In dataList

            If var_buf = "" Then
                Continue For
            End If

            ' The expiry message can also arrive as a record; it stops the loop, but rows already
            ' inserted are kept.
            If var_buf = "Your account expired." Then
                Exit For
            End If

            tLabel = orgTlabel & vbCrLf & c
            c = c + 1

            Dim datax As String() = Split(var_buf, "~~")

            Dim sdate_join As String

            ' Single quotes are removed before the join date is handed to parseDatetime2.
            sdate_join = parseDatetime2(datax(13).ToString.Replace("'", ""))


            ' Val reads the leading number and gives 0 for empty text, so "12abc" is stored as 12
            ' and "" as 0.
            cmd.Parameters("@affiliate_upline_id").Value = Val(datax(0).ToString)
            cmd.Parameters("@affiliate_upline_uuid").Value = datax(1).ToString
            cmd.Parameters("@agentid").Value = Val(datax(2).ToString)
            cmd.Parameters("@companyid").Value = Val(datax(3).ToString)
            cmd.Parameters("@customeruuid").Value = datax(4).ToString
            cmd.Parameters("@uplineuuid").Value = datax(5).ToString
            cmd.Parameters("@refereruuid").Value = datax(6).ToString
            cmd.Parameters("@refuuid").Value = datax(7).ToString
            cmd.Parameters("@upline").Value = datax(8).ToString
            cmd.Parameters("@commission_amount").Value = Val(datax(9).ToString)
            cmd.Parameters("@commission_receive").Value = Val(datax(10).ToString)
            cmd.Parameters("@parentid").Value = Val(datax(11).ToString)
            cmd.Parameters("@status").Value = datax(12).ToString
            cmd.Parameters("@date_join").Value = sdate_join
            ' Imported rows are stored as synced, so the next upload run does not send them back.
            cmd.Parameters("@offline").Value = 0
            cmd.ExecuteNonQuery()
        Next
        cmd.Connection.Close()
    End Sub


    ''' <summary>
    ''' Downloads QR code online orders for the current location and appends them to
    ''' qrcode_online_order. The return value is "" for an empty reply, the expiry or authentication
    ''' message when the server sends one, or otherwise the number of rows inserted as text.
    ''' </summary>
    Public Function importQRCodeOrderOnline() As String
        Dim cmd As SqlCommand = getCmd()
        cmd.Connection.Open()
        Dim read_stream As StreamReader
        Dim request As WebRequest
        Dim postBytes() As Byte
        Dim postStream As Stream
        Dim response As WebResponse
        Dim var_data, tmp_data As String

        Dim link As Uri = New Uri(varWELSALIXLink & "API/order_get_list.php")
        request = WebRequest.Create(link)
        request.ContentType = "application/x-www-form-urlencoded"
        request.Method = "POST"
        ' The body carries both the API key and locuuid, so the server can limit the orders to
        ' this location.
        postBytes = System.Text.Encoding.ASCII.GetBytes("key=" & apikey & "&locuuid=" & locuuid)
        request.ContentLength = postBytes.Length
        postStream = request.GetRequestStream
        postStream.Write(postBytes, 0, postBytes.Length)
        Try
            postStream.Close()
        Catch e As Exception

        End Try
        response = request.GetResponse
        read_stream = New StreamReader(response.GetResponseStream)
        tmp_data = string_func_cls.Strip(read_stream.ReadToEnd().Trim).Trim
        var_data = gUnZip_php(tmp_data)
        ' The empty and expiry checks test the text before unzipping, while the authentication
        ' check below tests the unzipped text.
        If tmp_data = "" Then
            cmd.Connection.Close()
            Return ""
        End If

        If tmp_data = "Your account expired." Then
            cmd.Connection.Close()
            Return tmp_data
        End If

        If var_data = "Authentication failed" Then
            cmd.Connection.Close()
            Return var_data
        End If

        Dim dataList As String() = Split(var_data, "(^|^)")

        ' No existing rows are deleted first; every call inserts each record it receives.
        cmd.CommandText = "INSERT INTO qrcode_online_order(orderid, orderuuid, itemuuid, companyid, locuuid, priceuuid, orderqty, contact_no, contact_name, email, created_on, downloaded, downloaded_time, order_ip, proceed_order, offline) values (@orderid, @orderuuid, @itemuuid, @companyid, @locuuid, @priceuuid, @orderqty, @contact_no, @contact_name, @email, @created_on, @downloaded, @downloaded_time, @order_ip, @proceed_order, @offline)"
        cmd.Parameters.Clear()
        tsql_mysql.t_my_param(cmd, "@orderid", SqlDbType.Int, 0)
        tsql_mysql.t_my_param(cmd, "@orderuuid", SqlDbType.NVarChar, 40)
        tsql_mysql.t_my_param(cmd, "@itemuuid", SqlDbType.NVarChar, 40)
        tsql_mysql.t_my_param(cmd, "@companyid", SqlDbType.Int, 0)
        tsql_mysql.t_my_param(cmd, "@locuuid", SqlDbType.NVarChar, 40)
        tsql_mysql.t_my_param(cmd, "@priceuuid", SqlDbType.NVarChar, 40)
        tsql_mysql.t_my_param(cmd, "@orderqty", SqlDbType.Float, 0)
        tsql_mysql.t_my_param(cmd, "@contact_no", SqlDbType.NVarChar, 255)
        tsql_mysql.t_my_param(cmd, "@contact_name", SqlDbType.NVarChar, 255)
        tsql_mysql.t_my_param(cmd, "@email", SqlDbType.NVarChar, 255)
        tsql_mysql.t_my_param(cmd, "@created_on", SqlDbType.DateTime, 0)
        tsql_mysql.t_my_param(cmd, "@downloaded", SqlDbType.Int, 0)
        tsql_mysql.t_my_param(cmd, "@downloaded_time", SqlDbType.DateTime, 0)
        tsql_mysql.t_my_param(cmd, "@order_ip", SqlDbType.NVarChar, 255)
        tsql_mysql.t_my_param(cmd, "@proceed_order", SqlDbType.Int, 0)
        tsql_mysql.t_my_param(cmd, "@offline", SqlDbType.Int, 0)
        cmd.Prepare()
        Dim c As Integer = 1

        For Each var_buf As String In dataList

            If var_buf = "" Then
                Continue For
            End If

            If var_buf = "Your account expired." Then
                Exit For
            End If

            ' c starts at 1 and is raised once per record that reaches the insert, so c - 1 is the
            ' number inserted.
            c = c + 1

            Dim datax As String() = Split(var_buf, "~~")

            Dim screated_on, sdowloaded_time As String

            ' created_on comes from the server after quotes are removed, while downloaded_time is
            ' the local clock at import.
            screated_on = parseDatetime2(datax(10).ToString.Replace("'", ""))
            sdowloaded_time = System.DateTime.Now.ToString("yyyy-MM-dd HH:mm:ss")

            ' Every text field has single quotes removed before it is bound, and numeric fields go
            ' through Val, which gives 0 for empty text.
            cmd.Parameters("@orderid").Value = Val(datax(0).ToString.Replace("'", ""))
            cmd.Parameters("@orderuuid").Value = datax(1).ToString.Replace("'", "")
            cmd.Parameters("@itemuuid").Value = datax(2).ToString.Replace("'", "")
            ' The wire order differs from the column order: index 3 holds priceuuid, index 4
            ' companyid and index 5 locuuid.
            cmd.Parameters("@companyid").Value = datax(4).ToString.Replace("'", "")
            cmd.Parameters("@locuuid").Value = datax(5).ToString.Replace("'", "")
            cmd.Parameters("@priceuuid").Value = datax(3).ToString.Replace("'", "")
            cmd.Parameters("@orderqty").Value = Val(datax(6).ToString.Replace("'", ""))
            cmd.Parameters("@contact_no").Value = datax(7).ToString.Replace("'", "")
            cmd.Parameters("@contact_name").Value = datax(8).ToString.Replace("'", "")
            cmd.Parameters("@email").Value = datax(9).ToString.Replace("'", "")
            cmd.Parameters("@created_on").Value = screated_on
            ' New rows are marked as downloaded, not yet processed (proceed_order 0) and synced
            ' (offline 0).
            cmd.Parameters("@downloaded").Value = 1
            cmd.Parameters("@downloaded_time").Value = sdowloaded_time
            cmd.Parameters("@order_ip").Value = datax(11).ToString.Replace("'", "")
            cmd.Parameters("@proceed_order").Value = 0
            cmd.Parameters("@offline").Value = 0
            cmd.ExecuteNonQuery()
        Next
        cmd.Connection.Close()
        ' For three inserted records c ends at 4, so "3" is returned. If the loop stops at an
        ' expiry record, only the records inserted before it are counted.
        Return (c - 1).ToString
    End Function

End Class
