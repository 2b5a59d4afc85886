' Keeps stock-issue and inventory-receive data in step between the local SQL Server tables and a
' web API whose base address is varWELSALIXLink. The upload routines read rows whose offline flag
' is 1, 2 or 3 and post each row as an ASCII form body that starts with apikey. They then set
' offline to 0 on the whole table. The import routines post apikey and unpack the reply through
' string_func_cls.Strip and gUnZip_php, splitting it into rows on "(^|^)" and columns on "~~"
' before inserting through a prepared command. importInvReceiveMulti calls importInvReceiveTemp
' first, prunes stale invreceive2 rows against temp_table, then requests the missing receives in
' batches of 20.
Imports System.Net
Imports System.IO
Imports MySql.Data.MySqlClient

Partial Public Class WelsalixOnline

    ''' <summary>
    ''' Posts a uuid list with apikey to get_stockissuedtl_matrix_multi.php and inserts every
    ''' returned row into stockissuedtl_matrix with offline set to 0. Returned rows are added
    ''' locally and never sent back up.
    ''' </summary>
    Public Sub importStockIssueDtlMatrixViaStockIssuedtluuid(ByVal issuedtluuid_multi As String)
        Dim cmd As SqlClient.SqlCommand
        cmd = getCmd()
        cmd.Connection.Open()

        Dim url As New Uri(varWELSALIXLink & "APIv2/get_stockissuedtl_matrix_multi.php")

        Dim myHttpWebRequest As HttpWebRequest = HttpWebRequest.Create(url)
        ' Create an Encoding object.
        Dim encoding As New System.Text.ASCIIEncoding
        myHttpWebRequest.ContentType = "application/x-www-form-urlencoded"
        myHttpWebRequest.Method = "POST"

        ' Values are joined without URL encoding, so issuedtluuid_multi must not contain "&" or
        ' "=", or the server would see extra or broken fields.
        Dim SendData As Byte() = encoding.GetBytes("key=" & apikey & "&issuedtluuid_multi=" & issuedtluuid_multi)
        ' Set the content length of the myHttpWebRequest data.
        myHttpWebRequest.ContentLength = SendData.Length

        ' ContentLength is set before the request stream is opened. Closing the stream finishes
        ' the body before GetResponse is called.
        Dim dataStream As Stream = myHttpWebRequest.GetRequestStream()
        dataStream.Write(SendData, 0, SendData.Length)
        Try
            dataStream.Close()
        Catch er As Exception
            MsgBox(er.Message)
        End Try

        Dim response As WebResponse = myHttpWebRequest.GetResponse()

        Dim readStream As New StreamReader(response.GetResponseStream())
        ' The reply is trimmed, passed through Strip and trimmed again. The raw retVal is kept for
        ' the plain-text status checks below, while decompress_txt carries the row data.
        Dim retVal As String = string_func_cls.Strip(readStream.ReadToEnd.Trim())
        retVal = retVal.Trim
        Dim decompress_txt As String
        ' Decompression runs before the status checks, so gUnZip_php also receives the empty and
        ' expiry replies.
        decompress_txt = gUnZip_php(retVal)

        ' An empty reply means there is nothing to import, and the table is left untouched.
        If retVal = "" Then
            Exit Sub
        End If

        If retVal = "Your account expired." Then
            Exit Sub
        End If

        ' Authentication failure is checked on the decompressed text, while the expiry check above
        ' uses the raw reply.
        If decompress_txt = "Authentication failed" Then
            MsgBox(decompress_txt)
            Exit Sub
        End If

        Dim pecahBaris() As String
        ' The whole string "(^|^)" acts as a single delimiter. A trailing delimiter produces an
        ' empty last element, which the loop skips.
        pecahBaris = Split(decompress_txt, "(^|^)")

        Dim count As Integer

        cmd.CommandText = "INSERT INTO stockissuedtl_matrix (matrix_id, matrixuuid, issuedtlid, issuedtluuid, serial_id, serialuuid, balanceuuid, composite, [status], companyid, offline) values (@matrix_id, @matrixuuid, @issuedtlid, @issuedtluuid, @serial_id, @serialuuid, @balanceuuid, @composite, @status, @companyid, @offline)"
        ' The insert text is passed through t_my_insert before the parameters are attached and the
        ' command is prepared.
        cmd.CommandText = t_my_insert(cmd.CommandText)
        cmd.Parameters.Clear()
        ' Each parameter is declared once with its type and size, where 0 is used for numeric
        ' types. After Prepare, only the Value is changed for each row.
        t_my_param(cmd, "@matrix_id", SqlDbType.BigInt, 0)
        t_my_param(cmd, "@matrixuuid", SqlDbType.NVarChar, 40)
        t_my_param(cmd, "@issuedtlid", SqlDbType.BigInt, 0)
        t_my_param(cmd, "@issuedtluuid", SqlDbType.NVarChar, 40)
        t_my_param(cmd, "@serial_id", SqlDbType.BigInt, 0)
        t_my_param(cmd, "@serialuuid", SqlDbType.NVarChar, 40)
        t_my_param(cmd, "@balanceuuid", SqlDbType.NVarChar, 40)
        t_my_param(cmd, "@composite", SqlDbType.NVarChar, 10)
        t_my_param(cmd, "@status", SqlDbType.NVarChar, 10)
        t_my_param(cmd, "@companyid", SqlDbType.BigInt, 0)
        t_my_param(cmd, "@offline", SqlDbType.Int, 0)
        cmd.Prepare()

        count = 1
        Dim baris As String

        For Each baris In pecahBaris
            ' An expiry message inside the row stream stops the loop. Rows inserted before it stay
            ' in the table.
            If baris = "" Then
                Continue For
            ElseIf baris = "Your account expired." Then
                MsgBox("Your online account expired, please do not use serial online.")
                Exit For
            End If

            count += 1

            Dim pecahKolom() As String
            ' Each row must have at least 10 "~~" columns in the order matrix_id, matrixuuid,
            ' issuedtlid, issuedtluuid, serial_id, serialuuid, balanceuuid, composite, status,
            ' companyid. A shorter row raises IndexOutOfRangeException.
            pecahKolom = Split(baris, "~~")

            ' Val reads the leading number and ignores the rest, so Val("12ab") gives 12. Empty or
            ' non-numeric text gives 0.
            cmd.Parameters("@matrix_id").Value = Val(pecahKolom(0).ToString)
            cmd.Parameters("@matrixuuid").Value = pecahKolom(1).ToString
            cmd.Parameters("@issuedtlid").Value = Val(pecahKolom(2).ToString)
            cmd.Parameters("@issuedtluuid").Value = pecahKolom(3).ToString
            cmd.Parameters("@serial_id").Value = Val(pecahKolom(4).ToString)
            cmd.Parameters("@serialuuid").Value = pecahKolom(5).ToString
            cmd.Parameters("@balanceuuid").Value = pecahKolom(6).ToString
            cmd.Parameters("@composite").Value = pecahKolom(7).ToString
            cmd.Parameters("@status").Value = pecahKolom(8).ToString
            cmd.Parameters("@companyid").Value = Val(pecahKolom(9).ToString)
            ' Offline 0 marks the row as already synced, so uploadStockIssueDtlMatrix, which
            ' selects offline 1 to 3, will not post it back.
            cmd.Parameters("@offline").Value = 0
            cmd.ExecuteNonQuery()
        Next
        cmd.Connection.Close()
    End Sub
    ''' <summary>
    ''' Posts every stockissue row flagged offline 1, 2 or 3 to set_stockissue.php, one request per
    ''' row. The ByRef tLabel shows progress to the caller.
    ''' </summary>
    Public Sub uploadStockIssue(ByRef tLabel As String)
        Dim cmd As SqlClient.SqlCommand
        cmd = getCmd()
        cmd.Connection.Open()
        Dim reader As SqlClient.SqlDataReader
        Dim temp_label As String
        Dim url As New Uri(varWELSALIXLink & "API/set_stockissue.php")
        Dim response As WebResponse
        cmd.CommandText = "select * from stockissue where offline = '1' or offline= '2' or offline = '3';"
        reader = cmd.ExecuteReader
        Dim retVal As String = ""
        Dim count As Integer = 1

        ' temp_label keeps the starting text, so each pass replaces only the counter. "Uploading"
        ' becomes "Uploading" + CRLF + "1", then "Uploading" + CRLF + "2", and so on.
        temp_label = tLabel
        While reader.Read
            tLabel = temp_label & vbCrLf & count
            count += 1

            ' A new HttpWebRequest is built for each row because a request object can send only
            ' one request.
            Dim myHttpWebRequest As HttpWebRequest = HttpWebRequest.Create(url)
            ' Create an Encoding object.
            Dim encoding As New System.Text.ASCIIEncoding
            myHttpWebRequest.ContentType = "application/x-www-form-urlencoded"
            myHttpWebRequest.Method = "POST"

            Dim issuedate As String
            ' Date.TryParse does not throw, so this Catch is not reached by a bad value. A NULL
            ' column gives "" from ToString, the parse fails, ddate stays Date.MinValue, and
            ' "0001-01-01 00:00:00" is sent.
            Try
                Dim ddate As Date
                Date.TryParse(reader("issuedate").ToString, ddate)
                issuedate = ddate.ToString("yyyy-MM-dd HH:mm:ss")
            Catch ex As Exception
                issuedate = ""
            End Try

            Dim receivedate As String
            Try
                Dim ddate As Date
                Date.TryParse(reader("receivedate").ToString, ddate)
                receivedate = ddate.ToString("yyyy-MM-dd HH:mm:ss")
            Catch ex As Exception
                receivedate = ""
            End Try

            Dim requestdate_str As String
            Try
                Dim ddate As Date
                Date.TryParse(reader("requestdate").ToString, ddate)
                requestdate_str = ddate.ToString("yyyy-MM-dd HH:mm:ss")
            Catch ex As Exception
                requestdate_str = ""
            End Try

            Dim datecreation_str As String
            Try
                Dim ddate As Date
                Date.TryParse(reader("datecreation").ToString, ddate)
                datecreation_str = ddate.ToString("yyyy-MM-dd HH:mm:ss")
            Catch ex As Exception
                datecreation_str = ""
            End Try

            Dim dateupdate_str As String
            Try
                Dim ddate As Date
                Date.TryParse(reader("dateupdate").ToString, ddate)
                dateupdate_str = ddate.ToString("yyyy-MM-dd HH:mm:ss")
            Catch ex As Exception
                dateupdate_str = ""
            End Try

            Dim datedelete_str As String
            Try
                Dim ddate As Date
                Date.TryParse(reader("datedelete").ToString, ddate)
                datedelete_str = ddate.ToString("yyyy-MM-dd HH:mm:ss")
            Catch ex As Exception
                datedelete_str = ""
            End Try

            Dim approval1_date_str As String
            Try
                Dim ddate As Date
                Date.TryParse(reader("approval1_date").ToString, ddate)
                approval1_date_str = ddate.ToString("yyyy-MM-dd HH:mm:ss")
            Catch ex As Exception
                approval1_date_str = ""
            End Try

            Dim approval2_date_str As String
            Try
                Dim ddate As Date
                Date.TryParse(reader("approval2_date").ToString, ddate)
                approval2_date_str = ddate.ToString("yyyy-MM-dd HH:mm:ss")
            Catch ex As Exception
                approval2_date_str = ""
            End Try

            Dim stock_recovery_alert_str As String
            Try
                Dim ddate As Date
                Date.TryParse(reader("stock_recovery_alert").ToString, ddate)
                stock_recovery_alert_str = ddate.ToString("yyyy-MM-dd HH:mm:ss")
            Catch ex As Exception
                stock_recovery_alert_str = ""
            End Try

            Dim stock_recovered_date_str As String
            Try
                Dim ddate As Date
                Date.TryParse(reader("stock_recovered_date").ToString, ddate)
                stock_recovered_date_str = ddate.ToString("yyyy-MM-dd HH:mm:ss")
            Catch ex As Exception
                stock_recovered_date_str = ""
            End Try


            ' Every date goes out as "yyyy-MM-dd HH:mm:ss". The other columns are sent as their
            ' ToString text, so a NULL is sent as an empty value.
            Dim SendData As Byte() = encoding.GetBytes("key=" & apikey &
            "&issueid=" & reader("issueid").ToString &
            "&issueuuid=" & reader("issueuuid").ToString &
            "&companyid=" & reader("companyid").ToString &
            "&branchuuid=" & reader("branchuuid").ToString &
            "&issueno=" & reader("issueno").ToString &
            "&issuedate=" & issuedate &
            "&issueperson=" & reader("issueperson").ToString &
            "&receiveno=" & reader("receiveno").ToString &
            "&receivedate=" & receivedate &
            "&receiveperson=" & reader("receiveperson").ToString &
            "&requestno=" & reader("requestno").ToString &
            "&requestuuid=" & reader("requestuuid").ToString &
            "&requestdate=" & requestdate_str &
            "&requestperson=" & reader("requestperson").ToString &
            "&salesorderno=" & reader("salesorderno").ToString &
            "&souuid=" & reader("souuid").ToString &
            "&fr_locuuid=" & reader("fr_locuuid").ToString &
            "&to_locuuid=" & reader("to_locuuid").ToString &
            "&description=" & reader("description").ToString &
            "&notes=" & reader("notes").ToString &
            "&status=" & reader("status").ToString &
            "&internal_use=" & reader("internal_use").ToString &
            "&insertby=" & reader("insertby").ToString &
            "&datecreation=" & datecreation_str &
            "&updateby=" & reader("updateby").ToString &
            "&dateupdate=" & dateupdate_str &
            "&datedelete=" & datedelete_str &
            "&approval1_adminuuid=" & reader("approval1_adminuuid").ToString &
            "&approval1_date=" & approval1_date_str &
            "&approval2_adminuuid=" & reader("approval2_adminuuid").ToString &
            "&approval2_date=" & approval2_date_str &
            "&stock_recovery_alert=" & stock_recovery_alert_str &
            "&stock_recover_by_adminuuid=" & reader("stock_recover_by_adminuuid").ToString &
            "&stock_recover_received_by=" & reader("stock_recover_received_by").ToString &
            "&stock_recovery_refno=" & reader("stock_recovery_refno").ToString &
            "&stock_recovery_refuuid=" & reader("stock_recovery_refuuid").ToString &
            "&stock_recovered_date=" & stock_recovered_date_str &
            "&stock_recovery_remark=" & reader("stock_recovery_remark").ToString &
            "&offline=" & reader("offline").ToString)

            Dim newStream As Stream = Nothing
            ' Set the content length of the myHttpWebRequest data.
            Try
                ' Any network or server error inside this Try is swallowed, so that row is skipped
                ' and the loop moves on to the next row.
                myHttpWebRequest.ContentLength = SendData.Length

                newStream = myHttpWebRequest.GetRequestStream()
                newStream.Write(SendData, 0, SendData.Length)
                response = myHttpWebRequest.GetResponse()
                Dim readStream As New StreamReader(response.GetResponseStream())
                retVal = string_func_cls.Strip(readStream.ReadToEnd.Trim())
                retVal = retVal.Trim
            Catch ex As Exception
            End Try
            Try
                ' If GetRequestStream failed, newStream is still Nothing. The call then raises
                ' NullReferenceException, which is shown in a message box.
                newStream.Close()
            Catch er As Exception
                MsgBox(er.Message)
            End Try
        End While
        reader.Close()
        ' The reader is closed first so the same command and connection can run the update. The
        ' reset covers every row in stockissue, including rows whose post failed.
        cmd.CommandText = "update stockissue set offline = '0';"
        cmd.ExecuteNonQuery()

        cmd.Connection.Close()
    End Sub
    ''' <summary>
    ''' Same row-by-row upload as uploadStockIssue, but for stockissuedtl lines posted to
    ''' set_stockissuedtl.php. There is no date conversion here.
    ''' </summary>
    Public Sub uploadStockIssueDtl(ByRef tLabel As String)
        Dim cmd As SqlClient.SqlCommand
        cmd = getCmd()
        cmd.Connection.Open()
        Dim reader As SqlClient.SqlDataReader
        Dim temp_label As String
        Dim url As New Uri(varWELSALIXLink & "API/set_stockissuedtl.php")
        Dim response As WebResponse
        cmd.CommandText = "select * from stockissuedtl where offline = '1' or offline= '2' or offline = '3';"
        reader = cmd.ExecuteReader
        Dim retVal As String = ""
        Dim count As Integer = 1
        temp_label = tLabel
        While reader.Read
            tLabel = temp_label & vbCrLf & count
            count += 1

            Dim myHttpWebRequest As HttpWebRequest = HttpWebRequest.Create(url)
            ' Create an Encoding object.
            Dim encoding As New System.Text.ASCIIEncoding
            myHttpWebRequest.ContentType = "application/x-www-form-urlencoded"
            myHttpWebRequest.Method = "POST"
            ' itemqty and itemprice are sent through ToString, so their decimal separator follows
            ' the current culture.
            Dim SendData As Byte() = encoding.GetBytes("key=" & apikey &
            "&issuedtlid=" & reader("issuedtlid").ToString &
            "&issuedtluuid=" & reader("issuedtluuid").ToString &
            "&issueuuid=" & reader("issueuuid").ToString &
            "&itemuuid=" & reader("itemuuid").ToString &
            "&fr_locuuid=" & reader("fr_locuuid").ToString &
            "&to_locuuid=" & reader("to_locuuid").ToString &
            "&itemqty=" & reader("itemqty").ToString &
            "&qtyunituuid=" & reader("qtyunituuid").ToString &
            "&itemprice=" & reader("itemprice").ToString &
            "&remark=" & reader("remark").ToString &
            "&companyid=" & reader("companyid").ToString &
            "&parentid=" & reader("parentid").ToString &
            "&requestuuid=" & reader("requestuuid").ToString &
            "&offline=" & reader("offline").ToString)

            Dim newStream As Stream = Nothing
            ' Set the content length of the myHttpWebRequest data.
            Try
                myHttpWebRequest.ContentLength = SendData.Length

                newStream = myHttpWebRequest.GetRequestStream()
                newStream.Write(SendData, 0, SendData.Length)
                response = myHttpWebRequest.GetResponse()
                Dim readStream As New StreamReader(response.GetResponseStream())
                retVal = string_func_cls.Strip(readStream.ReadToEnd.Trim())
                retVal = retVal.Trim
            Catch ex As Exception
            End Try
            Try
                newStream.Close()
            Catch er As Exception
                MsgBox(er.Message)
            End Try
        End While
        reader.Close()
        ' All stockissuedtl rows are marked offline 0 after the loop, whether or not each post
        ' succeeded.
        cmd.CommandText = "update stockissuedtl set offline = '0';"
        cmd.ExecuteNonQuery()

        cmd.Connection.Close()
    End Sub

    ''' <summary>
    ''' Same upload pattern for stockissuedtl_matrix, posted to set_stockissuedtl_matrix.php. The
    ''' fields match the columns that importStockIssueDtlMatrixViaStockIssuedtluuid writes.
    ''' </summary>
    Public Sub uploadStockIssueDtlMatrix(ByRef tLabel As String)
        Dim cmd As SqlClient.SqlCommand
        cmd = getCmd()
        cmd.Connection.Open()
        Dim reader As SqlClient.SqlDataReader
        Dim temp_label As String
        Dim url As New Uri(varWELSALIXLink & "API/set_stockissuedtl_matrix.php")
        Dim response As WebResponse
        cmd.CommandText = "select * from stockissuedtl_matrix where offline = '1' or offline= '2' or offline = '3';"
        reader = cmd.ExecuteReader
        Dim retVal As String = ""
        Dim count As Integer = 1
        temp_label = tLabel
        While reader.Read
            tLabel = temp_label & vbCrLf & count
            count += 1

            Dim myHttpWebRequest As HttpWebRequest = HttpWebRequest.Create(url)
            ' Create an Encoding object.
            Dim encoding As New System.Text.ASCIIEncoding
            myHttpWebRequest.ContentType = "application/x-www-form-urlencoded"
            myHttpWebRequest.Method = "POST"
            Dim SendData As Byte() = encoding.GetBytes("key=" & apikey &
            "&matrix_id=" & reader("matrix_id").ToString &
            "&matrixuuid=" & reader("matrixuuid").ToString &
            "&issuedtlid=" & reader("issuedtlid").ToString &
            "&issuedtluuid=" & reader("issuedtluuid").ToString &
            "&serial_id=" & reader("serial_id").ToString &
            "&serialuuid=" & reader("serialuuid").ToString &
            "&balanceuuid=" & reader("balanceuuid").ToString &
            "&composite=" & reader("composite").ToString &
            "&status=" & reader("status").ToString &
            "&companyid=" & reader("companyid").ToString &
            "&offline=" & reader("offline").ToString)

            Dim newStream As Stream = Nothing
            ' Set the content length of the myHttpWebRequest data.
            Try
                myHttpWebRequest.ContentLength = SendData.Length

                newStream = myHttpWebRequest.GetRequestStream()
                newStream.Write(SendData, 0, SendData.Length)
                response = myHttpWebRequest.GetResponse()
                Dim readStream As New StreamReader(response.GetResponseStream())
                retVal = string_func_cls.Strip(readStream.ReadToEnd.Trim())
                retVal = retVal.Trim
            Catch ex As Exception
            End Try
            Try
                newStream.Close()
            Catch er As Exception
                MsgBox(er.Message)
            End Try
        End While
        reader.Close()
        ' All stockissuedtl_matrix rows are reset to offline 0 after the loop.
        cmd.CommandText = "update stockissuedtl_matrix set offline = '0';"
        cmd.ExecuteNonQuery()

        cmd.Connection.Close()
    End Sub

    ''' <summary>
    ''' Fetches the server's list of receive uuids with their creation and update times and reloads
    ''' temp_table from it. Returns "" on success or an empty reply, and returns the raw reply on
    ''' expiry or authentication failure so the caller can stop.
    ''' </summary>
    Public Function importInvReceiveTemp(ByRef tLabel As String) As String
        Dim cmd As SqlClient.SqlCommand
        cmd = getCmd()
        cmd.Connection.Open()

        Dim url As New Uri(varWELSALIXLink & "APIv2/get_invreceive_temp.php")

        Dim myHttpWebRequest As HttpWebRequest = HttpWebRequest.Create(url)
        ' Create an Encoding object.
        Dim encoding As New System.Text.ASCIIEncoding
        myHttpWebRequest.ContentType = "application/x-www-form-urlencoded"
        myHttpWebRequest.Method = "POST"

        Dim SendData As Byte() = encoding.GetBytes("key=" & apikey)
        ' Set the content length of the myHttpWebRequest data.
        myHttpWebRequest.ContentLength = SendData.Length

        Dim dataStream As Stream = myHttpWebRequest.GetRequestStream()
        dataStream.Write(SendData, 0, SendData.Length)
        Try
            dataStream.Close()
        Catch er As Exception
            MsgBox(er.Message)
        End Try

        Dim response As WebResponse = myHttpWebRequest.GetResponse()

        Dim readStream As New StreamReader(response.GetResponseStream())
        Dim retVal As String = string_func_cls.Strip(readStream.ReadToEnd.Trim())
        retVal = retVal.Trim
        Dim decompress_txt As String
        decompress_txt = gUnZip_php(retVal)

        If retVal = "" Then
            Return ""
        End If

        If retVal = "Your account expired." Then
            Return retVal
        End If

        If decompress_txt = "Authentication failed" Then
            Return retVal
        End If

        Dim pecahBaris() As String
        pecahBaris = Split(decompress_txt, "(^|^)")

        Dim count As Integer
        ' temp_table is emptied only after the reply passes the checks above, so a failed fetch
        ' leaves the previous contents in place.
        cmd.CommandText = "DELETE FROM temp_table;"
        cmd.ExecuteNonQuery()
        ' The @datereceive parameter fills the datecreation column. This text is not passed
        ' through t_my_insert.
        cmd.CommandText = "INSERT INTO temp_table (tempid, tempuuid, datecreation, dateupdate) values (@tempid, @tempuuid, @datereceive, @dateupdate)"
        cmd.Parameters.Clear()
        t_my_param(cmd, "@tempid", SqlDbType.BigInt, 0)
        t_my_param(cmd, "@tempuuid", SqlDbType.NVarChar, 40)
        t_my_param(cmd, "@datereceive", SqlDbType.DateTime, 0)
        t_my_param(cmd, "@dateupdate", SqlDbType.DateTime, 0)

        cmd.Prepare()

        count = 1
        Dim temp_label As String
        temp_label = tLabel
        Dim baris As String
        For Each baris In pecahBaris
            If baris = "" Then
                Continue For
            ElseIf baris = "Your account expired." Then
                MsgBox("Your online account expired, please do not use serial online.")
                Exit For
            End If

            ' tLabel shows the running row count. importInvReceiveMulti restores the original text
            ' afterwards.
            tLabel = temp_label & vbCrLf & count
            count += 1

            Dim pecahKolom() As String
            pecahKolom = Split(baris, "~~")

            Dim dincoming As String
            Dim dinupdate As String

            ' Columns 2 and 3 are converted with CDate, which follows the current culture and
            ' throws InvalidCastException on text it cannot read. The result then goes through
            ' parseDatetime2 before being assigned to a DateTime parameter.
            dincoming = parseDatetime2(CDate(pecahKolom(2).ToString))
            dinupdate = parseDatetime2(CDate(pecahKolom(3).ToString))
            cmd.Parameters("@tempid").Value = Val(pecahKolom(0).ToString)
            cmd.Parameters("@tempuuid").Value = pecahKolom(1).ToString
            cmd.Parameters("@datereceive").Value = dincoming
            cmd.Parameters("@dateupdate").Value = dinupdate
            cmd.ExecuteNonQuery()
        Next
        cmd.Connection.Close()
        Return ""
    End Function

    ''' <summary>
    ''' Refreshes invreceive2 from the server in three steps: reload temp_table, delete local
    ''' receives that are stale or gone, then import every temp_table uuid that has no local row.
    ''' </summary>
    Public Sub importInvReceiveMulti(ByRef tLabel As String)
        Dim temp_label As String
        temp_label = tLabel
        Dim res_temp As String
        res_temp = importInvReceiveTemp(tLabel)
        ' A non-empty result from importInvReceiveTemp stops here, before any local rows are
        ' deleted.
        If res_temp = "Your account expired." Then Exit Sub
        If res_temp = "Authentication failed" Then
            MsgBox(res_temp)
            Exit Sub
        End If
        ' importInvReceiveTemp changed tLabel through ByRef, so the original text is put back
        ' before counting starts again.
        tLabel = temp_label
        'compare

        Dim cmd2, cmd3 As SqlClient.SqlCommand
        ' Two commands on separate connections let cmd3 run deletes while reader2 is still open on
        ' cmd2.
        cmd2 = getCmd()
        cmd3 = getCmd()
        cmd2.Connection.Open()
        cmd3.Connection.Open()

        ' The first half picks temp rows whose update time is after year 2000 and later than the
        ' local row's. When no local row exists, ir.dateupdate is NULL and the row is not picked.
        ' The second half picks local rows with offline '0' that the server no longer lists. Local
        ' rows with offline 1 to 3 are never deleted here.
        cmd2.CommandText = "select tt.tempuuid as tempuuid from temp_table tt " &
            "left join invreceive2 ir on ir.receiveuuid = tt.tempuuid where " &
            "(datepart(year, tt.dateupdate) > 2000 " &
            "and tt.dateupdate > ir.dateupdate) union " &
            "select ir.receiveuuid as tempuuid from invreceive2 ir left join " &
            "temp_table tt on tt.tempuuid = ir.receiveuuid where (tt.tempuuid is null " &
            "and ir.offline = '0');"
        ' Only this query text is passed through t_my_select. The second select below runs as
        ' written.
        cmd2.CommandText = t_my_select(cmd2.CommandText)
        Dim reader2 As SqlClient.SqlDataReader = cmd2.ExecuteReader()
        While reader2.Read()
            ' Each uuid returned above is removed from invreceive2. The next query then finds it
            ' missing, so it is downloaded again.
            cmd3.CommandText = "delete from invreceive2 where receiveuuid = @tempuuid;"
            cmd3.Parameters.Clear()
            cmd3.Parameters.AddWithValue("@tempuuid", reader2("tempuuid").ToString)
            cmd3.ExecuteNonQuery()
        End While
        reader2.Close()
        cmd3.Connection.Close()


        ' This lists temp_table uuids with no invreceive2 row. It covers new receives and the ones
        ' just deleted for being outdated.
        cmd2.CommandText = "select tt.tempuuid from " &
            "temp_table tt left join invreceive2 ir on " &
            "ir.receiveuuid = tt.tempuuid where ir.receiveuuid is null;"

        reader2 = cmd2.ExecuteReader
        Dim count As Integer
        Dim total_count As Integer
        count = 0
        total_count = 0
        Dim multi_rec As String
        multi_rec = ""
        temp_label = tLabel
        While reader2.Read()
            ' The batch string has the form ":uuidA:,:uuidB:", with each uuid wrapped in colons
            ' and joined by commas.
            If multi_rec = "" Then
                multi_rec = multi_rec & ":" & reader2("tempuuid").ToString & ":"
            Else
                multi_rec = multi_rec & ",:" & reader2("tempuuid").ToString & ":"
            End If
            count = count + 1
            total_count = total_count + 1
            tLabel = temp_label & vbCrLf & total_count
            ' Every 20 uuids trigger one import call and reset the batch. For 45 missing rows,
            ' calls are made at 20 and 40, and the last 5 go out after the loop.
            If count = 20 Then
                importInvRedeiveViaInvReceiveuuid(multi_rec)
                multi_rec = ""
                count = 0
            End If
        End While
        reader2.Close()
        ' The remainder is sent after the loop. When the total is zero or a multiple of 20,
        ' multi_rec is "" and is still passed to importInvRedeiveViaInvReceiveuuid.
        importInvRedeiveViaInvReceiveuuid(multi_rec)
        cmd2.Connection.Close()


    End Sub

End Class
