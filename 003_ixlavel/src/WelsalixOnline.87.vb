' Keeps two local SQL tables, customer_group_matrix_payment and ingre, in step with a remote web
' API in both directions, and fills a shared temp_table with the server's uuid lists. An import
' starts with a Temp step, which fetches the server's uuid list into temp_table. A Multi step then
' deletes local rows missing from that list and fetches the uuids missing locally in batches of
' 20, which a Via method inserts. An upload sends rows whose offline flag is 1, 2 or 3 as
' 20-record payloads. Every Temp step empties and refills the same temp_table, so a Multi step
' must run right after its own Temp step. tLabel is a ByRef progress text updated with running row
' counts.
Imports System.Data.SqlClient
Imports System.IO
Imports System.Web
Imports System.Net
Imports System.Text
Partial Public Class WelsalixOnline

#Region "customer group matrix payment"


    ''' <summary>
    ''' Runs the whole payment import: the Temp step, then deletion of local rows the server no
    ''' longer lists, then batched download of the rows it lists that are missing locally. For
    ''' example, 45 missing uuids give two calls of 20, then a final call with the remaining 5.
    ''' </summary>
    Sub importCustomerGroupMatrixPaymentMulti(ByRef tLabel As String)
        ' The Temp step overwrites tLabel with its own counter, so the caller's text is kept here
        ' and put back once that step is done.
        Dim oldlabel As String = tLabel

        Dim resp As String = importCustomerGroupMatrixPaymentTemp(tLabel)
        ' Only these two exact strings stop the import; the Temp step returns an empty string on
        ' success and also on an empty server response.
        If resp = "Your account expired." Then
            Exit Sub
        ElseIf resp = "Authentication failed" Then
            MsgBox(resp)
            Exit Sub
        End If

        tLabel = oldlabel

        Dim cgpaymentuuid As String
        Dim cgpaymentuuid_qty As Integer = 0
        Dim cgpaymentuuid_qty_tt As Integer = 0

        Dim cmd As SqlCommand = getCmd()
        cmd.Connection.Open()

        ' A second command with its own connection runs the deletes, because cmd's connection is
        ' held by the open reader until it is closed.
        Dim cmd2 As SqlCommand = getCmd()
        cmd2.Connection.Open()
        ' Selects local rows the server did not list, but only those with offline 0 or 3; rows
        ' flagged 1 or 2 are kept even when absent from temp_table, so pending uploads are not
        ' lost.
        cmd.CommandText = "select cgmp.cgpaymentuuid as tempuuid from customer_group_matrix_payment cgmp left join temp_table tt on tt.tempuuid = cgmp.cgpaymentuuid where (tt.tempuuid is null and (cgmp.offline = '0' or cgmp.offline = '3'));"
        Dim reader As SqlDataReader = cmd.ExecuteReader

        While reader.Read
            cmd2.CommandText = "delete from customer_group_matrix_payment where cgpaymentuuid = @tempuuid;"
            cmd2.Parameters.Clear()
            cmd2.Parameters.AddWithValue("@tempuuid", reader("tempuuid").ToString)
            cmd2.ExecuteNonQuery()
        End While
        reader.Close()
        cmd2.Connection.Close()

        ' The reverse check: uuids the server listed that have no local row yet, which are the
        ' ones to download.
        cmd.CommandText = "select tt.tempuuid from temp_table tt left join customer_group_matrix_payment cgmp on cgmp.cgpaymentuuid = tt.tempuuid where cgmp.cgpaymentuuid is null;"
        reader = cmd.ExecuteReader
        cgpaymentuuid_qty = 0
        cgpaymentuuid_qty_tt = 0
        cgpaymentuuid = ""

        Dim oldlabel2 As String = tLabel

        While reader.Read()
            ' Builds a comma-separated list of colon-wrapped uuids: after "a" the text is ":a:",
            ' and after "b" it is ":a:,:b:".
            If cgpaymentuuid = "" Then
                cgpaymentuuid = cgpaymentuuid & ":" & reader("tempuuid").ToString & ":"
            Else
                cgpaymentuuid = cgpaymentuuid & ",:" & reader("tempuuid").ToString & ":"
            End If

            cgpaymentuuid_qty = cgpaymentuuid_qty + 1
            cgpaymentuuid_qty_tt = cgpaymentuuid_qty_tt + 1
            ' The progress counter is cumulative across batches, while cgpaymentuuid_qty resets at
            ' each batch of 20.
            tLabel = oldlabel2 & vbCrLf & cgpaymentuuid_qty_tt

            ' Each full batch of 20 is sent and the list is reset, which bounds the size of every
            ' POST body.
            If cgpaymentuuid_qty = 20 Then
                importCustomerGroupMatrixPaymentViastockuuid(cgpaymentuuid)
                cgpaymentuuid = ""
                cgpaymentuuid_qty = 0
            End If
        End While
        ' The trailing call below sends the leftover list and runs unconditionally, so it is sent
        ' as an empty string when the count is 0 or an exact multiple of 20, for example exactly
        ' 40 rows.
        reader.Close()

        'the remainning
        importCustomerGroupMatrixPaymentViastockuuid(cgpaymentuuid)
        cmd.Connection.Close()
    End Sub

    ''' <summary>
    ''' Posts one batch of uuids, decodes the reply and inserts one customer_group_matrix_payment
    ''' row per returned record, all with offline 0.
    ''' </summary>
    Sub importCustomerGroupMatrixPaymentViastockuuid(ByVal cgpaymentuuid As String)
        Dim cmd As SqlCommand = getCmd()
        cmd.Connection.Open()

        Dim uri As New Uri(varWELSALIXLink & "APIv2/get_customer_group_matrix_payment_multi.php")
        Dim request As WebRequest = HttpWebRequest.Create(uri)
        request.ContentType = "application/x-www-form-urlencoded"
        request.Method = "POST"
        ' The form body is plain concatenation of the key and the colon-wrapped list, encoded as
        ' ASCII, with no URL encoding of the values.
        Dim postBytes As Byte() = Encoding.ASCII.GetBytes("key=" & apikey & "&cgpaymentuuid=" & cgpaymentuuid)
        request.ContentLength = postBytes.Length
        Dim requestStream As Stream = request.GetRequestStream()
        requestStream.Write(postBytes, 0, postBytes.Length)
        Try
            requestStream.Close()
        Catch ex As Exception
            MsgBox(ex.Message)
        End Try
        Dim response As WebResponse = request.GetResponse()
        Dim reader As New StreamReader(response.GetResponseStream())
        ' resstr is the stripped raw reply and result is the same text after gUnZip_php. The empty
        ' and expiry checks look at the raw text, while the authentication check looks at the
        ' decoded text.
        Dim resstr As String = string_func_cls.Strip(reader.ReadToEnd().Trim()).Trim()
        Dim result As String = gUnZip_php(resstr)

        If resstr = "" Then
            Exit Sub
        ElseIf resstr = "Your account expired." Then
            Exit Sub
        ElseIf result = "Authentication failed" Then
            MsgBox(result)
            Exit Sub
        Else

        End If

        ' Records are separated by "(^|^)" and fields within a record by "~~", in the same order
        ' as the INSERT columns: v(0) is cgid and v(13) is payment_amount.
        Dim arrstring1() As String = Split(result, "(^|^)")

        cmd.CommandText = "INSERT INTO customer_group_matrix_payment (cgid, cgpaymentuuid, customeruuid, groupuuid, companyid, created_on, schedule_date, schedule_amount, payment_name, payment_date, billuuid, created_by, cguuid, payment_amount, offline) values (@cgid, @cgpaymentuuid, @customeruuid, @groupuuid, @companyid, @created_on, @schedule_date, @schedule_amount, @payment_name, @payment_date, @billuuid, @created_by, @cguuid, @payment_amount, @offline)"
        cmd.Parameters.Clear()
        t_my_param(cmd, "@cgid", SqlDbType.Int, 0)
        t_my_param(cmd, "@cgpaymentuuid", SqlDbType.NVarChar, 40)
        t_my_param(cmd, "@customeruuid", SqlDbType.NVarChar, 40)
        t_my_param(cmd, "@groupuuid", SqlDbType.NVarChar, 40)
        t_my_param(cmd, "@companyid", SqlDbType.Int, 0)
        t_my_param(cmd, "@created_on", SqlDbType.DateTime, 0)
        t_my_param(cmd, "@schedule_date", SqlDbType.DateTime, 0)
        t_my_param(cmd, "@schedule_amount", SqlDbType.Float, 0)
        t_my_param(cmd, "@payment_name", SqlDbType.NVarChar, 40)
        t_my_param(cmd, "@payment_date", SqlDbType.DateTime, 0)
        t_my_param(cmd, "@billuuid", SqlDbType.NVarChar, 40)
        t_my_param(cmd, "@created_by", SqlDbType.Int, 0)
        t_my_param(cmd, "@cguuid", SqlDbType.NVarChar, 40)
        t_my_param(cmd, "@payment_amount", SqlDbType.Float, 0)
        t_my_param(cmd, "@offline", SqlDbType.Int, 0)
        ' The parameters are declared and prepared once; each loop pass only replaces their values
        ' before executing again.
        cmd.Prepare()

        Dim arrstringqty1 As Integer = 1

        For Each str As String In arrstring1
            ' Empty pieces, such as one left by a trailing separator, are skipped. An expiry
            ' marker inside the list stops the remaining inserts after a message.
            If str = "" Then
                Continue For
            ElseIf str = "Your account expired." Then
                MsgBox("Your online account expired, please do not use serial online.")
                Exit For
            End If

            arrstringqty1 = arrstringqty1 + 1
            Dim v() As String = Split(str, "~~")
            Dim created_on As String
            Dim schedule_date As String
            Dim payment_date As String

            ' Single quotes are removed before CDate parses the text, and parseDatetime2 formats
            ' the result. Text CDate cannot read throws, which ends the loop with that exception.
            created_on = parseDatetime2(CDate(v(5).ToString.Replace("'", "")))
            schedule_date = parseDatetime2(CDate(v(6).ToString.Replace("'", "")))
            payment_date = parseDatetime2(CDate(v(9).ToString.Replace("'", "")))
            ' Val reads only a leading number, so "12abc" gives 12 and an empty field gives 0
            ' rather than an error.
            cmd.Parameters("@cgid").Value = Val(v(0).ToString())
            cmd.Parameters("@cgpaymentuuid").Value = v(1).ToString()
            cmd.Parameters("@customeruuid").Value = v(2).ToString()
            cmd.Parameters("@groupuuid").Value = v(3).ToString()
            cmd.Parameters("@companyid").Value = Val(v(4).ToString())
            cmd.Parameters("@created_on").Value = created_on
            cmd.Parameters("@schedule_date").Value = schedule_date
            cmd.Parameters("@schedule_amount").Value = Val(v(7).ToString())
            cmd.Parameters("@payment_name").Value = v(8).ToString()
            cmd.Parameters("@payment_date").Value = payment_date
            cmd.Parameters("@billuuid").Value = v(10).ToString()
            cmd.Parameters("@created_by").Value = Val(v(11).ToString())
            cmd.Parameters("@cguuid").Value = v(12).ToString()
            cmd.Parameters("@payment_amount").Value = Val(v(13).ToString())

            ' Downloaded rows get offline 0. The reconcile step may delete such rows, and the
            ' upload step never selects them.
            cmd.Parameters("@offline").Value = 0
            cmd.ExecuteNonQuery()

        Next

        cmd.Connection.Close()
    End Sub
    ''' <summary>
    ''' Uploads every payment row flagged offline 1, 2 or 3. Records are packed into "(^|^)"-joined
    ''' payloads of 20, and each row's uuid is handed to updateOfflineValue.
    ''' </summary>
    Public Sub uploadCustomerGroupMatrixPayment(ByRef tLabel As String)
        Dim cmd As SqlCommand = getCmd()
        cmd.Connection.Open()

        Dim uri As New Uri(varWELSALIXLink & "APIv2/set_customer_group_matrix_payment.php")
        ' offline is compared with quoted values, so the query relies on SQL Server's implicit
        ' conversion between the column and these literals.
        cmd.CommandText = "select * from customer_group_matrix_payment where offline = '1' or offline= '2' or offline = '3';"
        Dim reader As SqlDataReader = cmd.ExecuteReader
        Dim param3 As String = ""

        Dim qtyrow As Integer = 1
        Dim oldlabel As String = tLabel
        Dim updatestr As String = ""

        updatestr = ""
        Dim countedQty As Integer = 0

        Dim totalgroupup As Integer
        Dim countgroupup As Integer
        Dim tempstr As String

        totalgroupup = 20
        countgroupup = 0
        tempstr = ""

        While reader.Read()
            Dim createdon As String
            Dim scheduldate As String
            Dim paymentdate As String
            Dim created_on As Date

            tLabel = oldlabel & vbCrLf & qtyrow
            qtyrow = qtyrow + 1

            ' Date.TryParse does not throw. On failure it sets created_on to Date.MinValue, so the
            ' text becomes "0001-01-01 00:00:00" rather than the empty string in the Catch.
            Try
                Date.TryParse(reader("created_on").ToString(), created_on)
                createdon = created_on.ToString("yyyy-MM-dd HH:mm:ss")
            Catch ex As Exception
                createdon = ""
            End Try
            Try
                ' The same Date variable is reused for all three dates; each TryParse overwrites
                ' it, including with MinValue when parsing fails.
                Date.TryParse(reader("schedule_date").ToString(), created_on)
                scheduldate = created_on.ToString("yyyy-MM-dd HH:mm:ss")
            Catch ex As Exception
                scheduldate = ""
            End Try
            Try
                Date.TryParse(reader("payment_date").ToString(), created_on)
                paymentdate = created_on.ToString("yyyy-MM-dd HH:mm:ss")
            Catch ex As Exception
                paymentdate = ""
            End Try

            ' The record separator is added only between records, so a payload of 3 rows holds
            ' exactly two "(^|^)" markers.
            If tempstr <> "" Then
                tempstr &= "(^|^)"
            End If

            ' Each record repeats the API key and carries name=value pairs joined by "~~",
            ' including the row's current offline value.
            tempstr &= "key=" & apikey _
                & "~~cgid=" & reader("cgid").ToString _
                & "~~cgpaymentuuid=" & reader("cgpaymentuuid").ToString _
                & "~~customeruuid=" & reader("customeruuid").ToString _
                & "~~groupuuid=" & reader("groupuuid").ToString _
                & "~~companyid=" & reader("companyid").ToString _
                & "~~created_on=" & createdon _
                & "~~schedule_date=" & scheduldate _
                & "~~schedule_amount=" & reader("schedule_amount").ToString _
                & "~~payment_name=" & reader("payment_name").ToString _
                & "~~payment_date=" & paymentdate _
                & "~~billuuid=" & reader("billuuid").ToString _
                & "~~created_by=" & reader("created_by").ToString _
                & "~~cguuid=" & reader("cguuid").ToString _
                & "~~payment_amount=" & reader("payment_amount").ToString _
                & "~~offline=" & reader("offline").ToString

            countgroupup = countgroupup + 1
            ' At 20 buffered records the payload is sent and the buffer and counter are reset.
            If countgroupup = totalgroupup Then
                uploadGZippedData(uri, tempstr)
                tempstr = ""
                countgroupup = 0
            End If

            ' Called once per row with that row's uuid and False, together with updatestr and
            ' countedQty; the call after the loop passes an empty uuid and True.
            updateOfflineValue(updatestr, countedQty, "customer_group_matrix_payment", "cgpaymentuuid", reader("cgpaymentuuid").ToString, False)
        End While
        reader.Close()

        ' Sends the leftover records; this is skipped when none remain, unlike the import's
        ' trailing call.
        If tempstr <> "" Then
            uploadGZippedData(uri, tempstr)
        End If

        ' The closing call with an empty uuid and True comes after all uploads, including the
        ' leftover batch.
        updateOfflineValue(updatestr, countedQty, "customer_group_matrix_payment", "cgpaymentuuid", "", True)
        cmd.Connection.Close()
    End Sub
#End Region

#Region "Ingre temp"
    ''' <summary>
    ''' Fetches the server's full ingre uuid list into temp_table. It returns an empty string on
    ''' success or on an empty reply, and the raw reply text on expiry or authentication failure, so
    ''' the caller decides whether to stop.
    ''' </summary>
    Function importIngreTemp(ByRef tLabel As String) As String
        Dim cmd As SqlCommand = getCmd()
        cmd.Connection.Open()

        Dim uri As New Uri(varWELSALIXLink & "APIv2/get_ingre_temp.php")
        Dim request As WebRequest = HttpWebRequest.Create(uri)
        request.ContentType = "application/x-www-form-urlencoded"
        request.Method = "POST"
        Dim postBytes As Byte() = Encoding.ASCII.GetBytes("key=" & apikey)
        request.ContentLength = postBytes.Length
        Dim requestStream As Stream = request.GetRequestStream()
        requestStream.Write(postBytes, 0, postBytes.Length)
        Try
            requestStream.Close()
        Catch ex As Exception
            MsgBox(ex.Message)
        End Try
        Dim response As WebResponse = request.GetResponse()
        Dim reader As New StreamReader(response.GetResponseStream())
        Dim resstr As String = string_func_cls.Strip(reader.ReadToEnd().Trim()).Trim()
        Dim result As String = gUnZip_php(resstr)

        If resstr = "" Then
            Return ""
        ElseIf resstr = "Your account expired." Then
            Return resstr
        ElseIf result = "Authentication failed" Then
            Return resstr
        Else

        End If

        Dim arrstring1() As String = Split(result, "(^|^)")
        ' temp_table is emptied before filling, so it holds only this list, replacing whatever
        ' another Temp step stored.
        cmd.CommandText = "DELETE FROM temp_table;"
        cmd.ExecuteNonQuery()

        cmd.CommandText = "INSERT INTO temp_table (tempuuid) values (@tempuuid)"
        cmd.Parameters.Clear()
        t_my_param(cmd, "@tempuuid", SqlDbType.NVarChar, 40)
        cmd.Prepare()

        Dim arrstringqty1 As Integer = 1
        Dim oldlabel As String = tLabel

        For Each str As String In arrstring1
            If str = "" Then
                Continue For
            ElseIf str = "Your account expired." Then
                MsgBox("Your online account expired, please do not use serial online.")
                Exit For
            End If

            ' The label shows the caller's text followed by a running count, starting at 1 for the
            ' first stored uuid.
            tLabel = oldlabel & vbCrLf & arrstringqty1
            arrstringqty1 = arrstringqty1 + 1
            Dim v() As String = Split(str, "~~")
            ' Only the first "~~" field of each record is stored; any other fields are ignored.
            cmd.Parameters("@tempuuid").Value = v(0).ToString()

            cmd.ExecuteNonQuery()

        Next

        cmd.Connection.Close()
        Return ""
    End Function

    ''' <summary>
    ''' Same reconcile as the payment import, applied to ingre: run importIngreTemp, delete unlisted
    ''' rows flagged offline 0 or 3, then download missing uuids in batches of 20 plus a final
    ''' leftover call.
    ''' </summary>
    Sub importIngreMulti(ByRef tLabel As String)
        Dim oldlabel As String = tLabel

        Dim resp As String = importIngreTemp(tLabel)
        If resp = "Your account expired." Then
            Exit Sub
        ElseIf resp = "Authentication failed" Then
            MsgBox(resp)
            Exit Sub
        End If

        tLabel = oldlabel

        Dim ingreuuid As String
        Dim ingreuuid_qty As Integer = 0
        Dim ingreuuid_qty_tt As Integer = 0

        Dim cmd As SqlCommand = getCmd()
        cmd.Connection.Open()

        Dim cmd2 As SqlCommand = getCmd()
        cmd2.Connection.Open()
        ' Local ingre rows absent from the server list are deleted only when their offline flag is
        ' 0 or 3.
        cmd.CommandText = "select i.ingreuuid as tempuuid from ingre i left join temp_table tt on tt.tempuuid = i.ingreuuid where (tt.tempuuid is null and (i.offline = '0' or i.offline = '3'));"
        Dim reader As SqlDataReader = cmd.ExecuteReader

        While reader.Read
            cmd2.CommandText = "delete from ingre where ingreuuid = @tempuuid;"
            cmd2.Parameters.Clear()
            cmd2.Parameters.AddWithValue("@tempuuid", reader("tempuuid").ToString)
            cmd2.ExecuteNonQuery()
        End While
        reader.Close()
        cmd2.Connection.Close()

        ' Finds listed uuids with no local ingre row; each one is added to the colon-wrapped batch
        ' below.
        cmd.CommandText = "select tt.tempuuid from temp_table tt left join ingre i on i.ingreuuid = tt.tempuuid where i.ingreuuid is null;"
        reader = cmd.ExecuteReader
        ingreuuid_qty = 0
        ingreuuid_qty_tt = 0
        ingreuuid = ""

        Dim oldlabel2 As String = tLabel

        While reader.Read()
            If ingreuuid = "" Then
                ingreuuid = ingreuuid & ":" & reader("tempuuid").ToString & ":"
            Else
                ingreuuid = ingreuuid & ",:" & reader("tempuuid").ToString & ":"
            End If

            ingreuuid_qty = ingreuuid_qty + 1
            ingreuuid_qty_tt = ingreuuid_qty_tt + 1
            tLabel = oldlabel2 & vbCrLf & ingreuuid_qty_tt

            If ingreuuid_qty = 20 Then
                importIngreViaingreuuid(ingreuuid)
                ingreuuid = ""
                ingreuuid_qty = 0
            End If
        End While
        reader.Close()

        'the remainning
        importIngreViaingreuuid(ingreuuid)
        cmd.Connection.Close()
    End Sub

    ''' <summary>
    ''' Posts one batch of ingre uuids and inserts each returned record in the field order
    ''' ingreuuid, ingrename, usage, unituuid, unitname, remark, companyid, with offline set to 0.
    ''' </summary>
    Sub importIngreViaingreuuid(ByVal ingreuuid As String)
        Dim cmd As SqlCommand = getCmd()
        cmd.Connection.Open()

        Dim uri As New Uri(varWELSALIXLink & "APIv2/get_ingre_multi.php")
        Dim request As WebRequest = HttpWebRequest.Create(uri)
        request.ContentType = "application/x-www-form-urlencoded"
        request.Method = "POST"
        Dim postBytes As Byte() = Encoding.ASCII.GetBytes("key=" & apikey & "&ingreuuid=" & ingreuuid)
        request.ContentLength = postBytes.Length
        Dim requestStream As Stream = request.GetRequestStream()
        requestStream.Write(postBytes, 0, postBytes.Length)
        Try
            requestStream.Close()
        Catch ex As Exception
            MsgBox(ex.Message)
        End Try
        Dim response As WebResponse = request.GetResponse()
        Dim reader As New StreamReader(response.GetResponseStream())
        Dim resstr As String = string_func_cls.Strip(reader.ReadToEnd().Trim()).Trim()
        Dim result As String = gUnZip_php(resstr)

        If resstr = "" Then
            Exit Sub
        ElseIf resstr = "Your account expired." Then
            Exit Sub
        ElseIf result = "Authentication failed" Then
            MsgBox(result)
            Exit Sub
        Else

        End If

        Dim arrstring1() As String = Split(result, "(^|^)")

        ' usage is bracketed in the column list so that it is read as a column name.
        cmd.CommandText = "INSERT INTO ingre (ingreuuid, ingrename, [usage], unituuid, unitname, remark, companyid, offline) values (@ingreuuid, @ingrename, @usage, @unituuid, @unitname, @remark, @companyid, @offline)"
        ' The INSERT text passes through t_my_insert before the parameters are declared and the
        ' command is prepared.
        cmd.CommandText = t_my_insert(cmd.CommandText)
        cmd.Parameters.Clear()

        t_my_param(cmd, "@ingreuuid", SqlDbType.NVarChar, 40)
        t_my_param(cmd, "@ingrename", SqlDbType.NVarChar, 255)
        t_my_param(cmd, "@usage", SqlDbType.Float, 0)
        t_my_param(cmd, "@unituuid", SqlDbType.NVarChar, 40)
        t_my_param(cmd, "@unitname", SqlDbType.NVarChar, 50)
        t_my_param(cmd, "@remark", SqlDbType.NVarChar, 4000)
        t_my_param(cmd, "@companyid", SqlDbType.Int, 0)
        t_my_param(cmd, "@offline", SqlDbType.Int, 0)

        cmd.Prepare()

        Dim arrstringqty1 As Integer = 1

        For Each str As String In arrstring1
            If str = "" Then
                Continue For
            ElseIf str = "Your account expired." Then
                MsgBox("Your online account expired, please do not use serial online.")
                Exit For
            End If

            arrstringqty1 = arrstringqty1 + 1
            Dim v() As String = Split(str, "~~")

            cmd.Parameters("@ingreuuid").Value = v(0).ToString()
            cmd.Parameters("@ingrename").Value = v(1).ToString()
            ' usage is converted with Val, so non-numeric text becomes 0.
            cmd.Parameters("@usage").Value = Val(v(2).ToString())
            cmd.Parameters("@unituuid").Value = v(3).ToString()
            cmd.Parameters("@unitname").Value = v(4).ToString()
            cmd.Parameters("@remark").Value = v(5).ToString()
            ' companyid is assigned as text rather than through Val, so the Int parameter converts
            ' it when the command runs, and non-numeric text fails there instead of becoming 0.
            cmd.Parameters("@companyid").Value = v(6).ToString()

            cmd.Parameters("@offline").Value = 0
            cmd.ExecuteNonQuery()

        Next

        cmd.Connection.Close()
    End Sub

    ''' <summary>
    ''' Uploads ingre rows flagged offline 1, 2 or 3 in payloads of 20 records. Here the reader and
    ''' connection are closed before the leftover batch is sent.
    ''' </summary>
    Public Sub uploadIngre(ByRef tLabel As String)
        Dim cmd As SqlCommand = getCmd()
        cmd.Connection.Open()

        Dim uri As New Uri(varWELSALIXLink & "APIv2/set_ingre.php")
        cmd.CommandText = "select * from ingre where offline = '1' or offline= '2' or offline = '3';"
        Dim reader As SqlDataReader = cmd.ExecuteReader
        Dim param3 As String = ""

        Dim qtyrow As Integer = 1
        Dim oldlabel As String = tLabel
        Dim updatestr As String = ""

        updatestr = ""
        Dim countedQty As Integer = 0

        Dim totalgroupup As Integer
        Dim countgroupup As Integer
        Dim tempstr As String

        totalgroupup = 20
        countgroupup = 0
        tempstr = ""

        While reader.Read()
            tLabel = oldlabel & vbCrLf & qtyrow
            qtyrow = qtyrow + 1

            If tempstr <> "" Then
                tempstr &= "(^|^)"
            End If

            ' The record layout has the key first, then each column as name=value, separated by
            ' "~~"; consecutive records are joined by "(^|^)".
            tempstr &= "key=" & apikey _
                & "~~ingreuuid=" & reader("ingreuuid").ToString _
                & "~~ingrename=" & reader("ingrename").ToString _
                & "~~usage=" & reader("usage").ToString _
                & "~~unituuid=" & reader("unituuid").ToString _
                & "~~unitname=" & reader("unitname").ToString _
                & "~~remark=" & reader("remark").ToString _
                & "~~companyid=" & reader("companyid").ToString _
                & "~~offline=" & reader("offline").ToString

            countgroupup = countgroupup + 1
            If countgroupup = totalgroupup Then
                uploadGZippedData(uri, tempstr)
                tempstr = ""
                countgroupup = 0
            End If

            ' Each row's uuid goes to updateOfflineValue with False; the final call after the
            ' uploads passes an empty uuid and True.
            updateOfflineValue(updatestr, countedQty, "ingre", "ingreuuid", reader("ingreuuid").ToString, False)
        End While
        reader.Close()
        cmd.Connection.Close()

        If tempstr <> "" Then
            uploadGZippedData(uri, tempstr)
        End If

        updateOfflineValue(updatestr, countedQty, "ingre", "ingreuuid", "", True)
    End Sub
#End Region

#Region "Ingre dtl temp"
    ''' <summary>
    ''' Fetches the ingredient-detail uuid list into the same temp_table, with the same return
    ''' values as importIngreTemp. Running it replaces any list a previous Temp step left there.
    ''' </summary>
    Function importIngreDtlTemp(ByRef tLabel As String) As String
        Dim cmd As SqlCommand = getCmd()
        cmd.Connection.Open()

        Dim uri As New Uri(varWELSALIXLink & "APIv2/get_ingredtl_temp.php")
        Dim request As WebRequest = HttpWebRequest.Create(uri)
        request.ContentType = "application/x-www-form-urlencoded"
        request.Method = "POST"
        Dim postBytes As Byte() = Encoding.ASCII.GetBytes("key=" & apikey)
        request.ContentLength = postBytes.Length
        Dim requestStream As Stream = request.GetRequestStream()
        requestStream.Write(postBytes, 0, postBytes.Length)
        Try
            requestStream.Close()
        Catch ex As Exception
            MsgBox(ex.Message)
        End Try
        Dim response As WebResponse = request.GetResponse()
        Dim reader As New StreamReader(response.GetResponseStream())
        Dim resstr As String = string_func_cls.Strip(reader.ReadToEnd().Trim()).Trim()
        Dim result As String = gUnZip_php(resstr)

        If resstr = "" Then
            Return ""
        ElseIf resstr = "Your account expired." Then
            Return resstr
        ElseIf result = "Authentication failed" Then
            Return resstr
        Else

        End If

        Dim arrstring1() As String = Split(result, "(^|^)")
        cmd.CommandText = "DELETE FROM temp_table;"
        cmd.ExecuteNonQuery()

        cmd.CommandText = "INSERT INTO temp_table (tempuuid) values (@tempuuid)"
        cmd.Parameters.Clear()
        t_my_param(cmd, "@tempuuid", SqlDbType.NVarChar, 40)
        cmd.Prepare()

        Dim arrstringqty1 As Integer = 1
        Dim oldlabel As String = tLabel

        For Each str As String In arrstring1
            If str = "" Then
                Continue For
            ElseIf str = "Your account expired." Then
                MsgBox("Your online account expired, please do not use serial online.")
                Exit For
            End If

            tLabel = oldlabel & vbCrLf & arrstringqty1
            arrstringqty1 = arrstringqty1 + 1
            Dim v() As String = Split(str, "~~")
            cmd.Parameters("@tempuuid").Value = v(0).ToString()

            cmd.ExecuteNonQuery()

        Next

        cmd.Connection.Close()
        Return ""
    End Function

#End Region


End Class
