' Keeps local SQL Server tables in step with a remote web API in both directions. Each import
' POSTs the API key, decodes the reply with gUnZip_php, splits it into records on "(^|^)" and
' fields on "~~", then empties the local table and reinserts each record with offline = 0. The
' upload goes the other way: it collects rows flagged offline 1, 2 or 3 and sends them in batches
' of 20 through uploadGZippedData, using the same separators. Delivery orders take two passes:
' importDeliveryOrderTemp fills temp_table with ids and timestamps, and importDeliveryOrderMulti
' compares that table with deliveryorder to purge stale orders and fetch missing ones by uuid.
' Progress goes back to the caller by rewriting the ByRef tLabel as the original caption plus a
' running count.
Partial Public Class WelsalixOnline

#Region "Manual"


    Public Sub importCustomerEducation(ByRef tLabel As String)
        Dim t_int As Integer
        Dim sqlcon As SqlClient.SqlCommand = getCmd()
        sqlcon.Connection.Open()

        ' The path is appended directly to varWELSALIXLink, so that base value has to end with a
        ' slash for the URL to be valid.
        Dim sURL As New System.Uri(varWELSALIXLink & "APIv2/get_customer_education.php") '
        Dim wrGETURL As System.Net.WebRequest
        wrGETURL = System.Net.WebRequest.Create(sURL)
        wrGETURL.ContentType = "application/x-www-form-urlencoded"
        wrGETURL.Method = "POST"

        Dim myParameters As String = "key=" & apikey

        ' ContentLength has to be set before GetRequestStream. ASCII encoding turns any non-ASCII
        ' character in apikey into '?'.
        Dim postArray() As Byte = Text.Encoding.ASCII.GetBytes(myParameters)
        wrGETURL.ContentLength = postArray.Length
        Dim dataStream As System.IO.Stream = wrGETURL.GetRequestStream()
        dataStream.Write(postArray, 0, postArray.Length)

        Try
            ' Closing the request stream finishes the body before GetResponse. A failure here only
            ' shows a message box, and the method still goes on to request the response.
            dataStream.Close()
        Catch ex As Exception
            MsgBox(ex.Message)
        End Try
        Dim objResponse As System.Net.WebResponse = wrGETURL.GetResponse()
        Dim objReader As New System.IO.StreamReader(objResponse.GetResponseStream())
        Dim sLine As String = ""
        Dim i As Integer = 0
        Dim t_str As String = ""
        Dim strReturnValue As String = ""

        ' The raw text is trimmed, passed through string_func_cls.Strip and trimmed again. Only
        ' after that is it decoded by gUnZip_php into the delimited record text.
        sLine = string_func_cls.Strip(objReader.ReadToEnd().Trim()).Trim()

        strReturnValue = gUnZip_php(sLine)
        Dim t_array() As String = Split(strReturnValue, "(^|^)")
        ' These checks test the undecoded sLine and run before the DELETE, so an empty or expired
        ' reply leaves the existing table untouched.
        If sLine = "" Then
            Exit Sub
        ElseIf sLine = "Your account expired." Then
            Exit Sub
        End If


        ' This is a full replace rather than a merge. Rows still flagged offline 1 to 3 are
        ' removed as well, so any pending local changes must be uploaded before this call.
        sqlcon.CommandText = "DELETE FROM customer_education;"
        sqlcon.ExecuteNonQuery()

        sqlcon.CommandText = "INSERT INTO customer_education (education_id, education_uuid, customeruuid, companyid, institute_name, year_start, year_end, certification, grade, updated_on, offline ) values (@education_id, @education_uuid, @customeruuid, @companyid, @institute_name, @year_start, @year_end, @certification, @grade, @updated_on, @offline)"

        ' The parameters are declared and prepared once, and only their Values change per record,
        ' so one prepared statement serves every insert.
        sqlcon.Parameters.Clear()
        t_my_param(sqlcon, "@education_id", SqlDbType.BigInt, 0)
        t_my_param(sqlcon, "@education_uuid", SqlDbType.NVarChar, 40)
        t_my_param(sqlcon, "@customeruuid", SqlDbType.NVarChar, 40)
        t_my_param(sqlcon, "@companyid", SqlDbType.BigInt, 0)
        t_my_param(sqlcon, "@institute_name", SqlDbType.NVarChar, 255)
        t_my_param(sqlcon, "@year_start", SqlDbType.DateTime, 0)
        t_my_param(sqlcon, "@year_end", SqlDbType.DateTime, 0)
        t_my_param(sqlcon, "@certification", SqlDbType.NVarChar, 255)
        t_my_param(sqlcon, "@grade", SqlDbType.NVarChar, 255)
        t_my_param(sqlcon, "@updated_on", SqlDbType.DateTime, 0)
        t_my_param(sqlcon, "@offline", SqlDbType.Int, 0)
        sqlcon.Prepare()

        t_int = 1
        Dim t_LabelText As String = tLabel
        ' t_int counts only records that reach the insert. With a caption of "Education", tLabel
        ' becomes "Education" & vbNewLine & "1", then "…2", and so on.
        For Each item In t_array

            Dim year_start As String
            Dim year_end As String
            Dim updated_on As String
            Dim tmp_string() As String

            If item = "" Then
                Continue For
            ElseIf item = "Your account expired." Then
                Exit For
            Else
                tLabel = t_LabelText & vbNewLine & t_int
                t_int = t_int + 1
            End If
            ' Fields are positional: 0 id, 1 uuid, 2 customer uuid, 3 company id, 4 institute, 5
            ' start, 6 end, 7 certification, 8 grade, 9 updated. A record with fewer than 10
            ' fields throws an IndexOutOfRangeException.
            tmp_string = Split(item, "~~")

            ' Single quotes are removed before parsing. The resulting string is handed to a
            ' DateTime parameter and converted when the command executes.
            year_start = parseDatetime2(tmp_string(5).ToString.Replace("'", ""))
            year_end = parseDatetime2(tmp_string(6).ToString.Replace("'", ""))
            updated_on = parseDatetime2(tmp_string(9).ToString.Replace("'", ""))

            ' Val reads only the leading numeric part, so "12abc" gives 12 and an empty field
            ' gives 0 instead of an error.
            sqlcon.Parameters("@education_id").Value = Val(tmp_string(0).ToString)
            sqlcon.Parameters("@education_uuid").Value = tmp_string(1).ToString
            sqlcon.Parameters("@customeruuid").Value = tmp_string(2).ToString
            sqlcon.Parameters("@companyid").Value = Val(tmp_string(3).ToString)
            sqlcon.Parameters("@institute_name").Value = tmp_string(4).ToString
            sqlcon.Parameters("@year_start").Value = year_start
            sqlcon.Parameters("@year_end").Value = year_end
            sqlcon.Parameters("@certification").Value = tmp_string(7).ToString
            sqlcon.Parameters("@grade").Value = tmp_string(8).ToString
            sqlcon.Parameters("@updated_on").Value = updated_on
            ' Imported rows are marked offline = 0, which keeps them out of upload queries that
            ' select offline 1, 2 or 3.
            sqlcon.Parameters("@offline").Value = 0

            sqlcon.ExecuteNonQuery()
        Next
        sqlcon.Connection.Close()

    End Sub

    ''' <summary>
    ''' Pushes locally changed item group categories (offline 1, 2 or 3) to the server. tLabel
    ''' counts rows read, not batches sent.
    ''' </summary>
    Public Sub uploadItemGroupCategory(ByRef tLabel As String)
        Dim sqlcon As SqlClient.SqlCommand = getCmd()
        sqlcon.Connection.Open()

        Dim sURL As New System.Uri(varWELSALIXLink & "APIv2/set_item_group_category.php") '


        sqlcon.CommandText = "select * from item_group_category where offline = '1' or offline= '2' or offline = '3';"
        Dim sqlrd As SqlClient.SqlDataReader = sqlcon.ExecuteReader()

        Dim sLine As String = ""
        Dim strReturnValue As String = ""
        Dim t_int As Integer = 1
        Dim t_LabelText As String = tLabel
        Dim myParameters As String = ""
        Dim limit As Integer = 20
        Dim current_count As Integer = 0

        While sqlrd.Read
            tLabel = t_LabelText & vbNewLine & t_int
            t_int = t_int + 1
            If myParameters <> "" Then
                myParameters = myParameters & "(^|^)"
            End If

            ' Each record starts with key=apikey and joins name=value pairs with "~~". Records are
            ' chained with "(^|^)", the same separators the import side splits on.
            myParameters = myParameters & "key=" & apikey & "~~item_group_category_id=" & sqlrd("item_group_category_id").ToString() & _
            "~~item_group_category_uuid=" & sqlrd("item_group_category_uuid").ToString() & _
            "~~companyid=" & sqlrd("companyid").ToString() & _
            "~~item_group_category_name=" & sqlrd("item_group_category_name").ToString() & _
            "~~item_group_category_seq=" & sqlrd("item_group_category_seq").ToString() & _
            "~~item_group_category_enabled=" & sqlrd("item_group_category_enabled").ToString() & _
            "~~item_group_category_limit=" & sqlrd("item_group_category_limit").ToString() & _
            "~~offline=" & sqlrd("offline").ToString()

            current_count = current_count + 1

            ' Batches hold 20 records. With 45 rows, uploads happen at rows 20 and 40 inside the
            ' loop, and the last 5 go after it. Each send happens while the reader is still open
            ' on this connection.
            If current_count = limit Then
                uploadGZippedData(sURL, myParameters)
                myParameters = ""
                current_count = 0
            End If
        End While
        sqlrd.Close()
        sqlcon.Connection.Close()

        ' This sends the final partial batch. With zero rows, or an exact multiple of 20,
        ' myParameters is empty and no extra request is made.
        If myParameters <> "" Then
            uploadGZippedData(sURL, myParameters)
        End If
    End Sub

    ''' <summary>
    ''' Replaces item_group_category with the server copy, following the same request, decode,
    ''' delete and insert sequence as the customer education import.
    ''' </summary>
    Public Sub importItemGroupCategory(ByRef tLabel As String)
        Dim t_int As Integer
        Dim sqlcon As SqlClient.SqlCommand = getCmd()
        sqlcon.Connection.Open()

        Dim sURL As New System.Uri(varWELSALIXLink & "APIv2/get_item_group_category.php") '
        Dim wrGETURL As System.Net.WebRequest
        wrGETURL = System.Net.WebRequest.Create(sURL)
        wrGETURL.ContentType = "application/x-www-form-urlencoded"
        wrGETURL.Method = "POST"

        Dim myParameters As String = "key=" & apikey

        Dim postArray() As Byte = Text.Encoding.ASCII.GetBytes(myParameters)
        wrGETURL.ContentLength = postArray.Length
        Dim dataStream As System.IO.Stream = wrGETURL.GetRequestStream()
        dataStream.Write(postArray, 0, postArray.Length)

        Try
            dataStream.Close()
        Catch ex As Exception
            MsgBox(ex.Message)
        End Try
        Dim objResponse As System.Net.WebResponse = wrGETURL.GetResponse()
        Dim objReader As New System.IO.StreamReader(objResponse.GetResponseStream())
        Dim sLine As String = ""
        Dim i As Integer = 0
        Dim t_str As String = ""
        Dim strReturnValue As String = ""

        sLine = string_func_cls.Strip(objReader.ReadToEnd().Trim()).Trim()

        strReturnValue = gUnZip_php(sLine)
        Dim t_array() As String = Split(strReturnValue, "(^|^)")
        If sLine = "" Then
            Exit Sub
        ElseIf sLine = "Your account expired." Then
            Exit Sub
        End If


        sqlcon.CommandText = "DELETE FROM item_group_category;"
        sqlcon.ExecuteNonQuery()

        sqlcon.CommandText = "INSERT INTO item_group_category (item_group_category_id, item_group_category_uuid, companyid, item_group_category_name, item_group_category_seq, item_group_category_enabled, item_group_category_limit, offline ) values (@item_group_category_id, @item_group_category_uuid, @companyid, @item_group_category_name, @item_group_category_seq, @item_group_category_enabled, @item_group_category_limit, @offline)"

        sqlcon.Parameters.Clear()
        t_my_param(sqlcon, "@item_group_category_id", SqlDbType.Int, 0)
        t_my_param(sqlcon, "@item_group_category_uuid", SqlDbType.NVarChar, 40)
        t_my_param(sqlcon, "@companyid", SqlDbType.Int, 0)
        t_my_param(sqlcon, "@item_group_category_name", SqlDbType.NVarChar, 255)
        t_my_param(sqlcon, "@item_group_category_seq", SqlDbType.Int, 0)
        t_my_param(sqlcon, "@item_group_category_enabled", SqlDbType.Int, 0)
        t_my_param(sqlcon, "@item_group_category_limit", SqlDbType.Int, 0)
        t_my_param(sqlcon, "@offline", SqlDbType.Int, 0)
        sqlcon.Prepare()

        t_int = 1
        Dim t_LabelText As String = tLabel
        For Each item In t_array

            Dim tmp_string() As String

            If item = "" Then
                Continue For
            ElseIf item = "Your account expired." Then
                Exit For
            Else
                tLabel = t_LabelText & vbNewLine & t_int
                t_int = t_int + 1
            End If
            ' Fields are positional: 0 id, 1 uuid, 2 company id, 3 name, 4 seq, 5 enabled, 6
            ' limit. Every field except uuid and name goes through Val.
            tmp_string = Split(item, "~~")

            sqlcon.Parameters("@item_group_category_id").Value = Val(tmp_string(0).ToString)
            sqlcon.Parameters("@item_group_category_uuid").Value = tmp_string(1).ToString
            sqlcon.Parameters("@companyid").Value = Val(tmp_string(2).ToString)
            sqlcon.Parameters("@item_group_category_name").Value = tmp_string(3).ToString
            sqlcon.Parameters("@item_group_category_seq").Value = Val(tmp_string(4).ToString)
            sqlcon.Parameters("@item_group_category_enabled").Value = Val(tmp_string(5).ToString)
            sqlcon.Parameters("@item_group_category_limit").Value = Val(tmp_string(6).ToString)
            sqlcon.Parameters("@offline").Value = 0

            sqlcon.ExecuteNonQuery()
        Next
        sqlcon.Connection.Close()

    End Sub


    ''' <summary>
    ''' Returns a status string. It returns "" for an empty reply or a completed import, and the
    ''' undecoded sLine for the expiry message or when the decoded text is "Authentication failed".
    ''' importDeliveryOrderMulti branches on this value.
    ''' </summary>
    Public Function importDeliveryOrderTemp(ByRef tLabel As String) As String
        Dim t_int As Integer
        Dim sqlcon As SqlClient.SqlCommand = getCmd()
        sqlcon.Connection.Open()

        Dim sURL As New System.Uri(varWELSALIXLink & "APIv2/get_deliveryorder_temp.php") '
        Dim wrGETURL As System.Net.WebRequest
        wrGETURL = System.Net.WebRequest.Create(sURL)
        wrGETURL.ContentType = "application/x-www-form-urlencoded"
        wrGETURL.Method = "POST"

        Dim myParameters As String = "key=" & apikey

        Dim postArray() As Byte = Text.Encoding.ASCII.GetBytes(myParameters)
        wrGETURL.ContentLength = postArray.Length
        Dim dataStream As System.IO.Stream = wrGETURL.GetRequestStream()
        dataStream.Write(postArray, 0, postArray.Length)

        Try
            dataStream.Close()
        Catch ex As Exception
            MsgBox(ex.Message)
        End Try
        Dim objResponse As System.Net.WebResponse = wrGETURL.GetResponse()
        Dim objReader As New System.IO.StreamReader(objResponse.GetResponseStream())
        Dim sLine As String = ""
        Dim i As Integer = 0
        Dim t_str As String = ""
        Dim strReturnValue As String = ""

        sLine = string_func_cls.Strip(objReader.ReadToEnd().Trim()).Trim()

        strReturnValue = gUnZip_php(sLine)

        If sLine = "" Then
            Return ""
        ElseIf sLine = "Your account expired." Then
            Return sLine
        End If
        ' Authentication is checked on the decoded text, after the raw-text checks and still
        ' before temp_table is emptied.
        If strReturnValue = "Authentication failed" Then
            Return sLine
        End If
        Dim t_array() As String = Split(strReturnValue, "(^|^)")

        ' temp_table is cleared and rebuilt on every call, so it always reflects only the latest
        ' server listing.
        sqlcon.CommandText = "DELETE FROM temp_table;"
        sqlcon.ExecuteNonQuery()

        sqlcon.CommandText = "INSERT INTO temp_table (tempid, tempuuid, datecreation, dateupdate, datedelete) values (@tempid, @tempuuid, @datecreation, @dateupdate, @datedelete)"

        sqlcon.Parameters.Clear()
        t_my_param(sqlcon, "@tempid", SqlDbType.BigInt, 0)
        t_my_param(sqlcon, "@tempuuid", SqlDbType.NVarChar, 40)
        t_my_param(sqlcon, "@datecreation", SqlDbType.DateTime, 0)
        t_my_param(sqlcon, "@dateupdate", SqlDbType.DateTime, 0)
        t_my_param(sqlcon, "@datedelete", SqlDbType.DateTime, 0)

        sqlcon.Prepare()

        t_int = 1
        Dim t_LabelText As String = tLabel
        For Each item In t_array

            Dim tempcreation_date As String
            Dim temp_datedelete As String
            Dim temp_dateupdate As String

            Dim tmp_string() As String

            If item = "" Then
                Continue For
            ElseIf item = "Your account expired." Then
                ' An expiry marker inside the data shows a message and stops the loop. The
                ' function still returns "" afterwards, so the caller carries on.
                MsgBox("Your online account expired, please do not use serial online.")
                Exit For
            Else
                tLabel = t_LabelText & vbNewLine & t_int
                t_int = t_int + 1
            End If
            tmp_string = Split(item, "~~")

            ' Fields 2, 3 and 4 hold the creation, update and delete timestamps. Unlike the other
            ' imports, quotes are not stripped before parsing.
            tempcreation_date = parseDatetime2(tmp_string(2).ToString)
            temp_dateupdate = parseDatetime2(tmp_string(3).ToString)
            temp_datedelete = parseDatetime2(tmp_string(4).ToString)

            sqlcon.Parameters("@tempid").Value = Val(tmp_string(0).ToString)
            sqlcon.Parameters("@tempuuid").Value = tmp_string(1).ToString
            sqlcon.Parameters("@datecreation").Value = tempcreation_date
            sqlcon.Parameters("@dateupdate").Value = temp_dateupdate
            sqlcon.Parameters("@datedelete").Value = temp_datedelete


            sqlcon.ExecuteNonQuery()
        Next
        sqlcon.Connection.Close()
        Return ""
    End Function

    ''' <summary>
    ''' The steps must run in this order: refresh temp_table, purge outdated local orders, then
    ''' fetch every order the server lists that is no longer present locally.
    ''' </summary>
    Public Sub importDeliveryOrderMulti(ByRef tLabel As String)
        Dim _tLabel As String
        _tLabel = tLabel

        ' tLabel is passed ByRef so the temp import's count shows while it runs. It is restored to
        ' the caller's caption afterwards.
        Dim result As String = importDeliveryOrderTemp(tLabel)
        If result = "Your account expired." Then
            Exit Sub
        ElseIf result = "Authentication failed" Then
            MsgBox(result)
            Exit Sub
        End If

        tLabel = _tLabel

        Dim sqlcon As SqlClient.SqlCommand = getCmd()
        sqlcon.Connection.Open()
        ' A second connection is needed because sqlcon's connection is held by the open
        ' SqlDataReader while the deletes run.
        Dim sqlcon2 As SqlClient.SqlCommand = getCmd()
        sqlcon2.Connection.Open()

        ' The first branch selects uuids that exist locally and have a server delete date after
        ' 2000. The second selects uuids whose server update date is after 2000 and later than the
        ' local one, or that have no local row. The union adds synced local orders (offline 0)
        ' that the server no longer lists. For example, a server update in 2023 against a local
        ' 2022 value purges that order.
        sqlcon.CommandText = "select tt.tempuuid as tempuuid from temp_table tt left join deliveryorder do on do.douuid = tt.tempuuid where (do.douuid is not null and datepart(year, tt.datedelete) > 2000) or (datepart(year, tt.dateupdate) > 2000 and (tt.dateupdate > do.dateupdate or do.dateupdate is null)) union select do.douuid as tempuuid from deliveryorder do left join temp_table tt on tt.tempuuid = do.douuid where (tt.tempuuid is null and do.offline = '0');"
        sqlcon.CommandText = t_my_select(sqlcon.CommandText)

        Dim sqlrd As SqlClient.SqlDataReader = sqlcon.ExecuteReader()

        While sqlrd.Read
            sqlcon2.Parameters.Clear()
            ' AddWithValue infers the parameter type from the string value. The same @douuid is
            ' then reused for both deletes.
            sqlcon2.Parameters.AddWithValue("@douuid", sqlrd("tempuuid").ToString())
            sqlcon2.CommandText = "delete from deliveryorder where douuid = @douuid;"
            sqlcon2.ExecuteNonQuery()
            ' Header and detail rows are removed together, so no details are left behind without
            ' their order.
            sqlcon2.CommandText = "delete from deliveryorderdetail where douuid = @douuid;"
            sqlcon2.ExecuteNonQuery()
        End While
        sqlrd.Close()
        sqlcon2.Connection.Close()

        ' Anything in temp_table without a local header now has to be fetched. This includes the
        ' orders that were just purged for being older than the server copy.
        sqlcon.CommandText = "select tt.tempuuid from temp_table tt left join deliveryorder do on do.douuid = tt.tempuuid where do.douuid is null;"
        sqlrd = sqlcon.ExecuteReader()
        Dim current_index As Integer = 0
        Dim real_index As Integer = 0
        Dim uuid_list As String = ""
        Dim _tLabel2 As String = tLabel
        ' uuids are wrapped in colons and comma-separated. Two rows give ":a:,:b:".
        While sqlrd.Read
            If uuid_list = "" Then
                uuid_list = uuid_list & ":" & sqlrd("tempuuid").ToString() & ":"
            Else
                uuid_list = uuid_list & ",:" & sqlrd("tempuuid").ToString() & ":"
            End If
            current_index = current_index + 1
            real_index = real_index + 1
            tLabel = _tLabel2 & vbNewLine & real_index
            ' current_index resets every 20 uuids, and real_index keeps the total for the label.
            ' Headers are fetched before details within each batch.
            If current_index = 20 Then

                importDeliveryOrderViadouuid(uuid_list)
                importDeliveryOrderDetailViadouuid(uuid_list)

                uuid_list = ""
                current_index = 0
            End If
        End While
        sqlrd.Close()
        ' This final call runs even when uuid_list is empty, for example with no rows or an exact
        ' multiple of 20. In that case both fetch methods receive "".
        importDeliveryOrderViadouuid(uuid_list)
        importDeliveryOrderDetailViadouuid(uuid_list)

        sqlcon.Connection.Close()
    End Sub

#End Region

End Class
