' Provides inventory and point-of-sale helpers for clsInventory3x. These cover marking sold
' serials as used, answering questions about a sale (prepaid credit, redemption, serial use, stock
' ceiling, default price) and loading lookup dictionaries from master tables. The database methods
' get a fresh command from getCmd, open its connection, run parameterized SQL and close the
' connection again, so no connection is shared between calls. The serial methods check local
' tables first and post to the web API at WELSALIXAdmin3x.varWELSALIXLink only when both the
' online and internet flags are true. Most cache_ functions exclude rows whose offline column is
' '3'.
Imports System.Data.SqlClient
Imports MySql.Data.MySqlClient
Imports ixlavel
Imports ionic.Zip

Partial Public Class clsInventory3x

    ''' <summary>
    ''' Handles a "|~|"-separated list of serial uuids for one sale detail. A serial with no active
    ''' local barcode row is reported to the remote set_serial_use endpoint. A local row is marked
    ''' sold here instead, unless its item category has voucher set to 1. One command and its open
    ''' connection are reused across the whole loop.
    ''' </summary>
    Public Sub saveSerial_used(customeruuid As String, serialuuid_csv As String, dtluuid As String)

        ' Split on an empty or missing string gives an array with one empty element, so the loop
        ' still runs once with an empty serial uuid.
        Dim arr_serial_used() As String = Split(serialuuid_csv, "|~|")
        Dim cmd3 As SqlCommand = getCmd()
        cmd3.Connection.Open()

        For Each serialuuid_used In arr_serial_used

            ' The item uuid is only needed to decide whether the item's serials are controlled
            ' online, which matters in the not-found branch below.
            Dim itemuuid As String = getItemUUIDviaSerialuuid(serialuuid_used)

            Dim posdetailuuid As String = ""

            ' Finds whether an active barcode row exists for this serial in the current company.
            ' The returned serialuuid is only tested for emptiness.
            cmd3.CommandText = "Select b.serialuuid From inventory_barcode b where b.serialuuid=@serialuuid and b.status='active' and b.companyid=@companyid"
            ' Clearing is needed because the same command may still carry @dtluuid and
            ' @customeruuid from the previous iteration's update.
            cmd3.Parameters.Clear()
            cmd3.Parameters.AddWithValue("@serialuuid", If(serialuuid_used, ""))
            cmd3.Parameters.AddWithValue("@companyid", Me.companyid)
            posdetailuuid = ""

            Try
                ' When no row matches, ExecuteScalar returns Nothing, and VB's string = treats
                ' Nothing as equal to "", so a missing row takes the remote branch below. Query
                ' errors are swallowed and leave the value empty.
                posdetailuuid = cmd3.ExecuteScalar
            Catch ex As Exception

            End Try

            If posdetailuuid = "" Then
                ' Only items whose serial control is reported online (value 1) are sent to the
                ' remote API; other unknown serials are silently skipped.
                If isSerialControlOnline(itemuuid) = 1 Then


                    If online = True And internet = True Then
                        Dim uri_setserialused = New Uri(WELSALIXAdmin3x.varWELSALIXLink & "API/set_serial_use.php")
                        Dim post_setserialused As System.Net.WebRequest = System.Net.WebRequest.Create(uri_setserialused)
                        post_setserialused.ContentType = "application/x-www-form-urlencoded"
                        post_setserialused.Method = "POST"

                        ' The form body carries the API key, detail uuid, serial uuid and customer
                        ' uuid. The values are concatenated without URL encoding, so they must not
                        ' contain & or =.
                        Dim postByteArray() As Byte = System.Text.Encoding.ASCII.GetBytes("key=" & WELSALIXAdmin3x.varAPIKey & "&dtluuid=" & dtluuid & "&suuid=" & serialuuid_used & "&cuuid=" & customeruuid)
                        post_setserialused.ContentLength = postByteArray.Length
                        Dim postStream As IO.Stream = post_setserialused.GetRequestStream()

                        postStream.Write(postByteArray, 0, postByteArray.Length)
                        Try
                            postStream.Close()
                        Catch ex As Exception
                            MsgBox(ex.Message)
                        End Try

                        ' Reading the response completes the POST; the stripped reply text is not
                        ' inspected further.
                        Dim response_setserialused As System.Net.WebResponse = post_setserialused.GetResponse()
                        Dim streamreader_setserialused As New IO.StreamReader(response_setserialused.GetResponseStream())
                        Dim result_setserialused = generalFile.Strip(streamreader_setserialused.ReadToEnd.Trim).Trim


                    End If


                End If
            Else
                'if existing return serial uuid means already record entered. any how update inventory_barcode for offline
                Dim sql As String = "Select COALESCE(c.voucher, ''), balanceuuid From inventory_barcode b Inner Join inventoryitem i On b.itemuuid = i.itemuuid Inner Join itemcategory c On i.categoryuuid = c.categoryuuid where b.serialuuid=@serialuuid and b.status='active' and b.companyid=@companyid"
                ' Joins the barcode row to its item and category, so the category's voucher flag
                ' decides whether this serial is updated locally.
                Dim cmd2 As SqlDataAdapter = getAdp(sql)
                cmd2.SelectCommand.Parameters.AddWithValue("@serialuuid", If(serialuuid_used, ""))
                cmd2.SelectCommand.Parameters.AddWithValue("@companyid", Me.companyid)
                Dim dt As New DataTable
                Dim balanceuuid As String
                Dim hasvoucher As String

                cmd2.Fill(dt)
                If dt.Rows.Count > 0 Then
                    ' Column 0 is the voucher flag, coalesced to an empty string when the category
                    ' has none.
                    hasvoucher = dt(0)(0)
                    balanceuuid = dt(0).Item("balanceuuid")

                    '13425
                    If hasvoucher = "1" Then
                        ' Serials in voucher categories are left untouched; the loop moves on to
                        ' the next serial.
                        Continue For
                    Else
                        '13425
                        cmd3.CommandText = "update inventory_barcode set offline=2,status='sold', dtluuid=@dtluuid, updated_date=getdate(), customeruuid=@customeruuid where serialuuid=@serialuuid and companyid=@companyid"
                        cmd3.CommandText = tsql_mysql.t_my_insert(cmd3.CommandText) 'TSQL TO MYSQL
                        ' @serialuuid and @companyid are not cleared here; the update's WHERE
                        ' clause relies on them still being bound from the select above.
                        cmd3.Parameters.AddWithValue("@dtluuid", If(dtluuid, ""))
                        cmd3.Parameters.AddWithValue("@customeruuid", If(customeruuid, ""))

                        cmd3.ExecuteNonQuery()
                    End If
                End If
            End If
        Next

        ' Closed once after all serials are processed. An exception thrown inside the loop leaves
        ' the connection open.
        cmd3.Connection.Close()


    End Sub


    ''' <summary>
    ''' Returns the stored image path for an item, with a null column turned into an empty string by
    ''' COALESCE; an unknown itemuuid gives Nothing.
    ''' </summary>
    Function getItemImgPath(ByVal itemuuid As String) As String

        Dim cmd As SqlCommand = getCmd()
        Dim result As String
        cmd.Connection.Open()
        cmd.CommandText = "Select COALESCE(inv_imagepath,'') from inventoryitem where itemuuid= @itemuuid"
        cmd.Parameters.AddWithValue("@itemuuid", If(itemuuid, ""))
        result = cmd.ExecuteScalar
        cmd.Connection.Close()
        Return result

    End Function

    ''' <summary>
    ''' Decides whether a sale used prepaid credit by counting its detail lines whose item equals
    ''' the PREPAID_ITEM configuration value.
    ''' </summary>
    Function isPaidWithPrepaidCredit(ByVal posuuid As String) As Boolean

        Dim cmd As SqlCommand = getCmd()
        cmd.Connection.Open()

        ' The prepaid item uuid comes from configuration, so this check follows whatever
        ' setPrepaidItem last stored.
        Dim prepaid_item As String = WELSALIX3x.getConfigPara("PREPAID_ITEM")
        cmd.CommandText = "Select coalesce(count(itemuuid), 0) From posdetail where posuuid =@posuuid and itemuuid = @itemuuid;"
        cmd.Parameters.AddWithValue("@posuuid", If(posuuid, ""))
        cmd.Parameters.AddWithValue("@itemuuid", If(prepaid_item, ""))

        Dim payment_type As String = "1"
        Dim result_count As Integer = 0

        Try
            ' The count is converted to text and then implicitly to Integer; any failure leaves
            ' the count at 0, so the function answers False.
            result_count = cmd.ExecuteScalar.ToString
        Catch ex As Exception

        End Try

        cmd.Connection.Close()

        If result_count > 0 Then
            Return True
        End If

        Return False

    End Function

    ''' <summary>
    ''' Reads one payment_type for the sale and returns True only when it equals "5".
    ''' </summary>
    Function isPaidWithRedemption(ByVal posuuid As String) As Boolean

        Dim cmd As SqlCommand = getCmd()
        cmd.Connection.Open()

        cmd.CommandText = "Select COALESCE(payment_type,'') From pos_payment where posuuid =@posuuid"
        cmd.Parameters.AddWithValue("@posuuid", If(posuuid, ""))

        Dim payment_type As String = "1"

        Try
            ' With several payment rows, only the first row returned is checked. With no row,
            ' ExecuteScalar gives Nothing, ToString throws and is caught, payment_type keeps "1"
            ' and the result is False.
            payment_type = cmd.ExecuteScalar.ToString
        Catch ex As Exception

        End Try

        cmd.Connection.Close()

        If payment_type = "5" Then
            Return True
        End If

        Return False

    End Function

    ''' <summary>
    ''' Answers whether a sale involves serials in three stages: barcode rows tied directly to the
    ''' sale uuid, then rows tied to any of the sale's detail lines, then the remote isUsingSerial
    ''' endpoint.
    ''' </summary>
    Function isUsingSerial(ByVal posuuid As String) As Boolean
        Dim cmd As SqlCommand = getCmd()
        cmd.Connection.Open()

        ' First stage: a barcode whose dtluuid is the sale uuid itself.
        cmd.CommandText = "select count(*) from inventory_barcode where dtluuid =@posuuid and companyid=@companyid"
        cmd.Parameters.AddWithValue("@posuuid", If(posuuid, ""))
        cmd.Parameters.AddWithValue("@companyid", companyid)
        Dim count As Integer = cmd.ExecuteScalar
        If count > 0 Then
            cmd.Connection.Close()
            Return True
        End If


        ' Second stage reuses the bound @posuuid and @companyid to match barcodes recorded against
        ' the sale's posdetail rows.
        cmd.CommandText = "select count(*) from inventory_barcode where dtluuid IN (select posdetailuuid from posdetail where posuuid=@posuuid and companyid=@companyid) and companyid=@companyid"
        count = cmd.ExecuteScalar
        If count > 0 Then
            cmd.Connection.Close()
            Return True

        End If


        cmd.Connection.Close()

        ' Any positive count has already returned, so count is at most 0 here; the remote check
        ' therefore depends only on the online and internet flags.
        If count <= 0 And online = True And internet = True Then

            Dim uri_isSerialUse = New Uri(WELSALIXAdmin3x.varWELSALIXLink & "API/isUsingSerial.php")
            Dim post_isSerialUse As System.Net.WebRequest = System.Net.WebRequest.Create(uri_isSerialUse)
            post_isSerialUse.ContentType = "application/x-www-form-urlencoded"
            post_isSerialUse.Method = "POST"

            ' Sends the API key and the sale uuid as form fields; the sale uuid is not
            ' URL-encoded.
            Dim postByteArray() As Byte = System.Text.Encoding.ASCII.GetBytes("key=" & WELSALIXAdmin3x.varAPIKey & "&posuuid=" & posuuid)
            post_isSerialUse.ContentLength = postByteArray.Length

            Dim postStream As IO.Stream = post_isSerialUse.GetRequestStream()

            postStream.Write(postByteArray, 0, postByteArray.Length)
            Try
                postStream.Close()
            Catch ex As Exception
                MsgBox(ex.Message)
            End Try

            Dim response_isSerialUse As System.Net.WebResponse = post_isSerialUse.GetResponse()
            Dim streamreader_isSerialUse As New IO.StreamReader(response_isSerialUse.GetResponseStream())
            Dim result_isSerialUse_str = generalFile.Strip(streamreader_isSerialUse.ReadToEnd.Trim).Trim

            ' Only the exact reply "1", after Strip and Trim, counts as serial use; any other
            ' reply is False.
            If result_isSerialUse_str = "1" Then
                Return True
            Else
                Return False
            End If

        Else
            Return False
        End If
    End Function

    ''' <summary>
    ''' Maps each other-payment-type name to the largest pettycash flag recorded for it. For
    ''' example, rows (Voucher, 0) and (Voucher, 1) become Voucher → 1.
    ''' </summary>
    Function cache_payment_type_other_pettycash() As Dictionary(Of String, Integer)

        Dim cmd As SqlCommand = getCmd()
        Dim sql As String
        cmd.Connection.Open()

        ' GROUP BY produces one row per name, so Add below never sees the same key twice.
        sql = "select coalesce(payment_type_other, '') as payment_type_other, coalesce(max(payment_type_other_pettycash), 0) as payment_type_other_pettycash from pos_payment_type_other where (offline != '3' or offline is null) group by payment_type_other;"

        cmd.CommandText = sql
        Dim dic As New Dictionary(Of String, Integer)
        Dim reader As SqlDataReader = cmd.ExecuteReader

        While reader.Read
            dic.Add(reader("payment_type_other"), reader("payment_type_other_pettycash"))
        End While
        reader.Close()
        cmd.Connection.Close()
        Return dic
    End Function

    ''' <summary>
    ''' Maps unit uuid to unit name for named units. Add has no duplicate guard, so a repeated
    ''' unituuid would raise an ArgumentException.
    ''' </summary>
    Function cache_unituuid_unitname() As Dictionary(Of String, String)
        Dim sql As String
        Dim dic As New Dictionary(Of String, String)
        Dim cmd As SqlCommand = getCmd()

        cmd.Connection.Open()

        sql = "Select unituuid, COALESCE(unitname,'') as unitname from unit where unitname <> '' and (offline <> '3' or offline is null);"


        cmd.CommandText = sql
        Dim reader As SqlDataReader = cmd.ExecuteReader

        While reader.Read
            dic.Add(reader("unituuid"), reader("unitname"))
        End While

        reader.Close()

        cmd.Connection.Close()

        Return dic

    End Function

    ''' <summary>
    ''' Builds a lookup from manufacturer code to the item's usage5unituuid. The key is mfgcode even
    ''' though the query lists usage5unituuid first.
    ''' </summary>
    Function cache_mfgcode_a_barcode_set() As Dictionary(Of String, String)
        Dim sql As String
        Dim dic As New Dictionary(Of String, String)
        Dim cmd As SqlCommand = getCmd()

        cmd.Connection.Open()


        sql = "Select usage5unituuid, COALESCE(mfgcode,'') as mfgcode from inventoryitem where mfgcode != '' and mfgcode is not null and usage5unituuid != '' and (offline <> '3' or offline is null);"


        cmd.CommandText = sql
        Dim reader As SqlDataReader = cmd.ExecuteReader

        While reader.Read
            ' When several items share a manufacturer code, the first row read wins and later ones
            ' are ignored.
            If dic.ContainsKey(reader("mfgcode")) = False Then
                dic.Add(reader("mfgcode"), reader("usage5unituuid"))
            End If
        End While

        reader.Close()

        cmd.Connection.Close()

        Return dic

    End Function

    ''' <summary>
    ''' Collects the items flagged for automatic petty-cash out. The query only admits
    ''' auto_pettycash_out = '1', so every value stored is 1, and callers need only test for the
    ''' key.
    ''' </summary>
    Function cache_auto_pettycash_out() As Dictionary(Of String, Integer)
        Dim sql As String
        Dim dic As New Dictionary(Of String, Integer)
        Dim cmd As SqlCommand = getCmd()

        cmd.Connection.Open()


        sql = "Select itemuuid, COALESCE(auto_pettycash_out,'') as auto_pettycash_out from inventoryitem where auto_pettycash_out = '1' and (offline <> '3' or offline is null);"


        cmd.CommandText = sql
        Dim reader As SqlDataReader = cmd.ExecuteReader

        While reader.Read
            If dic.ContainsKey(reader("itemuuid")) = False Then
                dic.Add(reader("itemuuid"), reader("auto_pettycash_out"))
            End If
        End While

        reader.Close()

        cmd.Connection.Close()

        Return dic

    End Function


    ''' <summary>
    ''' Maps item group uuid to its name and price packed into one string.
    ''' </summary>
    Function cache_item_group_uuid_group_name_price() As Dictionary(Of String, String)
        Dim sql As String
        Dim dic As New Dictionary(Of String, String)
        Dim cmd As SqlCommand = getCmd()

        cmd.Connection.Open()

        sql = "select itemgroupuuid, groupname, price from item_group where groupname != '' and (offline <> '3' or offline is null);"

        cmd.CommandText = sql
        Dim reader As SqlDataReader = cmd.ExecuteReader

        While reader.Read
            If dic.ContainsKey(reader("itemgroupuuid")) = False Then
                ' Name and price are joined with "~~"; group "A" with price 5 becomes "A~~5", and
                ' a reader splits on "~~" to recover both parts.
                dic.Add(reader("itemgroupuuid"), reader("groupname").ToString & "~~" & reader("price").ToString)
            End If
        End While

        reader.Close()

        cmd.Connection.Close()

        Return dic
    End Function


    ''' <summary>
    ''' Maps each property type name linked to the company to its numeric type id. The company comes
    ''' from WELSALIX3x.companyid, not this instance's companyid.
    ''' </summary>
    Function cache_propertiesname_propertiesid() As Dictionary(Of String, Integer)

        Dim sql As String
        Dim dic As New Dictionary(Of String, Integer)
        Dim cmd As SqlCommand = getCmd()

        cmd.Connection.Open()


        sql = "Select i.typename, i.typeid From company_prop c Inner Join inventoryProperties i On c.typeid = i.typeid where " &
            " c.companyid=@companyid order by typename;"

        cmd.CommandText = sql
        cmd.Parameters.AddWithValue("@companyid", WELSALIX3x.companyid)
        Dim reader As SqlDataReader = cmd.ExecuteReader

        While reader.Read
            If dic.ContainsKey(reader("typename")) = False Then
                ' Val turns the id text into a number; text that is not numeric becomes 0. Rows
                ' are ordered by typename, and the first occurrence of a name is kept.
                dic.Add(reader("typename").ToString, Val(reader("typeid").ToString))
            End If
        End While

        reader.Close()

        cmd.Connection.Close()

        Return dic

    End Function


    ''' <summary>
    ''' Returns the highest max_level among the item's price rows for the current location, or 0
    ''' when the item has no price row there.
    ''' </summary>
    Function getItemMaxLevelviaItemuuid(ByVal itemuuid As String) As Integer

        Dim result As Integer = 0

        Dim cmd As SqlCommand = getCmd()
        cmd.Connection.Open()

        ' The LEFT JOIN keeps the item row even without a price row, so COALESCE can yield 0. An
        ' itemuuid outside the company returns no row, and Nothing converts to 0.
        cmd.CommandText = "SELECT COALESCE(max(ip.max_level), 0) as max_level FROM inventoryitem i " &
          " Left join itemprice ip on ip.itemuuid = i.itemuuid and ip.locuuid =@locuuid" &
          " WHERE i.companyid = @companyid" &
          " AND i.itemuuid =@itemuuid" &
          " GROUP BY i.itemuuid "
        cmd.Parameters.AddWithValue("@locuuid", If(WELSALIX3x.locuuid, ""))
        cmd.Parameters.AddWithValue("@companyid", If(WELSALIX3x.companyid, ""))
        cmd.Parameters.AddWithValue("@itemuuid", If(itemuuid, ""))

        result = cmd.ExecuteScalar

        cmd.Connection.Close()

        Return result
    End Function

    ''' <summary>
    ''' Returns True when adding qty to current stock would go past the item's maximum level.
    ''' Example: max 10, on hand 8, qty 3 gives 11 &gt; 10, so True. Qty 2 gives 10, so False.
    ''' </summary>
    Function checkItemMaxLevel(ByVal itemuuid As String, ByVal qty As Integer) As Boolean

        Dim itemmaxlevel As Integer = inventory3x_cls.getItemMaxLevelviaItemuuid(itemuuid)
        Dim itemonhand As Double = inventory3x_cls.getOnHand(itemuuid)

        'no need check if avaliable <= 0
        If itemonhand + qty > itemmaxlevel And itemmaxlevel <> 0 Then
            Return True
        Else
            Return False
        End If

    End Function

    ''' <summary>
    ''' Decides whether qty is the item's default price quantity. The cached
    ''' dic_itemuuid_price_format entry is used when present; otherwise the smallest qty in
    ''' itemprice is the default. No return type is declared, so the Boolean values come back as
    ''' Object.
    ''' </summary>
    Function isDefaultPrice(ByVal itemuuid As String, ByVal qty As Integer)
        For Each kvp As KeyValuePair(Of String, Hashtable) In dic_itemuuid_price_format
            ' When the item is in the cache, the answer comes only from its defaultqty and the
            ' database is not queried.
            If kvp.Key = itemuuid Then
                If kvp.Value.Item("defaultqty") = qty Then
                    Return True
                Else
                    Return False
                End If
            End If
        Next

        Dim cmd As SqlCommand = getCmd()
        cmd.Connection.Open()
        ' Fallback: with price rows for quantities 1 and 6, qty 1 is default and qty 6 is not.
        ' Rows with offline 3 are ignored.
        cmd.CommandText = "Select min(qty) from itemprice where itemuuid = @itemuuid and (offline is null or offline <> 3)"
        cmd.Parameters.AddWithValue("@itemuuid", If(itemuuid, ""))
        Dim result As Integer = 0
        result = cmd.ExecuteScalar
        If qty = result Then
            cmd.Connection.Close()
            Return True
        End If
        cmd.Connection.Close()

        Return False

    End Function

    ''' <summary>
    ''' Maps tax code uuid to tax code text for non-empty codes; the first row per uuid is kept.
    ''' </summary>
    Function cache_taxcodeuuid_taxcode() As Dictionary(Of String, String)
        Dim sql As String
        Dim dic As New Dictionary(Of String, String)
        Dim cmd As SqlCommand = getCmd()

        cmd.Connection.Open()

        sql = "Select taxcodeuuid, COALESCE(taxcode,'') as taxcode from taxcode where taxcode <> '' and (offline <> '3' or offline is null);"

        cmd.CommandText = sql
        Dim reader As SqlDataReader = cmd.ExecuteReader

        While reader.Read
            If dic.ContainsKey(reader("taxcodeuuid")) = False Then
                dic.Add(reader("taxcodeuuid"), reader("taxcode"))
            End If
        End While

        reader.Close()

        cmd.Connection.Close()

        Return dic

    End Function

    ''' <summary>
    ''' Maps payment type id to its name. The SQL is passed through t_my_select before execution,
    ''' and [name] is bracketed because name is a reserved word.
    ''' </summary>
    Function cache_payment_type_id_payment_type() As Dictionary(Of Integer, String)
        Dim sql As String
        Dim dic As New Dictionary(Of Integer, String)
        Dim cmd As SqlCommand = getCmd()

        cmd.Connection.Open()

        sql = "Select payment_type_id, COALESCE([name],'') as payment_type from payment_type where [name] != '';"
        sql = tsql_mysql.t_my_select(sql) 'TSQL TO MYSQL
        cmd.CommandText = sql
        Dim reader As SqlDataReader = cmd.ExecuteReader

        While reader.Read
            If dic.ContainsKey(reader("payment_type_id")) = False Then
                dic.Add(reader("payment_type_id"), reader("payment_type"))
            End If
        End While

        reader.Close()

        cmd.Connection.Close()

        Return dic

    End Function

    ''' <summary>
    ''' Maps recurrence action uuid to its description for non-empty descriptions.
    ''' </summary>
    Function cache_recuract_uuid_act_desc() As Dictionary(Of String, String)
        Dim sql As String
        Dim dic As New Dictionary(Of String, String)
        Dim cmd As SqlCommand = getCmd()

        cmd.Connection.Open()

        sql = "Select recurr_actuuid, COALESCE(act_desc,'') as act_desc from recurrence_action where act_desc != '';"

        cmd.CommandText = sql
        Dim reader As SqlDataReader = cmd.ExecuteReader

        While reader.Read
            If dic.ContainsKey(reader("recurr_actuuid")) = False Then
                dic.Add(reader("recurr_actuuid"), reader("act_desc"))
            End If
        End While

        reader.Close()

        cmd.Connection.Close()

        Return dic

    End Function

    ''' <summary>
    ''' Maps layout id to name for layouts of type 'tbl' that are not scrapped; other layout types
    ''' are excluded.
    ''' </summary>
    Function cache_table_tablename() As Dictionary(Of String, String)
        Dim sql As String
        Dim dic As New Dictionary(Of String, String)
        Dim cmd As SqlCommand = getCmd()

        cmd.Connection.Open()

        sql = "Select pos_layout_id, COALESCE(pos_layout_name,'') as pos_layout_name from pos_layout where pos_layout_name != '' and pos_layout_name is not null and pos_layout_type = 'tbl' and pos_layout_scrapped = 0;"

        cmd.CommandText = sql
        Dim reader As SqlDataReader = cmd.ExecuteReader

        While reader.Read
            If dic.ContainsKey(reader("pos_layout_id")) = False Then
                dic.Add(reader("pos_layout_id"), reader("pos_layout_name"))
            End If
        End While

        reader.Close()

        cmd.Connection.Close()

        Return dic

    End Function

    ''' <summary>
    ''' Counts enabled discounts not marked offline 3. Any query error leaves the count at 0.
    ''' </summary>
    Function cache_pos_discount_count() As Integer
        Dim sql As String
        Dim result As Integer = 0
        Dim cmd As SqlCommand = getCmd()

        cmd.Connection.Open()

        sql = "select count(pos_discount_uuid) from pos_discount where discount_enabled = '1' and (offline is null or offline != '3');"

        cmd.CommandText = sql

        Try
            result = cmd.ExecuteScalar
        Catch ex As Exception

        End Try

        cmd.Connection.Close()

        Return result

    End Function

    ''' <summary>
    ''' Reads an entire file into a byte array. An empty path or any error, such as a missing file,
    ''' returns Nothing.
    ''' </summary>
    Public Function ConvertImageFiletoBytes(ByVal ImageFilePath As String) As Byte()

        Dim _tempByte() As Byte = Nothing

        If String.IsNullOrEmpty(ImageFilePath) Then
            Return Nothing
        End If
        Try
            Dim _fileInfo As New System.IO.FileInfo(ImageFilePath)
            Dim lenght As Int64
            lenght = _fileInfo.Length
            Dim _FileStream As New System.IO.FileStream(ImageFilePath, System.IO.FileMode.Open, System.IO.FileAccess.Read)
            Dim _BinaryReader As New System.IO.BinaryReader(_FileStream)
            ' Convert.ToInt32 raises OverflowException for files larger than Int32.MaxValue bytes;
            ' the catch turns that into Nothing.
            _tempByte = _BinaryReader.ReadBytes(Convert.ToInt32(lenght))
            _fileInfo = Nothing
            lenght = 0
            _FileStream.Close()
            _FileStream.Dispose()
            _BinaryReader.Close()
            Return _tempByte
        Catch ex As Exception
            'error occur during converting
            Return Nothing
        End Try

    End Function

    ''' <summary>
    ''' Stores the redemption item as the single REDEMPTION_ITEM configuration row for the company.
    ''' The old row is deleted first so exactly one value remains.
    ''' </summary>
    Function setRedemptionItem(ByVal itemuuid As String)

        Dim cmd As SqlCommand = getCmd()

        cmd.Connection.Open()

        cmd.CommandText = "delete configuration where configuration_key = 'REDEMPTION_ITEM' and companyid = @companyid;"
        cmd.Parameters.AddWithValue("@companyid", If(WELSALIX3x.companyid, ""))
        cmd.ExecuteNonQuery()
        ' @companyid stays bound from the delete, so the insert writes to the same company.
        ' date_added is sent as formatted text.
        cmd.CommandText = "insert into configuration(configuration_key, configuration_value, date_added, companyid) values( 'REDEMPTION_ITEM', @itemuuid, @date_added, @companyid);"
        cmd.Parameters.AddWithValue("@itemuuid", If(itemuuid, ""))
        cmd.Parameters.AddWithValue("@date_added", Date.Now.ToString("yyyy-MM-dd HH:mm:ss"))
        cmd.ExecuteNonQuery()
        cmd.Connection.Close()

    End Function

    ''' <summary>
    ''' Same delete-then-insert pattern for PREPAID_ITEM, which isPaidWithPrepaidCredit reads back
    ''' through getConfigPara.
    ''' </summary>
    Sub setPrepaidItem(ByVal itemuuid As String)

        Dim cmd As SqlCommand = getCmd()

        cmd.Connection.Open()

        cmd.CommandText = "delete configuration where configuration_key = 'PREPAID_ITEM' and companyid = @companyid;"
        cmd.Parameters.AddWithValue("@companyid", If(WELSALIX3x.companyid, ""))
        cmd.ExecuteNonQuery()
        cmd.CommandText = "insert into configuration(configuration_key, configuration_value, date_added, companyid) values( 'PREPAID_ITEM', @itemuuid, @date_added, @companyid);"
        cmd.Parameters.AddWithValue("@itemuuid", If(itemuuid, ""))
        cmd.Parameters.AddWithValue("@date_added", Date.Now.ToString("yyyy-MM-dd HH:mm:ss"))
        cmd.ExecuteNonQuery()
        cmd.Connection.Close()

    End Sub

    ''' <summary>
    ''' Sets the supplier invoice number and date on a receiving record and sets offline to '2'.
    ''' Dates are sent as yyyy-MM-dd HH:mm:ss text.
    ''' </summary>
    Sub updateInvoiceNo(ByVal receiveuuid As String, ByVal invno As String, ByVal invoicedate As Date)
        Dim cmd As SqlCommand = getCmd()

        cmd.Connection.Open()
        cmd.CommandText = "update invreceive2 set invoiceno = @invno,invoicedate=@invoicedate ,offline = '2' where receiveuuid=@receiveuuid;"
        cmd.Parameters.AddWithValue("@invno", If(invno, ""))
        cmd.Parameters.AddWithValue("@invoicedate", invoicedate.ToString("yyyy-MM-dd HH:mm:ss"))
        cmd.Parameters.AddWithValue("@receiveuuid", If(receiveuuid, ""))
        cmd.ExecuteNonQuery()
        cmd.Connection.Close()
    End Sub

    ''' <summary>
    ''' Sets the delivery order number and date on a receiving record, with the same offline '2'
    ''' marking as updateInvoiceNo.
    ''' </summary>
    Sub updateDoNo(ByVal receiveuuid As String, ByVal dono As String, ByVal dodate As Date)
        Dim cmd As SqlCommand = getCmd()

        cmd.Connection.Open()
        cmd.CommandText = "update invreceive2 set dono = @dono,dodate=@dodate, offline = '2' where receiveuuid=@receiveuuid;"
        cmd.Parameters.AddWithValue("@dono", If(dono, ""))
        cmd.Parameters.AddWithValue("@dodate", dodate.ToString("yyyy-MM-dd HH:mm:ss"))
        cmd.Parameters.AddWithValue("@receiveuuid", If(receiveuuid, ""))
        cmd.ExecuteNonQuery()
        cmd.Connection.Close()
    End Sub

    ''' <summary>
    ''' Returns the detail uuid recorded on the barcode row for a serial. No match leaves Nothing,
    ''' which VB compares equal to "", and a query error leaves "".
    ''' </summary>
    Public Function getPOSuuidviaSerial(ByVal serial As String) As String

        Dim result As String

        Dim cmd As SqlCommand = getCmd()
        cmd.Connection.Open()
        cmd.CommandText = "select dtluuid from inventory_barcode where serial = @serial and (offline != '3' or offline is null);"
        cmd.Parameters.AddWithValue("@serial", If(serial, ""))
        result = ""

        Try
            result = cmd.ExecuteScalar
        Catch ex As Exception

        End Try
        cmd.Connection.Close()
        Return result

    End Function

    ''' <summary>
    ''' Lists customers flagged with disable_collect_redeem = '1', so every value is 1. Add has no
    ''' duplicate guard, so a repeated customeruuid raises an exception.
    ''' </summary>
    Function cache_customeruuid_disable_collect_redeem() As Dictionary(Of String, Integer)

        Dim sql As String
        Dim dic As New Dictionary(Of String, Integer)

        Dim cmd As SqlCommand = getCmd()
        cmd.Connection.Open()
        sql = "Select customeruuid, COALESCE(disable_collect_redeem, 0) as disable_collect_redeem from customer where disable_collect_redeem = '1' and (offline <> '3' or offline is null);"

        cmd.CommandText = sql
        Dim reader As SqlDataReader = cmd.ExecuteReader

        While reader.Read
            dic.Add(reader("customeruuid"), Val(reader("disable_collect_redeem").ToString))
        End While

        reader.Close()

        cmd.Connection.Close()

        Return dic

    End Function

    ''' <summary>
    ''' Maps each auto-weighed item to the name of its usage unit; an item without a matching unit
    ''' gets an empty unit name through the LEFT JOIN.
    ''' </summary>
    Function cache_itemuuid_auto_get_weight() As Dictionary(Of String, String)

        Dim sql As String
        Dim dic As New Dictionary(Of String, String)

        Dim cmd As SqlCommand = getCmd()
        cmd.Connection.Open()

        sql = "Select itemuuid, COALESCE(auto_get_weight, 0) as auto_get_weight, coalesce(unitname, '') as unitname from inventoryitem i left join unit on unit.unituuid = usageunituuid where auto_get_weight = '1' and (i.offline <> '3' or i.offline is null);"

        cmd.CommandText = sql
        Dim reader As SqlDataReader = cmd.ExecuteReader

        While reader.Read
            dic.Add(reader("itemuuid"), reader("unitname").ToString)
        End While

        reader.Close()

        cmd.Connection.Close()

        Return dic

    End Function

    ''' <summary>
    ''' Maps items with a positive life_time_qty to that quantity. Val parses the text form, so a
    ''' value of 2.5 is stored as 2.5.
    ''' </summary>
    Function cache_itemuuid_life_time_qty() As Dictionary(Of String, Double)

        Dim sql As String
        Dim dic As New Dictionary(Of String, Double)

        Dim cmd As SqlCommand = getCmd()
        cmd.Connection.Open()
        sql = "Select itemuuid, COALESCE(life_time_qty, 0) as life_time_qty from inventoryitem where life_time_qty > '0' and (offline <> '3' or offline is null);"

        cmd.CommandText = sql
        Dim reader As SqlDataReader = cmd.ExecuteReader

        While reader.Read
            dic.Add(reader("itemuuid"), Val(reader("life_time_qty").ToString))
        End While

        reader.Close()

        cmd.Connection.Close()

        Return dic

    End Function

End Class
