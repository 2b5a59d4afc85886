' Moves data in both directions between the local SQL Server database and the online service,
' using form-encoded HTTP POSTs. The import routines post the API key and decode the reply with
' gUnZip_php. They split it into records on "(^|^)" and fields on "~~", then write each record
' through one prepared, parameterized INSERT with offline set to 0. The customer_fp and
' customer_family imports empty their local table first. The upload routines read rows whose
' offline column is 1, 2 or 3 and post each row as its own request. Each routine opens the
' connection of the command returned by getCmd and closes it at the end of its normal path; the
' ByRef tLabel routines rewrite the label as the original text, a line break and a running
' counter.
Imports System.IO.Ports
Imports System.IO
Imports System.Data.SqlClient
Imports ixlavel.tsql_mysql
Imports MySql.Data.MySqlClient
Imports System.Net
Imports System.Web
Imports System.Text
Imports System.Security.Cryptography
Imports ixlavel.WelsalixOnline

Partial Public Class WelsalixOnline

    ''' <summary>
    ''' Fetches the balance rows named in balanceuuid_multi, which is sent as one form value, and
    ''' appends each returned row to inventoryitem_balance. Unlike the customer imports, no local
    ''' rows are deleted first.
    ''' </summary>
    Sub importInventoryItemBalanceViaBalanceuuid(ByVal balanceuuid_multi As String)
        '    return the sql cmd but not its connection.
        '    after calling this function, remember to close this connection
        Dim w_cmd As SqlCommand = getCmd()
        ' The connection is opened before the web call and stays open through the loop, so the
        ' same command can be prepared once and reused for every insert.
        w_cmd.Connection.Open()

        Dim strParm As String = "key=" + apikey + "&balanceuuid_multi=" + balanceuuid_multi
        Dim myURI As Uri = New Uri(varWELSALIXLink + "APIv2/get_inventoryitem_balance_multi.php")
        Dim myWebRequest As WebRequest = WebRequest.Create(myURI)
        myWebRequest.ContentType = "application/x-www-form-urlencoded"
        myWebRequest.Method = "POST"

        ' Encoding.ASCII turns any character outside ASCII into '?', so the key and the balance
        ' list are posted correctly only when they are plain ASCII.
        Dim byteArray() As Byte = System.Text.Encoding.ASCII.GetBytes(strParm)

        myWebRequest.ContentLength = byteArray.Length
        Dim dataStream As Stream = myWebRequest.GetRequestStream()

        dataStream.Write(byteArray, 0, byteArray.Length)
        ' Closing the request stream completes the body before GetResponse is called; a failure
        ' here is only shown, and the method still goes on to read the response.
        Try
            dataStream.Close()
        Catch ex As Exception
            MsgBox(ex.Message)
        End Try

        Dim myWebResponse As WebResponse = myWebRequest.GetResponse()
        Dim sr As StreamReader = New StreamReader(myWebResponse.GetResponseStream())
        ' The reply is trimmed, passed through string_func_cls.Strip and trimmed again. The expiry
        ' check below compares this raw text, while the authentication check compares the text
        ' decoded by gUnZip_php.
        Dim SResponse As String = (string_func_cls.Strip(sr.ReadToEnd().Trim())).Trim
        Dim rtn As String = (gUnZip_php(SResponse))

        ' An empty reply or the plain expiry message ends the call before any insert; a decoded
        ' "Authentication failed" is also shown to the user.
        If SResponse = "" Then
            Exit Sub
        ElseIf SResponse = "Your account expired." Then
            Exit Sub
        ElseIf rtn = "Authentication failed" Then
            MsgBox(rtn)
            Exit Sub
        End If

        Dim itr As Integer
        ' Records are separated by the literal text (^|^); an empty element, such as the one after
        ' a trailing separator, is skipped in the loop.
        Dim recs() As String = Split(rtn, "(^|^)")
        w_cmd.CommandText = "INSERT INTO inventoryitem_balance (balanceid, balanceuuid, receiveuuid, locid, locuuid, " & _
                            " itemid, itemuuid, vendoruuid, initialqty, balance, " & _
                            " balance_usage, itemcost, priceuuid, track, companyid, " & _
                            " datereceive, creation_date, mfg_expiry_date, expiry_date, " & _
                            " receive_tax, offline ) values (@balanceid, @balanceuuid, @receiveuuid, @locid, @locuuid, " & _
                            " @itemid, @itemuuid, @vendoruuid, @initialqty, @balance, " & _
                            " @balance_usage, @itemcost, @priceuuid, @track, @companyid, " & _
                            " @datereceive, @creation_date, @mfg_expiry_date, @expiry_date, " & _
                            " @receive_tax, @offline)"
        ' Parameters are declared once with type and size through t_my_param, so Prepare can
        ' compile the INSERT once and each record only swaps values. The twenty parameters before
        ' offline take fields(0) to fields(19) in order.
        w_cmd.Parameters.Clear()

        t_my_param(w_cmd, "@balanceid", SqlDbType.Int, 0)
        t_my_param(w_cmd, "@balanceuuid", SqlDbType.NVarChar, 40)
        t_my_param(w_cmd, "@receiveuuid", SqlDbType.NVarChar, 40)

        t_my_param(w_cmd, "@locid", SqlDbType.Int, 0)
        t_my_param(w_cmd, "@locuuid", SqlDbType.NVarChar, 255)
        t_my_param(w_cmd, "@itemid", SqlDbType.Int, 0)
        t_my_param(w_cmd, "@itemuuid", SqlDbType.NVarChar, 255)
        t_my_param(w_cmd, "@vendoruuid", SqlDbType.NVarChar, 40)

        t_my_param(w_cmd, "@initialqty", SqlDbType.Float, 0)
        t_my_param(w_cmd, "@balance", SqlDbType.Float, 0)
        t_my_param(w_cmd, "@balance_usage", SqlDbType.Float, 0)
        t_my_param(w_cmd, "@itemcost", SqlDbType.Float, 0)
        t_my_param(w_cmd, "@priceuuid", SqlDbType.NVarChar, 255)
        t_my_param(w_cmd, "@track", SqlDbType.NVarChar, 255)

        t_my_param(w_cmd, "@companyid", SqlDbType.Int, 0)
        t_my_param(w_cmd, "@datereceive", SqlDbType.DateTime, 0)

        t_my_param(w_cmd, "@creation_date", SqlDbType.DateTime, 0)
        t_my_param(w_cmd, "@mfg_expiry_date", SqlDbType.DateTime, 0)
        t_my_param(w_cmd, "@expiry_date", SqlDbType.DateTime, 0)
        t_my_param(w_cmd, "@receive_tax", SqlDbType.Float, 0)

        t_my_param(w_cmd, "@offline", SqlDbType.Int, 0)

        w_cmd.Prepare()
        itr = 1
        For Each record In recs
            itr = itr + 1
            ' A record equal to the expiry message shows a warning and stops the loop, and rows
            ' already inserted stay in the table.
            If record = "" Then
            ElseIf record = "Your account expired." Then
                MsgBox("Your online account expired, please do not use serial online.")
                Exit For
            Else
                ' Each record must split on ~~ into at least 20 fields, since fields(19) is read
                ' without a Try; a shorter record raises an exception that this method does not
                ' catch.
                Dim fields() As String = Split(record, "~~")
                Dim creation_datestr, datereceivestr, mfg_expiry_datestr, expiry_datestr As String
                ' Single quotes are stripped from each date text before it is passed to
                ' parseDateTime along with the string 1949-01-01 00:00:01. The result is bound as
                ' a string to a DateTime parameter, and SqlClient converts it when the command
                ' runs.
                datereceivestr = parseDateTime(fields(15).ToString.Replace("'", ""), "1949-01-01 00:00:01")
                creation_datestr = parseDateTime(fields(16).ToString.Replace("'", ""), "1949-01-01 00:00:01")
                mfg_expiry_datestr = parseDateTime(fields(17).ToString.Replace("'", ""), "1949-01-01 00:00:01")
                expiry_datestr = parseDateTime(fields(18).ToString.Replace("'", ""), "1949-01-01 00:00:01")
                ' Numeric fields go through Val, which reads the leading number and gives 0 when
                ' there is none: Val("12.5kg") gives 12.5 and Val("") gives 0.
                w_cmd.Parameters("@balanceid").Value = Val(fields(0).ToString)
                w_cmd.Parameters("@balanceuuid").Value = fields(1).ToString
                w_cmd.Parameters("@receiveuuid").Value = fields(2).ToString

                w_cmd.Parameters("@locid").Value = Val(fields(3).ToString)
                w_cmd.Parameters("@locuuid").Value = fields(4).ToString
                w_cmd.Parameters("@itemid").Value = Val(fields(5).ToString)
                w_cmd.Parameters("@itemuuid").Value = fields(6).ToString
                w_cmd.Parameters("@vendoruuid").Value = fields(7).ToString

                w_cmd.Parameters("@initialqty").Value = Val(fields(8).ToString)
                w_cmd.Parameters("@balance").Value = Val(fields(9).ToString)
                w_cmd.Parameters("@balance_usage").Value = Val(fields(10).ToString)
                w_cmd.Parameters("@itemcost").Value = Val(fields(11).ToString)
                w_cmd.Parameters("@priceuuid").Value = fields(12).ToString
                w_cmd.Parameters("@track").Value = fields(13).ToString

                w_cmd.Parameters("@companyid").Value = Val(fields(14).ToString)
                w_cmd.Parameters("@datereceive").Value = datereceivestr

                w_cmd.Parameters("@creation_date").Value = creation_datestr
                w_cmd.Parameters("@mfg_expiry_date").Value = mfg_expiry_datestr
                w_cmd.Parameters("@expiry_date").Value = expiry_datestr
                w_cmd.Parameters("@receive_tax").Value = Val(fields(19).ToString)

                ' Imported rows get offline 0, and the upload routines select only offline 1, 2 or
                ' 3, so these rows are not picked up for upload.
                w_cmd.Parameters("@offline").Value = 0


                w_cmd.ExecuteNonQuery()
            End If
        Next
        w_cmd.Connection.Close()
    End Sub
    ''' <summary>
    ''' Posts each local customer_family row whose offline value is 1, 2 or 3 to
    ''' set_customer_family.php, one request per row, while the reader holds the connection open.
    ''' Each reply is stored in checkexit and overwritten by the next one. Rows are not re-marked
    ''' here, so their offline value stays as it was.
    ''' </summary>
    Sub uploadCustomerFamily(ByRef tLabel As String)
        Dim w_cmd As SqlCommand = getCmd()
        w_cmd.Connection.Open()
        Dim myURI As Uri = New Uri(varWELSALIXLink + "API/set_customer_family.php")
        w_cmd.CommandText = "select * from customer_family where offline = '1' or offline= '2' or offline = '3';"
        Dim r As SqlDataReader = w_cmd.ExecuteReader
        Dim checkexit As String = ""
        Dim itr As Integer = 1
        Dim tLabel_org As String = tLabel
        While (r.Read())
            ' With tLabel_org "Family", the second row sets tLabel to "Family" & vbCrLf & "2".
            tLabel = tLabel_org & vbCrLf & itr
            itr = itr + 1
            Dim myWebRequest As WebRequest = WebRequest.Create(myURI)
            myWebRequest.ContentType = "application/x-www-form-urlencoded"
            myWebRequest.Method = "POST"
            Dim encoding As System.Text.Encoding = System.Text.Encoding.ASCII
            Dim dt As Date
            Dim dobstr As String
            Try
                ' Date.TryParse does not throw on bad text; it sets dt to Date.MinValue instead. A
                ' null or unparsable family_dob is therefore posted as 0001-01-01 00:00:00, and
                ' the empty-string Catch runs only if the formatting itself fails.
                Date.TryParse(r.Item("family_dob").ToString(), dt)
                dobstr = dt.ToString("yyyy-MM-dd HH:mm:ss")
            Catch ex As Exception
                dobstr = ""
            End Try

            Dim createdonstr As String
            Try
                Date.TryParse(r.Item("created_on").ToString(), dt)
                createdonstr = dt.ToString("yyyy-MM-dd HH:mm:ss")
            Catch ex As Exception
                createdonstr = ""
            End Try

            ' Column values are appended to the form body as the reader returns them. dobstr and
            ' createdonstr replace the raw dates, and the row's offline value is passed through to
            ' the server.
            Dim strParm As String = "key=" + apikey + "&family_id=" + r.Item("family_id").ToString + "&family_id=" + r.Item("family_id").ToString + "&family_uuid=" + r.Item("family_uuid").ToString + "&customer_uuid=" + r.Item("customer_uuid").ToString + "&customer_parentuuid=" + r.Item("customer_parentuuid").ToString + "&companyid=" + r.Item("companyid").ToString + "&relation_uuid=" + r.Item("relation_uuid").ToString + "&family_name=" + r.Item("family_name").ToString + "&family_dob=" + dobstr + "&family_gender=" + r.Item("family_gender").ToString + "&family_relation=" + r.Item("family_relation").ToString + "&family_remark=" + r.Item("family_remark").ToString + "&family_address=" + r.Item("family_address").ToString + "&family_hospital_address=" + r.Item("family_hospital_address").ToString + "&family_contactno=" + r.Item("family_contactno").ToString + "&created_on=" + createdonstr + "&created_by=" + r.Item("created_by").ToString + "&offline=" + r.Item("offline").ToString
            Dim byteArray() As Byte = encoding.GetBytes(strParm)

            Dim dataStream As Stream = Nothing
            ' Any failure while sending the request or reading the reply is ignored, so the loop
            ' moves on to the next row.
            Try
                myWebRequest.ContentLength = byteArray.Length
                dataStream = myWebRequest.GetRequestStream()
                dataStream.Write(byteArray, 0, byteArray.Length)
                Dim myWebResponse As WebResponse = myWebRequest.GetResponse()
                Dim sr As StreamReader = New StreamReader(myWebResponse.GetResponseStream())
                checkexit = string_func_cls.Strip(sr.ReadToEnd().Trim()).Trim()
            Catch ex As Exception

            End Try

            ' The stream is closed in its own Try, so the close runs even when the request failed.
            ' If GetRequestStream never returned, dataStream is Nothing and the resulting error is
            ' shown in a message box.
            Try
                dataStream.Close()
            Catch ex As Exception
                MsgBox(ex.Message)
            End Try
        End While
        ' The reader is closed before the connection because it has held that connection for the
        ' whole loop.
        r.Close()
        w_cmd.Connection.Close()
    End Sub

    ''' <summary>
    ''' Replaces the local customer_fp table with the full set returned by get_customer_fp.php,
    ''' storing each fingerprint as the binary decoded from its Base64 text.
    ''' </summary>
    Sub importcustomer_fp(ByRef tLabel As String)
        '    return the sql cmd but not its connection.
        '    after calling this function, remember to close this connection
        Dim w_cmd As SqlCommand = getCmd()
        w_cmd.Connection.Open()

        Dim strParm As String = "key=" + apikey
        Dim myURI As Uri = New Uri(varWELSALIXLink + "APIv2/get_customer_fp.php")
        Dim myWebRequest As WebRequest = WebRequest.Create(myURI)
        myWebRequest.ContentType = "application/x-www-form-urlencoded"
        myWebRequest.Method = "POST"

        Dim byteArray() As Byte = System.Text.Encoding.ASCII.GetBytes(strParm)

        myWebRequest.ContentLength = byteArray.Length
        Dim dataStream As Stream = myWebRequest.GetRequestStream()

        dataStream.Write(byteArray, 0, byteArray.Length)
        Try
            dataStream.Close()
        Catch ex As Exception
            MsgBox(ex.Message)
        End Try

        Dim myWebResponse As WebResponse = myWebRequest.GetResponse()
        Dim sr As StreamReader = New StreamReader(myWebResponse.GetResponseStream())
        Dim SResponse As String = (string_func_cls.Strip(sr.ReadToEnd().Trim())).Trim
        Dim rtn As String = (gUnZip_php(SResponse))


        Dim itr As Integer

        Dim recs() As String = Split(rtn, "(^|^)")
        ' An empty or expired reply exits before the DELETE, so the local fingerprints are kept.
        ' Any other reply empties the table first, even one that yields no valid records.
        If SResponse = "" Then
            Exit Sub
        ElseIf SResponse = "Your account expired." Then
            Exit Sub
        End If

        w_cmd.CommandText = "DELETE FROM customer_fp;"
        w_cmd.ExecuteNonQuery()
        w_cmd.CommandText = "INSERT INTO customer_fp(cust_fp_id, companyid, customeruuid, " & _
                             "cust_fp, create_date, offline) " & _
                             "values (@cust_fp_id, @companyid, @customeruuid, " & _
                             "@cust_fp, @create_date, @offline)"
        w_cmd.Parameters.Clear()

        t_my_param(w_cmd, "@cust_fp_id", SqlDbType.Int, 0)
        t_my_param(w_cmd, "@companyid", SqlDbType.Int, 0)
        t_my_param(w_cmd, "@customeruuid", SqlDbType.NVarChar, 40)
        ' cust_fp is bound as Binary with size 3000 and receives the byte array decoded from the
        ' record's Base64 text.
        t_my_param(w_cmd, "@cust_fp", SqlDbType.Binary, 3000)
        t_my_param(w_cmd, "@create_date", SqlDbType.DateTime, 0)
        t_my_param(w_cmd, "@offline", SqlDbType.Int, 0)

        w_cmd.Prepare()
        itr = 1
        Dim tLabel_org As String = tLabel
        For Each record In recs
            If record = "" Then
            ElseIf record = "Your account expired." Then
                Exit For
            Else
                ' Only non-empty records advance the counter shown in tLabel; importCustomerFamily
                ' counts every split element instead.
                tLabel = tLabel_org & vbCrLf & itr
                itr = itr + 1
                ' fields(3) is read outside any Try, so each record needs at least four fields. A
                ' missing fields(4) only sends the date to the 1900 fallback.
                Dim fields() As String = Split(record, "~~")
                Dim dt As Date
                Dim create_date As String
                Try
                    ' A failed parse leaves dt at Date.MinValue, whose year is 1, so it falls
                    ' under the cutoff. Any date before 1900 is stored as 1900-01-01 00:00:00.
                    Date.TryParse(fields(4).ToString.Replace("'", ""), dt)
                    If dt.Year < 1900 Then
                        create_date = "1900-01-01 00:00:00"
                    Else
                        create_date = dt.ToString("yyyy-MM-dd HH:mm:ss")
                    End If
                Catch ex As Exception
                    create_date = "1900-01-01 00:00:00"
                End Try

                ' uploadcustomer_fp replaces each '+' in the Base64 text with the token plussign,
                ' because '+' in a form body is read as a space. This line restores the '+' signs
                ' before decoding.
                Dim cust_fp As String = Replace(fields(3), "plussign", "+")
                ' Invalid Base64 or a failed insert skips only this record, and the loop continues
                ' with the next one.
                Try
                    Dim bytes() As Byte = System.Convert.FromBase64String(cust_fp)

                    w_cmd.Parameters("@cust_fp_id").Value = Val(fields(0).ToString)
                    w_cmd.Parameters("@companyid").Value = Val(fields(1).ToString)
                    w_cmd.Parameters("@customeruuid").Value = fields(2).ToString
                    w_cmd.Parameters("@cust_fp").Value = bytes
                    w_cmd.Parameters("@create_date").Value = create_date
                    w_cmd.Parameters("@offline").Value = 0

                    w_cmd.ExecuteNonQuery()
                Catch ex As Exception

                End Try

            End If
        Next
        w_cmd.Connection.Close()

    End Sub
    ''' <summary>
    ''' Posts each local fingerprint row whose offline value is 1, 2 or 3 to set_customer_fp.php,
    ''' sending the binary fingerprint as Base64 text in the form body.
    ''' </summary>
    Sub uploadcustomer_fp(ByRef tLabel As String)
        Dim w_cmd As SqlCommand = getCmd()
        w_cmd.Connection.Open()
        Dim myURI As Uri = New Uri(varWELSALIXLink + "API/set_customer_fp.php")
        w_cmd.CommandText = "select * from customer_fp where offline = '1' or offline= '2' or offline = '3';"
        Dim r As SqlDataReader = w_cmd.ExecuteReader
        Dim checkexit As String = ""
        Dim itr As Integer = 1
        Dim tLabel_org As String = tLabel
        While (r.Read())
            tLabel = tLabel_org & vbCrLf & itr
            itr = itr + 1
            Dim myWebRequest As WebRequest = WebRequest.Create(myURI)
            myWebRequest.ContentType = "application/x-www-form-urlencoded"
            myWebRequest.Method = "POST"
            Dim encoding As System.Text.Encoding = System.Text.Encoding.ASCII
            Dim dt As Date
            Dim create_datestr As String
            Try
                ' As in uploadCustomerFamily, an unparsable create_date is sent as 0001-01-01
                ' 00:00:00, because TryParse leaves dt at Date.MinValue.
                Date.TryParse(r.Item("create_date").ToString(), dt)
                create_datestr = dt.ToString("yyyy-MM-dd HH:mm:ss")
            Catch ex As Exception
                create_datestr = ""
            End Try


            Dim bytes() As Byte = r.Item("cust_fp")
            ' When no byte array comes back, cust_fp is sent as an empty string.
            Dim cust_fp As String = If(bytes IsNot Nothing, System.Convert.ToBase64String(bytes), "")
            ' Swapping '+' for plussign stops the form decoding from turning it into a space;
            ' importcustomer_fp reverses this before decoding.
            cust_fp = cust_fp.Replace("+", "plussign")
            Dim strParm As String = "key=" + apikey + "&cust_fp_id=" + r.Item("cust_fp_id").ToString + "&companyid=" + r.Item("companyid").ToString + "&customeruuid=" + r.Item("customeruuid").ToString + "&cust_fp=" + cust_fp + "&create_date=" + create_datestr + "&offline=" + r.Item("offline").ToString
            Dim byteArray() As Byte = encoding.GetBytes(strParm)

            Dim dataStream As Stream = Nothing
            Try
                myWebRequest.ContentLength = byteArray.Length
                dataStream = myWebRequest.GetRequestStream()
                dataStream.Write(byteArray, 0, byteArray.Length)
                Dim myWebResponse As WebResponse = myWebRequest.GetResponse()
                Dim sr As StreamReader = New StreamReader(myWebResponse.GetResponseStream())
                checkexit = string_func_cls.Strip(sr.ReadToEnd().Trim()).Trim()
            Catch ex As Exception

            End Try

            ' The stream is closed in a separate Try for the same reason as in
            ' uploadCustomerFamily.
            Try
                dataStream.Close()
            Catch ex As Exception
                MsgBox(ex.Message)
            End Try
        End While
        r.Close()
        w_cmd.Connection.Close()
    End Sub
    ''' <summary>
    ''' Replaces the local customer_family table with every family row returned by
    ''' get_customer_family.php. It uses the same reply checks, delete-then-insert order and 1900
    ''' date cutoff as importcustomer_fp.
    ''' </summary>
    Sub importCustomerFamily(ByRef tLabel As String)
        Dim w_cmd As SqlCommand = getCmd()
        w_cmd.Connection.Open()
        Dim strParm As String = "key=" + apikey
        Dim myURI As Uri = New Uri(varWELSALIXLink + "APIv2/get_customer_family.php")
        Dim myWebRequest As WebRequest = WebRequest.Create(myURI)
        myWebRequest.ContentType = "application/x-www-form-urlencoded"
        myWebRequest.Method = "POST"
        Dim byteArray() As Byte = System.Text.Encoding.ASCII.GetBytes(strParm)
        myWebRequest.ContentLength = byteArray.Length
        Dim dataStream As Stream = myWebRequest.GetRequestStream()

        dataStream.Write(byteArray, 0, byteArray.Length)
        Try
            dataStream.Close()
        Catch ex As Exception
            MsgBox(ex.Message)
        End Try

        Dim myWebResponse As WebResponse = myWebRequest.GetResponse()
        Dim sr As StreamReader = New StreamReader(myWebResponse.GetResponseStream())
        Dim SResponse As String = (string_func_cls.Strip(sr.ReadToEnd().Trim())).Trim
        Dim rtn As String = (gUnZip_php(SResponse))


        Dim itr As Integer

        Dim recs() As String = Split(rtn, "(^|^)")
        ' These checks run on the raw reply before the DELETE, so an empty or expired reply leaves
        ' the existing family rows untouched.
        If SResponse = "" Then
            Exit Sub
        ElseIf SResponse = "Your account expired." Then
            Exit Sub
        End If
        w_cmd.CommandText = "DELETE FROM customer_family;"
        w_cmd.ExecuteNonQuery()
        w_cmd.CommandText = "INSERT INTO customer_family (family_id, family_uuid, " & _
                        " customer_uuid, " & _
                        " customer_parentuuid, " & _
                        " companyid, relation_uuid, family_name, " & _
                        " family_dob, " & _
                        " family_gender, family_relation, family_remark, family_address, family_hospital_address, family_contactno, " & _
                        " created_on, created_by,offline ) values (@family_id, @family_uuid, " & _
                        " @customer_uuid, " & _
                        " @customer_parentuuid, " & _
                        " @companyid, @relation_uuid, @family_name, " & _
                        " @family_dob, " & _
                        " @family_gender, @family_relation, @family_remark, @family_address, @family_hospital_address, @family_contactno, " & _
                        " @created_on, @created_by,@offline)"
        w_cmd.Parameters.Clear()

        t_my_param(w_cmd, "@family_id", SqlDbType.Int, 0)
        t_my_param(w_cmd, "@family_uuid", SqlDbType.NVarChar, 40)
        t_my_param(w_cmd, "@customer_uuid", SqlDbType.NVarChar, 40)
        t_my_param(w_cmd, "@customer_parentuuid", SqlDbType.NVarChar, 40)
        t_my_param(w_cmd, "@companyid", SqlDbType.Int, 0)
        t_my_param(w_cmd, "@relation_uuid", SqlDbType.NVarChar, 40)
        t_my_param(w_cmd, "@family_name", SqlDbType.NVarChar, 200)
        t_my_param(w_cmd, "@family_dob", SqlDbType.DateTime, 0)
        t_my_param(w_cmd, "@family_gender", SqlDbType.NVarChar, 20)
        t_my_param(w_cmd, "@family_relation", SqlDbType.NVarChar, 40)
        t_my_param(w_cmd, "@family_remark", SqlDbType.NText, 3000)
        t_my_param(w_cmd, "@family_address", SqlDbType.NText, 3000)
        t_my_param(w_cmd, "@family_hospital_address", SqlDbType.NText, 3000)
        t_my_param(w_cmd, "@family_contactno", SqlDbType.NVarChar, 100)

        t_my_param(w_cmd, "@created_on", SqlDbType.DateTime, 0)
        t_my_param(w_cmd, "@created_by", SqlDbType.Int, 0)
        t_my_param(w_cmd, "@offline", SqlDbType.Int, 0)

        w_cmd.Prepare()
        itr = 1
        Dim tLabel_org As String = tLabel
        For Each record In recs
            ' tLabel is updated before the empty check, so empty split elements also advance the
            ' counter.
            tLabel = tLabel_org & vbCrLf & itr
            itr = itr + 1
            If record = "" Then
            ElseIf record = "Your account expired." Then
                MsgBox("Your online account expired, please do not use serial online.")
                Exit For
            Else
                ' Each record needs at least 16 fields, since fields(15) is read without a Try.
                ' Both date fields fall back to 1900-01-01 00:00:00 when they cannot be parsed or
                ' are earlier than 1900.
                Dim fields() As String = Split(record, "~~")
                Dim dt As Date
                Dim dobstr As String
                Try
                    Date.TryParse(fields(7).ToString.Replace("'", ""), dt)
                    If dt.Year < 1900 Then
                        dobstr = "1900-01-01 00:00:00"
                    Else
                        dobstr = dt.ToString("yyyy-MM-dd HH:mm:ss")
                    End If
                Catch ex As Exception
                    dobstr = "1900-01-01 00:00:00"
                End Try

                Dim createdonstr As String
                Try
                    Date.TryParse(fields(14).ToString.Replace("'", ""), dt)
                    If dt.Year < 1900 Then
                        createdonstr = "1900-01-01 00:00:00"
                    Else
                        createdonstr = dt.ToString("yyyy-MM-dd HH:mm:ss")
                    End If
                Catch ex As Exception
                    createdonstr = "1900-01-01 00:00:00"
                End Try


                ' Unlike the inventory import, ids are bound as raw strings rather than through
                ' Val. SqlClient converts them to Int when the command runs, and text that is not
                ' a whole number cannot be converted.
                w_cmd.Parameters("@family_id").Value = fields(0).ToString
                w_cmd.Parameters("@family_uuid").Value = fields(1).ToString

                w_cmd.Parameters("@customer_uuid").Value = fields(2).ToString

                w_cmd.Parameters("@customer_parentuuid").Value = fields(3).ToString
                w_cmd.Parameters("@companyid").Value = fields(4).ToString
                w_cmd.Parameters("@relation_uuid").Value = fields(5).ToString
                w_cmd.Parameters("@family_name").Value = fields(6).ToString
                w_cmd.Parameters("@family_dob").Value = dobstr
                w_cmd.Parameters("@family_gender").Value = fields(8).ToString
                w_cmd.Parameters("@family_relation").Value = fields(9).ToString
                w_cmd.Parameters("@family_remark").Value = fields(10).ToString
                w_cmd.Parameters("@family_address").Value = fields(11).ToString
                w_cmd.Parameters("@family_hospital_address").Value = fields(12).ToString
                w_cmd.Parameters("@family_contactno").Value = fields(13).ToString
                w_cmd.Parameters("@created_on").Value = createdonstr
                w_cmd.Parameters("@created_by").Value = fields(15).ToString
                ' offline 0 keeps imported family rows out of the next uploadCustomerFamily run,
                ' which selects only 1, 2 or 3.
                w_cmd.Parameters("@offline").Value = 0
                w_cmd.ExecuteNonQuery()
            End If
        Next
        w_cmd.Connection.Close()
    End Sub
End Class
