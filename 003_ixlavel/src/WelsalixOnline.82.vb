' Synchronises sales data between the local SQL Server database and the online service by sending
' form-encoded HTTP POSTs, each carrying apikey, to paths under varWELSALIXLink.
' uploadQRCodeOrderOnline sends the proceed status of locally flagged QR-code orders and then
' clears their flag. importCashSalesMulti drives the import: importCashSalesTemp fills temp_table
' with the id, uuid and timestamps the server returns, local cashsales rows that are stale or no
' longer listed are deleted with their details, and the uuids still missing are passed in batches
' of 20 to importCashSalesViacsuuid and importCashSalesDetailViacsuuid. Server replies are text
' records separated by "(^|^)", with fields separated by "~~". While rows are processed, the ByRef
' tLabel argument is rewritten as a progress counter.
Imports System.Timers
Imports System.Data.SqlClient
Imports System.IO
Imports System.Security.Cryptography
Imports System.Text
Imports System.Net

Partial Public Class WelsalixOnline


    ''' <summary>
    ''' Rows with offline = '2' are the ones to upload. Each is posted on its own with its
    ''' orderuuid, and with proceed_order as the status. Afterwards all of them are set to offline =
    ''' '0' in one update.
    ''' </summary>
    Public Sub uploadQRCodeOrderOnline()


        Dim myPOSu As SqlCommand = getCmd()
        myPOSu.Connection.Open()
        Dim ySql As SqlDataReader
        Dim request As WebRequest
        Dim response As WebResponse
        Dim varServer As String
        Dim i As Integer

        Dim url_sync As New Uri(varWELSALIXLink + "API/order_proceed_list.php")

        myPOSu.CommandText = "select * from qrcode_online_order where offline = '2';"
        ySql = myPOSu.ExecuteReader
        i = 1
        While ySql.Read
            i = i + 1
            request = WebRequest.Create(url_sync)
            request.ContentType = "application/x-www-form-urlencoded"
            request.Method = "POST"
            ' ASCIIEncoding turns any character outside 7-bit ASCII into '?', so the key, uuid and
            ' status travel as ASCII only.
            Dim encoding As New ASCIIEncoding() 'Use UTF8Encoding for XML
            Dim postByteArray() As Byte = encoding.GetBytes("key=" + apikey + "&orderuuid=" + ySql.Item("orderuuid").ToString + "&status=" + ySql.Item("proceed_order").ToString)

            Dim postStream As Stream = Nothing

            ' A network or server error on one row is caught and ignored, so the loop goes on with
            ' the next order. The reply read into varServer does not affect what happens next.
            Try
                request.ContentLength = postByteArray.Length
                postStream = request.GetRequestStream()
                postStream.Write(postByteArray, 0, postByteArray.Length)
                response = request.GetResponse()
                Dim responseStream As StreamReader = New StreamReader(response.GetResponseStream())
                varServer = string_func_cls.Strip(responseStream.ReadToEnd.Trim).Trim
            Catch ex As Exception
            End Try

            ' postStream is still Nothing if GetRequestStream failed, which is why Close has its
            ' own Try.
            Try
                postStream.Close()
            Catch senErr As Exception

            End Try
        End While
        ' The reader must be closed before the same command and connection can run the update.
        ySql.Close()
        ' This uses the same condition as the select above, so the flag is reset whether or not
        ' each post succeeded.
        myPOSu.CommandText = "update qrcode_online_order set offline = '0' where offline = '2';"
        myPOSu.ExecuteNonQuery()

        myPOSu.Connection.Close()
    End Sub

    ''' <summary>
    ''' Downloads the server's list of cash sale ids, uuids and timestamps into temp_table,
    ''' replacing what was there. It returns "" when the reply is empty or the rows were written. It
    ''' returns the raw reply when that reply is the expiry message, or when its decoded form is
    ''' "Authentication failed"; the caller branches on these values. tLabel is overwritten with a
    ''' running row number.
    ''' </summary>
    Public Function importCashSalesTemp(ByRef tLabel As String) As String
        Dim myPOSu As SqlCommand = getCmd()
        myPOSu.Connection.Open()

        Dim url_sync As New Uri(varWELSALIXLink + "APIv2/get_cashsales_temp.php")
        Dim request As WebRequest
        request = WebRequest.Create(url_sync)
        request.ContentType = "application/x-www-form-urlencoded"
        request.Method = "POST"
        Dim postByteArray() As Byte = System.Text.Encoding.ASCII.GetBytes("key=" & apikey)
        request.ContentLength = postByteArray.Length
        Dim postStream As Stream = request.GetRequestStream()
        postStream.Write(postByteArray, 0, postByteArray.Length)

        ' Closing the request stream ends the body before GetResponse is called. A failure here is
        ' shown to the user and the method continues.
        Try
            postStream.Close()
        Catch senErr As Exception
            MsgBox(senErr.Message)
        End Try

        Dim response As WebResponse
        response = request.GetResponse()
        Dim responseStream As StreamReader = New StreamReader(response.GetResponseStream())
        Dim cont2 As String = string_func_cls.Strip(responseStream.ReadToEnd.Trim).Trim
        ' The expiry message is matched against the raw reply, while the authentication message is
        ' matched only after gUnZip_php has decoded it.
        Dim Str As String = gUnZip_php(cont2)
        If cont2 = "" Then
            Return ""
        End If
        If cont2 = "Your account expired." Then
            Return cont2
        End If
        If Str = "Authentication failed" Then
            Return cont2
        End If

        Dim Arr() As String
        Arr = Split(Str, "(^|^)")
        ' temp_table is emptied only once the reply has passed the checks above, so a rejected
        ' call leaves the previous snapshot in place.
        myPOSu.CommandText = "DELETE FROM temp_table;"
        myPOSu.ExecuteNonQuery()
        myPOSu.CommandText = "INSERT INTO temp_table (tempid, tempuuid, datecreation, dateupdate, datedelete) values (@tempid, @tempuuid, @datecreation, @dateupdate, @datedelete)"

        ' The parameters are declared and prepared once; each loop pass only assigns new values
        ' and executes.
        myPOSu.Parameters.Clear()
        t_my_param(myPOSu, "@tempid", SqlDbType.BigInt, 0)
        t_my_param(myPOSu, "@tempuuid", SqlDbType.NVarChar, 40)
        t_my_param(myPOSu, "@datecreation", SqlDbType.DateTime, 0)
        t_my_param(myPOSu, "@dateupdate", SqlDbType.DateTime, 0)
        t_my_param(myPOSu, "@datedelete", SqlDbType.DateTime, 0)
        myPOSu.Prepare()

        Dim i As Integer = 1
        Dim originalLabel As String = tLabel

        ' Empty pieces, such as the one after a trailing separator, are skipped. An expiry marker
        ' inside the list shows a message box and stops importing the remaining records.
        For Each k In Arr
            If k = "" Then
                Continue For
            End If
            If k = "Your account expired." Then
                MsgBox("Your online account expired, please do not use serial online.")
                Exit For
            End If

            ' Progress text: if tLabel was "Importing", the first record shows "Importing", a new
            ' line and 1, the second shows 2, and so on.
            tLabel = originalLabel & vbCrLf & i
            i = i + 1
            Dim Arr1() As String
            Arr1 = Split(k, "~~")

            ' The uuid is field 1, and the creation, update and delete times are fields 2, 3 and
            ' 4. A record with fewer fields, or a date CDate cannot parse, throws and ends the
            ' method.
            Dim dteCreate As String = parseDatetime2(CDate(Arr1(2).ToString))
            Dim dteUpdate As String = parseDatetime2(CDate(Arr1(3).ToString))
            Dim dteDelete As String = parseDatetime2(CDate(Arr1(4).ToString))

            ' Val reads the leading number and gives 0 for text without one, so "57" becomes 57
            ' and an empty id becomes 0.
            myPOSu.Parameters("@tempid").Value = Val(Arr1(0).ToString)
            myPOSu.Parameters("@tempuuid").Value = (Arr1(1).ToString)
            myPOSu.Parameters("@datecreation").Value = dteCreate
            myPOSu.Parameters("@dateupdate").Value = dteUpdate
            myPOSu.Parameters("@datedelete").Value = dteDelete

            myPOSu.ExecuteNonQuery()
        Next
        myPOSu.Connection.Close()
        Return ""
    End Function

    ''' <summary>
    ''' Runs the import in three phases: refresh temp_table, delete local cash sales that are out of
    ''' date, then fetch the uuids that are missing. It returns without changes when
    ''' importCashSalesTemp reports expiry, and shows the message first when it reports an
    ''' authentication failure.
    ''' </summary>
    Public Sub importCashSalesMulti(ByRef tLabel As String)
        Dim originalLabel As String = tLabel
        Dim cont2 As String = importCashSalesTemp(tLabel)
        If cont2 = "Your account expired." Then
            Exit Sub
        End If
        If cont2 = "Authentication failed" Then
            MsgBox(cont2)
            Exit Sub
        End If

        ' importCashSalesTemp left its row counter in tLabel, so the label is restored before the
        ' second counter starts.
        tLabel = originalLabel

        Dim myPOSu As SqlCommand = getCmd()
        myPOSu.Connection.Open()

        ' A second command and connection are needed because the first stays busy with the open
        ' reader while rows are deleted.
        Dim myPOSu2 As SqlCommand = getCmd()
        myPOSu2.Connection.Open()

        ' Picks the uuids to delete locally. These are sales the server marks deleted, sales whose
        ' server dateupdate is newer than the local one, and local sales with offline = '0' that
        ' the server no longer lists. A year of 2000 or earlier counts as no date. Because of the
        ' left join, the newer-update test matches only when a local row exists.
        myPOSu.CommandText = "select tt.tempuuid as tempuuid from temp_table tt " & _
                             "left join cashsales cs on cs.csuuid = tt.tempuuid " & _
                             "where (cs.csuuid is not null and datepart(year, tt.datedelete) > 2000) " & _
                             "or (datepart(year, tt.dateupdate) > 2000 and tt.dateupdate > cs.dateupdate) " & _
                             "union select cs.csuuid as tempuuid from cashsales cs " & _
                             "left join temp_table tt on tt.tempuuid = cs.csuuid " & _
                             "where (tt.tempuuid is null and cs.offline = '0');"

        myPOSu.CommandText = t_my_select(myPOSu.CommandText)

        Dim myDS As SqlDataReader = myPOSu.ExecuteReader

        While myDS.Read
            myPOSu2.Parameters.Clear()
            myPOSu2.Parameters.AddWithValue("@csuuid", myDS.Item("tempuuid").ToString)
            ' Header and detail rows are removed together by csuuid, so no detail lines remain for
            ' a deleted sale.
            myPOSu2.CommandText = "delete from cashsales where csuuid = @csuuid;"
            myPOSu2.ExecuteNonQuery()
            myPOSu2.CommandText = "delete from cashsalesdetail where csuuid = @csuuid;"
            myPOSu2.ExecuteNonQuery()
        End While
        myDS.Close()
        myPOSu2.Connection.Close()
        ' Every temp_table uuid without a local sale is fetched. This includes the ones just
        ' deleted, so updated sales are replaced by fresh copies.
        myPOSu.CommandText = "select tt.tempuuid from temp_table tt " & _
                             "left join cashsales cs on cs.csuuid = tt.tempuuid " & _
                             "where cs.csuuid is null;"

        myDS = myPOSu.ExecuteReader
        Dim count As Integer = 0
        Dim total As Integer = 0
        Dim csuuid_multi As String = ""
        Dim originalLabel2 As String = tLabel
        While myDS.Read

            ' Builds a comma-separated list with each uuid wrapped in colons: after uuids a and b
            ' it reads ":a:,:b:".
            If csuuid_multi = "" Then
                csuuid_multi = csuuid_multi & ":" & myDS.Item("tempuuid").ToString & ":"
            Else
                csuuid_multi = csuuid_multi & ",:" & myDS.Item("tempuuid").ToString & ":"
            End If

            count = count + 1
            total = total + 1
            tLabel = originalLabel2 & vbCrLf & total
            ' Every 20 uuids are sent as one batch and the list restarts. With 45 missing sales,
            ' the loop sends two batches of 20 and the calls after the loop send the last 5.
            If count = 20 Then
                importCashSalesViacsuuid(csuuid_multi)
                importCashSalesDetailViacsuuid(csuuid_multi)
                csuuid_multi = ""
                count = 0
            End If
        End While
        myDS.Close()
        ' Sends what is left. When the count is an exact multiple of 20, or zero, this posts an
        ' empty list.
        importCashSalesViacsuuid(csuuid_multi)
        importCashSalesDetailViacsuuid(csuuid_multi)


        myPOSu.Connection.Close()
    End Sub

    ''' <summary>
    ''' Fetches full cash sale headers for a colon-wrapped, comma-separated uuid list and inserts
    ''' each one as a new cashsales row with offline = 0. Nothing is deleted first;
    ''' importCashSalesMulti passes only uuids that have no local row.
    ''' </summary>
    Public Sub importCashSalesViacsuuid(ByVal csuuid_multi As String)

        Dim myPOSu As SqlCommand = getCmd()
        myPOSu.Connection.Open()

        Dim url_sync As New Uri(varWELSALIXLink + "APIv2/get_cashsales_multi.php")
        Dim request As WebRequest
        request = WebRequest.Create(url_sync)
        request.ContentType = "application/x-www-form-urlencoded"
        request.Method = "POST"
        Dim postByteArray() As Byte = System.Text.Encoding.ASCII.GetBytes("key=" & apikey & "&csuuid_multi=" & csuuid_multi)
        request.ContentLength = postByteArray.Length
        Dim postStream As Stream = request.GetRequestStream()
        postStream.Write(postByteArray, 0, postByteArray.Length)

        Try
            postStream.Close()
        Catch senErr As Exception
            MsgBox(senErr.Message)
        End Try

        Dim response As WebResponse
        response = request.GetResponse()
        Dim responseStream As StreamReader = New StreamReader(response.GetResponseStream())
        Dim cont2 As String = string_func_cls.Strip(responseStream.ReadToEnd.Trim).Trim
        ' Same reply checks as importCashSalesTemp, except that an authentication failure is shown
        ' here and nothing is returned to the caller.
        Dim Str As String = gUnZip_php(cont2)
        If cont2 = "" Then
            Exit Sub
        End If
        If cont2 = "Your account expired." Then
            Exit Sub
        End If
        If Str = "Authentication failed" Then
            MsgBox(Str)
            Exit Sub
        End If

        Dim Arr() As String
        Arr = Split(Str, "(^|^)")

        ' The column order in the insert follows the field positions in each record. The
        ' exceptions are the three dates, which come from fields 44 (delete), 45 (creation) and 46
        ' (update), and offline, which is not read from the record.
        myPOSu.CommandText = "INSERT INTO cashsales (csid, csuuid, companyid, customeruuid, branchuuid, bankacc, csdate, csno, attn, country, state, city, postcode, addr1, addr2, addr3, addr4, tel, fax, pono, salesperson, currency_id, currency_rate, payment_type, chequeno, card_type, bank_name, bank_charge, bank_charge_acc, [status], termcon, surcharge, surcharge_percent, surcharge_tax_rate, tax, totalamount, totalpayamount, unappliedamount, refundamount, remark, rounding_enable, rounding_value, discount_by, cs_lock, datedelete, datecreation, dateupdate, insertby, updateby, offline) " & _
                           "values " & _
                           "(@csid, @csuuid, @companyid, @customeruuid, @branchuuid, @bankacc, @csdate, @csno, @attn, @country, @state, @city, @postcode, @addr1, @addr2, @addr3, @addr4, @tel, @fax, @pono, @salesperson, @currency_id, @currency_rate, @payment_type, @chequeno, @card_type, @bank_name, @bank_charge, @bank_charge_acc, @status, @termcon, @surcharge, @surcharge_percent, @surcharge_tax_rate, @tax, @totalamount, @totalpayamount, @unappliedamount, @refundamount, @remark, @rounding_enable, @rounding_value, @discount_by, @cs_lock, @datedelete, @datecreation, @dateupdate, @insertby, @updateby, @offline)"

        myPOSu.CommandText = t_my_insert(myPOSu.CommandText)

        myPOSu.Parameters.Clear()
        t_my_param(myPOSu, "@csid", SqlDbType.Int, 0)
        t_my_param(myPOSu, "@csuuid", SqlDbType.NVarChar, 40)
        t_my_param(myPOSu, "@companyid", SqlDbType.Int, 0)
        t_my_param(myPOSu, "@customeruuid", SqlDbType.NVarChar, 40)
        t_my_param(myPOSu, "@branchuuid", SqlDbType.NVarChar, 40)
        t_my_param(myPOSu, "@bankacc", SqlDbType.NVarChar, 40)
        t_my_param(myPOSu, "@csdate", SqlDbType.DateTime, 0)
        t_my_param(myPOSu, "@csno", SqlDbType.NVarChar, 100)
        t_my_param(myPOSu, "@attn", SqlDbType.NVarChar, 255)
        t_my_param(myPOSu, "@country", SqlDbType.NVarChar, 100)
        t_my_param(myPOSu, "@state", SqlDbType.NVarChar, 100)
        t_my_param(myPOSu, "@city", SqlDbType.NVarChar, 100)
        t_my_param(myPOSu, "@postcode", SqlDbType.NVarChar, 100)
        t_my_param(myPOSu, "@addr1", SqlDbType.NVarChar, 255)
        t_my_param(myPOSu, "@addr2", SqlDbType.NVarChar, 255)
        t_my_param(myPOSu, "@addr3", SqlDbType.NVarChar, 255)
        t_my_param(myPOSu, "@addr4", SqlDbType.NVarChar, 255)
        t_my_param(myPOSu, "@tel", SqlDbType.NVarChar, 50)
        t_my_param(myPOSu, "@fax", SqlDbType.NVarChar, 50)
        t_my_param(myPOSu, "@pono", SqlDbType.NVarChar, 100)
        t_my_param(myPOSu, "@salesperson", SqlDbType.Int, 0)
        t_my_param(myPOSu, "@currency_id", SqlDbType.Int, 0)
        t_my_param(myPOSu, "@currency_rate", SqlDbType.Float, 0)
        t_my_param(myPOSu, "@payment_type", SqlDbType.Int, 0)
        t_my_param(myPOSu, "@chequeno", SqlDbType.NVarChar, 255)
        t_my_param(myPOSu, "@card_type", SqlDbType.NVarChar, 100)
        t_my_param(myPOSu, "@bank_name", SqlDbType.NVarChar, 255)
        t_my_param(myPOSu, "@bank_charge", SqlDbType.Float, 0)
        t_my_param(myPOSu, "@bank_charge_acc", SqlDbType.NVarChar, 40)
        t_my_param(myPOSu, "@status", SqlDbType.NVarChar, 50)
        t_my_param(myPOSu, "@termcon", SqlDbType.NVarChar, 4000)
        t_my_param(myPOSu, "@surcharge", SqlDbType.Float, 0)
        t_my_param(myPOSu, "@surcharge_percent", SqlDbType.Float, 0)
        t_my_param(myPOSu, "@surcharge_tax_rate", SqlDbType.Float, 0)
        t_my_param(myPOSu, "@tax", SqlDbType.Float, 0)
        t_my_param(myPOSu, "@totalamount", SqlDbType.Float, 0)
        t_my_param(myPOSu, "@totalpayamount", SqlDbType.Float, 0)
        t_my_param(myPOSu, "@unappliedamount", SqlDbType.Float, 0)
        t_my_param(myPOSu, "@refundamount", SqlDbType.Float, 0)
        t_my_param(myPOSu, "@remark", SqlDbType.NVarChar, 255)
        t_my_param(myPOSu, "@rounding_enable", SqlDbType.NVarChar, 10)
        t_my_param(myPOSu, "@rounding_value", SqlDbType.Float, 0)
        t_my_param(myPOSu, "@discount_by", SqlDbType.NVarChar, 100)
        t_my_param(myPOSu, "@cs_lock", SqlDbType.Int, 0)
        t_my_param(myPOSu, "@datedelete", SqlDbType.DateTime, 0)
        t_my_param(myPOSu, "@datecreation", SqlDbType.DateTime, 0)
        t_my_param(myPOSu, "@dateupdate", SqlDbType.DateTime, 0)
        t_my_param(myPOSu, "@insertby", SqlDbType.Int, 0)
        t_my_param(myPOSu, "@updateby", SqlDbType.Int, 0)
        t_my_param(myPOSu, "@offline", SqlDbType.Int, 0)
        ' Prepared once, so the loop only sets values for each record.
        myPOSu.Prepare()

        Dim i As Integer = 1

        For Each k In Arr
            If k = "" Then
                Continue For
            End If
            If k = "Your account expired." Then
                MsgBox("Your online account expired, please do not use serial online.")
                Exit For
            End If

            i = i + 1

            Dim Arr1() As String
            Arr1 = Split(k, "~~")
            ' Single quotes are stripped from the date fields before CDate parses them. As in the
            ' temp import, a short record or an unparsable date throws out of the method.
            Dim dteCsdate As String = parseDatetime2(CDate(Arr1(6).ToString.Replace("'", "")))
            Dim dteCreate As String = parseDatetime2(CDate(Arr1(45).ToString.Replace("'", "")))
            Dim dteUpdate As String = parseDatetime2(CDate(Arr1(46).ToString.Replace("'", "")))
            Dim dteDelete As String = parseDatetime2(CDate(Arr1(44).ToString.Replace("'", "")))

            ' Numeric fields go through Val, so "12.50" gives 12.5 and an empty field gives 0.
            ' Text fields are assigned exactly as received.
            myPOSu.Parameters("@csid").Value = Val(Arr1(0).ToString)
            myPOSu.Parameters("@csuuid").Value = (Arr1(1).ToString)
            myPOSu.Parameters("@companyid").Value = Val(Arr1(2).ToString)
            myPOSu.Parameters("@customeruuid").Value = Arr1(3).ToString
            myPOSu.Parameters("@branchuuid").Value = Arr1(4).ToString
            myPOSu.Parameters("@bankacc").Value = Arr1(5).ToString
            myPOSu.Parameters("@csdate").Value = dteCsdate
            myPOSu.Parameters("@csno").Value = Arr1(7).ToString
            myPOSu.Parameters("@attn").Value = Arr1(8).ToString
            myPOSu.Parameters("@country").Value = (Arr1(9).ToString)
            myPOSu.Parameters("@state").Value = (Arr1(10).ToString)
            myPOSu.Parameters("@city").Value = (Arr1(11).ToString)
            myPOSu.Parameters("@postcode").Value = (Arr1(12).ToString)
            myPOSu.Parameters("@addr1").Value = (Arr1(13).ToString)
            myPOSu.Parameters("@addr2").Value = (Arr1(14).ToString)
            myPOSu.Parameters("@addr3").Value = (Arr1(15).ToString)
            myPOSu.Parameters("@addr4").Value = (Arr1(16).ToString)
            myPOSu.Parameters("@tel").Value = (Arr1(17).ToString)
            myPOSu.Parameters("@fax").Value = (Arr1(18).ToString)
            myPOSu.Parameters("@pono").Value = (Arr1(19).ToString)
            myPOSu.Parameters("@salesperson").Value = Val(Arr1(20).ToString)
            myPOSu.Parameters("@currency_id").Value = Val(Arr1(21).ToString)
            myPOSu.Parameters("@currency_rate").Value = Val(Arr1(22).ToString)
            myPOSu.Parameters("@payment_type").Value = Val(Arr1(23).ToString)
            myPOSu.Parameters("@chequeno").Value = (Arr1(24).ToString)
            myPOSu.Parameters("@card_type").Value = (Arr1(25).ToString)
            myPOSu.Parameters("@bank_name").Value = (Arr1(26).ToString)
            myPOSu.Parameters("@bank_charge").Value = Val(Arr1(27).ToString)
            myPOSu.Parameters("@bank_charge_acc").Value = (Arr1(28).ToString)
            myPOSu.Parameters("@status").Value = (Arr1(29).ToString)
            myPOSu.Parameters("@termcon").Value = (Arr1(30).ToString)
            myPOSu.Parameters("@surcharge").Value = Val(Arr1(31).ToString)
            myPOSu.Parameters("@surcharge_percent").Value = Val(Arr1(32).ToString)
            myPOSu.Parameters("@surcharge_tax_rate").Value = Val(Arr1(33).ToString)
            myPOSu.Parameters("@tax").Value = Val(Arr1(34).ToString)
            myPOSu.Parameters("@totalamount").Value = Val(Arr1(35).ToString)
            myPOSu.Parameters("@totalpayamount").Value = Val(Arr1(36).ToString)
            myPOSu.Parameters("@unappliedamount").Value = Val(Arr1(37).ToString)
            myPOSu.Parameters("@refundamount").Value = Val(Arr1(38).ToString)
            myPOSu.Parameters("@remark").Value = (Arr1(39).ToString)
            myPOSu.Parameters("@rounding_enable").Value = (Arr1(40).ToString)
            myPOSu.Parameters("@rounding_value").Value = Val(Arr1(41).ToString)
            myPOSu.Parameters("@discount_by").Value = (Arr1(42).ToString)
            myPOSu.Parameters("@cs_lock").Value = Val(Arr1(43).ToString)
            myPOSu.Parameters("@datedelete").Value = dteDelete
            myPOSu.Parameters("@datecreation").Value = dteCreate
            myPOSu.Parameters("@dateupdate").Value = dteUpdate
            myPOSu.Parameters("@insertby").Value = Val(Arr1(47).ToString)
            myPOSu.Parameters("@updateby").Value = Val(Arr1(48).ToString)
            ' offline = 0 is what the cleanup query in importCashSalesMulti checks when it looks
            ' for local sales that the server no longer lists.
            myPOSu.Parameters("@offline").Value = 0
            myPOSu.ExecuteNonQuery()
        Next
        myPOSu.Connection.Close()
    End Sub


End Class
