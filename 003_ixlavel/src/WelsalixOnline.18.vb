' Synchronizes item-group links and item prices between the local SQL Server database and the
' remote web API. uploaditem_group_item reads local item_group_item rows with offline = 1 and
' posts each one to the insert endpoint, then clears that flag. It then posts rows with offline =
' 3 to the delete endpoint and removes them locally for this companyid. importPrice downloads
' every price for locuuid and clears this branch's local prices, except rows with offline = 3. It
' then inserts each downloaded record whose priceuuid is not already present. Both methods open
' the getCmd connection first and close it last, and report progress through the ByRef tLabel.
Imports System.IO
Imports System.Data.SqlClient
Imports MySql.Data.MySqlClient
Partial Public Class WelsalixOnline
    ''' <summary>
    ''' Pushes pending local inserts, then pending local deletes, to the server; the insert pass
    ''' must finish before the flag is reset to 0.
    ''' </summary>
    Public Sub uploaditem_group_item(ByRef tLabel As String)
        Dim varCmd As SqlClient.SqlCommand
        Dim varDr As SqlClient.SqlDataReader
        Dim igroupuuid As String
        Dim myuri As Uri

        varCmd = getCmd()
        varCmd.Connection.Open()

        myuri = New Uri(varWELSALIXLink & "API/set_item_group_item_insert.php")

        ' offline = 1 marks rows created locally that the server has not received yet.
        varCmd.CommandText = "select * from item_group_item where offline = 1"
        varDr = varCmd.ExecuteReader()
        Dim id_ins As String = ""

        ' x is not reset between the two loops, so numbering continues: with 3 insert rows, the
        ' first delete row shows 4.
        Dim x As Integer = 1
        Dim tp_tlabeltext As String = tLabel
        Do While varDr.Read()
            ' tLabel is ByRef, so the caller's variable becomes the original text, a line break
            ' and the running row number.
            tLabel = tp_tlabeltext & vbCrLf & x
            x = x + 1

            ' A new request is built for each row because a WebRequest can be sent only once.
            Dim request As System.Net.WebRequest = System.Net.WebRequest.Create(myuri)
            request.ContentType = "application/x-www-form-urlencoded"
            request.Method = "POST"

            ' The form body pairs apikey with the link's three identifiers and its optional and
            ' default flags, in row column order.
            Dim postData As String = "key=" & apikey _
            & "&igroupuuid=" & varDr("igroupuuid").ToString _
            & "&item_groupuuid=" & varDr("item_groupuuid").ToString _
            & "&itemuuid=" & varDr("itemuuid").ToString _
            & "&optional=" & varDr("optional").ToString _
            & "&default=" & varDr("default").ToString

            Dim byteArray() As Byte = System.Text.Encoding.ASCII.GetBytes(postData)

            Dim dataStream As IO.Stream = Nothing
            Dim results As String = Nothing
            ' Any failure while sending or reading the reply is swallowed here, so one bad row
            ' does not stop the remaining rows.
            Try
                ' Set the ContentLength property of the WebRequest.
                request.ContentLength = byteArray.Length
                ' Get the request stream.
                dataStream = request.GetRequestStream()

                ' Write the data to the request stream.
                dataStream.Write(byteArray, 0, byteArray.Length)
                If id_ins = "" Then
                    id_ins = "'" & varDr("igroupuuid").ToString & "'"
                Else
                    id_ins = id_ins & ",'" & varDr("igroupuuid").ToString & "'"
                End If

                ' GetResponse actually sends the request and blocks until the server answers; the
                ' reply text is read but not checked.
                Dim response As System.Net.WebResponse = request.GetResponse()
                Dim reader As New StreamReader(response.GetResponseStream)
                results = string_func_cls.Strip(reader.ReadToEnd.Trim()).Trim

            Catch ex As Exception

            End Try

            ' If GetRequestStream threw, dataStream is still Nothing; this Try absorbs the
            ' resulting error on Close.
            Try
                dataStream.Close()
            Catch ExpR As Exception
            End Try
        Loop
        ' The reader must be closed before the same command can run another statement on this
        ' connection.
        varDr.Close()

        ' This runs for all offline = 1 rows once the loop ends, whatever each post returned, so
        ' those rows are not sent again.
        varCmd.CommandText = "update item_group_item set offline = 0 where offline=1"
        varCmd.ExecuteNonQuery()

        myuri = New Uri(varWELSALIXLink & "API/set_item_group_item_delete.php")
        ' offline = 3 marks rows deleted locally whose deletion the server has not received yet.
        varCmd.CommandText = "select * from item_group_item where offline = 3"
        varDr = varCmd.ExecuteReader
        id_ins = ""

        Do While varDr.Read()
            tLabel = tp_tlabeltext & vbCrLf & x
            x = x + 1

            Dim request As System.Net.WebRequest = System.Net.WebRequest.Create(myuri)
            request.ContentType = "application/x-www-form-urlencoded"
            request.Method = "POST"

            ' The delete post sends the same identifying fields as the insert post, but not
            ' default.
            Dim postData As String = "key=" & apikey _
            & "&igroupuuid=" & varDr("igroupuuid").ToString _
            & "&item_groupuuid=" & varDr("item_groupuuid").ToString _
            & "&itemuuid=" & varDr("itemuuid").ToString _
            & "&optional=" & varDr("optional").ToString

            Dim byteArray() As Byte = System.Text.Encoding.ASCII.GetBytes(postData)

            Dim dataStream As IO.Stream = Nothing
            Dim results As String = Nothing
            Try
                ' Set the ContentLength property of the WebRequest.
                request.ContentLength = byteArray.Length
                ' Get the request stream.
                dataStream = request.GetRequestStream()

                ' Write the data to the request stream.
                dataStream.Write(byteArray, 0, byteArray.Length)

                Dim response As System.Net.WebResponse = request.GetResponse()
                Dim reader As New StreamReader(response.GetResponseStream)
                results = string_func_cls.Strip(reader.ReadToEnd.Trim()).Trim

            Catch ex As Exception

            End Try

            Try
                dataStream.Close()
            Catch ExpR As Exception
            End Try
        Loop
        varDr.Close()
        ' Local removal is limited to the current companyid, which is the only parameter this
        ' command has used. Parameters.Clear guards against leftovers from earlier commands.
        varCmd.CommandText = "delete from item_group_item where offline=3 and companyid=@companyid"
        varCmd.Parameters.Clear()
        varCmd.Parameters.AddWithValue("@companyid", companyid)
        varCmd.ExecuteNonQuery()
        varCmd.Connection.Close()
    End Sub
    ''' <summary>
    ''' Returns -1 on both completed paths: an empty or expired reply, and a finished import. Errors
    ''' from the request or from the database are not caught and reach the caller.
    ''' </summary>
    Public Function importPrice(ByRef tLabel As String) As Integer
        Dim varCmd As SqlClient.SqlCommand
        Dim varDr As SqlClient.SqlDataReader
        Dim myuri As Uri


        Dim varUrl As String
        Dim varUrl2 As String

        varCmd = getCmd()
        varCmd.Connection.Open()

        myuri = New Uri(varWELSALIXLink & "APIv2/get_item_price_all.php")


        Dim request As System.Net.WebRequest = System.Net.WebRequest.Create(myuri)
        request.ContentType = "application/x-www-form-urlencoded"
        request.Method = "POST"

        ' The server selects prices by apikey and the branch in locuuid.
        Dim postData As String = "key=" & apikey & "&locuuid=" & locuuid
        Dim byteArray() As Byte = System.Text.Encoding.ASCII.GetBytes(postData)

        Dim dataStream As IO.Stream
        dataStream = Nothing
        Dim results As String = Nothing
        ' Only the Close below is guarded; failures while opening or writing the request stream
        ' propagate.
        request.ContentLength = byteArray.Length
        dataStream = request.GetRequestStream()
        dataStream.Write(byteArray, 0, byteArray.Length)
        Try
            dataStream.Close()
        Catch ExpR As Exception
            ' A failed Close is shown to the user, and the import then continues.
            MsgBox(ExpR.Message)
        End Try

        Dim response As System.Net.WebResponse = request.GetResponse()
        Dim reader As New StreamReader(response.GetResponseStream)
        ' The stripped reply is passed to gUnZip_php; records are split on "(^|^)" and fields
        ' later on "~~".
        varUrl = string_func_cls.Strip(reader.ReadToEnd.Trim()).Trim
        varUrl2 = gUnZip_php(varUrl)
        Dim jValue() As String = Split(varUrl2, "(^|^)")
        ' The check uses the raw reply before any local change, so an empty reply or the expiry
        ' message leaves itemprice untouched.
        If varUrl = "" Or varUrl = "Your account expired." Then
            importPrice = -1
            Exit Function
        End If
        ' Rows with offline = 3 survive, but rows with a null offline do not. The scope is this
        ' branch plus every all-branch price, which the download replaces.
        varCmd.CommandText = "DELETE FROM itemprice where (offline !=3 or offline is null) and (locuuid = @locuuid or allbranch=1)"
        varCmd.Parameters.Clear()
        varCmd.Parameters.AddWithValue("@locuuid", locuuid)
        varCmd.ExecuteNonQuery()
        Dim x As Integer = 1

        Dim tp_tlabeltext As String = tLabel
        ' Empty records, such as the one after a trailing separator, are skipped without advancing
        ' the counter.
        For Each tString As String In jValue
            If tString = "" Then Continue For

            tLabel = tp_tlabeltext & vbCrLf & x
            x = x + 1
            ' Fields are positional; each record needs at least 47 fields (indices 0 to 46), or
            ' indexing throws outside any Try.
            Dim b() As String = Split(tString, "~~")
            Dim tallbranch As String = "0"
            ' Only the exact text "1" yields 1; blank or any other value is stored as 0.
            If b(23) = "1" Then
                tallbranch = "1"
            End If
            Dim tallcateg As String = "0"
            If b(24) = "1" Then
                tallcateg = "1"
            End If
            Dim ttDate As DateTime
            Dim dateupdate As String
            Try
                ' On failure TryParse sets ttDate to DateTime.MinValue (year 1), so a blank or
                ' unparsable value falls into the 1900 default. ttDate is overwritten on every
                ' call, so no value carries over from the previous field.
                DateTime.TryParse(b(15).ToString.Replace("'", ""), ttDate)
                If ttDate.Year < 1900 Then
                    dateupdate = "1900-01-01 00:00:00"
                Else
                    ' The fixed yyyy-MM-dd HH:mm:ss text does not depend on the machine's culture
                    ' when passed to SQL Server.
                    dateupdate = ttDate.ToString("yyyy-MM-dd HH:mm:ss")
                End If

            Catch ex As Exception
                dateupdate = "1900-01-01 00:00:00"
            End Try
            Dim effective_fr_dt As String
            Dim effective_to_dt As String
            Try
                ' Effective-from and effective-to follow the same parse rule as dateupdate, using
                ' fields 28 and 29.
                DateTime.TryParse(b(28).ToString.Replace("'", ""), ttDate)
                If ttDate.Year < 1900 Then
                    effective_fr_dt = "1900-01-01 00:00:00"
                Else
                    effective_fr_dt = ttDate.ToString("yyyy-MM-dd HH:mm:ss")
                End If
            Catch ex As Exception
                effective_fr_dt = "1900-01-01 00:00:00"
            End Try
            Try
                DateTime.TryParse(b(29).ToString.Replace("'", ""), ttDate)
                If ttDate.Year < 1900 Then
                    effective_to_dt = "1900-01-01 00:00:00"
                Else
                    effective_to_dt = ttDate.ToString("yyyy-MM-dd HH:mm:ss")
                End If
            Catch ex As Exception
                effective_to_dt = "1900-01-01 00:00:00"
            End Try

            ' Single quotes are removed from every field before use, including the key used for
            ' the lookup.
            Dim priceuuid As String = b(1).ToString.Replace("'", "")
            varCmd.CommandText = "Select COALESCE(priceuuid,'') from itemprice where priceuuid=@priceuuid"
            varCmd.Parameters.Clear()
            varCmd.Parameters.AddWithValue("@priceuuid", priceuuid)
            ' ExecuteScalar returns Nothing when no row matches, and VB treats Nothing = "" as
            ' True. So insertion happens only when the priceuuid is absent.
            Dim newpriceuuid As String = varCmd.ExecuteScalar()
            ' Rows that survived the delete keep their local values, for example a priceuuid still
            ' marked offline = 3, so the download does not bring it back.
            If newpriceuuid = "" Then

                varCmd.CommandText = "INSERT INTO itemprice (priceid, priceuuid, itemid, itemuuid, locid, locuuid, price,price_agent,price_title, payment_type_id,pay_alert,companyid,vendoruuid,datecreation,dateupdate,insertby,updateby,selling_unit,qty, pricechangeable, currency, membership_category_uuid, allbranch, allcategory,offline,cost,costtype,average_cost,effective_fr,effective_to,min_price,unit_price, discount,discount1,discount2,discounttype,up_net,reorder_level,parent_priceuuid,sales_agent_comm_entitle,min_qty,qty_change,time_from,time_to,promo_time_type,membership_fixprice,membership_fixprice_enable) values " & _
                "(@priceid,@priceuuid,@itemid,@itemuuid,@locid,@locuuid,@price,@price_agent,@price_title,@payment_type_id,@pay_alert,@companyid,@vendoruuid,@datecreation,@dateupdate,@insertby,@updateby,@selling_unit,@qty,@pricechangeable,@currency,@membership_category_uuid,@allbranch,@allcategory,@offline,@cost,@costtype,@average_cost,@effective_fr,@effective_to,@min_price,@unit_price,@discount,@discount1,@discount2,@discounttype,@up_net,@reorder_level,@parent_priceuuid,@sales_agent_comm_entitle,@min_qty,@qty_change,@time_from,@time_to,@promo_time_type,@membership_fixprice,@membership_fixprice_enable)"

                varCmd.Parameters.Clear()
                ' Values are passed as strings, so SQL Server converts them to the column types; a
                ' value it cannot convert makes ExecuteNonQuery throw.
                varCmd.Parameters.AddWithValue("@priceid", b(0).ToString.Replace("'", ""))
                varCmd.Parameters.AddWithValue("@priceuuid", b(1).ToString.Replace("'", ""))
                varCmd.Parameters.AddWithValue("@itemid", b(2).ToString.Replace("'", ""))
                varCmd.Parameters.AddWithValue("@itemuuid", b(3).ToString.Replace("'", ""))
                varCmd.Parameters.AddWithValue("@locid", b(4).ToString.Replace("'", ""))
                varCmd.Parameters.AddWithValue("@locuuid", b(5).ToString.Replace("'", ""))
                varCmd.Parameters.AddWithValue("@price", b(6).ToString.Replace("'", ""))
                varCmd.Parameters.AddWithValue("@price_agent", b(7).ToString.Replace("'", ""))
                varCmd.Parameters.AddWithValue("@price_title", b(8).ToString.Replace("'", ""))

                varCmd.Parameters.AddWithValue("@payment_type_id", b(10).ToString.Replace("'", ""))
                varCmd.Parameters.AddWithValue("@pay_alert", b(11).ToString.Replace("'", ""))
                varCmd.Parameters.AddWithValue("@companyid", b(12).ToString.Replace("'", ""))
                varCmd.Parameters.AddWithValue("@vendoruuid", b(13).ToString.Replace("'", ""))
                varCmd.Parameters.AddWithValue("@datecreation", b(14).ToString.Replace("'", ""))
                varCmd.Parameters.AddWithValue("@dateupdate", dateupdate)
                ' IIf turns a blank field into 0 for the numeric columns insertby, updateby, qty
                ' and the two membership_fixprice columns; other blank fields pass through as
                ' empty strings.
                varCmd.Parameters.AddWithValue("@insertby", IIf(b(16).ToString.Replace("'", "") = "", 0, b(16).ToString.Replace("'", "")))
                varCmd.Parameters.AddWithValue("@updateby", IIf(b(17).ToString.Replace("'", "") = "", 0, b(17).ToString.Replace("'", "")))
                varCmd.Parameters.AddWithValue("@selling_unit", b(18).ToString.Replace("'", ""))
                varCmd.Parameters.AddWithValue("@qty", IIf(b(19).ToString.Replace("'", "") = "", 0, b(19).ToString.Replace("'", "")))
                varCmd.Parameters.AddWithValue("@pricechangeable", b(20).ToString.Replace("'", ""))
                varCmd.Parameters.AddWithValue("@currency", b(21).ToString.Replace("'", ""))
                varCmd.Parameters.AddWithValue("@membership_category_uuid", b(22).ToString.Replace("'", ""))

                varCmd.Parameters.AddWithValue("@allbranch", tallbranch)
                varCmd.Parameters.AddWithValue("@allcategory", tallcateg)
                ' Downloaded prices are stored with offline 0, meaning nothing is pending to send
                ' back.
                varCmd.Parameters.AddWithValue("@offline", "0")
                varCmd.Parameters.AddWithValue("@cost", b(25).ToString.Replace("'", ""))
                varCmd.Parameters.AddWithValue("@costtype", b(26).ToString.Replace("'", ""))
                varCmd.Parameters.AddWithValue("@average_cost", b(27).ToString.Replace("'", ""))
                varCmd.Parameters.AddWithValue("@effective_fr", effective_fr_dt)
                varCmd.Parameters.AddWithValue("@effective_to", effective_to_dt)

                varCmd.Parameters.AddWithValue("@min_price", b(30).ToString.Replace("'", ""))
                varCmd.Parameters.AddWithValue("@unit_price", b(31).ToString.Replace("'", ""))
                varCmd.Parameters.AddWithValue("@discount", b(32).ToString.Replace("'", ""))
                varCmd.Parameters.AddWithValue("@discount1", b(33).ToString.Replace("'", ""))
                varCmd.Parameters.AddWithValue("@discount2", b(34).ToString.Replace("'", ""))
                varCmd.Parameters.AddWithValue("@discounttype", b(35).ToString.Replace("'", ""))
                varCmd.Parameters.AddWithValue("@up_net", b(36).ToString.Replace("'", ""))
                varCmd.Parameters.AddWithValue("@reorder_level", b(37).ToString.Replace("'", ""))
                varCmd.Parameters.AddWithValue("@parent_priceuuid", b(38).ToString.Replace("'", ""))
                varCmd.Parameters.AddWithValue("@sales_agent_comm_entitle", b(39).ToString.Replace("'", ""))
                varCmd.Parameters.AddWithValue("@min_qty", b(40).ToString.Replace("'", ""))
                varCmd.Parameters.AddWithValue("@qty_change", b(41).ToString.Replace("'", ""))
                varCmd.Parameters.AddWithValue("@time_from", b(42).ToString.Replace("'", ""))
                varCmd.Parameters.AddWithValue("@time_to", b(43).ToString.Replace("'", ""))
                varCmd.Parameters.AddWithValue("@promo_time_type", b(44).ToString.Replace("'", ""))
                varCmd.Parameters.AddWithValue("@membership_fixprice", IIf(b(45).ToString.Replace("'", "") = "", 0, b(45).ToString.Replace("'", "")))
                varCmd.Parameters.AddWithValue("@membership_fixprice_enable", IIf(b(46).ToString.Replace("'", "") = "", 0, b(46).ToString.Replace("'", "")))
                varCmd.ExecuteNonQuery()
            End If
        Next
        ' The connection is closed only on this path; the early exit above returns without
        ' reaching this line.
        varCmd.Connection.Close()
        Return -1
    End Function

End Class
