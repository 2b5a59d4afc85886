' Moves recurrence-status, vendor-bill and vendor-bill-detail data between local SQL tables and a
' remote HTTP API whose base address is varWELSALIXLink. The import methods post only the apikey.
' They clean and unpack the reply with string_func_cls.Strip and gUnZip_php, split it into records
' on "(^|^)" and fields on "~~", then empty the local table and insert each record with offline
' set to 0. The upload methods read every local row whose offline flag is 1, 2 or 3 and post it as
' a form body built from its columns, one request per row. Each method opens the connection of the
' command from getCmd at its start and closes it at its end, and only the import loops rewrite the
' progress text in tLabel.
Imports System.Data.SqlServerCe
Imports System.Text
Imports System.IO
Imports System.Net
Imports System.Web
Imports ixlavel.sql_lite

Partial Public Class WelsalixOnline

    ''' <summary>
    ''' Replaces the whole recurrence_status table with the server's copy; tLabel is passed by
    ''' reference so the caller sees a running record counter after its original text.
    ''' </summary>
    Sub importRecurrenceStatus(ByRef tLabel As String)
        'online login
        Dim cmd As SqlClient.SqlCommand = getCmd()
        cmd.Connection.Open()

        Dim strURL As New Uri(varWELSALIXLink & "APIv2/get_recurrence_status.php")
        Dim WebReq As System.Net.WebRequest
        WebReq = System.Net.WebRequest.Create(strURL)
        WebReq.ContentType = "application/x-www-form-urlencoded"
        WebReq.Method = "POST"

        Dim strPost As String
        strPost = "key=" & apikey
        Dim ascii_encoding As Encoding = Encoding.ASCII
        Dim bytes As Byte() = ascii_encoding.GetBytes(strPost)

        ' ContentLength must be set from the byte count before GetRequestStream is called, because
        ' the length cannot be changed once the body stream is open.
        WebReq.ContentLength = bytes.Length
        Dim newStream As Stream = WebReq.GetRequestStream()

        newStream.Write(bytes, 0, bytes.Length)
        ' Closing the request stream finishes the body; a failure here is only shown in a message
        ' box, and the method still goes on to read the response.
        Try
            newStream.Close()
        Catch ex As Exception
            MsgBox(ex.Message)
        End Try

        Dim WebResp As System.Net.WebResponse
        WebResp = WebReq.GetResponse()
        Dim reader As New StreamReader(WebResp.GetResponseStream())
        Dim output As String

        Dim c_string As String

        ' The reply is trimmed, passed through Strip and trimmed again before unpacking, so
        ' gUnZip_php receives the bare payload.
        c_string = reader.ReadToEnd().Trim
        c_string = string_func_cls.Strip(c_string).Trim
        output = gUnZip_php(c_string)

        ' These checks test the stripped raw reply, not the unpacked output, and both return
        ' before the DELETE below, so an empty reply or the expiry text leaves the local table as
        ' it was.
        If c_string = "" Then
            Exit Sub
        End If

        If c_string = "Your account expired." Then
            Exit Sub
        End If

        Dim arr_data() As String
        ' Split keeps empty pieces, so a trailing separator produces a final "" record, which the
        ' loop skips.
        arr_data = Split(output, "(^|^)")

        'empty current data
        cmd.CommandText = "DELETE FROM recurrence_status;"
        cmd.ExecuteNonQuery()

        'begin import data
        cmd.CommandText = "INSERT INTO recurrence_status (recurr_status_id, companyid, recurr_status_name, recurr_status_uuid, status_id, created_date, offline) values (@recurr_status_id, @companyid, @recurr_status_name, @recurr_status_uuid, @status_id, @created_date, @offline)"
        ' Parameters are defined once with type and size and then prepared; each pass of the loop
        ' only sets their values by name.
        cmd.Parameters.Clear()
        tsql_mysql.t_my_param(cmd, "@recurr_status_id", SqlDbType.Int, 0)
        tsql_mysql.t_my_param(cmd, "@companyid", SqlDbType.Int, 0)
        tsql_mysql.t_my_param(cmd, "@recurr_status_name", SqlDbType.NVarChar, 50)
        tsql_mysql.t_my_param(cmd, "@recurr_status_uuid", SqlDbType.NVarChar, 40)
        tsql_mysql.t_my_param(cmd, "@status_id", SqlDbType.Int, 0)
        tsql_mysql.t_my_param(cmd, "@created_date", SqlDbType.DateTime, 0)
        tsql_mysql.t_my_param(cmd, "@offline", SqlDbType.Int, 0)
        cmd.Prepare()

        Dim i As Integer = 1
        Dim old_label As String = tLabel
        For Each item As String In arr_data
            If item = "" Then
                Continue For
            ElseIf item = "Your account expired." Then
                MsgBox("Your online account expired, please do not use serial online.")
                Exit For
            End If

            Dim CreatedDate As String
            ' old_label keeps the base text so the counter does not pile up: with tLabel
            ' "Importing", the first record gives "Importing", a line break and 1, and the second
            ' gives the same text ending in 2.
            tLabel = old_label & vbCrLf & i
            i = i + 1
            'next record
            Dim singRow() As String = Split(item, "~~")

            Dim tmpDateTime As Date
            Try
                ' Quotes are removed before parsing. On failure, TryParse leaves tmpDateTime at
                ' Date.MinValue, year 1, so the year test stores 1900-01-01 00:00:00. A record
                ' with fewer than six fields throws on singRow(5), and the Catch gives the same
                ' fallback.
                Date.TryParse(singRow(5).ToString.Replace("'", ""), tmpDateTime)
                If tmpDateTime.Year < 1900 Then
                    CreatedDate = "1900-01-01 00:00:00"
                Else
                    CreatedDate = tmpDateTime.ToString("yyyy-MM-dd HH:mm:ss")
                End If
            Catch ex As Exception
                CreatedDate = "1900-01-01 00:00:00"
            End Try

            ' Val takes only the leading numeric part, so "12abc" gives 12 and an empty field
            ' gives 0. The other fields are passed as text and converted by their parameter types
            ' when the command runs.
            cmd.Parameters("@recurr_status_id").Value = Val(singRow(0).ToString)
            cmd.Parameters("@companyid").Value = singRow(1).ToString
            cmd.Parameters("@recurr_status_name").Value = singRow(2).ToString
            cmd.Parameters("@recurr_status_uuid").Value = singRow(3).ToString
            cmd.Parameters("@status_id").Value = singRow(4).ToString
            cmd.Parameters("@created_date").Value = CreatedDate
            cmd.Parameters("@offline").Value = 0

            cmd.ExecuteNonQuery()
        Next

        cmd.Connection.Close()
    End Sub

    ''' <summary>
    ''' Sends each locally flagged vendor bill to set_vendor_bill.php, one POST per row, while the
    ''' data reader keeps the command's connection busy.
    ''' </summary>
    Sub uploadVendorBill(ByRef tLabel As String)
        'online login
        Dim cmd As SqlClient.SqlCommand
        cmd = getCmd()
        cmd.Connection.Open()

        Dim cmds As SqlClient.SqlDataReader

        Dim strURL As New Uri(varWELSALIXLink & "API/set_vendor_bill.php")

        ' Offline values 1, 2 and 3 select the rows to send; rows written by the import methods
        ' carry 0 and are left out. The flag is not changed in this method.
        cmd.CommandText = "select * from vendorbill where offline = '1' or offline= '2' or offline = '3';"
        cmds = cmd.ExecuteReader

        Dim c_string As String = ""
        Dim i As Integer = 1
        Dim old_label As String = tLabel
        While cmds.Read()
            Dim WebReq As System.Net.WebRequest
            ' A WebRequest can carry only one request, so a new one is created for every row.
            WebReq = System.Net.WebRequest.Create(strURL)
            WebReq.ContentType = "application/x-www-form-urlencoded"
            WebReq.Method = "POST"

            Dim datecreation As String
            Dim dateupdate As String
            Dim datedelete As String
            Dim dateCreate As String
            Dim dateDue As String

            Dim tmpDateTime As Date
            Try
                ' TryParse sets tmpDateTime to Date.MinValue on failure, and there is no 1900
                ' floor here, so a null or unparsable column is sent as 0001-01-01 00:00:00. The
                ' Catch is reached only if reading the column itself throws.
                Date.TryParse(cmds.Item("invoicedate").ToString, tmpDateTime)
                dateCreate = tmpDateTime.ToString("yyyy-MM-dd HH:mm:ss")
            Catch ex As Exception
                dateCreate = "1900-01-01 00:00:00"
            End Try

            Try
                Date.TryParse(cmds.Item("duedate").ToString, tmpDateTime)
                dateDue = tmpDateTime.ToString("yyyy-MM-dd HH:mm:ss")
            Catch ex As Exception
                dateDue = "1900-01-01 00:00:00"
            End Try

            Try
                Date.TryParse(cmds.Item("datedelete").ToString, tmpDateTime)
                datedelete = tmpDateTime.ToString("yyyy-MM-dd HH:mm:ss")
            Catch ex As Exception
                datedelete = "1900-01-01 00:00:00"
            End Try

            Try
                Date.TryParse(cmds.Item("datecreation").ToString, tmpDateTime)
                datecreation = tmpDateTime.ToString("yyyy-MM-dd HH:mm:ss")
            Catch ex As Exception
                datecreation = "1900-01-01 00:00:00"
            End Try

            Try
                Date.TryParse(cmds.Item("dateupdate").ToString, tmpDateTime)
                dateupdate = tmpDateTime.ToString("yyyy-MM-dd HH:mm:ss")
            Catch ex As Exception
                dateupdate = "1900-01-01 00:00:00"
            End Try

            Dim str As String

            ' Column values are appended as they are, with no URL encoding, and the body is
            ' ASCII-encoded, so each non-ASCII character is sent as '?'.
            str = "key=" & apikey
            str += "&billid=" & cmds.Item("billid").ToString
            str += "&billuuid=" & cmds.Item("billuuid").ToString
            str += "&companyid=" & cmds.Item("companyid").ToString
            str += "&branchuuid=" & cmds.Item("branchuuid").ToString
            str += "&pino=" & cmds.Item("pino").ToString
            str += "&pouuid=" & cmds.Item("pouuid").ToString
            str += "&invoiceno=" & cmds.Item("invoiceno").ToString
            str += "&refno2=" & cmds.Item("refno2").ToString
            str += "&importdeclarationno=" & cmds.Item("importdeclarationno").ToString
            str += "&dono=" & cmds.Item("dono").ToString
            str += "&vendoruuid=" & cmds.Item("vendoruuid").ToString
            str += "&invoicedate=" & dateCreate
            str += "&duedate=" & dateDue
            str += "&description=" & cmds.Item("description").ToString
            str += "&hidden_remark=" & cmds.Item("hidden_remark").ToString
            str += "&totalamount=" & cmds.Item("totalamount").ToString
            str += "&paidamount=" & cmds.Item("paidamount").ToString
            str += "&status=" & cmds.Item("status").ToString
            str += "&glaccuuid=" & cmds.Item("glaccuuid").ToString
            str += "&termid=" & cmds.Item("termid").ToString
            str += "&ap_invoice=" & cmds.Item("ap_invoice").ToString
            str += "&datedelete=" & datedelete
            str += "&datecreation=" & datecreation
            str += "&dateupdate=" & dateupdate
            str += "&insertby=" & cmds.Item("insertby").ToString
            str += "&updateby=" & cmds.Item("updateby").ToString
            str += "&currency_rate=" & cmds.Item("currency_rate").ToString
            str += "&currency_id=" & cmds.Item("currency_id").ToString
            str += "&currencies_uuid=" & cmds.Item("currencies_uuid").ToString
            str += "&rounding_enable=" & cmds.Item("rounding_enable").ToString
            ' offline is sent with its current local value, which the query limits to 1, 2 or 3.
            str += "&offline=" & cmds.Item("offline").ToString

            Dim ascii_encoding As Encoding = Encoding.ASCII
            Dim bytes As Byte() = ascii_encoding.GetBytes(str)

            Dim newStream As Stream = Nothing
            ' Any failure while sending the body or reading the reply is swallowed, so one failing
            ' row does not stop the rows after it.
            Try
                WebReq.ContentLength = bytes.Length

                newStream = WebReq.GetRequestStream()
                newStream.Write(bytes, 0, bytes.Length)

                Dim WebResp As System.Net.WebResponse
                WebResp = WebReq.GetResponse()
                Dim reader As New StreamReader(WebResp.GetResponseStream())


                c_string = reader.ReadToEnd().Trim
                c_string = string_func_cls.Strip(c_string).Trim
            Catch ex As Exception
            End Try

            ' If GetRequestStream threw, newStream is still Nothing, so Close raises and its
            ' message is shown before the loop moves to the next row.
            Try
                newStream.Close()
            Catch ex As Exception
                MsgBox(ex.Message)
            End Try
        End While
        ' The reader is closed before the connection it was using.
        cmds.Close()
        cmd.Connection.Close()
    End Sub

    ''' <summary>
    ''' Replaces the whole vendorbill table with the server's copy. It uses the same request, checks
    ''' and delete-then-insert order as importRecurrenceStatus, with thirty fields per record.
    ''' </summary>
    Sub importVendorBill(ByRef tLabel As String)
        'online login
        Dim cmd As SqlClient.SqlCommand = getCmd()
        cmd.Connection.Open()

        Dim strURL As New Uri(varWELSALIXLink & "APIv2/get_vendor_bill.php")
        Dim WebReq As System.Net.WebRequest
        WebReq = System.Net.WebRequest.Create(strURL)
        WebReq.ContentType = "application/x-www-form-urlencoded"
        WebReq.Method = "POST"

        Dim strPost As String
        strPost = "key=" & apikey
        Dim ascii_encoding As Encoding = Encoding.ASCII
        Dim bytes As Byte() = ascii_encoding.GetBytes(strPost)

        WebReq.ContentLength = bytes.Length
        Dim newStream As Stream = WebReq.GetRequestStream()

        newStream.Write(bytes, 0, bytes.Length)
        Try
            newStream.Close()
        Catch ex As Exception
            MsgBox(ex.Message)
        End Try

        Dim WebResp As System.Net.WebResponse
        WebResp = WebReq.GetResponse()
        Dim reader As New StreamReader(WebResp.GetResponseStream())
        Dim output As String

        Dim c_string As String

        c_string = reader.ReadToEnd().Trim
        c_string = string_func_cls.Strip(c_string).Trim
        output = gUnZip_php(c_string)

        ' As in importRecurrenceStatus, these checks look at the stripped raw reply and return
        ' before anything is deleted.
        If c_string = "" Then
            Exit Sub
        End If

        If c_string = "Your account expired." Then
            Exit Sub
        End If

        Dim arr_data() As String
        arr_data = Split(output, "(^|^)")

        'empty current data
        cmd.CommandText = "DELETE FROM vendorbill;"
        ' From here on, a failure or an expiry record in the loop leaves vendorbill holding only
        ' the rows inserted so far.
        cmd.ExecuteNonQuery()

        'begin import data
        cmd.CommandText = "INSERT INTO vendorbill (billid, billuuid, companyid, branchuuid, pino, pouuid, invoiceno, refno2, importdeclarationno, dono, vendoruuid, invoicedate, duedate, description, hidden_remark, totalamount, paidamount, [status], glaccuuid, termid, ap_invoice, datedelete, datecreation, dateupdate, insertby, updateby, currency_rate, currency_id, currencies_uuid, rounding_enable, offline) values (@billid, @billuuid, @companyid, @branchuuid, @pino, @pouuid, @invoiceno, @refno2, @importdeclarationno, @dono, @vendoruuid, @invoicedate, @duedate, @description, @hidden_remark, @totalamount, @paidamount, @status, @glaccuuid, @termid, @ap_invoice, @datedelete, @datecreation, @dateupdate, @insertby, @updateby, @currency_rate, @currency_id, @currencies_uuid, @rounding_enable, @offline)"
        ' The insert text is replaced by whatever tsql_mysql.t_my_insert returns, before the
        ' parameters are defined and prepared.
        cmd.CommandText = tsql_mysql.t_my_insert(cmd.CommandText)
        cmd.Parameters.Clear()
        tsql_mysql.t_my_param(cmd, "@billid", SqlDbType.Int, 0)
        tsql_mysql.t_my_param(cmd, "@billuuid", SqlDbType.NVarChar, 40)
        tsql_mysql.t_my_param(cmd, "@companyid", SqlDbType.Int, 0)
        tsql_mysql.t_my_param(cmd, "@branchuuid", SqlDbType.NVarChar, 40)
        tsql_mysql.t_my_param(cmd, "@pino", SqlDbType.NVarChar, 255)
        tsql_mysql.t_my_param(cmd, "@pouuid", SqlDbType.NVarChar, 40)
        tsql_mysql.t_my_param(cmd, "@invoiceno", SqlDbType.NVarChar, 255)
        tsql_mysql.t_my_param(cmd, "@refno2", SqlDbType.NVarChar, 255)
        tsql_mysql.t_my_param(cmd, "@importdeclarationno", SqlDbType.NVarChar, 50)
        tsql_mysql.t_my_param(cmd, "@dono", SqlDbType.NVarChar, 255)
        tsql_mysql.t_my_param(cmd, "@vendoruuid", SqlDbType.NVarChar, 40)
        tsql_mysql.t_my_param(cmd, "@invoicedate", SqlDbType.DateTime, 0)
        tsql_mysql.t_my_param(cmd, "@duedate", SqlDbType.DateTime, 0)
        tsql_mysql.t_my_param(cmd, "@description", SqlDbType.NVarChar, 4000)
        tsql_mysql.t_my_param(cmd, "@hidden_remark", SqlDbType.NVarChar, 4000)
        tsql_mysql.t_my_param(cmd, "@totalamount", SqlDbType.Float, 0)
        tsql_mysql.t_my_param(cmd, "@paidamount", SqlDbType.Float, 0)
        tsql_mysql.t_my_param(cmd, "@status", SqlDbType.NVarChar, 20)
        tsql_mysql.t_my_param(cmd, "@glaccuuid", SqlDbType.NVarChar, 40)
        tsql_mysql.t_my_param(cmd, "@termid", SqlDbType.BigInt, 0)
        tsql_mysql.t_my_param(cmd, "@ap_invoice", SqlDbType.Int, 0)
        tsql_mysql.t_my_param(cmd, "@datedelete", SqlDbType.DateTime, 0)
        tsql_mysql.t_my_param(cmd, "@datecreation", SqlDbType.DateTime, 0)
        tsql_mysql.t_my_param(cmd, "@dateupdate", SqlDbType.DateTime, 0)
        tsql_mysql.t_my_param(cmd, "@insertby", SqlDbType.Int, 0)
        tsql_mysql.t_my_param(cmd, "@updateby", SqlDbType.Int, 0)
        tsql_mysql.t_my_param(cmd, "@currency_rate", SqlDbType.Float, 0)
        tsql_mysql.t_my_param(cmd, "@currency_id", SqlDbType.Int, 0)
        tsql_mysql.t_my_param(cmd, "@currencies_uuid", SqlDbType.NVarChar, 40)
        tsql_mysql.t_my_param(cmd, "@rounding_enable", SqlDbType.NVarChar, 5)
        tsql_mysql.t_my_param(cmd, "@offline", SqlDbType.Int, 0)
        ' Prepare runs once here, so each record in the loop below only sets values on the same
        ' thirty-one parameters.
        cmd.Prepare()
        Dim i As Integer = 1
        Dim old_label As String = tLabel
        For Each item As String In arr_data
            If item = "" Then
                Continue For
            ElseIf item = "Your account expired." Then
                MsgBox("Your online account expired, please do not use serial online.")
                Exit For
            End If

            Dim datecreation As String
            Dim dateupdate As String
            Dim datedelete As String
            Dim dateCreate As String
            Dim dateDue As String

            tLabel = old_label & vbCrLf & i
            i = i + 1
            'next record
            Dim singRow() As String = Split(item, "~~")

            Dim tmpDateTime As Date
            Try
                ' Every date field uses the same rule: quotes are removed, and values that are
                ' unparsable, pre-1900 or missing become 1900-01-01 00:00:00.
                Date.TryParse(singRow(11).ToString.Replace("'", ""), tmpDateTime)
                If tmpDateTime.Year < 1900 Then
                    dateCreate = "1900-01-01 00:00:00"
                Else
                    dateCreate = tmpDateTime.ToString("yyyy-MM-dd HH:mm:ss")
                End If
            Catch ex As Exception
                dateCreate = "1900-01-01 00:00:00"
            End Try

            Try
                Date.TryParse(singRow(12).ToString.Replace("'", ""), tmpDateTime)
                If tmpDateTime.Year < 1900 Then
                    dateDue = "1900-01-01 00:00:00"
                Else
                    dateDue = tmpDateTime.ToString("yyyy-MM-dd HH:mm:ss")
                End If
            Catch ex As Exception
                dateDue = "1900-01-01 00:00:00"
            End Try

            Try
                Date.TryParse(singRow(21).ToString.Replace("'", ""), tmpDateTime)
                If tmpDateTime.Year < 1900 Then
                    datedelete = "1900-01-01 00:00:00"
                Else
                    datedelete = tmpDateTime.ToString("yyyy-MM-dd HH:mm:ss")
                End If
            Catch ex As Exception
                datedelete = "1900-01-01 00:00:00"
            End Try

            Try
                Date.TryParse(singRow(22).ToString.Replace("'", ""), tmpDateTime)
                If tmpDateTime.Year < 1900 Then
                    datecreation = "1900-01-01 00:00:00"
                Else
                    datecreation = tmpDateTime.ToString("yyyy-MM-dd HH:mm:ss")
                End If
            Catch ex As Exception
                datecreation = "1900-01-01 00:00:00"
            End Try

            Try
                Date.TryParse(singRow(23).ToString.Replace("'", ""), tmpDateTime)
                If tmpDateTime.Year < 1900 Then
                    dateupdate = "1900-01-01 00:00:00"
                Else
                    dateupdate = tmpDateTime.ToString("yyyy-MM-dd HH:mm:ss")
                End If
            Catch ex As Exception
                dateupdate = "1900-01-01 00:00:00"
            End Try

            ' Numeric columns go through Val, which reads a period as the decimal separator
            ' whatever the culture, so "1234.50" gives 1234.5 and an empty field gives 0.
            cmd.Parameters("@billid").Value = Val(singRow(0).ToString)
            cmd.Parameters("@billuuid").Value = singRow(1).ToString
            cmd.Parameters("@companyid").Value = Val(singRow(2).ToString)
            cmd.Parameters("@branchuuid").Value = singRow(3).ToString
            cmd.Parameters("@pino").Value = singRow(4).ToString
            cmd.Parameters("@pouuid").Value = singRow(5).ToString
            cmd.Parameters("@invoiceno").Value = singRow(6).ToString
            cmd.Parameters("@refno2").Value = singRow(7).ToString
            cmd.Parameters("@importdeclarationno").Value = singRow(8).ToString
            cmd.Parameters("@dono").Value = singRow(9).ToString
            cmd.Parameters("@vendoruuid").Value = singRow(10).ToString
            cmd.Parameters("@invoicedate").Value = dateCreate
            cmd.Parameters("@duedate").Value = dateDue
            cmd.Parameters("@description").Value = singRow(13).ToString
            cmd.Parameters("@hidden_remark").Value = singRow(14).ToString
            cmd.Parameters("@totalamount").Value = Val(singRow(15).ToString)
            cmd.Parameters("@paidamount").Value = Val(singRow(16).ToString)
            cmd.Parameters("@status").Value = singRow(17).ToString
            cmd.Parameters("@glaccuuid").Value = singRow(18).ToString
            cmd.Parameters("@termid").Value = Val(singRow(19).ToString)
            cmd.Parameters("@ap_invoice").Value = Val(singRow(20).ToString)
            cmd.Parameters("@datedelete").Value = datedelete
            cmd.Parameters("@datecreation").Value = datecreation
            cmd.Parameters("@dateupdate").Value = dateupdate
            cmd.Parameters("@insertby").Value = Val(singRow(24).ToString)
            cmd.Parameters("@updateby").Value = Val(singRow(25).ToString)
            cmd.Parameters("@currency_rate").Value = Val(singRow(26).ToString)
            cmd.Parameters("@currency_id").Value = Val(singRow(27).ToString)
            cmd.Parameters("@currencies_uuid").Value = singRow(28).ToString
            cmd.Parameters("@rounding_enable").Value = singRow(29).ToString
            ' Imported rows are stored with offline 0, so the upload methods will not send them
            ' back unless something else sets the flag to 1, 2 or 3.
            cmd.Parameters("@offline").Value = 0

            cmd.ExecuteNonQuery()
        Next

        cmd.Connection.Close()
    End Sub

    ''' <summary>
    ''' Sends each vendorbilldetail row flagged 1, 2 or 3 to set_vendor_bill_detail.php. It uses the
    ''' same per-row POST, error swallowing and stream handling as uploadVendorBill.
    ''' </summary>
    Sub uploadVendorBillDetail(ByRef tLabel As String)
        'online login
        Dim cmd As SqlClient.SqlCommand = getCmd()
        cmd.Connection.Open()

        Dim cmds As SqlClient.SqlDataReader

        Dim strURL As New Uri(varWELSALIXLink & "API/set_vendor_bill_detail.php")

        cmd.CommandText = "select * from vendorbilldetail where offline = '1' or offline= '2' or offline = '3';"
        cmds = cmd.ExecuteReader

        Dim c_string As String = ""
        Dim i As Integer = 1
        Dim old_label As String = tLabel
        While cmds.Read()
            Dim WebReq As System.Net.WebRequest
            ' A fresh WebRequest is built for every row, because each request object can be sent
            ' only once.
            WebReq = System.Net.WebRequest.Create(strURL)
            WebReq.ContentType = "application/x-www-form-urlencoded"
            WebReq.Method = "POST"

            Dim datecreation As String
            Dim dateupdate As String

            Dim tmpDateTime As Date
            Try
                ' Only the creation and update dates are reformatted; on a parse failure they are
                ' sent as 0001-01-01 00:00:00, because no 1900 floor is applied.
                Date.TryParse(cmds.Item("datecreation").ToString, tmpDateTime)
                datecreation = tmpDateTime.ToString("yyyy-MM-dd HH:mm:ss")
            Catch ex As Exception
                datecreation = "1900-01-01 00:00:00"
            End Try

            Try
                Date.TryParse(cmds.Item("dateupdate").ToString, tmpDateTime)
                dateupdate = tmpDateTime.ToString("yyyy-MM-dd HH:mm:ss")
            Catch ex As Exception
                dateupdate = "1900-01-01 00:00:00"
            End Try

            Dim str As String

            ' The body carries the key and every column as name=value pairs joined by '&', with
            ' the two reformatted dates in place of the raw columns.
            str = "key=" & apikey
            str += "&billdetailid=" & cmds.Item("billdetailid").ToString
            str += "&billuuid=" & cmds.Item("billuuid").ToString
            str += "&companyid=" & cmds.Item("companyid").ToString
            str += "&itemuuid=" & cmds.Item("itemuuid").ToString
            str += "&itemqty=" & cmds.Item("itemqty").ToString
            str += "&itemprice=" & cmds.Item("itemprice").ToString
            str += "&glacc=" & cmds.Item("glacc").ToString
            str += "&itemdesc=" & cmds.Item("itemdesc").ToString
            str += "&remark=" & cmds.Item("remark").ToString
            str += "&datecreation=" & datecreation
            str += "&insertby=" & cmds.Item("insertby").ToString
            str += "&vbilldtluuid=" & cmds.Item("vbilldtluuid").ToString
            str += "&unituuid=" & cmds.Item("unituuid").ToString
            str += "&podtluuid=" & cmds.Item("podtluuid").ToString
            str += "&dateupdate=" & dateupdate
            str += "&input_tax_code=" & cmds.Item("input_tax_code").ToString
            str += "&input_tax_amount=" & cmds.Item("input_tax_amount").ToString
            str += "&input_tax_type=" & cmds.Item("input_tax_type").ToString
            str += "&input_tax_gluuid=" & cmds.Item("input_tax_gluuid").ToString
            str += "&input_tax_value=" & cmds.Item("input_tax_value").ToString
            str += "&offline=" & cmds.Item("offline").ToString

            Dim ascii_encoding As Encoding = Encoding.ASCII
            Dim bytes As Byte() = ascii_encoding.GetBytes(str)

            Dim newStream As Stream = Nothing
            ' Errors while sending the body or reading the reply are ignored, so the loop
            ' continues with the next flagged row.
            Try
                WebReq.ContentLength = bytes.Length

                newStream = WebReq.GetRequestStream()
                newStream.Write(bytes, 0, bytes.Length)

                Dim WebResp As System.Net.WebResponse
                WebResp = WebReq.GetResponse()
                Dim reader As New StreamReader(WebResp.GetResponseStream())


                c_string = reader.ReadToEnd().Trim
                c_string = string_func_cls.Strip(c_string).Trim
            Catch ex As Exception
            End Try

            ' A Nothing stream, left when GetRequestStream failed, makes Close raise, and only its
            ' message is shown.
            Try
                newStream.Close()
            Catch ex As Exception
                MsgBox(ex.Message)
            End Try
        End While
        ' Closing the reader first releases the connection before it is closed.
        cmds.Close()
        cmd.Connection.Close()
    End Sub
End Class
