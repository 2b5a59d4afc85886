' Builds and parses the delimited strings this TCP API exchanges, in which "~~" separates fields
' and "(^v^)" separates records. Receipts, subcategories and images are read from SQL Server
' through a command from getCmd, which each method opens and closes itself. Top-level categories
' are read from the in-memory sysDS table instead. Company scoping comes from the shared
' WELSALIX3x.companyid, and category image files are resolved under generalImgPath. splitToItemArr
' and toDic go the other way: they take incoming strings of the same shape and either rewrite item
' records or turn "key=value" fields into a dictionary.
Imports JalveRio.clsTcpServer
Imports System.Data.SqlClient
Imports System.IO
Imports System.Web
Imports Newtonsoft.Json
Imports Newtonsoft.Json.Linq
Imports System.Net.Sockets
Imports System.Text

Partial Public Class clsTcpAPI3x

    ''' <summary>
    ''' Returns the company's receipts as one record string; each filter argument that is empty or
    ''' Nothing is left out of the WHERE clause.
    ''' </summary>
    Public Function getReceiptList(dateFrom As String, dateTo As String, receiptNo As String, customeruuid As String) As String
        Dim extraWhere As String = ""
        ' Only the filters the caller supplied are appended, but all four parameters are bound
        ' below either way, so the SQL text and the parameter list never have to match one to one.
        If dateFrom <> "" Then
            extraWhere &= " and pos.transdate >= @dateFrom "
        End If
        If dateTo <> "" Then
            extraWhere &= " and pos.transdate <= @dateTo "
        End If
        If receiptNo <> "" Then
            extraWhere &= " and pos.transno like @receiptNo "
        End If
        If customeruuid <> "" Then
            extraWhere &= " and pos.customeruuid = @customeruuid "
        End If

        Dim oCmd As SqlCommand
        oCmd = getCmd()
        ' If(x, "") means a Nothing argument is bound as an empty string rather than as a missing
        ' value.
        oCmd.Parameters.AddWithValue("@dateFrom", If(dateFrom, ""))
        oCmd.Parameters.AddWithValue("@dateTo", If(dateTo, ""))
        ' The receipt number is wrapped in % for a substring LIKE match, so "123" matches a
        ' transno of "R-0001234".
        oCmd.Parameters.AddWithValue("@receiptNo", "%" & receiptNo & "%")
        oCmd.Parameters.AddWithValue("@customeruuid", If(customeruuid, ""))
        oCmd.Parameters.AddWithValue("@companyid", If(WELSALIX3x.companyid, ""))
        oCmd.Connection.Open()

        ' This count covers every receipt of the company and ignores extraWhere; it only decides
        ' which of the two branches below runs.
        oCmd.CommandText = "Select count(pos.posuuid) as c from pos Left join pos_layout pl On pl.pos_layout_id = pos.tableno and pl.pos_layout_scrapped != 1 " _
                            & " and pl.pos_layout_type = 'tbl' where pos.companyid=@companyid ;"
        Dim str As String = ""
        Dim j As Integer = Val(oCmd.ExecuteScalar())
        ' With exactly one receipt in the company, only the first row of the filtered query is
        ' read and no "(^v^)" joining happens.
        If j = 1 Then
            oCmd.CommandText = "Select COALESCE(pos.transno, '') As transno, pos.tableno, pl.pos_layout_name, pos.customerid As pax, " _
                              & "COALESCE(pos.posuuid, '') As posuuid, COALESCE(CONVERT(nvarchar(50), pos.transdate, 20), '') As transdate, " _
                              & "pos.status, COALESCE(pp.amount, 0) As amount, pp.paidamount, ptype.payment_type, pos.customeruuid, pos.personid, " _
                              & "c.comname, pp.s_charge_amount " _
                              & "From pos " _
                              & "Left Join pos_payment pp On pos.posuuid = pp.posuuid " _
                              & "Left Join customer c On pos.customeruuid = c.customeruuid " _
                              & "LEFT JOIN pos_payment_type ptype ON ptype.payment_type_id = pp.payment_type " _
                              & "Left join pos_layout pl On pl.pos_layout_id = pos.tableno and pl.pos_layout_scrapped != 1 " _
                              & "and pl.pos_layout_type = 'tbl' " _
                              & "where pos.companyid=@companyid " & extraWhere & ";"
            ' Both branches pass the finished SQL through ixlavel.tsql_mysql.t_my_select before
            ' executing it; the bound parameters stay on the same command.
            oCmd.CommandText = ixlavel.tsql_mysql.t_my_select(oCmd.CommandText)
            Dim b As SqlDataReader = oCmd.ExecuteReader()
            b.Read()
            ' Fields in order: transno, tableno, pax, posuuid, transdate, status, amount, payment
            ' history total, payment_type, customeruuid, personid, comname, s_charge_amount,
            ' pos_layout_name. The eighth field comes from runningReceipt3x.getTotalPaymentHistory
            ' per posuuid, and pos_layout_name goes last even though it is selected third.
            str = b.Item("transno").ToString() & "~~" & b.Item("tableno").ToString & _
                  "~~" & b.Item("pax").ToString & "~~" & b.Item("posuuid").ToString & "~~" & b.Item("transdate").ToString & _
                  "~~" & b.Item("status").ToString & "~~" & b.Item("amount").ToString & "~~" & runningReceipt3x.getTotalPaymentHistory(b.Item("posuuid").ToString()) & "~~" & b.Item("payment_type").ToString & "~~" & b.Item("customeruuid").ToString & "~~" & b.Item("personid").ToString & _
                  "~~" & b.Item("comname").ToString & "~~" & b.Item("s_charge_amount").ToString & "~~" & b.Item("pos_layout_name").ToString
            b.Close()
        End If

        getReceiptList = str
        ' Because pos_payment is left-joined, a receipt with several payment rows yields one
        ' record per payment row, and a receipt with none still yields one record with amount 0.
        If j <> 1 Then
            oCmd.CommandText = "Select COALESCE(pos.transno, '') As transno, pos.tableno, pl.pos_layout_name, pos.customerid As pax, " _
                                & "COALESCE(pos.posuuid, '') As posuuid, COALESCE(CONVERT(nvarchar(50), pos.transdate, 20), '') as transdate, " _
                                & "pos.status, COALESCE(pp.amount, 0) As amount, COALESCE(pp.paidamount, 0) As paidamount, ptype.payment_type, pos.customeruuid, pos.personid, c.comname, pp.s_charge_amount " _
                                & "From pos " _
                                & "Left Join pos_payment pp On pos.posuuid = pp.posuuid " _
                                & "Left Join customer c On pos.customeruuid = c.customeruuid " _
                                & "LEFT JOIN pos_payment_type ptype ON ptype.payment_type_id = pp.payment_type " _
                                & "Left join pos_layout pl On pl.pos_layout_id = pos.tableno and pl.pos_layout_scrapped != 1 " _
                                & "and pl.pos_layout_type = 'tbl' " _
                                & " where pos.companyid=@companyid " & extraWhere & ";"
            oCmd.CommandText = ixlavel.tsql_mysql.t_my_select(oCmd.CommandText)
            Dim a As SqlDataReader = oCmd.ExecuteReader()
            Dim k As String
            While a.Read
                k = a.Item("transno").ToString() & "~~" & a.Item("tableno").ToString & _
                  "~~" & a.Item("pax").ToString & "~~" & a.Item("posuuid").ToString & "~~" & a.Item("transdate").ToString & _
                  "~~" & a.Item("status").ToString & "~~" & a.Item("amount").ToString & "~~" & runningReceipt3x.getTotalPaymentHistory(a.Item("posuuid").ToString()) & "~~" & a.Item("payment_type").ToString & "~~" & a.Item("customeruuid").ToString & "~~" & a.Item("personid").ToString & _
                  "~~" & a.Item("comname").ToString & "~~" & a.Item("s_charge_amount").ToString & "~~" & a.Item("pos_layout_name").ToString

                ' Records are appended in reader order, joined with "(^v^)"; no rows leaves the
                ' result as an empty string.
                If getReceiptList = "" Then
                    getReceiptList = k
                Else
                    getReceiptList = getReceiptList & "(^v^)" & k
                End If
            End While
            a.Close()
        End If
        oCmd.Connection.Close()
    End Function

    ''' <summary>
    ''' Rewrites each "(^v^)" item record and returns them as an array, one element per record;
    ''' every record must have at least 18 "~~" fields or the index writes throw.
    ''' </summary>
    Public Function splitToItemArr(msg As String) As String()
        Dim strOriginal As String = msg
        Dim splitArr As String() = Split(msg, "(^v^)")

        For i = 0 To splitArr.Count - 1

            Dim stakeholderuuid As String = ""
            ' Every occurrence of the text taxcodeuuid in the record is replaced with the value of
            ' stakeholderuuid before the fields are split.
            splitArr(i) = splitArr(i).Replace("taxcodeuuid", stakeholderuuid)
            Dim strArray As String() = Split(splitArr(i), "~~")

            ' Fields 3 and 12 arrive URL-encoded and are decoded in place before the record is
            ' rejoined.
            strArray(3) = HttpUtility.UrlDecode(strArray(3))
            strArray(12) = HttpUtility.UrlDecode(strArray(12))

            ' Field 4 comes in as a tax percentage and leaves as an amount: field1 × field2 × rate
            ' / 100, rounded to 4 places away from zero. For example, 2 × 10.5 at 6 gives 1.26,
            ' and a blank rate gives 0.
            Dim tcAmt As Double = 0
            If strArray(4) <> "" Then tcAmt = Val(strArray(4))
            strArray(4) = Math.Round(Val(strArray(1)) * Val(strArray(2)) * tcAmt / 100, 4, MidpointRounding.AwayFromZero).ToString
            ' Field 17 is reset to "0" on every record.
            strArray(17) = "0"
            splitArr(i) = Join(strArray, "~~")
        Next

        splitToItemArr = splitArr

    End Function

    ''' <summary>
    ''' Turns "qty=2~~price=5" into {qty: 2, price: 5}, trimming keys and values. A repeated key
    ''' makes Add throw, a field without "=" throws on itemPair(1), and anything after a second "="
    ''' in a field is dropped.
    ''' </summary>
    Public Function toDic(msg As String) As Dictionary(Of String, String)
        Dim itemList As String() = Split(msg, "~~")
        Dim itemDic As New Dictionary(Of String, String)

        For Each word As String In itemList
            Dim itemPair As String() = Split(word, "=")
            itemDic.Add(Trim(itemPair(0)), Trim(itemPair(1)))
        Next

        Return itemDic
    End Function

    ''' <summary>
    ''' Builds category button records from the cached dic_catuuid_btn table. If all is False, rows
    ''' with a parent are skipped, and disabled rows are always skipped.
    ''' </summary>
    Public Function populateCategoryInitial(all As Boolean) As String
        Dim returnString As String = ""
        Dim tvpoint As Integer = 0

        Try
            For Each r As DataRow In sysDS.Tables("dic_catuuid_btn").Rows
                ' tvpoint counts only emitted records, so at most 199 categories are returned;
                ' skipped rows do not use up the limit.
                If tvpoint = 199 Then
                    Exit For
                End If

                Dim extraButtonHW As Integer = 10
                Dim catuuid As String = r("categoryuuid").ToString
                Dim cat As String = r("category").ToString
                Dim col As String = r("colour").ToString
                Dim catImgPath As String = r("category_image").ToString
                Dim parentuuid As String = r("parent_catuuid").ToString
                Dim disable As Integer = Val(r("disable").ToString)
                Dim discount_enabled As Integer = Val(r("discount_enabled").ToString)
                Dim discount As Double = Val(r("discount").ToString)
                Dim discount_type As String = r("discount_type").ToString
                Dim discount_time_type_cat As String = r("discount_time_type_cat").ToString
                Dim discount_time_from_cat As DateTime
                ' A discount time that cannot be converted to DateTime falls back to 1900-01-01
                ' 00:00:00 instead of aborting the row; the same applies to the end time below.
                Try
                    discount_time_from_cat = r("discount_time_from_cat").ToString
                Catch ex As Exception
                    discount_time_from_cat = "1900-01-01 00:00:00"
                End Try
                Dim discount_time_to_cat As DateTime
                Try
                    discount_time_to_cat = r("discount_time_to_cat").ToString
                Catch ex As Exception
                    discount_time_to_cat = "1900-01-01 00:00:00"
                End Try

                ' This skips subcategories when only top-level ones are wanted, and skips any row
                ' flagged disable = 1 regardless of all.
                If (Not all And parentuuid <> "") Or disable = 1 Then
                    'do nothing
                Else

                    If returnString = "" Then
                        ' Record layout, 9 fields: name, uuid, colour as an integer ARGB string
                        ' from Color.FromName, discount_enabled, discount, discount_type, time
                        ' type, from and to times formatted yyyy-MM-dd HH:mm:ss.
                        returnString = cat & "~~" & catuuid & "~~" & color.FromName(col).ToArgb.ToString & "~~" & discount_enabled.ToString & "~~" & discount.ToString & "~~" & discount_type & "~~" & discount_time_type_cat & "~~" & discount_time_from_cat.ToString("yyyy-MM-dd HH:mm:ss") & "~~" & discount_time_to_cat.ToString("yyyy-MM-dd HH:mm:ss")
                    Else
                        returnString = returnString & "(^v^)" & cat & "~~" & catuuid & "~~" & color.FromName(col).ToArgb.ToString & "~~" & discount_enabled.ToString & "~~" & discount.ToString & "~~" & discount_type & "~~" & discount_time_type_cat & "~~" & discount_time_from_cat.ToString("yyyy-MM-dd HH:mm:ss") & "~~" & discount_time_to_cat.ToString("yyyy-MM-dd HH:mm:ss")
                    End If
                    tvpoint = tvpoint + 1
                End If
            Next
        Catch ex As Exception
            ' On an exception the message is shown in a message box, and whatever records were
            ' built before it are still returned.
            MsgBox(ex.Message)
        End Try

        populateCategoryInitial = returnString
    End Function

    ''' <summary>
    ''' Returns one "type~~uuid~~name~~base64" record for a category, subcategory or item. The
    ''' result is an empty string when no row matches or its file does not exist.
    ''' </summary>
    Private Function populateImageString(uuid As String, type As String) As String
        Dim returnString As String = ""
        Dim tempSQL As String = ""

        Dim cmd As SqlClient.SqlCommand
        cmd = getCmd()
        cmd.Connection.Open()

        Dim reader As SqlClient.SqlDataReader
        tempSQL = ""
        ' CATEGORY and SUBCATEGORY read itemcategory, while ITEM reads inventoryitem; both queries
        ' exclude rows with an empty image column.
        Select Case type
            Case "CATEGORY", "SUBCATEGORY"
                tempSQL = "SELECT categoryuuid as uuid, category as name, category_image as url FROM itemcategory WHERE categoryuuid=@uuid AND category_image <> '' "
            Case "ITEM"
                tempSQL = "SELECT itemuuid as uuid, itemcode as name, inv_imagepath as url FROM inventoryitem WHERE itemuuid=@uuid AND inv_imagepath <> ''"
        End Select

        cmd.CommandText = tempSQL
        cmd.Parameters.AddWithValue("@uuid", If(uuid, ""))
        reader = cmd.ExecuteReader
        While reader.Read
            Dim guuid As String = reader.Item("uuid").ToString
            Dim name As String = reader.Item("name").ToString
            Dim urlPath As String = ""
            ' Category images are stored as file names and resolved under
            ' generalImgPath\category\, whereas item images are stored as full paths and used as
            ' they are.
            If type.Equals("CATEGORY") Or type.Equals("SUBCATEGORY") Then
                urlPath = generalImgPath & "\category\" & reader.Item("url").ToString
            Else
                urlPath = reader.Item("url").ToString
            End If

            If urlPath <> "" And File.Exists(urlPath) Then
                Dim imgBytes As Byte() = Nothing
                Dim imgBase64 As String = ""
                ' Only files whose path contains "\img\" are read into bytes; any other existing
                ' file still yields a record, but with an empty base64 field.
                If urlPath.Contains("\img\") Then
                    imgBytes = ConvertImageFiletoBytes(urlPath)
                End If

                If imgBytes IsNot Nothing Then
                    imgBase64 = System.Convert.ToBase64String(imgBytes, 0, imgBytes.Length)
                End If

                ' returnString is overwritten on every row, so if several rows matched, the last
                ' one read is returned.
                returnString = type & "~~" & guuid & "~~" & name & "~~" & imgBase64

            End If
        End While
        reader.Close()
        cmd.Connection.Close()

        Return returnString
    End Function

    ''' <summary>
    ''' Returns one page of image records, all categories first and then all items, each as
    ''' "type~~uuid~~name~~base64". first is a zero-based page number and size is the page length.
    ''' </summary>
    Private Function populateAllImageString(first As Integer, size As Integer) As String
        Dim returnString As String = ""
        Dim tempSQL As String = ""

        Dim tempList As List(Of String)
        Dim returnBase64 As String = ""
        Dim strList As New List(Of String)
        Dim categoryList As New List(Of String)
        Dim itemList As New List(Of String)

        Dim cmd As SqlClient.SqlCommand
        cmd = getCmd()
        cmd.Connection.Open()

        cmd.CommandText = "SELECT categoryuuid, category, category_image FROM itemcategory WHERE category_image <> '' "

        Dim reader As SqlClient.SqlDataReader
        reader = cmd.ExecuteReader
        While reader.Read
            ' The type tag here is lowercase ("category", "item"), unlike the uppercase tags used
            ' by populateImageString.
            Dim type As String = "category"
            Dim guuid As String = reader.Item("categoryuuid").ToString
            Dim name As String = reader.Item("category").ToString
            Dim urlPath As String = generalImgPath & "\category\" & reader.Item("category_image").ToString

            If urlPath <> "" And File.Exists(urlPath) Then
                Dim imgBytes As Byte() = Nothing
                If urlPath.Contains("\img\") Then
                    imgBytes = ConvertImageFiletoBytes(urlPath)
                End If

                Dim imgBase64 As String = ""
                If imgBytes IsNot Nothing Then
                    imgBase64 = System.Convert.ToBase64String(imgBytes, 0, imgBytes.Length)
                End If

                If returnString = "" Then
                    returnString = returnString & type & "~~" & guuid & "~~" & name & "~~" & imgBase64
                Else
                    returnString = returnString & "(^v^)" & type & "~~" & guuid & "~~" & name & "~~" & imgBase64
                End If

                categoryList.Add(type & "~~" & guuid & "~~" & name & "~~" & imgBase64)
            End If

        End While
        reader.Close()
        cmd.Connection.Close()

        cmd = getCmd()
        cmd.Connection.Open()
        cmd.CommandText = "SELECT itemuuid, itemcode, inv_imagepath FROM inventoryitem WHERE inv_imagepath <> ''"

        reader = cmd.ExecuteReader
        While reader.Read
            Dim type As String = "item"
            Dim guuid As String = reader.Item("itemuuid").ToString
            Dim name As String = reader.Item("itemcode").ToString

            Dim urlPath As String = reader.Item("inv_imagepath").ToString
            If urlPath <> "" And File.Exists(urlPath) Then
                Dim imgBytes As Byte() = Nothing
                If urlPath.Contains("\img\") Then
                    imgBytes = ConvertImageFiletoBytes(urlPath)
                End If

                Dim imgBase64 As String = ""
                If imgBytes IsNot Nothing Then
                    imgBase64 = System.Convert.ToBase64String(imgBytes, 0, imgBytes.Length)
                End If

                If returnBase64 = "" Then
                    returnBase64 = returnBase64 & type & "~~" & guuid & "~~" & name & "~~" & imgBase64
                Else
                    returnBase64 = returnBase64 & "(^v^)" & type & "~~" & guuid & "~~" & name & "~~" & imgBase64
                End If

                itemList.Add(type & "~~" & guuid & "~~" & name & "~~" & imgBase64)

            End If

        End While
        reader.Close()
        cmd.Connection.Close()

        strList.AddRange(categoryList)
        strList.AddRange(itemList)

        ' The start index is first × size. For example, with 25 records and size 10, page 2 starts
        ' at 20 and is cut to 5 records, while page 3 starts at 30 and returns "".
        Dim index As Integer = 0
        If first <> 0 Then
            index = first * size
        End If

        If index > strList.Count Then
            Return ""
        End If

        ' size is trimmed so the range never runs past the list end; a start equal to the count
        ' gives a zero-length range and so an empty string.
        If index = 0 Then
            If size > strList.Count Then
                size = strList.Count
            End If
        Else
            If index + size > strList.Count Then
                size = strList.Count - index
            End If
        End If

        tempList = strList.GetRange(index, size)

        returnString = String.Join("(^v^)", tempList)

        Return returnString
    End Function

    ''' <summary>
    ''' Collapses runs of TrimChar into one and trims them from both ends, so "  a   b  " becomes "a
    ''' b" with the default space.
    ''' </summary>
    Private Function TrimAll(ByVal TextIn As String, _
                   Optional ByVal TrimChar As String = " ", _
                   Optional ByVal CtrlChar As String = vbNullChar) As String

        'Removes multiple trimchars replacing it with one ctrlchar
        'The Ctrlchar is taken out and trimchar replaces it
        ' This way replace a lot of spaces with a comma and only ONE comma
        ' is used (Because a ctrlchar is not used by the data)
        'Finally it trims the beginning and the end.
        'The point is it can do a lot more than the normal trim


        Try
            ' Any CtrlChar already present in TextIn is treated like TrimChar, so it is collapsed
            ' and comes back as TrimChar.
            TrimAll = Replace(TextIn, TrimChar, CtrlChar)
            While InStr(TrimAll, CtrlChar & CtrlChar) > 0
                TrimAll = TrimAll.Replace(CtrlChar & CtrlChar, CtrlChar)
            End While
            TrimAll = TrimAll.Trim(CtrlChar)
            TrimAll = TrimAll.Replace(CtrlChar, TrimChar)
        Catch ex As Exception
            TrimAll = TextIn 'Return the inputext without trimming due to error
        End Try
    End Function

    ''' <summary>
    ''' Returns the direct children of catUUID in the current company, ordered by sequence and then
    ''' name, skipping rows that are offline '3' or disabled.
    ''' </summary>
    Public Function populateCategorySub(catUUID As String) As String
        Dim cmd As SqlClient.SqlCommand
        cmd = getCmd()
        cmd.Connection.Open()

        cmd.CommandText = "Select c.categoryuuid, c.category, c.parent_catuuid, coalesce(c.colour, '') as colour, " _
                                        & "discount_enabled, discount, discount_type, discount_time_type_cat, " _
                                        & "discount_time_from_cat, discount_time_to_cat " _
                                        & "From itemcategory c " _
                                        & "Where c.parent_catuuid = @catUUID And c.companyid = @companyid" _
                                        & " and (c.offline !='3' or c.offline is null) and (c.disable is null or c.disable = 0) " _
                                        & "order by c.sequence, c.category"
        cmd.Parameters.AddWithValue("@catUUID", If(catUUID, ""))
        cmd.Parameters.AddWithValue("@companyid", If(WELSALIX3x.companyid, ""))

        Dim reader As SqlClient.SqlDataReader
        reader = cmd.ExecuteReader

        Dim loopExitCount As Integer = 0
        Dim subCatStr As String = ""
        While reader.Read
            ' loopExitCount counts every row read, including hidden ones, so at most 999 rows are
            ' examined.
            If loopExitCount = 999 Then
                Exit While
            End If

            Dim str As String = reader.Item("categoryuuid").ToString & "~~" & reader.Item("parent_catuuid").ToString
            Dim newQty As Integer = 10
            ' When auto-hide is on, a subcategory whose item count from
            ' pos_cls.getCategoryItemCount is 0 or less is left out. When it is off, newQty stays
            ' 10 and every row passes.
            If WELSALIXAdmin3x.varAutoHideEmptyCategory Then newQty = pos_cls.getCategoryItemCount(reader.Item("categoryuuid").ToString)
            If newQty > 0 Then
                Dim discount_enabled As Integer = Val(reader.Item("discount_enabled").ToString)
                Dim discount As Double = Val(reader.Item("discount").ToString)
                Dim discount_type As String = reader.Item("discount_type").ToString
                Dim discount_time_type_cat As String = reader.Item("discount_time_type_cat").ToString
                ' Unlike populateCategoryInitial, there is no fallback here, so a discount time
                ' that does not convert to DateTime raises an exception out of this method.
                Dim discount_time_from_cat As DateTime = reader.Item("discount_time_from_cat").ToString
                Dim discount_time_to_cat As DateTime = reader.Item("discount_time_to_cat").ToString
                If subCatStr = "" Then
                    ' Record layout, 10 fields: name, uuid, parent uuid, colour ARGB, then the
                    ' same six discount fields as populateCategoryInitial. The parent uuid as the
                    ' third field is the difference from that method's layout.
                    subCatStr = reader.Item("category").ToString & "~~" & reader.Item("categoryuuid").ToString & "~~" & reader.Item("parent_catuuid").ToString & "~~" & Drawing.Color.FromName(reader.Item("colour").ToString).ToArgb.ToString _
                                        & "~~" & discount_enabled.ToString & "~~" & discount.ToString & "~~" & discount_type & "~~" & discount_time_type_cat & "~~" & discount_time_from_cat.ToString("yyyy-MM-dd HH:mm:ss") & "~~" & discount_time_to_cat.ToString("yyyy-MM-dd HH:mm:ss")
                Else
                    subCatStr = subCatStr & "(^v^)" & reader.Item("category").ToString & "~~" & reader.Item("categoryuuid").ToString & "~~" & reader.Item("parent_catuuid").ToString & "~~" & Drawing.Color.FromName(reader.Item("colour").ToString).ToArgb.ToString _
                                        & "~~" & discount_enabled.ToString & "~~" & discount.ToString & "~~" & discount_type & "~~" & discount_time_type_cat & "~~" & discount_time_from_cat.ToString("yyyy-MM-dd HH:mm:ss") & "~~" & discount_time_to_cat.ToString("yyyy-MM-dd HH:mm:ss")
                End If
            End If
            loopExitCount += 1
        End While

        reader.Close()
        cmd.Connection.Close()

        Return subCatStr
    End Function

End Class
