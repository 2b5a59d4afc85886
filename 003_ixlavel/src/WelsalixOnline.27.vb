' Reads item pricing, item cost, option prices and customer phone numbers from SQL Server, and
' talks to the remote web API to upload files, download item images, import a voucher list and
' export offline inventory transactions. Each database member gets a command from getCmd, opens
' that command's connection, runs its query and closes the connection before returning. Most
' queries are limited to the class-wide companyid. Every web call builds its URL from
' varWELSALIXLink and sends apikey as the key form field. ExportAdjustment keeps a reader open on
' one connection while it updates rows through a second command.
Imports System.IO
Imports System.Net
Imports System.Text
Imports MySql.Data.MySqlClient
Imports System.Data.SqlClient
Imports System.Web

Partial Public Class WelsalixOnline

    ''' <summary>
    ''' Returns whether the matching itemprice row allows price changes. The COALESCE turns a null
    ''' flag into 0, and the Integer conversion of an empty scalar also gives 0, so an item with no
    ''' row returns False.
    ''' </summary>
    Function getItemChangePricePermisssion(itemuuid As String, priceuuid As String) As Boolean
        Dim ls_price As String = "", li_ret As Integer

        Dim sqlComm As SqlCommand = getCmd()
        sqlComm.Connection.Open()

        ls_price = ""
        ' When priceuuid is empty the query filters only by item and company. If several price
        ' rows then match, ExecuteScalar takes the value from the first one.
        If priceuuid <> "" Then
            ls_price = " and priceuuid = @priceuuid "
            sqlComm.Parameters.AddWithValue("@priceuuid", priceuuid)
        End If
        sqlComm.CommandText = "Select COALESCE(pricechangeable, 0) from itemprice where itemuuid=@itemuuid " & ls_price & " and companyid=@companyid"
        sqlComm.Parameters.AddWithValue("@itemuuid", If(itemuuid, ""))
        sqlComm.Parameters.AddWithValue("@companyid", If(companyid, ""))
        ' Example: a pricechangeable of 1 gives True, and a null flag gives 0 and so False.
        li_ret = sqlComm.ExecuteScalar()
        sqlComm.Connection.Close()
        If li_ret = 0 Then
            Return False
        Else
            Return True
        End If
    End Function

    ''' <summary>
    ''' Returns the customer's office_no. The COALESCE turns a null number into an empty string.
    ''' </summary>
    Function getPhoneNumber(customeruuid As String) As String
        Dim mySelectQuery As String = "Select COALESCE(office_no,'') as phoneno From customer where companyid=@companyid and customeruuid=@customeruuid"
        Dim sqlComm As SqlCommand = getCmd()
        sqlComm.Connection.Open()

        sqlComm.CommandText = mySelectQuery
        sqlComm.Parameters.AddWithValue("@companyid", If(companyid, ""))
        sqlComm.Parameters.AddWithValue("@customeruuid", If(customeruuid, ""))
        getPhoneNumber = sqlComm.ExecuteScalar()
        sqlComm.Connection.Close()
    End Function

    ''' <summary>
    ''' Picks at most one price row for the item, either at the given location or flagged allbranch,
    ''' and derives the cost text from that row's costtype.
    ''' </summary>
    Function getItemCost(itemuuid As String, locuuid As String) As String
        Dim mySelectQuery As String = "Select top(1) COALESCE(cost, 0) as cost, COALESCE(average_cost, 0) as average_cost, costtype, price from  itemprice where companyid=@companyid and itemuuid=@itemuuid and (locuuid=@locuuid or allbranch = '1')"

        Dim sqlComm As SqlCommand = getCmd()
        sqlComm.Connection.Open()

        sqlComm.CommandText = mySelectQuery
        sqlComm.Parameters.AddWithValue("@companyid", If(companyid, ""))
        sqlComm.Parameters.AddWithValue("@itemuuid", If(itemuuid, ""))
        sqlComm.Parameters.AddWithValue("@locuuid", If(locuuid, ""))

        ' The command text is replaced by the output of t_my_select before the reader runs.
        sqlComm.CommandText = tsql_mysql.t_my_select(sqlComm.CommandText)


        Dim myReader6 As SqlDataReader = sqlComm.ExecuteReader

        ' Stays "0.00" when no row exists: Read returns False, reading a column then throws, and
        ' the empty Catch keeps this default.
        getItemCost = "0.00"
        myReader6.Read()
        Try
            If myReader6("costtype").ToString = "Average Cost" Then
                getItemCost = myReader6("average_cost").ToString
            Else
                If myReader6("costtype").ToString = "Fix Cost" Then
                    getItemCost = myReader6("cost").ToString
                Else
                    ' Percent cost is a percentage of price. Example: price 200 and cost 15 give
                    ' 200 * 15 / 100 = 30, returned as "30". Any other costtype falls back to
                    ' cost.
                    If myReader6("costtype").ToString = "Percent Cost" Then
                        getItemCost = CDbl(myReader6("price").ToString) * CDbl(myReader6("cost").ToString) / 100
                    Else
                        getItemCost = myReader6("cost").ToString
                    End If

                End If
            End If

        Catch ex As Exception
        End Try

        myReader6.Close()
        sqlComm.Connection.Close()
    End Function

    ''' <summary>
    ''' Looks up the price by item_group id alone, without a companyid filter. Val turns the scalar
    ''' into a Double.
    ''' </summary>
    Function getOptionPrice(optionuuid As String) As Double
        Dim mySelectQuery As String = "Select COALESCE(price,0) from item_group where itemgroupuuid = @optionuuid"

        Dim sqlComm As SqlCommand = getCmd()
        sqlComm.Connection.Open()

        sqlComm.CommandText = mySelectQuery
        sqlComm.Parameters.AddWithValue("@optionuuid", If(optionuuid, ""))
        getOptionPrice = Val(sqlComm.ExecuteScalar)
        sqlComm.Connection.Close()
    End Function

    ''' <summary>
    ''' Builds a multipart/form-data POST by hand: a header part naming the form field imgfile, the
    ''' raw file bytes, then the closing boundary. The random file name serves as the boundary.
    ''' </summary>
    Function SubmitFile(m_url As String, m_FilePath As String) As String

        Dim ls_filePath As String
        Dim bytesp, bytesPostData, bytes2 As Byte()
        ls_filePath = Trim(m_FilePath)

        ' A blank path shows a message and returns an empty string without contacting the server.
        Select Case ls_filePath
            Case ""
                MsgBox("No file selected, upload failed")
                Return ""
        End Select

        Dim url As String = m_url
        Dim param As String = System.IO.Path.GetRandomFileName


        Dim postHeader As StringBuilder = New StringBuilder
        postHeader.AppendLine("--" & param)
        postHeader.Append("Content-Disposition: form-data; name=" & Chr(34) & "imgfile" & Chr(34) & ";")
        postHeader.AppendFormat("filename=""{0}""", System.IO.Path.GetFileName(m_FilePath))
        postHeader.AppendLine()
        postHeader.AppendLine("Content-Type: application/octet-stream")
        postHeader.AppendLine()
        bytesp = System.Text.Encoding.UTF8.GetBytes(postHeader.ToString)
        bytesPostData = System.Text.Encoding.ASCII.GetBytes(vbCrLf & "--" & param & "--" & vbCrLf)

        Dim request As HttpWebRequest = WebRequest.Create(url)
        request.ContentType = "multipart/form-data; boundary=" & param
        ' ContentLength must equal the exact byte count written below: header bytes, plus file
        ' length, plus trailer bytes.
        request.ContentLength = bytesp.Length + (New System.IO.FileInfo(m_FilePath)).Length + bytesPostData.Length
        request.Method = "POST"

        Dim strm As Stream = request.GetRequestStream
        strm.Write(bytesp, 0, bytesp.Length)

        bytes2 = My.Computer.FileSystem.ReadAllBytes(m_FilePath)
        strm.Write(bytes2, 0, bytes2.Length)
        strm.Write(bytesPostData, 0, bytesPostData.Length)
        strm.Close()

        Dim response As HttpWebResponse = request.GetResponse()
        ' Return the string response
        Dim rspstrm As Stream = response.GetResponseStream


        Dim buflength As Integer = 80000
        Dim Buffer As Byte()
        Dim ret As String

        ' New Byte(80000) holds 80001 bytes. Only one Read is made, so a longer or slower response
        ' may arrive only in part, and the unused bytes stay zero.
        Buffer = New Byte(buflength) {}
        rspstrm.Read(Buffer, 0, buflength)
        ret = New String(System.Text.Encoding.ASCII.GetChars(Buffer))
        ' Keeps only letters, digits and the characters ~ . space - : ( ) ^ |, which removes the
        ' zero padding and any line breaks before trimming.
        ret = System.Text.RegularExpressions.Regex.Replace(ret, "[^a-zA-Z0-9\~\. \-\:\(\)\^\|]", "")
        SubmitFile = Trim(ret)

    End Function
    ''' <summary>
    ''' Saves the URL content as dest_file_path\itemuuid. The ".jpg" extension is added unless ext
    ''' is True.
    ''' </summary>
    Function download_file(m_url As String, itemuuid As String, dest_file_path As String, Optional ext As Boolean = False) As String

        Dim filename As String = String.Empty
        Dim url As String = String.Empty
        Try

            Dim wc As New System.Net.WebClient()

            url = m_url
            If ext = True Then
                filename = itemuuid
            Else
                filename = itemuuid & ".jpg"
            End If


            If Not My.Computer.FileSystem.DirectoryExists(dest_file_path) Then
                MkDir(dest_file_path)
            End If


            ' An existing file is not downloaded again. Its path is returned as it is.
            If File.Exists(dest_file_path & "\" & filename) = False Then
                Dim ss As String = dest_file_path & "\" & filename
                wc.DownloadFile(url, dest_file_path & "\" & filename)
                Dim result As Boolean = True
                Dim sr As New StreamReader(dest_file_path & "\" & filename)

                ' Reads the downloaded file as text lines. Any line containing "Notice" marks the
                ' download as bad, and the file is deleted below.
                Do While sr.EndOfStream = False
                    Dim data As String = sr.ReadLine
                    If data.Contains("Notice") Then
                        result = False
                        Exit Do
                    End If
                Loop

                sr.Close()

                If result = False Then
                    File.Delete(dest_file_path & "\" & filename)
                End If
            End If


        Catch ex2 As HttpListenerException
            MsgBox(ex2.Message)
        Catch ex As Exception 'for other exceptions
            MsgBox(ex.Message)
        End Try
        ' Returns the expected path even when the download failed or the file was deleted. Errors
        ' are only shown in a message box.
        Return dest_file_path & "\" & filename
    End Function

    Sub updateImagePath(path As String, itemuuid As String)
        Dim sqlComm As SqlCommand = getCmd()
        sqlComm.Connection.Open()

        ' Each backslash becomes "\/" before storing. Example: C:\img\a.jpg is stored as
        ' C:\/img\/a.jpg. The update filters by itemuuid only.
        path = path.Replace("\", "\/")
        sqlComm.CommandText = "Update inventoryitem set inv_imagepath=@path where itemuuid = @itemuuid"
        sqlComm.Parameters.AddWithValue("@path", path)
        sqlComm.Parameters.AddWithValue("@itemuuid", If(itemuuid, ""))


        sqlComm.ExecuteNonQuery()
        sqlComm.Connection.Close()
    End Sub


    Sub ImportVoucher()
        Dim sqlComm As SqlCommand = getCmd()
        sqlComm.Connection.Open()

        ' The import runs only when getPermission returns False for perm_Voucher_online.
        If Not getPermission(perm_Voucher_online) Then

            Dim strm As Stream
            Dim bytes As Byte()
            Dim strmreader As StreamReader
            Dim result As String
            Dim strs() As String
            Dim param() As String
            Dim uri As Uri = New Uri(varWELSALIXLink & "API/get_vouchers.php")

            Dim req As WebRequest = WebRequest.Create(uri)
            req.ContentType = "application/x-www-form-urlencoded"
            req.Method = "POST"
            bytes = System.Text.Encoding.ASCII.GetBytes("key=" & apikey)
            req.ContentLength = bytes.Length
            strm = req.GetRequestStream
            strm.Write(bytes, 0, bytes.Length)
            Try
                strm.Close()
            Catch ex2 As Exception
                MsgBox(ex2.Message)
            End Try

            ' Clears every inventory_barcode row, without a company filter, before the response is
            ' read.
            sqlComm.CommandText = "Delete from inventory_barcode"
            sqlComm.ExecuteNonQuery()

            Dim response As WebResponse = req.GetResponse()
            strmreader = New StreamReader(response.GetResponseStream)

            result = strmreader.ReadToEnd.Trim()
            result = string_func_cls.Strip(result).Trim()
            ' Records are separated by "(^|^)" and fields by "~~". Example: "a~~b~~c~~d" stores a
            ' as grouppermissionid, b as functionid and d as function_allow. The third field is
            ' not used.
            strs = Split(result, "(^|^)", -1)
            For Each s1 As String In strs
                If s1 = "" Then
                    Continue For
                End If
                ' This message ends the import. Rows inserted before it are kept.
                If s1 = "Your account expired." Then
                    Exit For
                End If
                param = Split(s1, "~~", -1)
                sqlComm.CommandText = "INSERT INTO inventory_barcode " _
                                       & "(companyid,grouppermissionid,functionid,function_allow)" _
                                       & "values" _
                                       & " (@companyid,@grouppermissionid,@functionid,@function_allow)"
                ' The same command is reused for every record, so old parameters must be cleared
                ' before adding new ones.
                sqlComm.Parameters.Clear()
                sqlComm.Parameters.AddWithValue("@companyid", If(companyid, ""))
                sqlComm.Parameters.AddWithValue("@grouppermissionid", param(0).ToString)
                sqlComm.Parameters.AddWithValue("@functionid", param(1).ToString)
                sqlComm.Parameters.AddWithValue("@function_allow", param(3))
                sqlComm.ExecuteNonQuery()
            Next

        End If
        sqlComm.Connection.Close()

    End Sub

    ''' <summary>
    ''' Posts each pending offline transaction to the API. tLabel is passed by reference so the
    ''' caller sees a running count appended to its original text.
    ''' </summary>
    Sub ExportAdjustment(ByRef tLabel As String)

        Dim sqlComm As SqlCommand = getCmd()
        sqlComm.Connection.Open()
        ' A second command on its own connection runs the updates, because the reader on the first
        ' connection stays open for the whole loop.
        Dim sqlComm1 As SqlCommand = getCmd()
        sqlComm1.Connection.Open()

        Dim FILE_NAME As String = Application.StartupPath & "\WELSALIX-client.exe"
        Dim fileVersion As System.Diagnostics.FileVersionInfo
        fileVersion = System.Diagnostics.FileVersionInfo.GetVersionInfo(FILE_NAME)

        ' Selects rows whose offline flag is '1' or '8', with the item's physicalcheck from a left
        ' join.
        sqlComm.CommandText = "Select t.transactiondate, t.locuuid, t.itemuuid, t.itemqty, t.description, t.refuuid, t.transactionuuid, t.itemprice, t.balanceuuid, t.priceuuid, t.refuuid, t.refuuid1, t.currentqty, i.physicalcheck, t.refuuid2, t.offline, coalesce(t.customeruuid, '') as customeruuid From inventoryitem_transaction t left join inventoryitem i on i.itemuuid = t.itemuuid where (t.offline = '1' or t.offline = '8');"
        Dim dtr As SqlDataReader = sqlComm.ExecuteReader()
        Dim i As Integer = 1
        Dim tStr As String = tLabel
        While dtr.Read

            tLabel = tStr & vbNewLine & i
            i += 1


            Dim uri As Uri = New Uri(varWELSALIXLink & "API/set_adjustment.php")
            Dim req As WebRequest = WebRequest.Create(uri)
            req.ContentType = "application/x-www-form-urlencoded"
            req.Method = "POST"
            Dim dates As DateTime
            Dim sdate As String

            Try
                ' If TryParse fails, dates keeps DateTime.MinValue, so "0001-01-01 00:00:00" is
                ' sent.
                DateTime.TryParse(dtr("transactiondate").ToString, dates)
                sdate = dates.ToString("yyyy-MM-dd HH:mm:ss")
            Catch ex As Exception
                sdate = ""
            End Try

            ' Column values are joined into the form body as plain text and encoded as ASCII.
            Dim bytes As Byte() = System.Text.Encoding.ASCII.GetBytes("key=" & apikey & "&transactiondate=" & sdate & "&locuuid=" & dtr("locuuid") & _
            "&itemuuid=" & dtr("itemuuid") & "&qty=" & dtr("itemqty") & _
            "&desc=" & dtr("description") & "&refuuid=" & dtr("refuuid") & "&transactionuuid=" & dtr("transactionuuid") & _
            "&itemprice=" & dtr("itemprice") & "&balanceuuid=" & dtr("balanceuuid") & "&priceuuid=" & dtr("priceuuid") & _
                                "&refuuid2=" & dtr("refuuid2") & "&refuuid1=" & dtr("refuuid1") & _
            "&currentqty=" & dtr("currentqty") & "&client_version=" & fileVersion.FileVersion.ToString.Replace(".", "") & _
            "&physicalcheck=" & dtr("physicalcheck") & "&customeruuid=" & dtr("customeruuid") & "&offline=" & dtr("offline"))

            req.ContentLength = bytes.Length
            Dim strm As Stream
            strm = req.GetRequestStream
            strm.Write(bytes, 0, bytes.Length)
            Try
                strm.Close()
            Catch ex2 As Exception
                MsgBox(ex2.Message)
            End Try

            Dim resp As WebResponse = req.GetResponse()
            Dim strmreader As StreamReader = New StreamReader(resp.GetResponseStream)
            ' The response text is read but not checked. The row is marked below whatever the
            ' server replied.
            Dim respstr As String = strmreader.ReadToEnd

            ' Only rows with offline 1 become 4. Rows with offline 8 are left unchanged, so they
            ' are sent again on every run.
            If dtr("transactionuuid") <> "" Then
                sqlComm1.CommandText = "update inventoryitem_transaction set offline = '4' where offline=1 and transactionuuid = @transactionuuid"
                sqlComm1.Parameters.Clear()
                sqlComm1.Parameters.AddWithValue("@transactionuuid", dtr("transactionuuid"))
                sqlComm1.ExecuteNonQuery()
            End If

        End While
        dtr.Close()
        ' After the loop, every remaining row with offline 1 is also set to 4, including rows with
        ' an empty transactionuuid.
        sqlComm.CommandText = "update inventoryitem_transaction set offline = '4' where offline=1"
        sqlComm.ExecuteNonQuery()

        sqlComm.Connection.Close()
        sqlComm1.Connection.Close()

    End Sub

End Class
