''' <summary>
''' Checks, redeems and looks up voucher serials through one of two paths. The path is chosen on
''' each call by the online field together with the internet flag. Online calls post a form with the
''' API key to an endpoint under WELSALIXAdmin3x.varWELSALIXLink and read back a trimmed text reply.
''' Offline calls take a command from getCmd, query inventory_barcode, mostly joined to item and
''' category tables and filtered by companyid, and then close the connection. An offline useVoucher
''' flags the barcode row with offline=1, and uploadSerialStatus later sends those rows to the API
''' and clears the flag, so redemptions made offline reach the server only once the upload runs.
''' Later methods check numeric customer vouchers against ranges, payments and attachments.
''' </summary>
Public Class clsVoucher3x
    ''' <summary>
    ''' When online is True and internet is True, the lookup methods call the web API. When online
    ''' is False they query the local database. When online is True but internet is False, most of
    ''' them skip both branches and fall through to their final return.
    ''' </summary>
    Public online As Boolean = False
    ''' <summary>
    ''' Added to the WHERE clause of most local queries so that rows belonging to other companies
    ''' are not matched. It is never sent on the online calls.
    ''' </summary>
    Private companyid As Integer
    Sub New(ByVal online_voucher As Boolean, ByVal company_id As Integer)
        online = online_voucher
        companyid = company_id
    End Sub
    ''' <summary>
    ''' True only when checkVoucher gives a nonempty id and checkVoucherStatus then gives exactly
    ''' "active". These are two separate lookups, so the online path makes two HTTP round trips.
    ''' </summary>
    Function getVoucherAvailability(ByVal serial As String) As Boolean
        If checkVoucher(serial) <> "" Then
            If checkVoucherStatus(serial) = voucherStatus.active Then
                Return True
            End If
        End If
        Return False
    End Function
    ''' <summary>
    ''' Marks a voucher as redeemed against a detail line and a customer. Online, success means the
    ''' reply is exactly "1". Offline, it first finds the row's serialuuid and then updates only
    ''' that row. Returns False when no active voucher row matches, or when online is True but
    ''' internet is False.
    ''' </summary>
    Function useVoucher(ByVal dtluuid As String, ByVal customeruuid As String, ByVal serialno As String) As Boolean
        If Me.online And internet Then
            Dim request As System.Net.WebRequest
            Dim uri As System.Uri = New System.Uri(WELSALIXAdmin3x.varWELSALIXLink + "API/set_voucher_use.php")
            request = System.Net.WebRequest.Create(uri)

            request.ContentType = "application/x-www-form-urlencoded"
            request.Method = "POST"
            ' The values are joined into the form body without escaping and then encoded as ASCII,
            ' so any character outside ASCII is sent as "?".
            Dim postData As [Byte]() = System.Text.Encoding.ASCII.GetBytes("key=" + WELSALIXAdmin3x.varAPIKey + "&dtluuid=" + dtluuid + "&serial=" + serialno + "&cuuid=" + customeruuid)
            ' ContentLength must match the bytes written and has to be set before GetRequestStream
            ' is called.
            request.ContentLength = postData.Length
            Dim requestStream As IO.Stream = request.GetRequestStream()
            requestStream.Write(postData, 0, postData.Length)
            ' Closing the stream completes the body before GetResponse. A failure while closing is
            ' only shown in a message box, and the code then goes on to read the response.
            Try
                requestStream.Close()
            Catch ex As Exception
                MsgBox(ex.Message)
            End Try

            Dim response As System.Net.WebResponse
            ' GetResponse raises an exception on network or HTTP errors. It is not caught here, so
            ' the error reaches the caller.
            response = request.GetResponse()
            Dim streamReader As New IO.StreamReader(response.GetResponseStream())
            Dim result As String = generalFile.Strip(streamReader.ReadToEnd().Trim).Trim
            If result = "1" Then
                Return True
            Else
                Return False
            End If
        ElseIf Not Me.online Then
            Dim cmd As SqlClient.SqlCommand = JalveRio.getCmd()
            cmd.Connection.Open()
            ' The row must be active and its category must have voucher=1. The inner joins mean a
            ' barcode with no matching item or category never qualifies.
            cmd.CommandText = "Select COALESCE(serialuuid,'') From inventory_barcode b Inner Join inventoryitem i On b.itemuuid = i.itemuuid Inner Join itemcategory c On i.categoryuuid = c.categoryuuid where b.serial=@serial and b.status='active' and c.voucher=1 and b.companyid=" & Me.companyid
            cmd.Parameters.Clear()
            cmd.Parameters.AddWithValue("@serial", If(serialno, ""))

            ' With no matching row, ExecuteScalar gives Nothing. VB string comparison treats
            ' Nothing as equal to "", so the Else branch returns False.
            Dim serialuuid As String = cmd.ExecuteScalar()
            If serialuuid <> "" Then
                ' The update matches on serial, the serialuuid just read and the company, so only
                ' the row found active above changes. Setting offline=1 queues it for
                ' uploadSerialStatus.
                cmd.CommandText = "update inventory_barcode set offline=1,status='used', dtluuid=@dtluuid, updated_date=date('now'), customeruuid=@customeruuid where serial=@serial and serialuuid=@serialuuid and companyid=" & Me.companyid
                cmd.Parameters.Clear()
                cmd.Parameters.AddWithValue("@dtluuid", If(dtluuid, ""))
                cmd.Parameters.AddWithValue("@customeruuid", If(customeruuid, ""))
                cmd.Parameters.AddWithValue("@serial", If(serialno, ""))
                cmd.Parameters.AddWithValue("@serialuuid", serialuuid)

                cmd.ExecuteNonQuery()
                cmd.Connection.Close()
                Return True
            Else
                Return False
            End If

        End If
        Return False
    End Function
    ''' <summary>
    ''' Works in two steps. The category id comes from getVoucherCategory, which may go online, and
    ''' isCatVoucher then always reads the local itemcategory table. The variable itemuuid holds
    ''' that category id.
    ''' </summary>
    Function isVoucherViaSerialno(ByVal serialno As String) As Boolean 'serial
        Dim itemuuid As String = getVoucherCategory(serialno) ''cat
        If itemuuid <> "" Then
            If isCatVoucher(itemuuid) = True Then
                Return True
            End If
        End If

        Return False
    End Function
    Function isCatVoucher(ByVal catuuid As String) As Boolean
        Dim cmd As SqlClient.SqlCommand = getCmd()
        cmd.Connection.Open()
        ' COALESCE turns a null voucher flag into '', which does not equal "1", so the method
        ' returns False.
        cmd.CommandText = "Select COALESCE(c.voucher,'') From itemcategory c where c.categoryuuid=@catuuid"
        cmd.Parameters.Clear()
        cmd.Parameters.AddWithValue("@catuuid", If(catuuid, ""))
        Dim voucher As String = cmd.ExecuteScalar().ToString
        cmd.Connection.Close()
        If voucher = "1" Then
            Return True
        Else
            Return False
        End If
    End Function

    ''' <summary>
    ''' Returns the price and writes the price row's id into priceuuid. For example, the online
    ''' reply "250.00~~p1" gives 250 and sets priceuuid to "p1". An empty reply returns 0 and leaves
    ''' priceuuid unchanged.
    ''' </summary>
    Function getVoucherPrice(ByVal SerialNo As String, ByRef priceuuid As String) As Decimal  'serial
        If Me.online And internet Then
            Dim request As System.Net.WebRequest
            Dim uri As System.Uri = New System.Uri(WELSALIXAdmin3x.varWELSALIXLink + "API/isExistVoucher_price.php")
            request = System.Net.WebRequest.Create(uri)

            request.ContentType = "application/x-www-form-urlencoded"
            request.Method = "POST"
            Dim postData As [Byte]() = System.Text.Encoding.ASCII.GetBytes("key=" + WELSALIXAdmin3x.varAPIKey + "&serial=" + SerialNo)
            request.ContentLength = postData.Length
            Dim requestStream As IO.Stream = request.GetRequestStream()
            requestStream.Write(postData, 0, postData.Length)
            Try
                requestStream.Close()
            Catch ex As Exception
                MsgBox(ex.Message)
            End Try

            Dim response As System.Net.WebResponse
            response = request.GetResponse()
            Dim streamReader As New IO.StreamReader(response.GetResponseStream())
            Dim result As String = generalFile.Strip(streamReader.ReadToEnd().Trim).Trim
            If result <> "" Then
                ' The reply is split on "~~". If it has only one part, indexing strings(1) raises
                ' an exception.
                Dim strings As String() = Split(result, "~~")
                priceuuid = strings(1)
                Return Val(strings(0))
            Else
                Return 0
            End If
        ElseIf Not Me.online Then
            Dim cmd As SqlClient.SqlCommand = getCmd()
            cmd.Connection.Open()
            Dim price As Decimal
            ' The left join still returns the barcode row when it has no price, with price and
            ' priceuuid null. Val("") then gives 0 and priceuuid becomes "".
            cmd.CommandText = "Select p.price, p.priceuuid From inventory_barcode b Left Join itemprice p On b.itemuuid = p.itemuuid WHERE b.companyid=" & Me.companyid & " AND b.serial=@serial"
            cmd.Parameters.Clear()
            cmd.Parameters.AddWithValue("@serial", If(SerialNo, ""))
            Dim r As SqlClient.SqlDataReader = cmd.ExecuteReader
            ' If an item has several price rows, each read overwrites the last, so the final row
            ' wins. With no rows, price stays at 0 and priceuuid keeps the caller's value.
            While r.Read
                price = Val(r("price").ToString)
                priceuuid = r("priceuuid").ToString
            End While
            r.Close()
            cmd.Connection.Close()
            Return price
        End If
        Return 0
    End Function

    ''' <summary>
    ''' Returns the category id for a serial. This offline query does not require voucher=1;
    ''' isCatVoucher checks that flag separately.
    ''' </summary>
    Function getVoucherCategory(ByVal SerialNo As String) As String
        Dim result As String = ""
        If Me.online And internet Then
            Dim request As System.Net.WebRequest
            Dim uri As System.Uri = New System.Uri(WELSALIXAdmin3x.varWELSALIXLink + "API/get_voucher_catuuid.php")
            request = System.Net.WebRequest.Create(uri)

            request.ContentType = "application/x-www-form-urlencoded"
            request.Method = "POST"
            Dim postData As [Byte]() = System.Text.Encoding.ASCII.GetBytes("key=" + WELSALIXAdmin3x.varAPIKey + "&serial=" + SerialNo)
            request.ContentLength = postData.Length
            Dim requestStream As IO.Stream = request.GetRequestStream()
            requestStream.Write(postData, 0, postData.Length)
            Try
                requestStream.Close()
            Catch ex As Exception
                MsgBox(ex.Message)
            End Try

            Dim response As System.Net.WebResponse
            response = request.GetResponse()
            Dim streamReader As New IO.StreamReader(response.GetResponseStream())
            Dim itemuuid As String = generalFile.Strip(streamReader.ReadToEnd().Trim).Trim
            If itemuuid <> "" Then
                result = itemuuid
            Else
                Return ""
            End If
        ElseIf Not Me.online Then
            Dim cmd As SqlClient.SqlCommand = getCmd()
            cmd.Connection.Open()
            cmd.CommandText = "Select COALESCE(c.categoryuuid,'') From inventory_barcode b Inner Join inventoryitem i On b.itemuuid = i.itemuuid Inner Join itemcategory c On i.categoryuuid = c.categoryuuid WHERE b.companyid=" & Me.companyid & " AND b.serial=@serial"
            cmd.Parameters.Clear()
            cmd.Parameters.AddWithValue("@serial", If(SerialNo, ""))

            ' ExecuteScalar gives Nothing when no barcode matches. Callers compare the result with
            ' "", and VB treats Nothing as equal to "".
            result = cmd.ExecuteScalar()

            cmd.Connection.Close()
            Return result
        End If
        Return result
    End Function

    ''' <summary>
    ''' Returns the raw status text, which callers compare with the voucherStatus fields. Offline,
    ''' the left join to itemprice adds no filter, and ExecuteScalar takes the first column of the
    ''' first row.
    ''' </summary>
    Function checkVoucherStatus(ByVal SerialNo As String) As String  'serial
        If Me.online And internet Then
            Dim request As System.Net.WebRequest
            Dim uri As System.Uri = New System.Uri(WELSALIXAdmin3x.varWELSALIXLink + "API/isExistVoucher_status.php")
            request = System.Net.WebRequest.Create(uri)

            request.ContentType = "application/x-www-form-urlencoded"
            request.Method = "POST"
            Dim postData As [Byte]() = System.Text.Encoding.ASCII.GetBytes("key=" + WELSALIXAdmin3x.varAPIKey + "&serial=" + SerialNo)
            request.ContentLength = postData.Length
            Dim requestStream As IO.Stream = request.GetRequestStream()
            requestStream.Write(postData, 0, postData.Length)
            Try
                requestStream.Close()
            Catch ex As Exception
                MsgBox(ex.Message)
            End Try

            Dim response As System.Net.WebResponse
            response = request.GetResponse()
            Dim streamReader As New IO.StreamReader(response.GetResponseStream())
            Dim result As String = generalFile.Strip(streamReader.ReadToEnd().Trim).Trim
            If result <> "" Then
                Return result
            Else
                Return ""
            End If
        ElseIf Not Me.online Then
            Dim cmd As SqlClient.SqlCommand = getCmd()
            cmd.Connection.Open()
            cmd.CommandText = "Select COALESCE(b.status,'') From inventory_barcode b Left Join itemprice p On b.itemuuid = p.itemuuid WHERE b.companyid=" & Me.companyid & " AND b.serial=@serial"
            cmd.Parameters.Clear()
            cmd.Parameters.AddWithValue("@serial", If(SerialNo, ""))
            Dim status As String = cmd.ExecuteScalar()

            cmd.Connection.Close()
            If status <> "" Then
                Return status
            Else
                Return ""
            End If
        End If
        Return False
    End Function

    ''' <summary>
    ''' Fetches the vouchers tied to an item on a detail line. The reply holds records separated by
    ''' "(^|^)", and each record is split on "~~". The first field is returned and the second is
    ''' written to serialuuid_csv.
    ''' </summary>
    Function getVoucherSerialOnline(ByVal posuuid As String, ByVal itemuuid As String, ByRef serialuuid_csv As String) As String
        Dim request As System.Net.WebRequest
        Dim uri As System.Uri = New System.Uri(WELSALIXAdmin3x.varWELSALIXLink + "API/get_vouchers_dtluuid.php")
        request = System.Net.WebRequest.Create(uri)

        request.ContentType = "application/x-www-form-urlencoded"
        request.Method = "POST"
        Dim postData As [Byte]() = System.Text.Encoding.ASCII.GetBytes("key=" + WELSALIXAdmin3x.varAPIKey + "&itemuuid=" + itemuuid + "&dtluuid=" + posuuid)
        request.ContentLength = postData.Length
        Dim requestStream As IO.Stream = request.GetRequestStream()
        requestStream.Write(postData, 0, postData.Length)
        Try
            requestStream.Close()
        Catch ex As Exception
            MsgBox(ex.Message)
        End Try

        Dim response As System.Net.WebResponse
        response = request.GetResponse()
        Dim streamReader As New IO.StreamReader(response.GetResponseStream())
        Dim result As String = generalFile.Strip(streamReader.ReadToEnd().Trim).Trim
        Dim result2 As String() = Split(result, "(^|^)")
        Dim serialuuid As String = ""
        Dim serialuuidCsv As String = ""
        ' Each record overwrites the previous values, so only the last nonempty record is kept.
        For Each s As String In result2
            If s = "" Then
                Continue For
            End If
            Dim details = Split(s, "~~")
            ' A record without "~~" still sets serialuuid from its single field before details(1)
            ' fails. The empty Catch swallows that failure, so serialuuidCsv keeps the earlier
            ' value.
            Try
                serialuuid = details(0)
                serialuuidCsv = details(1)
            Catch ex As Exception

            End Try
        Next
        ' An "Your account expired" reply first passes through the loop as a one-field record and
        ' sets serialuuid to that text. This check then clears it to "" after showing the message.
        If result = "Your account expired" Then
            MsgBox("Your account expired")
            serialuuid = ""
        End If
        serialuuid_csv = serialuuidCsv
        Return serialuuid
    End Function

    ''' <summary>
    ''' The local version of getVoucherSerialOnline. It joins every matching barcode row into
    ''' comma-and-space lists. For example, rows A1/u1 and A2/u2 return "A1, A2" and set
    ''' serialuuid_csv to "u1, u2". With no rows it returns "" and leaves serialuuid_csv as the
    ''' caller passed it.
    ''' </summary>
    Function getVoucherSerialOffline(ByVal posuuid As String, ByVal itemuuid As String, ByRef serialuuid_csv As String) As String
        Dim cmd As SqlClient.SqlCommand = getCmd()
        cmd.Connection.Open()
        cmd.CommandText = "Select serial, serialuuid From inventory_barcode where inventory_barcode.companyid=" & Me.companyid & " and inventory_barcode.itemuuid=@itemuuid and inventory_barcode.dtluuid= @posuuid"
        cmd.Parameters.Clear()
        cmd.Parameters.AddWithValue("@itemuuid", If(itemuuid, ""))
        cmd.Parameters.AddWithValue("@posuuid", If(posuuid, ""))
        Dim barcode As SqlClient.SqlDataReader = cmd.ExecuteReader
        Dim serial_no As String = ""
        While barcode.Read
            If serial_no = "" Then
                serial_no = barcode("serial").ToString
                serialuuid_csv = barcode("serialuuid").ToString
            Else
                serial_no = serial_no & ", " & barcode("serial").ToString
                serialuuid_csv = serialuuid_csv & ", " & barcode("serialuuid").ToString
            End If
        End While
        barcode.Close()
        cmd.Connection.Close()
        Return serial_no
    End Function

    ''' <summary>
    ''' Gets the category through getVoucherCategory, which may go online, then reads that
    ''' category's minimum from the local itemcategory table. A null minimum becomes 0 through
    ''' COALESCE, and Val turns the scalar's text into a Decimal. Returns 0 when no category is
    ''' found.
    ''' </summary>
    Function getVoucherMinimumUsage(ByVal SerialNo As String) As Decimal
        Dim cmd As SqlClient.SqlCommand = getCmd()
        cmd.Connection.Open()
        Dim catuuid As String = getVoucherCategory(SerialNo)
        If catuuid <> "" Then
            cmd.CommandText = "Select COALESCE(c.voucher_minimum_usage,0) From itemcategory c where c.categoryuuid=@catuuid"
            cmd.Parameters.Clear()
            cmd.Parameters.AddWithValue("@catuuid", catuuid)
            Dim value As Decimal = Val(cmd.ExecuteScalar().ToString())
            cmd.Connection.Close()
            Return value
        End If

        Return 0
    End Function

    ''' <summary>
    ''' Returns the serialuuid of a voucher that can still be redeemed, or "" when there is none.
    ''' Online, the reply text is passed back unchanged.
    ''' </summary>
    Function checkVoucher(ByVal SerialNo As String) As String  'serial
        If Me.online And internet Then
            Dim request As System.Net.WebRequest
            Dim uri As System.Uri = New System.Uri(WELSALIXAdmin3x.varWELSALIXLink + "API/isExistVoucher.php")
            request = System.Net.WebRequest.Create(uri)

            request.ContentType = "application/x-www-form-urlencoded"
            request.Method = "POST"
            Dim postData As [Byte]() = System.Text.Encoding.ASCII.GetBytes("key=" + WELSALIXAdmin3x.varAPIKey + "&serial=" + SerialNo)
            request.ContentLength = postData.Length
            Dim requestStream As IO.Stream = request.GetRequestStream()
            requestStream.Write(postData, 0, postData.Length)
            Try
                requestStream.Close()
            Catch ex As Exception
                MsgBox(ex.Message)
            End Try

            Dim response As System.Net.WebResponse
            response = request.GetResponse()
            Dim streamReader As New IO.StreamReader(response.GetResponseStream())
            Dim result As String = generalFile.Strip(streamReader.ReadToEnd().Trim).Trim
            If result <> "" Then
                Return result
            Else
                Return ""
            End If
        ElseIf Not Me.online Then
            Dim cmd As SqlClient.SqlCommand = getCmd()
            cmd.Connection.Open()
            ' Offline, the voucher must be active, have no customer, and have an expiry date that
            ' is empty, null, or not earlier than now. The current time is formatted as yyyy-MM-dd
            ' HH:mm:ss, and text in that format sorts in time order. The c.voucher=1 condition
            ' also drops rows that the left joins leave without a category.
            cmd.CommandText = "Select COALESCE(b.serialuuid,'') From inventory_barcode b Left Join inventoryitem i On b.itemuuid = i.itemuuid Left Join itemcategory c On i.categoryuuid = c.categoryuuid WHERE b.status='active' and (b.customeruuid Is Null or b.customeruuid='')  and (b.expirydate >= '" & Date.Now.ToString("yyyy-MM-dd HH:mm:ss") & "' or b.expirydate is null or b.expirydate='') and c.voucher=1 and b.companyid = " & Me.companyid & " AND b.serial=@serial"
            cmd.Parameters.Clear()
            cmd.Parameters.AddWithValue("@serial", If(SerialNo, ""))

            Dim result As String = cmd.ExecuteScalar()
            cmd.Connection.Close()
            If result <> "" Then
                Return result
            Else
                Return ""
            End If
        End If
        Return False
    End Function
    ''' <summary>
    ''' Always reads the local table, whatever the online setting. A missing row or an empty value
    ''' both return "".
    ''' </summary>
    Function getUnituuid(ByVal itemuuid As String) As String
        Dim cmd As SqlClient.SqlCommand = getCmd()
        cmd.Connection.Open()
        cmd.CommandText = "Select COALESCE(i.usageunituuid,'') From inventoryitem i WHERE  i.itemuuid=@itemuuid and i.companyid = " & Me.companyid
        cmd.Parameters.Clear()
        cmd.Parameters.AddWithValue("@itemuuid", If(itemuuid, ""))
        Dim unituuid As String = cmd.ExecuteScalar()
        cmd.Connection.Close()
        If unituuid <> "" Then
            Return unituuid
        End If
        Return ""
    End Function
    ''' <summary>
    ''' Returns the item id for a serial. The offline query matches only when the item's category
    ''' has voucher=1.
    ''' </summary>
    Function getItemuuid(ByVal SerialNo As String) As String  'serial
        If Me.online And internet Then
            Dim request As System.Net.WebRequest
            Dim uri As System.Uri = New System.Uri(WELSALIXAdmin3x.varWELSALIXLink + "API/get_voucher_itemuuid.php")
            request = System.Net.WebRequest.Create(uri)

            request.ContentType = "application/x-www-form-urlencoded"
            request.Method = "POST"
            Dim postData As [Byte]() = System.Text.Encoding.ASCII.GetBytes("key=" + WELSALIXAdmin3x.varAPIKey + "&serial=" + SerialNo)
            request.ContentLength = postData.Length
            Dim requestStream As IO.Stream = request.GetRequestStream()
            requestStream.Write(postData, 0, postData.Length)
            Try
                requestStream.Close()
            Catch ex As Exception
                MsgBox(ex.Message)
            End Try

            Dim response As System.Net.WebResponse
            response = request.GetResponse()
            Dim streamReader As New IO.StreamReader(response.GetResponseStream())
            Dim itemuuid As String = generalFile.Strip(streamReader.ReadToEnd().Trim).Trim
            If itemuuid <> "" Then
                Return itemuuid
            Else
                Return ""
            End If
        ElseIf Not Me.online Then
            Dim cmd As SqlClient.SqlCommand = getCmd()
            cmd.Connection.Open()
            cmd.CommandText = "Select COALESCE(b.itemuuid,'') From inventory_barcode b Left Join inventoryitem i On b.itemuuid = i.itemuuid Left Join itemcategory c On i.categoryuuid = c.categoryuuid WHERE c.voucher=1 and b.companyid = " & Me.companyid & " AND b.serial=@serial"
            cmd.Parameters.Clear()
            cmd.Parameters.AddWithValue("@serial", If(SerialNo, ""))
            Dim itemuuid As String = cmd.ExecuteScalar()
            cmd.Connection.Close()
            If itemuuid <> "" Then
                Return itemuuid
            Else
                Return ""
            End If
        End If
        Return False
    End Function
    ''' <summary>
    ''' Unlike most queries in this class, this lookup is not filtered by companyid.
    ''' </summary>
    Function getItemcode(ByVal itemuuid As String) As String
        Dim cmd As SqlClient.SqlCommand = getCmd()
        cmd.Connection.Open()
        cmd.CommandText = "Select COALESCE(i.itemcode,'') From inventoryitem i where i.itemuuid =@itemuuid"
        cmd.Parameters.Clear()
        cmd.Parameters.AddWithValue("@itemuuid", If(itemuuid, ""))
        Dim result As String = cmd.ExecuteScalar()
        cmd.Connection.Close()
        If result <> "" Then
            Return result
        Else
            Return ""
        End If
    End Function
    ''' <summary>
    ''' Sends each of this company's barcode rows flagged offline='1' to update_serial.php, one POST
    ''' per row. The replies are read but not checked, and the method always returns False. If
    ''' GetResponse raises an exception, the flags are not cleared, so those rows are sent again on
    ''' the next run.
    ''' </summary>
    Function uploadSerialStatus() As Object
        Dim cmd As SqlClient.SqlCommand = getCmd()
        cmd.Connection.Open()
        cmd.CommandText = "SELECT dtluuid, updated_date, customeruuid,serialuuid,status from inventory_barcode b WHERE b.companyid=" & Me.companyid & " AND offline='1'"
        Dim r As SqlClient.SqlDataReader = cmd.ExecuteReader
        Dim no As Integer = 1
        ' The label's original text is kept so each pass shows that text plus the current count.
        ' On the third row, for example, the label reads the original text, a line break and "3".
        Dim keepLabel As String = tLabel
        While r.Read

            tLabel = keepLabel & vbCrLf & no
            no = no + 1

            Dim request As System.Net.WebRequest
            Dim uri As System.Uri = New System.Uri(WELSALIXAdmin3x.varWELSALIXLink + "API/update_serial.php")
            request = System.Net.WebRequest.Create(uri)

            request.ContentType = "application/x-www-form-urlencoded"
            request.Method = "POST"
            Dim updated_dateStr As String = ""
            ' An empty date is sent as "". If TryParse fails, updated_dateTmp keeps
            ' DateTime.MinValue and is sent as "0001-01-01 00:00:00".
            Try
                Dim updated_date As String = r("updated_date").ToString()
                If updated_date <> "" Then
                    Dim updated_dateTmp As DateTime
                    Date.TryParse(updated_date, updated_dateTmp)
                    updated_dateStr = updated_dateTmp.ToString("yyyy-MM-dd HH:mm:ss")
                End If
            Catch ex As Exception

            End Try
            Dim postData As [Byte]() = System.Text.Encoding.ASCII.GetBytes("key=" + WELSALIXAdmin3x.varAPIKey + "&dtluuid=" & r("dtluuid") & "&updated_date=" & updated_dateStr & "&customeruuid=" & r("customeruuid") & "&status=" & r("status") & "&serialuuid=" & r("serialuuid"))
            request.ContentLength = postData.Length
            Dim requestStream As IO.Stream = request.GetRequestStream()
            requestStream.Write(postData, 0, postData.Length)
            Try
                requestStream.Close()
            Catch ex As Exception
                MsgBox(ex.Message)
            End Try

            Dim response As System.Net.WebResponse
            response = request.GetResponse()
            Dim streamReader As New IO.StreamReader(response.GetResponseStream())
            Dim result As String = generalFile.Strip(streamReader.ReadToEnd().Trim).Trim

        End While
        r.Close()
        ' Clears the flag on every row with offline=1 in the table, with no companyid filter, once
        ' the loop has sent this company's rows.
        cmd.CommandText = "update inventory_barcode set offline=0 where offline=1"
        cmd.ExecuteNonQuery()
        cmd.Connection.Close()
        Return False
    End Function

    ''' <summary>
    ''' Returns customer_voucher rows whose from/to range contains the number, for example 150
    ''' against a row from 100 to 199. Rows with offline '3' are excluded. A row passes the expiry
    ''' check when its expiry is null, later than now, or in a year before 2010. The query is passed
    ''' through ixlavel.tsql_mysql.t_my_select before the adapter fills the table. No match gives an
    ''' empty DataTable.
    ''' </summary>
    Public Function checkVoucherInRange(ByVal vouchrNo As Integer) As DataTable
        Dim qStr As String = ""
        qStr = "select cvoucheruuid, value, valuetype from customer_voucher where (cvoucher_from <= '" & vouchrNo & "' and cvoucher_to >= '" & vouchrNo & "') and (offline != '3' or offline is null) and (datepart(year, expiry_date) < 2010 or expiry_date is null or expiry_date > '" & Date.Now.ToString("yyyy-MM-dd HH:mm:ss") & "');"
        qStr = ixlavel.tsql_mysql.t_my_select(qStr)

        Dim vouchrDT As New DataTable
        Dim vouchrDA As SqlClient.SqlDataAdapter = getAdp(qStr)
        vouchrDA.Fill(vouchrDT)
        Return vouchrDT
    End Function

    ''' <summary>
    ''' Counts payment rows for this voucher number, leaving out rows with offline '3' and rows
    ''' whose POS is voided. Because of the left join, a payment with no POS row counts as not
    ''' voided.
    ''' </summary>
    Public Function checkUsedVoucherOffline(ByVal voucherNo As Integer) As Boolean
        Dim vUsedCheck = False
        Dim cmd As SqlClient.SqlCommand = getCmd()
        cmd.Connection.Open()
        Dim qStr As String = ""
        qStr = "select count(cpvoucheruuid) from pos_payment_cvoucher ppc left join pos p on p.posuuid = ppc.posuuid where cvoucherno = '" & voucherNo & "' and (ppc.offline != '3' or ppc.offline is null) and (p.void = '0' or p.void is null);"
        cmd.CommandText = qStr
        Dim getCpctr As Integer = 0
        Try
            ' If the query fails, the voucher is reported as used, so a lookup error blocks reuse
            ' rather than allowing it.
            getCpctr = cmd.ExecuteScalar()
        Catch ex As Exception
            vUsedCheck = True
        End Try

        cmd.Connection.Close()

        If getCpctr > 0 Then
            vUsedCheck = True
        End If

        Return vUsedCheck
    End Function

    ''' <summary>
    ''' When varCouponAttachOnly is set, the number must appear in pos_attach.attach_dtl on a row
    ''' without offline '3'. When the setting is off, the method always returns True.
    ''' </summary>
    Public Function checkValidVoucherOffline(ByVal voucherNo As Integer) As Boolean
        If WELSALIXAdmin3x.varCouponAttachOnly Then
            Dim cmd As SqlClient.SqlCommand = getCmd()
            cmd.Connection.Open()
            Dim qStr As String = ""
            qStr = "select count(attachuuid) from pos_attach where attach_dtl = '" & voucherNo & "' and (offline <> '3' or offline is null);"
            cmd.CommandText = qStr
            Dim getCpctr As Integer = 0

            getCpctr = cmd.ExecuteScalar()
            cmd.Connection.Close()

            If getCpctr > 0 Then
                Return True
            Else
                Return False
            End If
        End If

        Return True
    End Function

    ''' <summary>
    ''' Holds the status strings compared with the barcode status column and the API reply. They are
    ''' Shared fields rather than constants, so other code can reassign them, and none is the empty
    ''' string.
    ''' </summary>
    Class voucherStatus
        Public Shared active As String = "active"
        Public Shared deactive As String = "deactive"
        Public Shared sold As String = "sold"
        Public Shared used As String = "used"
        Public Shared none As String = ""
    End Class
End Class
