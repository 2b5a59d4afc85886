' Keeps a local SQL Server database and a remote web API in step using form-encoded HTTP POSTs.
' The two upload methods read rows whose offline flag is 1, 2 or 3. They post each row as
' key/value fields together with apikey, then reset the offline flag of the whole table to 0. The
' two import methods post only apikey and pass the reply through gUnZip_php. They then replace a
' local table's contents with records split on "(^|^)" and fields split on "~~". Each method opens
' the connection returned by getCmd itself and rewrites the caller's tLabel with a running record
' counter.
Imports MySql.Data.MySqlClient
Imports System.Data.SqlClient
Imports System.Net
Imports System.IO
Imports System.IO.Compression
Imports System.Text

Partial Public Class WelsalixOnline

    ''' <summary>
    ''' Posts each flagged po row to set_po.php, one request per row. Every reply is read into
    ''' tDataTT9, but the offline reset at the end does not depend on what any reply said.
    ''' </summary>
    Public Sub uploadpo(ByRef tLabel As String)

        Dim cmd As SqlCommand = getCmd()

        cmd.Connection.Open()

        ' varBMOLink is joined to the path as is, so it must end with "/" for the API path to land
        ' under it.
        Dim toBMO As New Uri(varBMOLink & "API/set_po.php")


        ' Only rows with flag 1, 2 or 3 are sent, and rows at 0 are skipped. The flag value itself
        ' is also posted, so the server receives it for each row.
        cmd.CommandText = "select * from po where offline = '1' or offline= '2' or offline = '3';"
        Dim exe As SqlDataReader
        exe = cmd.ExecuteReader
        Dim tst As String
        tst = ""
        ' tLine counts the rows sent, starting at 1, and feeds only the progress text.
        Dim tLine As Integer = 1
        Dim ttLabel As String = tLabel
        Do While exe.Read
            ' The text is rebuilt from the saved original each time, so the counter replaces the
            ' previous one instead of piling up. With a base of "PO", the third row gives "PO", a
            ' CRLF, then "3".
            tLabel = ttLabel & vbCrLf & tLine

            ' A new request is created per row because a WebRequest object can be sent only once.
            Dim httpWReqTT9 As WebRequest = WebRequest.Create(toBMO)
            httpWReqTT9.ContentType = "application/x-www-form-urlencoded"
            httpWReqTT9.Method = "POST"


            Dim dueDate, delivery_order_date, datedelete, datecreation, dateupdate As String
            Dim todatetime As Date

            ' TryParse does not throw. A DBNull or unparseable value leaves todatetime at
            ' Date.MinValue, which formats as "0001-01-01 00:00:00". The Catch only fires on
            ' errors such as a missing column, which yield "". Because TryParse resets todatetime
            ' on failure, no date carries over between fields.
            Try
                DateTime.TryParse(exe.Item("DueDate").ToString(), todatetime)
                dueDate = todatetime.ToString("yyyy-MM-dd HH:mm:ss")
            Catch ex As Exception
                dueDate = ""
            End Try

            Try
                DateTime.TryParse(exe.Item("delivery_order_date").ToString(), todatetime)
                delivery_order_date = todatetime.ToString("yyyy-MM-dd HH:mm:ss")
            Catch ex As Exception
                delivery_order_date = ""
            End Try
            
            Try
                DateTime.TryParse(exe.Item("datedelete").ToString(), todatetime)
                datedelete = todatetime.ToString("yyyy-MM-dd HH:mm:ss")
            Catch ex As Exception
                datedelete = ""
            End Try
            
            Try
                DateTime.TryParse(exe.Item("datecreation").ToString(), todatetime)
                datecreation = todatetime.ToString("yyyy-MM-dd HH:mm:ss")
            Catch ex As Exception
                datecreation = ""
            End Try
            
            Try
                DateTime.TryParse(exe.Item("dateupdate").ToString(), todatetime)
                dateupdate = todatetime.ToString("yyyy-MM-dd HH:mm:ss")
            Catch ex As Exception
                dateupdate = ""
            End Try
            

            Dim podate As String
            Try
                DateTime.TryParse(exe.Item("podate").ToString(), todatetime)
                podate = todatetime.ToString("yyyy-MM-dd HH:mm:ss")
            Catch ex As Exception
                podate = ""
            End Try
            

            Dim enc1 = System.Text.Encoding.ASCII
            ' Values are joined exactly as ToString produces them. Encoding.ASCII turns any
            ' character outside 7-bit ASCII into "?" before sending.
            Dim postdata1 As Byte() = enc1.GetBytes("key=" & apikey & "&poid=" & exe.Item("poid").ToString() & "&companyid=" & exe.Item("companyid").ToString() & "&branchuuid=" & exe.Item("branchuuid").ToString() & "&pouuid=" & exe.Item("pouuid").ToString() & "&vendoruuid=" & exe.Item("vendoruuid").ToString() & "&vendor_addr=" & exe.Item("vendor_addr").ToString() & "&contact=" & exe.Item("contact").ToString() & "&shipto=" & exe.Item("shipto").ToString() & "&refno=" & exe.Item("refno").ToString() & "&pono=" & exe.Item("pono").ToString() & "&duedate=" & dueDate & "&locuuid=" & exe.Item("locuuid").ToString() & "&loc_addr=" & exe.Item("loc_addr").ToString() & "&vendortermsid=" & exe.Item("vendortermsid").ToString() & "&shippingmethodid=" & exe.Item("shippingmethodid").ToString() & "&trackingno=" & exe.Item("trackingno").ToString() & "&note=" & exe.Item("note").ToString() & "&hidden_remark=" & exe.Item("hidden_remark").ToString() & "&statusuuid=" & exe.Item("statusuuid").ToString() & "&status=" & exe.Item("status").ToString() & "&delivery_order_no=" & exe.Item("delivery_order_no").ToString() & "&delivery_order_date=" & delivery_order_date & "&delivery_order_terms=" & exe.Item("delivery_order_terms").ToString() & "&inv_no=" & exe.Item("inv_no").ToString() & "&glaccuuid=" & exe.Item("glaccuuid").ToString() & "&totalamount=" & exe.Item("totalamount").ToString() & "&datedelete=" & datedelete & "&datecreation=" & datecreation & "&dateupdate=" & dateupdate & "&insertby=" & exe.Item("insertby").ToString() & "&updateby=" & exe.Item("updateby").ToString() & "&podate=" & podate & "&currency_id=" & exe.Item("currency_id").ToString() & "&termcon=" & exe.Item("termcon").ToString() & "&prepared_by=" & exe.Item("prepared_by").ToString() & "&approved_by=" & exe.Item("approved_by").ToString() & "&currency_uuid=" & exe.Item("currency_uuid").ToString() & "&vendortermsuuid=" & exe.Item("vendortermsuuid").ToString() & "&shippingmethoduuid=" & exe.Item("shippingmethoduuid").ToString() & "&requestbyuuid=" & exe.Item("requestbyuuid").ToString() & "&offline=" & exe.Item("offline").ToString() & "")


            Dim objrequestTT9 As Stream = Nothing

            Dim objresponseTT9 As WebResponse = Nothing
            Dim objreaderTT9 As StreamReader = Nothing
            Dim tDataTT9 As String

            Try
                ' ContentLength has to be set to the byte count before GetRequestStream is called,
                ' and the write below must supply exactly that many bytes.
                httpWReqTT9.ContentLength = postdata1.Length
                objrequestTT9 = httpWReqTT9.GetRequestStream()

                objrequestTT9.Write(postdata1, 0, postdata1.Length)

                ' GetResponse completes the request. A network failure or error status throws here
                ' and lands in the empty Catch, so the loop moves on to the next row.
                objresponseTT9 = httpWReqTT9.GetResponse()
                objreaderTT9 = New StreamReader(objresponseTT9.GetResponseStream())
                tDataTT9 = string_func_cls.Strip(objreaderTT9.ReadToEnd().Trim()).Trim()

            Catch ex As Exception

            End Try

            ' Closing runs in its own Try. If GetRequestStream failed, objrequestTT9 is still
            ' Nothing, and the resulting exception message is shown in a message box.
            Try
                objrequestTT9.Close()
            Catch ex As Exception
                MsgBox(ex.Message)
            End Try

            tLine = tLine + 1

        Loop

        ' The reader has to be closed before the same command and connection can run the update.
        exe.Close()


        ' There is no WHERE clause, so every po row ends at '0' once the loop finishes, including
        ' rows whose post raised an exception.
        cmd.CommandText = "update po set offline = '0';"
        cmd.ExecuteNonQuery()

        cmd.Connection.Close()

    End Sub

    ''' <summary>
    ''' Follows the same per-row pattern as uploadpo for invpodetail lines, posting to
    ''' set_po_invpodetail.php. Only datecreation goes through date formatting here.
    ''' </summary>
    Public Sub uploadpodetail(ByRef tLabel As String)

        Dim cmd As SqlCommand = getCmd()

        cmd.Connection.Open()

        Dim toBMO As New Uri(varBMOLink & "API/set_po_invpodetail.php")


        cmd.CommandText = "select * from invpodetail where offline = '1' or offline= '2' or offline = '3';"
        Dim exe As SqlDataReader
        exe = cmd.ExecuteReader
        Dim tst As String
        tst = ""
        Dim tLine As Integer = 1
        Dim ttLabel As String = tLabel
        Do While exe.Read
            tLabel = ttLabel & vbCrLf & tLine

            Dim httpWReqTT9 As WebRequest = WebRequest.Create(toBMO)
            httpWReqTT9.ContentType = "application/x-www-form-urlencoded"
            httpWReqTT9.Method = "POST"


            Dim datecreation As String
            Dim todatetime As Date

            Try
                DateTime.TryParse(exe.Item("datecreation").ToString(), todatetime)
                datecreation = todatetime.ToString("yyyy-MM-dd HH:mm:ss")
            Catch ex As Exception
                datecreation = ""
            End Try
            

            Dim enc1 = System.Text.Encoding.ASCII
            Dim postdata1 As Byte() = enc1.GetBytes("key=" & apikey & "&id=" & exe.Item("id").ToString() & "&podtluuid=" & exe.Item("podtluuid").ToString() & "&companyid=" & exe.Item("companyid").ToString() & "&pouuid=" & exe.Item("pouuid").ToString() & "&itemuuid=" & exe.Item("itemuuid").ToString() & "&itemqty=" & exe.Item("itemqty").ToString() & "&unituuid=" & exe.Item("unituuid").ToString() & "&itemprice=" & exe.Item("itemprice").ToString() & "&invglacct=" & exe.Item("invglacct").ToString() & "&conversion=" & exe.Item("conversion").ToString() & "&vendoruuid=" & exe.Item("vendoruuid").ToString() & "&itemdesc=" & exe.Item("itemdesc").ToString() & "&remark=" & exe.Item("remark").ToString() & "&status=" & exe.Item("status").ToString() & "&datecreation=" & datecreation & "&insertby=" & exe.Item("insertby").ToString() & "&priceid=" & exe.Item("priceid").ToString() & "&input_tax_code=" & exe.Item("input_tax_code").ToString() & "&input_tax_amount=" & exe.Item("input_tax_amount").ToString() & "&input_tax_type=" & exe.Item("input_tax_type").ToString() & "&input_tax_gluuid=" & exe.Item("input_tax_gluuid").ToString() & "&tax_code=" & exe.Item("tax_code").ToString() & "&tax_amount=" & exe.Item("tax_amount").ToString() & "&tax_value=" & exe.Item("tax_value").ToString() & "&tax_adjust=" & exe.Item("tax_adjust").ToString() & "&tax_type=" & exe.Item("tax_type").ToString() & "&tax_gluuid=" & exe.Item("tax_gluuid").ToString() & "&offline=" & exe.Item("offline").ToString() & "")


            Dim objrequestTT9 As Stream = Nothing

            Dim objresponseTT9 As WebResponse = Nothing
            Dim objreaderTT9 As StreamReader = Nothing
            Dim tDataTT9 As String

            Try
                httpWReqTT9.ContentLength = postdata1.Length
                objrequestTT9 = httpWReqTT9.GetRequestStream()

                objrequestTT9.Write(postdata1, 0, postdata1.Length)

                objresponseTT9 = httpWReqTT9.GetResponse()
                objreaderTT9 = New StreamReader(objresponseTT9.GetResponseStream())
                tDataTT9 = string_func_cls.Strip(objreaderTT9.ReadToEnd().Trim()).Trim()

            Catch ex As Exception

            End Try

            Try
                objrequestTT9.Close()
            Catch ex As Exception
                MsgBox(ex.Message)
            End Try

            tLine = tLine + 1

        Loop

        exe.Close()


        ' As in uploadpo, the whole table is reset to '0' regardless of the outcome of each post.
        cmd.CommandText = "update invpodetail set offline = '0';"
        cmd.ExecuteNonQuery()

        cmd.Connection.Close()

    End Sub

    ''' <summary>
    ''' Downloads the full pos_payment_cvoucher set from the API and rebuilds the local table from
    ''' it in a single pass.
    ''' </summary>
    Public Sub importpos_payment_cvoucher(ByRef tLabel As String)
        Dim cmd As SqlCommand = getCmd()
        cmd.Connection.Open()

        Dim strPost As String
        Dim stOut As System.IO.Stream
        Dim postBytes() As Byte
        Dim toBmo As New Uri(varBMOLink & "APIv2/get_pos_payment_cvoucher.php")
        Dim strUpload As String
        Dim gData As String()
        Dim request As WebRequest
        Dim response As WebResponse = Nothing
        Dim reader As StreamReader

        request = WebRequest.Create(toBmo)
        request.ContentType = "application/x-www-form-urlencoded"
        request.Method = "POST"

        ' Only the key is sent, so the server decides which records come back.
        postBytes = System.Text.Encoding.ASCII.GetBytes("key=" & apikey)

        request.ContentLength = postBytes.Length
        stOut = request.GetRequestStream()
        stOut.Write(postBytes, 0, postBytes.Length)

        Try
            stOut.Close()
        Catch ex As Exception
            MsgBox(ex.Message)
        End Try

        ' The response is requested only after the request stream has been written and closed.
        response = request.GetResponse()

        reader = New StreamReader(response.GetResponseStream())

        strUpload = string_func_cls.Strip(reader.ReadToEnd().Trim()).Trim()
        ' The raw reply goes through gUnZip_php before it is split into records on "(^|^)".
        strPost = gUnZip_php(strUpload)
        gData = Split(strPost, "(^|^)")

        ' These checks test the raw reply, not the unzipped text. An empty reply or the expiry
        ' message returns before the DELETE, which leaves the local table untouched.
        If strUpload = "" Then
            Exit Sub
        End If

        If strUpload = "Your account expired." Then
            Exit Sub
        End If

        ' Clearing the table first means its contents become exactly the records received.
        cmd.CommandText = "DELETE FROM pos_payment_cvoucher;"
        cmd.ExecuteNonQuery()

        cmd.CommandText = "INSERT INTO pos_payment_cvoucher(cpaymentid, cpvoucheruuid, companyid, posuuid, cvoucheruuid, cvoucherno, offline) values (@cpaymentid, @cpvoucheruuid, @companyid, @posuuid, @cvoucheruuid, @cvoucherno, @offline)"
        cmd.Parameters.Clear()

        tsql_mysql.t_my_param(cmd, "@cpaymentid", SqlDbType.BigInt, 0)
        tsql_mysql.t_my_param(cmd, "@cpvoucheruuid", SqlDbType.NVarChar, 40)
        tsql_mysql.t_my_param(cmd, "@companyid", SqlDbType.Int, 0)
        tsql_mysql.t_my_param(cmd, "@posuuid", SqlDbType.NVarChar, 40)
        tsql_mysql.t_my_param(cmd, "@cvoucheruuid", SqlDbType.NVarChar, 40)
        tsql_mysql.t_my_param(cmd, "@cvoucherno", SqlDbType.BigInt, 0)

        tsql_mysql.t_my_param(cmd, "@offline", SqlDbType.Int, 0)

        ' Parameters are declared once with type and size and the command is prepared once. After
        ' that, only the values change for each record.
        cmd.Prepare()

        Dim tLine As Integer = 1
        Dim ttLabel As String = tLabel
        For Each _Data In gData
            If _Data = "" Then
                Continue For
            End If

            ' If the expiry message appears partway through the data, the loop stops. Rows
            ' inserted up to that point remain, and the earlier DELETE is not undone.
            If _Data = "Your account expired." Then
                Exit For
            End If
            tLabel = ttLabel & vbCrLf & tLine
            tLine = tLine + 1

            ' Fields are positional: 0 cpaymentid, 1 cpvoucheruuid, 2 companyid, 3 posuuid, 4
            ' cvoucheruuid and 5 cvoucherno.
            Dim temData = Split(_Data, "~~")

            Dim datecre As String
            Dim todatetime As Date
            ' A record with fewer than eight fields raises an index error on temData(7), and the
            ' Catch turns it into the 1900 default. The Year check maps Date.MinValue from a
            ' failed parse to "1900-01-01 00:00:00" as well.
            Try
                DateTime.TryParse(temData(7).ToString().Replace("'", ""), todatetime)

                If todatetime.Year < 1900 Then
                    datecre = "1900-01-01 00:00:00"
                Else
                    datecre = todatetime.ToString("yyyy-MM-dd HH:mm:ss")
                End If
            Catch ex As Exception
                datecre = "1900-01-01 00:00:00"
            End Try

            ' Val reads a leading number: "42" gives 42, while "" or "abc" gives 0, so a malformed
            ' numeric field inserts 0 instead of failing.
            cmd.Parameters("@cpaymentid").Value = Val(temData(0).ToString())
            cmd.Parameters("@cpvoucheruuid").Value = temData(1).ToString()
            cmd.Parameters("@companyid").Value = Val(temData(2).ToString())
            cmd.Parameters("@posuuid").Value = temData(3).ToString()
            cmd.Parameters("@cvoucheruuid").Value = temData(4).ToString()
            cmd.Parameters("@cvoucherno").Value = Val(temData(5).ToString())

            ' Imported rows are stored with offline 0, the value the upload queries skip.
            cmd.Parameters("@offline").Value = 0

            cmd.ExecuteNonQuery()

        Next

        ' The connection is closed only after the last insert. Reaching this line means every
        ' record was processed or the expiry message stopped the loop.
        cmd.Connection.Close()

    End Sub
    ''' <summary>
    ''' Follows the same download-and-replace pattern as importpos_payment_cvoucher for
    ''' crm_my_calls_source, with four fields per record.
    ''' </summary>
    Public Sub importcrm_my_calls_source(ByRef tLabel As String)
        Dim cmd As SqlCommand = getCmd()
        cmd.Connection.Open()

        Dim strPost As String
        Dim stOut As System.IO.Stream
        Dim postBytes() As Byte
        Dim toBmo As New Uri(varBMOLink & "APIv2/get_crm_my_calls_source.php")
        Dim strUpload As String
        Dim gData As String()
        Dim request As WebRequest
        Dim response As WebResponse = Nothing
        Dim reader As StreamReader

        request = WebRequest.Create(toBmo)
        request.ContentType = "application/x-www-form-urlencoded"
        request.Method = "POST"

        postBytes = System.Text.Encoding.ASCII.GetBytes("key=" & apikey)

        request.ContentLength = postBytes.Length
        stOut = request.GetRequestStream()
        stOut.Write(postBytes, 0, postBytes.Length)

        Try
            stOut.Close()
        Catch ex As Exception
            MsgBox(ex.Message)
        End Try

        response = request.GetResponse()

        reader = New StreamReader(response.GetResponseStream())

        strUpload = string_func_cls.Strip(reader.ReadToEnd().Trim()).Trim()
        strPost = gUnZip_php(strUpload)
        gData = Split(strPost, "(^|^)")

        If strUpload = "" Then
            Exit Sub
        End If

        If strUpload = "Your account expired." Then
            Exit Sub
        End If

        cmd.CommandText = "DELETE FROM crm_my_calls_source;"
        cmd.ExecuteNonQuery()

        cmd.CommandText = "INSERT INTO crm_my_calls_source(crm_mycall_source_id, mycall_source, sourceuuid, companyid, offline) values (@crm_mycall_source_id, @mycall_source, @sourceuuid, @companyid, @offline)"
        cmd.Parameters.Clear()

        tsql_mysql.t_my_param(cmd, "@crm_mycall_source_id", SqlDbType.BigInt, 0)
        tsql_mysql.t_my_param(cmd, "@mycall_source", SqlDbType.NVarChar, 100)
        tsql_mysql.t_my_param(cmd, "@sourceuuid", SqlDbType.NVarChar, 40)
        tsql_mysql.t_my_param(cmd, "@companyid", SqlDbType.Int, 0)

        tsql_mysql.t_my_param(cmd, "@offline", SqlDbType.Int, 0)

        cmd.Prepare()

        Dim tLine As Integer = 1
        Dim ttLabel As String = tLabel
        For Each _Data In gData
            If _Data = "" Then
                Continue For
            End If

            If _Data = "Your account expired." Then
                Exit For
            End If
            tLabel = ttLabel & vbCrLf & tLine
            tLine = tLine + 1

            Dim temData = Split(_Data, "~~")

            Dim datecre As String
            Dim todatetime As Date
            Try
                ' These records carry four fields, so temData(7) raises an index error unless a
                ' record has at least eight fields. In that case the Catch sets the 1900 default.
                DateTime.TryParse(temData(7).ToString().Replace("'", ""), todatetime)

                If todatetime.Year < 1900 Then
                    datecre = "1900-01-01 00:00:00"
                Else
                    datecre = todatetime.ToString("yyyy-MM-dd HH:mm:ss")
                End If
            Catch ex As Exception
                datecre = "1900-01-01 00:00:00"
            End Try

            ' Fields are positional: 0 crm_mycall_source_id, 1 mycall_source, 2 sourceuuid and 3
            ' companyid. Val turns non-numeric id text into 0.
            cmd.Parameters("@crm_mycall_source_id").Value = Val(temData(0).ToString())
            cmd.Parameters("@mycall_source").Value = temData(1).ToString()
            cmd.Parameters("@sourceuuid").Value = temData(2).ToString()
            cmd.Parameters("@companyid").Value = Val(temData(3).ToString())

            ' As in the other import, rows are marked offline 0 so they are not treated as
            ' pending.
            cmd.Parameters("@offline").Value = 0

            cmd.ExecuteNonQuery()

        Next

        ' Reached after the loop ends normally or stops at the expiry message. The early returns
        ' above exit before this point.
        cmd.Connection.Close()

    End Sub

End Class
