' Builds the item list for a category screen, checks a user's password against a cached admin
' table, converts images to and from byte arrays and files, and reads reorder levels and member
' prices from the itemprice table. Each query method opens its own connection from getCmd and
' closes it before returning. populateCategoryItem holds two connections at once, because it runs
' a count per item while its main reader is still open. Results go back as delimited strings ("~~"
' between fields, "(^v^)" between items) or through ByRef arguments. The company id from
' WELSALIX3x scopes each SQL query.
Imports JalveRio.modGlobals
Imports System.Data.SqlClient
Imports System.Text
Imports System.Security.Cryptography
Imports ixlavel

Imports ixlavel.clsPromotion

Partial Public Class clsTcpAPI3x

    ''' <summary>
    ''' Returns one string holding every active, currently priced item in the category at the
    ''' session location, ordered by pos_sequence then itemcode. Each item is itemcode followed by
    ''' 13 "~~"-separated fields, and items are joined by "(^v^)". The result is "" when nothing
    ''' qualifies. The type and group filters apply only when their flags are set.
    ''' </summary>
    Private Function populateCategoryItem(ByVal categoryuuid As String, ByVal typeuuid As String, ByVal useType As Boolean, ByVal groupuuid As String, ByVal useGroup As Boolean) As String
        Dim cmd As SqlClient.SqlCommand = getCmd()
        cmd.Connection.Open()
        ' The per-item count query runs on this second connection because cmd's connection is busy
        ' with the reader for the whole loop.
        Dim cmd2 As SqlClient.SqlCommand = getCmd()
        cmd2.Connection.Open()

        Dim dr As SqlClient.SqlDataReader

        ' These filter fragments are spliced into the WHERE clause. The matching parameters are
        ' bound further down under the same flags, so each flag and its parameter must stay
        ' paired.
        Dim chktype As String = ""
        If useType Then
            chktype = " and i.inventory=@typeuuid "
        End If

        Dim chkgroup As String = ""
        Dim innerjoingroup As String = ""
        If useGroup Then
            ' Left joins are used, but the ig.itemgroupuuid test in WHERE discards rows without a
            ' group match, so only items in that group remain.
            innerjoingroup = " Left Join item_group_item igi On i.itemuuid = igi.itemuuid Left Join item_group ig On igi.item_groupuuid = ig.itemgroupuuid "
            chkgroup = " and ig.itemgroupuuid=@groupuuid "
        End If

        Dim sql As String = ""

        ' filter out prepaid item and redemption item
        If categoryuuid = "" Then
            ' Applies only when categoryuuid is empty. A Nothing id is bound as "", so the !=
            ' tests still compare against a value.
            Dim prepaid_item As String = pos_cls.dic_prepaid_item
            Dim redemption_item As String = pos_cls.dic_redemption_item
            sql = " and i.itemuuid != @prepaid_item and i.itemuuid != @redemption_item "
            cmd.Parameters.AddWithValue("@prepaid_item", If(prepaid_item, ""))
            cmd.Parameters.AddWithValue("@redemption_item", If(redemption_item, ""))
        End If

        ' The weekday value is matched with LIKE '%...%' against effective_weekdays. A price row
        ' with null or empty weekdays applies on any day, and any other row only on days whose
        ' value appears in its text.
        Dim cur_enumerated_week As String = pos_cls.returnEnumeratedWeek(DateTime.Now.DayOfWeek.ToString()).ToString()

        ' Groups per item. Each max() is taken separately across the qualifying price rows. A
        ' price row qualifies when today's 'yyyy-MM-dd' text falls between its effective dates (a
        ' missing date counts as today), when both dates are empty or null, or when both fall
        ' before year 2010. Items with pos_sequence '-2', Inactive status, offline 3, or a min_qty
        ' other than -1, 0 or null are excluded.
        cmd.CommandText = "Select i.itemcode, max(i.mfgcode) as mfgcode, i.itemuuid,max(itemprice.price) as price,max(itemprice.locuuid) as locuuid,max(itemprice.qty) as qty,max(unit.unituuid) as unituuid,max(unit.unitname) as unitname ,CONVERT(nvarchar(50), COALESCE(max(itemprice.effective_fr),''),20) as fr," & vbCrLf & _
            "CONVERT(nvarchar(50), COALESCE(max(itemprice.effective_to),''),20) as to2, " & vbCrLf & _
            "max(i.tax_type) as tax_type,max(i.tax_enabled) as tax_enabled,max(i.tax_amount) as tax_amount,max(itemprice.priceuuid) as priceuuid, max(i.serial_ctrl) AS serial_ctrl, COALESCE(max(i.options_limit),0) AS options_limit, max(DATEPART(year,itemprice.effective_fr)) as fr_year, coalesce(max(i.item_btn_colour), '') as item_btn_colour From inventoryitem i Left Join itemprice On i.itemuuid = itemprice.itemuuid Left Join inventorylocation L On itemprice.locuuid = L.locuuid Left Join unit on unit.unituuid=itemprice.selling_unit " & _
            innerjoingroup & " Where i.categoryuuid = @categoryuuid And i.companyid = @companyid And (itemprice.locuuid = @locuuid or itemprice.allbranch=1 ) and (( CONVERT(nvarchar(50), COALESCE(itemprice.effective_fr,'" & Date.Now.ToString("yyyy-MM-dd") & "'),20)<= '" & Date.Now.ToString("yyyy-MM-dd") & "' and CONVERT(nvarchar(50),  COALESCE(itemprice.effective_to,'" & Date.Now.ToString("yyyy-MM-dd") & "'),20) >='" & Date.Now.ToString("yyyy-MM-dd") & "') or ((itemprice.effective_fr='' or itemprice.effective_fr is null) and (itemprice.effective_to='' or itemprice.effective_to is null)) or (DATEPART(year,itemprice.effective_fr) < '2010' and DATEPART(year,itemprice.effective_to) < '2010')) " & _
            chktype & chkgroup & " and i.pos_sequence !='-2' " & sql & " AND (min_qty = - 1 OR min_qty = 0 OR min_qty IS NULL) AND ( itemprice.offline != 3 OR itemprice.offline = '' OR itemprice.offline IS NULL) AND ( i.STATUS != 'Inactive' OR i.STATUS IS NULL )  and (effective_weekdays is null or effective_weekdays = '' or effective_weekdays like '%" & cur_enumerated_week & "%') group by i.itemuuid, i.pos_sequence, i.itemcode order by i.pos_sequence, i.itemcode "

        cmd.CommandText = tsql_mysql.t_my_select(cmd.CommandText)
        cmd.Parameters.AddWithValue("@categoryuuid", If(categoryuuid, ""))
        cmd.Parameters.AddWithValue("@companyid", WELSALIX3x.companyid)
        cmd.Parameters.AddWithValue("@locuuid", WELSALIX3x.locuuid)
        If useType Then
            cmd.Parameters.AddWithValue("@typeuuid", If(typeuuid, ""))
        End If
        If useGroup Then
            cmd.Parameters.AddWithValue("@groupuuid", If(groupuuid, ""))
        End If
        ' This reader stays open until after the loop, which is why the count below uses cmd2.
        dr = cmd.ExecuteReader()
        Dim tmpstr As String = ""
        ' cou counts only appended items. The loop exits when a row is reached with cou already at
        ' 999, so at most 999 items are returned.
        Dim cou As Integer = 0

        While dr.Read()
            Dim itemuuid As String = dr("itemuuid").ToString

            ' Counts this item's price rows that have both dates set, both after year 2010, and
            ' today inside the range. The row filter below uses this count.
            Dim chksql As String = "Select count(J.itemcode) as cnt From inventoryitem J Left Join itemprice P On J.itemuuid = P.itemuuid Left Join inventorylocation LOC On P.locuuid = LOC.locuuid Left Join unit U on U.unituuid=P.selling_unit Where J.itemuuid=@itemuuid  And J.companyid = @companyid AND (not P.effective_fr is null AND not P.effective_to is null) and (DATEPART(year,P.effective_fr) > '2010' and DATEPART(year,P.effective_to) > '2010') And (P.locuuid = @locuuid or P.allbranch=1)  and (( CONVERT(nvarchar(50), COALESCE(P.effective_fr,'" & Date.Now.ToString("yyyy-MM-dd") & "'),20)<= '" & Date.Now.ToString("yyyy-MM-dd") & "' and CONVERT(nvarchar(50), COALESCE(P.effective_to,'" & Date.Now.ToString("yyyy-MM-dd") & "'),20) >='" & Date.Now.ToString("yyyy-MM-dd") & "')) and J.pos_sequence !='-2'"
            cmd2.CommandText = tsql_mysql.t_my_select(chksql)
            cmd2.CommandText = chksql
            ' The same command is reused for every row, so the previous item's parameters are
            ' cleared first.
            cmd2.Parameters.Clear()
            cmd2.Parameters.AddWithValue("@itemuuid", itemuuid)
            cmd2.Parameters.AddWithValue("@companyid", WELSALIX3x.companyid)
            cmd2.Parameters.AddWithValue("@locuuid", WELSALIX3x.locuuid)
            Dim cnt As Integer = 0
            ' A failed count leaves cnt at 0, so the item is then judged as having no dated price.
            Try
                cnt = cmd2.ExecuteScalar()
            Catch ex As Exception
            End Try

            ' as long as the top few items are done, its ok to end the loop. for categories with many item, skipping the items in the back is ok.
            If cou = 999 Then Exit While

            ' And binds tighter than Or, so this reads (cnt>0 and fr set) or (cnt=0 and (fr empty
            ' or fr_year<2010)). With cnt=1 and a dated fr, the item is kept. With cnt=0 and fr
            ' empty, it is kept. With cnt=0 and an fr_year of 2015, it is skipped.
            If cnt > 0 And (Not dr("fr").ToString = "") Or (cnt = 0 And (dr("fr").ToString = "" Or Val(dr("fr_year").ToString) < "2010")) Then
                ' Color.FromName gives ARGB 0 for an empty or unknown name, so such items send "0"
                ' as their colour.
                Dim tmpstr1 As String = dr("itemuuid").ToString() & "~~" & dr("price").ToString() & "~~" & dr("locuuid").ToString() & "~~" & dr("qty").ToString() & "~~" & dr("unituuid").ToString() & "~~" & dr("unitname").ToString() & "~~" & dr("tax_type").ToString() & "~~" & dr("tax_enabled").ToString() & "~~" & dr("tax_amount").ToString() & "~~" & dr("priceuuid").ToString() & "~~" & Color.FromName(dr("item_btn_colour").ToString()).ToArgb.ToString & "~~" & dr("serial_ctrl").ToString() & "~~" & dr("options_limit").ToString()

                ' The first item gets no leading "(^v^)".
                If tmpstr = "" Then
                    tmpstr = dr("itemcode").ToString() & "~~" & tmpstr1
                Else
                    tmpstr = tmpstr & "(^v^)" & dr("itemcode").ToString() & "~~" & tmpstr1
                End If
                cou = cou + 1
            End If
        End While

        dr.Close()

        cmd.Connection.Close()
        cmd2.Connection.Close()

        Return tmpstr
    End Function

    ''' <summary>
    ''' Looks the username up in WELSALIX3x.dicAdminAll and splits the stored value on ";". Field 0
    ''' is compared with the password after trimming both. On a match, it returns the uuid from
    ''' employee3x_cls.getAdminUUID for field 6, and fills adminID from field 6 and
    ''' groupPermissionID from field 18. An unknown user, a mismatch or any exception returns "".
    ''' </summary>
    Public Function verifyUser(ByVal username As String, ByVal password As String, ByRef adminID As String, ByRef groupPermissionID As String) As String

        Dim retStr = ""

        Try
            Dim strarr As String() = Split(WELSALIX3x.dicAdminAll(username).ToString(), ";")

            If String.Compare(Trim(strarr(0).ToString()), Trim(password)) = 0 Then

                ' Val turns a non-numeric field into 0 rather than throwing.
                Dim tmpid As Integer = Val(strarr(6))
                retStr = employee3x_cls.getAdminUUID(tmpid)
                ' adminID is assigned before field 18 is read, so a record with fewer than 19
                ' fields returns "" with adminID already set.
                adminID = strarr(6)
                groupPermissionID = strarr(18)
                Return retStr
            Else
                Return ""
            End If
        Catch ex As Exception
            Return ""
        End Try

    End Function

    'convert Bytes() to Image
    Public Function ConvertBytesToImage(ByVal ImageData As Byte(), ByVal FilePath As String) As System.Drawing.Image
        ' Returns Nothing for Nothing input, before any stream is created.
        If IsNothing(ImageData) Then Return Nothing
        Try
            ' The stream is left open because an Image created by FromStream keeps reading from
            ' its stream for as long as the image is in use.
            Dim ms As New System.IO.MemoryStream(ImageData)
            Dim im As System.Drawing.Image
            ' The image is decoded before anything is written, so bytes that are not a valid image
            ' throw here, are never saved to disk, and make the method return Nothing.
            im = System.Drawing.Image.FromStream(ms)
            ' When a path is given, the original bytes are saved as they are, not re-encoded from
            ' the Image.
            If FilePath <> "" Then
                'check directory path exist
                Dim extract_path As String = System.IO.Path.GetDirectoryName(FilePath)
                ' The directory is created first because FileStream cannot create a file in a
                ' folder that does not exist.
                If Not System.IO.Directory.Exists(extract_path) Then
                    System.IO.Directory.CreateDirectory(extract_path)
                End If

                Dim fs As New System.IO.FileStream(FilePath, System.IO.FileMode.OpenOrCreate, IO.FileAccess.Write)
                Dim bw As New IO.BinaryWriter(fs)
                bw.Write(ImageData)
                'close all file IO stream
                bw.Flush()
                bw.Close()
                fs.Close()
                bw.Dispose()
                bw = Nothing
                fs.Dispose()
                fs = Nothing
            End If
            Return im
        Catch ex As Exception
            Return Nothing
        End Try
    End Function

    'convert Images to Bytes()
    Public Function ConvertImageFiletoBytes(ByVal ImageFilePath As String) As Byte()
        Dim bytes() As Byte = Nothing
        ' A Nothing or empty path returns Nothing without touching the file system.
        If String.IsNullOrEmpty(ImageFilePath) Then Return Nothing

        Try
            'Step 1: Read Image Stream from file
            Dim fileInfo As New IO.FileInfo(ImageFilePath)
            Dim fileSize As Long = fileInfo.Length
            Dim fs As New IO.FileStream(ImageFilePath, IO.FileMode.Open, IO.FileAccess.Read)
            Dim br As New IO.BinaryReader(fs)
            'Step 2 : Read file into Byte array
            bytes = br.ReadBytes(Convert.ToInt32(fileSize))
            fileInfo = Nothing
            fileSize = Nothing
            fs.Close()
            fs.Dispose()
            br.Close()
            Return bytes
        Catch ex As Exception
            Return Nothing
        End Try

    End Function

    Private Function ConvertBytesArrsyToString(ByVal bytImage As Byte()) As String
        ' Decodes as UTF-8. Invalid byte sequences become replacement characters, so arbitrary
        ' binary such as image data does not convert back to the same bytes. A Nothing array makes
        ' GetString throw.
        Dim sBinToString As String = System.Text.Encoding.UTF8.GetString(bytImage)
        Return sBinToString
    End Function

    ''' <summary>
    ''' Reads reorder_level from the first itemprice row for the item at the session location and
    ''' company. Val turns a null or empty level into 0. A Nothing itemuuid is bound as DBNull and
    ''' matches no row. The code expects at least one matching row, because it reads the column from
    ''' dr3 as soon as Read returns.
    ''' </summary>
    Private Function getReOrderLevel(ByVal itemuuid) As Integer
        Dim cmd3 As SqlClient.SqlCommand = getCmd()
        cmd3.Connection.Open()
        cmd3.CommandText = "Select p.reorder_level, p.itemuuid, p.locuuid From itemprice p where p.itemuuid=@itemuuid and p.locuuid=@locuuid and p.companyid=@companyid"
        cmd3.Parameters.AddWithValue("@itemuuid", If(itemuuid, DBNull.Value))
        cmd3.Parameters.AddWithValue("@locuuid", WELSALIX3x.locuuid)
        cmd3.Parameters.AddWithValue("@companyid", WELSALIX3x.companyid)
        Dim dr3 As SqlClient.SqlDataReader = cmd3.ExecuteReader
        dr3.Read()
        Dim re As Integer = Val(dr3("reorder_level").ToString())
        dr3.Close()
        cmd3.Connection.Close()
        Return re
    End Function

    ''' <summary>
    ''' Fills the member price outputs for a customer's membership category. A customer with no
    ''' category leaves every ByRef output unchanged. With forceNoAutoMemberPrice, it uses the row
    ''' with the given priceuuid, regardless of category or date. Otherwise it takes the newest row
    ''' for the category or for all categories that is inside its date or time window. Either way,
    ''' it falls back to any all-category row for the item.
    ''' </summary>
    Private Sub getMemberPrice(ByVal customeruuid As String, ByVal itemuuid As String, ByVal locuuid As String, ByRef priceuuid As String, ByRef netPrice As Decimal, ByRef memPrice As Decimal, ByRef memDisc As Decimal, ByRef memCat As String, ByRef memDiscType As String, ByVal forceNoAutoMemberPrice As Boolean, ByRef appendremark As String, ByVal itemsOnXWGlb As ArrayList, ByVal itemQtyOnXW As Integer)

        Dim cmd As SqlClient.SqlCommand = getCmd()
        cmd.Connection.Open()

        Dim sql2 As String = ""

        ' CStr of Nothing is "", so a Nothing priceuuid adds no priceuuid filter.
        If CStr(priceuuid) <> "" Then
            sql2 = " and p.priceuuid = @priceuuid "
        End If

        'find member category of customer
        Dim cid As String
        Dim tmpMemberCategoryPriceuuid As String


        cid = WELSALIX3x.companyid

        cmd.Parameters.AddWithValue("@customeruuid", If(customeruuid, ""))
        cmd.Parameters.AddWithValue("@companyid", If(cid, ""))
        cmd.Parameters.AddWithValue("@itemuuid", If(itemuuid, ""))
        cmd.Parameters.AddWithValue("@locuuid", If(locuuid, ""))
        cmd.Parameters.AddWithValue("@priceuuid", If(priceuuid, ""))

        cmd.CommandText = "Select COALESCE(c.membership_category_uuid,'') From customer c where c.customeruuid=@customeruuid and c.companyid=@companyid"
        ' With no customer row, ExecuteScalar gives Nothing, and the CStr test below treats that
        ' as "no category".
        tmpMemberCategoryPriceuuid = cmd.ExecuteScalar

        If CStr(tmpMemberCategoryPriceuuid) <> "" Then
            Dim dr As SqlClient.SqlDataReader

            cmd.Parameters.AddWithValue("@membercategory", tmpMemberCategoryPriceuuid)

            If forceNoAutoMemberPrice Then
                cmd.CommandText = "Select p.itemuuid, p.locuuid, p.min_qty, p.price, p.membership_category_uuid, p.allcategory, p.discount, p.discount1, p.discount2, p.discounttype, p.up_net, p.currency, p.priceuuid, m.category_desc From itemprice p Left Join membership_category m On p.membership_category_uuid =m.membership_category_uuid where p.itemuuid=@itemuuid and p.companyid=@companyid and p.locuuid=@locuuid and p.priceuuid=@priceuuid and (p.min_qty = -1 or p.min_qty = 0 or p.min_qty is null) and (p.offline !=3 or p.offline='' or p.offline is null) " & sql2
            Else
                ' The time-of-day test is ORed with the date tests, so a row whose time_from to
                ' time_to range covers now qualifies even outside its dates. Style 20 and style
                ' 108 produce the same text layouts as the formatted Date.Now values, so the text
                ' comparisons order correctly.
                cmd.CommandText = "Select p.itemuuid, p.locuuid, p.price, p.min_qty, p.membership_category_uuid, p.allcategory, p.discount, p.discount1, p.discount2, p.discounttype, p.up_net, p.currency, p.priceuuid, m.category_desc From itemprice p Left Join membership_category m On p.membership_category_uuid =m.membership_category_uuid where p.itemuuid=@itemuuid and p.companyid=@companyid and p.locuuid=@locuuid " & sql2 & " and (p.membership_category_uuid=@membercategory or allcategory = 1) and  (( CONVERT(nvarchar(50), COALESCE(p.effective_fr,'" & Date.Now().ToString("yyyy-MM-dd HH:mm:ss") & "'),20)<= '" & Date.Now().ToString("yyyy-MM-dd HH:mm:ss") & "' and CONVERT(nvarchar(50), COALESCE(p.effective_to,'" & Date.Now().ToString("yyyy-MM-dd HH:mm:ss") & "'),20) >='" & Date.Now().ToString("yyyy-MM-dd HH:mm:ss") & "')or ((p.effective_fr='' or p.effective_fr is null) and (p.effective_to='' or p.effective_to is null)) or (DATEPART(year,p.effective_fr) < '2010' and DATEPART(year,p.effective_to) < '2010') or  ( CONVERT(nvarchar(50), COALESCE(p.time_from,'" & Date.Now().ToString("HH:mm:ss") & "'), 108)<= '" & Date.Now().ToString("HH:mm:ss") & "' and CONVERT(nvarchar(50), COALESCE(p.time_to,'" & Date.Now().ToString("HH:mm:ss") & "'), 108) >='" & Date.Now().ToString("HH:mm:ss") & "')) and (p.min_qty = -1 or p.min_qty = 0 or p.min_qty is null) and (p.offline !=3 or p.offline='' or p.offline is null) order by effective_fr desc"
            End If

            dr = cmd.ExecuteReader

            ' The first reader only tests for rows. It is closed and the chosen command, either
            ' the original or the all-category fallback, is executed again to read the data.
            If Not dr.HasRows Then
                dr.Close()
                cmd.CommandText = "Select p.itemuuid, p.locuuid, p.price, p.min_qty, p.membership_category_uuid, p.allcategory, p.discount, p.discount1, p.discount2, p.discounttype, p.up_net, p.currency, p.priceuuid , m.category_desc From itemprice p Left Join membership_category m On p.membership_category_uuid =m.membership_category_uuid where p.itemuuid=@itemuuid and p.companyid=@companyid and p.locuuid=@locuuid and p.allcategory=1 and (p.min_qty = -1 or p.min_qty = 0 or p.min_qty is null) and (p.offline !=3 or p.offline='' or p.offline is null)"
            End If
            dr.Close()

            dr = cmd.ExecuteReader

            If dr.HasRows Then

                dr.Read()

                memPrice = Val(dr("price").ToString())
                netPrice = Val(dr("up_net").ToString())
                ' An up_net of 0 means no separate net price, so net equals the member price.
                If netPrice = 0 Then netPrice = memPrice
                appendremark = "Member price"


                Dim discount As Double, discount1 As Double, discount2 As Double
                Dim discounttype As String

                Dim str_retremark As String = ""
                Dim disc As String = "0", disc2 As String = "0"

                ' "-1" means no quantity discount. getQtyDiscount is consulted only when
                ' isNewPriceFormatExist is false.
                Dim cur_qty_disc_uuid As String = -1
                If Not inventory3x_cls.isNewPriceFormatExist(itemuuid) Then

                    cur_qty_disc_uuid = getQtyDiscount(itemuuid, priceuuid, tmpMemberCategoryPriceuuid, str_retremark, disc, disc2, itemsOnXWGlb, itemQtyOnXW)

                End If

                ' A quantity-discount result of 0 or more replaces both prices. For example,
                ' "12.5" sets memPrice and netPrice to 12.50 and appends its remark.
                If Val(cur_qty_disc_uuid) >= 0 Then
                    memPrice = Val(cur_qty_disc_uuid).ToString("0.00")
                    netPrice = Val(cur_qty_disc_uuid).ToString("0.00")

                    appendremark = appendremark & vbCrLf & str_retremark
                Else
                    priceuuid = dr("priceuuid").ToString
                End If

                ' priceuuid ends as the row's priceuuid on both branches.
                priceuuid = dr("priceuuid").ToString

                discount = Val(dr("discount").ToString)
                discount1 = Val(dr("discount1").ToString)
                discount2 = Val(dr("discount2").ToString)
                discounttype = dr("discounttype").ToString

                ' For "Amount", the discount column is used directly. Otherwise a percentage is
                ' derived from the price gap: price 20 and up_net 15 give (5/20*100) = 25.00. With
                ' no gap, memDisc keeps its incoming value.
                If discounttype = "Amount" Then
                    memDisc = discount
                    memDiscType = "Amount"
                Else
                    If Val(memPrice - netPrice) > 0 Then

                        memDisc = Val(((memPrice - netPrice) / memPrice * 100).ToString("0.00"))
                        memDiscType = "Percentage"

                    End If
                End If

                ' disc2 starts at "0" and can only become positive through getQtyDiscount. When it
                ' does, it overrides the discount as a percentage.
                If Val(disc2) > 0 Then
                    memDisc = disc2
                    memDiscType = "Percentage"
                End If

                dr.Close()


            End If

            dr.Close()
        End If

        cmd.Connection.Close()

    End Sub


End Class
