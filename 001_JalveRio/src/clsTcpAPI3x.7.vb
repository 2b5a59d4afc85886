' Builds a text payload for a point-of-sale client. For each requested item it looks up the price
' rows that apply now for the company, location, customer membership category and cart quantity,
' and writes one "~~"-separated record per row. While reading those rows it rewrites the shared
' cart list itemsOnXWGlb in place, setting tier prices, discounts and remarks on matching lines,
' and in one case merging lines. After all items are done, every cart line is serialized, the list
' is cleared, and the two parts are returned joined by "(^h^)". Each item's command connection is
' opened at the start of its iteration and closed after its reader is drained, while the offer
' lookup opens and closes a second command inside the row loop.
Imports System.Data.SqlClient
Imports ixlavel

Partial Public Class clsTcpAPI3x

    ''' <summary>
    ''' Returns item records joined by "(^v^)", then "(^h^)", then cart-line records joined by
    ''' "(^v^)". With no matching price rows and an empty cart, the result is just "(^h^)". Each
    ''' entry of itemuuids may hold several comma-separated ids, which share one query. itemsOnXWGlb
    ''' is read and changed through its reference, so the caller sees every change and ends with an
    ''' empty list. It must not be Nothing, because it is enumerated and cleared unconditionally at
    ''' the end. The itemQtyOnXW argument is overwritten for each item before it is used.
    ''' </summary>
    Private Function populateItemInfos(ByVal itemuuids() As String, ByVal mfgcode As String, Optional ByVal qty As String = "", Optional ByVal custuuid As String = "", Optional ByVal forceNoAutoMemberPrice As Boolean = False, Optional ByVal priceuuid As String = "", Optional ByVal itemoptionlist As String = "", Optional ByVal itemsOnXWGlb As ArrayList = Nothing, Optional ByVal itemQtyOnXW As Integer = 0) As String
        Dim str As String = ""
        Dim strData As String
        Dim optionstr As String = ""
        Dim lbNewPriceFormatExist As Boolean
        Dim lntItemCounter As Integer
        Dim lcItemTag As item_tag
        Dim itemuuid As String
        Dim cmd As SqlCommand
        Dim dr As SqlDataReader
        Dim cond As String
        Dim customuuid As String
        Dim imgstr As String
        Dim imgbyte() As Byte
        Dim img64 As String
        Dim lsPriceADiscount As String
        Dim lsPriceBDiscount As String
        Dim lsDisctAmt As String
        Dim ldPriceA As Double
        Dim ldPriceB As Double
        Dim ldDisctAmt As Decimal
        Dim ldSellPrice As Decimal
        Dim ldNettPrice As Decimal
        Dim lsDisctPerc As String
        Dim ldDisctPerc As Decimal
        Dim lsPriceUUID As String
        Dim lsUnitCost As String
        Dim lsMemCatUUID As String
        Dim lsPriceChangeable As String
        Dim lsDefaultQty As String
        Dim lsTaxType As String
        Dim ldTaxAmount As Decimal
        Dim lsTaxText As String
        Dim lbTaxEnabled As Boolean
        Dim lsPromoName As String
        Dim ldPriceCost As Decimal
        Dim lsSerialField As String
        Dim liItemQty As Integer
        Dim ldMinQty As Double
        Dim bcmd As SqlCommand
        Dim bdr As SqlDataReader
        Dim lsOptionName As String
        Dim lbDataRecExist As Boolean
        Dim lstrNewPriceFormat As String
        Dim formattedStr As String

        For Each itemuuid In itemuuids

            ' The connection opened here stays open through the reader loop and is closed at the
            ' end of this iteration, after dr.Close.
            cmd = getCmd()
            cmd.Connection.Open()
            lcItemTag = invItem_dll.getItemTag(itemuuid, False, "", False, "")
            ' qty is defaulted only while it is empty: to the item tag's qty when that is
            ' positive, else "1". Once set it stays non-empty, so later entries of itemuuids reuse
            ' the value chosen for the first one.
            If qty = "" Then
                If lcItemTag.qty > 0 Then
                    qty = lcItemTag.qty.ToString()
                Else
                    qty = "1"
                End If

            End If

            cond = ""

            ' Each comma-separated part becomes its own named parameter, e.g. "a,b" gives " AND
            ' i.itemuuid in (@itemuuid0,@itemuuid1) ". cond is also embedded in the tier subquery,
            ' which runs inside the same command text, so one set of parameters serves both
            ' places.
            If itemuuid <> "" Then
                Dim itemuuidParams As New List(Of String)
                For Each itemuuidPart As String In itemuuid.Split(","c)
                    itemuuidParams.Add("@itemuuid" & itemuuidParams.Count)
                    cmd.Parameters.AddWithValue(itemuuidParams(itemuuidParams.Count - 1), itemuuidPart)
                Next
                cond = " AND i.itemuuid in (" & String.Join(",", itemuuidParams) & ") "
            End If

            If mfgcode <> "" Then
                cond = cond & " AND i.mfgcode=@mfgcode "
                cmd.Parameters.AddWithValue("@mfgcode", mfgcode)
            End If

            If priceuuid <> "" Then
                cond = cond & " AND itemprice.priceuuid=@priceuuid "
                cmd.Parameters.AddWithValue("@priceuuid", priceuuid)
            End If

            ' With forceNoAutoMemberPrice the select is limited to its first row in
            ' pos_sequence/itemcode order, so at most one price record is produced per entry.
            Dim onlyFirstMemPrice As String = ""
            If forceNoAutoMemberPrice Then
                onlyFirstMemPrice = " TOP(1) "
            End If

            customuuid = ""
            ' A customer mapped to a membership category sees that category's prices plus those
            ' flagged allcategory. A customer with no category, or no customer at all, sees only
            ' prices with no category set or flagged allcategory.
            If custuuid <> "" Then
                customuuid = contact_dll.getMemCatuuidViaCustomeruuid(custuuid)
                If customuuid <> "" Then
                    cond = cond & " AND (itemprice.membership_category_uuid = @memcatuuid or itemprice.allcategory=1) "
                    cmd.Parameters.AddWithValue("@memcatuuid", customuuid)
                Else
                    cond = cond & " and ((itemprice.membership_category_uuid='' or itemprice.membership_category_uuid is null) or itemprice.allcategory = '1')"
                End If
            Else
                cond = cond & " and ((itemprice.membership_category_uuid='' or itemprice.membership_category_uuid is null) or itemprice.allcategory = '1')"
            End If


            ' The tier subquery takes one of two forms. Each finds the largest tier T that fits
            ' the cart quantity Q and returns Q - T as closingQty, and the outer filter keeps only
            ' rows whose tier equals Q - closingQty. A tier fits when Q is a whole multiple of it;
            ' otherwise the remainder is below T and the case yields NULL. Example: Q = 6 with
            ' tiers 3 and 5 gives 3 for tier 3 and NULL for tier 5, so closingQty = 3 and only
            ' tier-3 rows pass. When no tier fits, closingQty is NULL and the comparison drops
            ' every row.
            lbNewPriceFormatExist = inventory3x_cls.isNewPriceFormatExist(itemuuid)
            lstrNewPriceFormat = ""
            formattedStr = ""
            ' xwItemCount recomputes itemQtyOnXW for each item from the cart list and the
            ' requested quantity, and the result is written into the SQL text as a number.
            itemQtyOnXW = xwItemCount(itemuuid, itemsOnXWGlb, CDbl(qty))
            ' Here the tier is itemprice.qty. The multiple test applies only to rows where qty
            ' equals qtyto; other rows fit whenever Q is at least qty, and the subquery considers
            ' only rows with qty <= Q. The aggregate returns one row, comma-joined as the derived
            ' table min_qty_unit, so closingQty is visible to every outer row.
            If lbNewPriceFormatExist Then
                lstrNewPriceFormat = ", (select min(case when ((case when (" & itemQtyOnXW & ">itemprice.qty AND itemprice.qty = itemprice.qtyto and (" & itemQtyOnXW & "-CAST((floor(" & itemQtyOnXW & " / itemprice.qty)) as int )*itemprice.qty) > 0) then (" & itemQtyOnXW & "-CAST((floor(" & itemQtyOnXW & " / itemprice.qty)) as int )*itemprice.qty) else  " & itemQtyOnXW & " end)-itemprice.qty) >= 0 then (" & itemQtyOnXW & "-itemprice.qty) end) as closingQty From inventoryitem i Left Join itemprice On i.itemuuid = itemprice.itemuuid Left Join inventorylocation L On itemprice.locuuid = L.locuuid Left Join unit on unit.unituuid=itemprice.selling_unit Left Join itemtype t On i.inventory = t.typeuuid Left Join itemcategory c On i.categoryuuid = c.categoryuuid Left Join a_barcode_setting abs On abs.barcodeuuid = i.usage5unituuid  Where i.companyid = " & WELSALIX3x.companyid & cond & " And (itemprice.locuuid = '" & WELSALIX3x.locuuid & "' or itemprice.allbranch=1 ) and (( CONVERT(nvarchar(50), COALESCE(itemprice.effective_fr,'" & Date.Now.ToString("yyyy-MM-dd HH:mm:ss") & "'),20)<= '" & Date.Now.ToString("yyyy-MM-dd HH:mm:ss") & "' and CONVERT(nvarchar(50),  COALESCE(itemprice.effective_to,'" & Date.Now.ToString("yyyy-MM-dd HH:mm:ss") & "'),20) >='" & Date.Now.ToString("yyyy-MM-dd HH:mm:ss") & "') or ((itemprice.effective_fr='' or itemprice.effective_fr is null) and (itemprice.effective_to='' or itemprice.effective_to is null)) or (DATEPART(year,itemprice.effective_fr) < '2010' and DATEPART(year,itemprice.effective_to) < '2010')  or (CONVERT(nvarchar(50), COALESCE(itemprice.time_from,'" & Date.Now.ToString("HH:mm:ss") & "'),108)<= '" & Date.Now.ToString("HH:mm:ss") & "' and CONVERT(nvarchar(50), COALESCE(itemprice.time_to,'" & Date.Now.ToString("HH:mm:ss") & "'),108)>= '" & Date.Now.ToString("HH:mm:ss") & "' and itemprice.time_to is not null))  and i.pos_sequence !='-2' and (min_qty >= -1 or min_qty is null) and qty <= " & itemQtyOnXW & " and (itemprice.offline !=3 or itemprice.offline='' or itemprice.offline is null) )  min_qty_unit " & vbCrLf
                lstrNewPriceFormat = tsql_mysql.t_my_select(lstrNewPriceFormat)
                formattedStr = " and (cast((" & itemQtyOnXW & "-min_qty_unit.closingQty) as DEC(12, 3))) = itemprice.qty " & vbCrLf
            Else
                ' Here the tier is itemprice.min_qty, and the multiple test applies only to rows
                ' with a positive min_qty. Rows with min_qty of zero or less fall through to Q -
                ' min_qty, which is at least Q.
                lstrNewPriceFormat = ", (select min(case when ((case when (" & itemQtyOnXW & ">itemprice.min_qty AND itemprice.min_qty > 0 and (" & itemQtyOnXW & "-CAST((floor(" & itemQtyOnXW & " / itemprice.min_qty)) as int )*itemprice.min_qty) > 0) then (" & itemQtyOnXW & "-CAST((floor(" & itemQtyOnXW & " / itemprice.min_qty)) as int )*itemprice.min_qty) else  " & itemQtyOnXW & " end)-itemprice.min_qty) >= 0 then (" & itemQtyOnXW & "-itemprice.min_qty) end) as closingQty From inventoryitem i Left Join itemprice On i.itemuuid = itemprice.itemuuid Left Join inventorylocation L On itemprice.locuuid = L.locuuid Left Join unit on unit.unituuid=itemprice.selling_unit Left Join itemtype t On i.inventory = t.typeuuid Left Join itemcategory c On i.categoryuuid = c.categoryuuid Left Join a_barcode_setting abs On abs.barcodeuuid = i.usage5unituuid  Where i.companyid = " & WELSALIX3x.companyid & cond & " And (itemprice.locuuid = '" & WELSALIX3x.locuuid & "' or itemprice.allbranch=1 ) and (( CONVERT(nvarchar(50), COALESCE(itemprice.effective_fr,'" & Date.Now.ToString("yyyy-MM-dd HH:mm:ss") & "'),20)<= '" & Date.Now.ToString("yyyy-MM-dd HH:mm:ss") & "' and CONVERT(nvarchar(50),  COALESCE(itemprice.effective_to,'" & Date.Now.ToString("yyyy-MM-dd HH:mm:ss") & "'),20) >='" & Date.Now.ToString("yyyy-MM-dd HH:mm:ss") & "') or ((itemprice.effective_fr='' or itemprice.effective_fr is null) and (itemprice.effective_to='' or itemprice.effective_to is null)) or (DATEPART(year,itemprice.effective_fr) < '2010' and DATEPART(year,itemprice.effective_to) < '2010')  or (CONVERT(nvarchar(50), COALESCE(itemprice.time_from,'" & Date.Now.ToString("HH:mm:ss") & "'),108)<= '" & Date.Now.ToString("HH:mm:ss") & "' and CONVERT(nvarchar(50), COALESCE(itemprice.time_to,'" & Date.Now.ToString("HH:mm:ss") & "'),108)>= '" & Date.Now.ToString("HH:mm:ss") & "' and itemprice.time_to is not null))  and i.pos_sequence !='-2' and (min_qty >= -1 or min_qty is null) and qty <= " & itemQtyOnXW & " and (itemprice.offline !=3 or itemprice.offline='' or itemprice.offline is null) )  min_qty_unit " & vbCrLf
                lstrNewPriceFormat = tsql_mysql.t_my_select(lstrNewPriceFormat)
                formattedStr = " and (cast((" & itemQtyOnXW & "-min_qty_unit.closingQty) as DEC(12, 3))) = itemprice.min_qty " & vbCrLf
            End If

            ' Price is the listed price less its discount, read as a percentage or an amount by
            ' discounttype; e.g. price 20 with a Percentage discount of 10 gives 18, and an amount
            ' discount of 10 gives 10. A row counts as current when now lies between its effective
            ' dates, when it has no dates, when both dates fall before 2010, or when the time of
            ' day lies between time_from and a non-null time_to. Rows with pos_sequence -2,
            ' min_qty below -1 or offline 3 are left out.
            With cmd
                .CommandText = "Select " & onlyFirstMemPrice & " i.itemcode, " & "(i.itemdesc) as itemdesc, " & "(i.mfgcode) as mfgcode, " &
                               "i.itemuuid, " &
                               "case when (discounttype) = 'Percentage' then (itemprice.price) - ((itemprice.price)*COALESCE((itemprice.discount), 0)/100) else (itemprice.price) - COALESCE((itemprice.discount), 0) end as price," &
                               "itemprice.min_qty, " &
                               "(itemprice.price) as oriprice," &
                               "(itemprice.locuuid) as locuuid," &
                               "(itemprice.qty) as qty," &
                               "itemprice.qtyto," &
                               "(unit.unituuid) as unituuid," &
                               "(unit.unitname) as unitname ," &
                               "CONVERT(nvarchar(50), COALESCE((itemprice.effective_fr),''),20) as fr," & vbCrLf &
                               "CONVERT(nvarchar(50), COALESCE((itemprice.effective_to),''), 20) as to2, " & vbCrLf &
                               "(i.tax_type) as tax_type," &
                               "(i.tax_enabled) as tax_enabled," &
                               "(i.tax_amount) as tax_amount," &
                               "(itemprice.priceuuid) as priceuuid," &
                               "DATEPART(year, (itemprice.effective_fr)) as fr_year, " &
                               "(i.inv_imagepath) as inv_imagepath," &
                               "(t.typename) as typename, " &
                               "i.pos_sequence, " &
                               "COALESCE((c.category),'') as cat, " &
                               "(itemprice.price_title) as price_title, " &
                               "(itemprice.cost) as cost, " &
                               "(itemprice.costtype) as costtype, " &
                               "(abs.barcode_set_name) as barcode_set_name, " &
                               "(i.typenote) as typenote, " &
                               "(i.standard_price) as standard_price, " &
                               "(itemprice.pricechangeable) as pricechangeable, " &
                               "(itemprice.qty_change) as qty_change, " &
                               "(i.tax_code) as tax_code, " &
                               "itemprice.membership_category_uuid, " &
                               "(i.physicalcheck) as physicalcheck, " &
                               "(i.serial_ctrl) as serial_ctrl, " &
                               "(itemprice.reorder_level) as reorder_level, " &
                               "must_change_price, " &
                               "coalesce(i.qty_limit, '-1') as qty_limit, " &
                               "coalesce(i.price_type, '') as price_type, " &
                               "coalesce(i.price_type_amount, 0) as price_type_amount, " &
                               "coalesce(i.options_limit, 0) as options_limit " &
                               "From inventoryitem i " &
                               "Left Join itemprice On i.itemuuid = itemprice.itemuuid " &
                               "Left Join inventorylocation L On itemprice.locuuid = L.locuuid " &
                               "Left Join unit on unit.unituuid=itemprice.selling_unit " &
                               "Left Join itemtype t On i.inventory = t.typeuuid " &
                               "Left Join itemcategory c On i.categoryuuid = c.categoryuuid " &
                               "Left Join a_barcode_setting abs On abs.barcodeuuid = i.usage5unituuid " &
                               lstrNewPriceFormat & " Where i.companyid = " & WELSALIX3x.companyid & cond & " And (itemprice.locuuid = '" & WELSALIX3x.locuuid & "' or itemprice.allbranch=1 ) and (( CONVERT(nvarchar(50), COALESCE(itemprice.effective_fr,'" & Date.Now.ToString("yyyy-MM-dd HH:mm:ss") & "'),20)<= '" & Date.Now.ToString("yyyy-MM-dd HH:mm:ss") & "' and CONVERT(nvarchar(50),  COALESCE(itemprice.effective_to,'" & Date.Now.ToString("yyyy-MM-dd HH:mm:ss") & "'),20) >='" & Date.Now.ToString("yyyy-MM-dd HH:mm:ss") & "') or ((itemprice.effective_fr='' or itemprice.effective_fr is null) and (itemprice.effective_to='' or itemprice.effective_to is null)) or (DATEPART(year,itemprice.effective_fr) < '2010' and DATEPART(year,itemprice.effective_to) < '2010')  or (CONVERT(nvarchar(50), COALESCE(itemprice.time_from,'" & Date.Now.ToString("HH:mm:ss") & "'),108)<= '" & Date.Now.ToString("HH:mm:ss") & "' and CONVERT(nvarchar(50), COALESCE(itemprice.time_to,'" & Date.Now.ToString("HH:mm:ss") & "'),108)>= '" & Date.Now.ToString("HH:mm:ss") & "' and itemprice.time_to is not null))  and i.pos_sequence !='-2' and (min_qty >= -1 or min_qty is null) and (itemprice.offline !=3 or itemprice.offline='' or itemprice.offline is null) " & formattedStr & "order by i.pos_sequence, i.itemcode "

                .CommandText = tsql_mysql.t_my_select(.CommandText)
                dr = .ExecuteReader()
            End With
            lntItemCounter = 0
            While dr.Read
                ' qty, qtyto and min_qty are read before the counter check, and the reader yields
                ' at most 999 records for each entry of itemuuids.
                ldPriceA = dr("qty")
                ldPriceB = dr("qtyto")
                ldMinQty = dr("min_qty")
                If lntItemCounter = 999 Then
                    Exit While
                End If

                'Check quantity
                lsDefaultQty = dr("qty").ToString
                ' qty is never empty at this point, so the record's quantity field carries the
                ' requested quantity rather than the row's qty. The offer branch below may reset
                ' it to 1.
                If qty <> "" Then
                    lsDefaultQty = qty
                End If

                imgstr = dr("inv_imagepath").ToString
                imgbyte = Nothing
                ' Only image paths containing "\img\" are loaded. Their bytes travel
                ' Base64-encoded in the record, and any other path leaves the image field empty.
                If imgstr.Contains("\img\") Then
                    imgbyte = ConvertImageFiletoBytes(imgstr)
                End If
                img64 = ""
                If imgbyte IsNot Nothing Then
                    img64 = System.Convert.ToBase64String(imgbyte)
                End If

                liItemQty = lcItemTag.reorderlevel

                ' When the row's qty is above 1, both prices are divided by it to give unit
                ' prices; e.g. oriprice 10 with qty 4 gives 2.5. When qty is 1 or less and
                ' oriprice is zero, both become "1".
                lsPriceADiscount = dr("price")
                lsPriceBDiscount = dr("oriprice")

                If ldPriceA > 1 Then
                    lsPriceBDiscount = lsPriceBDiscount / ldPriceA
                    lsPriceADiscount = lsPriceADiscount / ldPriceA
                Else
                    If Val(dr("oriprice")) = 0 Then
                        lsPriceBDiscount = "1"
                        lsPriceADiscount = "1"
                    End If
                End If

                lsPromoName = ""

                lsPriceUUID = dr("priceuuid").ToString

                ' lsPriceChangeable holds price_title, which is what the record carries in that
                ' slot; the pricechangeable column goes into a later slot.
                lsPriceChangeable = dr("price_title").ToString()
                ' The discount is the gap between the unit original price and the unit discounted
                ' price, both as an amount and as a percentage of the original; e.g. 2.5 and 2
                ' give 0.5 and 20. A zero gap gives 0 percent without dividing.
                lsDisctAmt = Val(lsPriceBDiscount) - Val(lsPriceADiscount)
                lsDisctPerc = If(lsDisctAmt <> 0, (CDbl(lsDisctAmt) / CDbl(lsPriceBDiscount)) * 100, 0)
                ' Old format: any row with a positive min_qty marks the record as a
                ' minimum-quantity promotion. Cart lines of this item with setid 0 are repriced
                ' only when varMinimumQtyCond is on.
                If Not lbNewPriceFormatExist Then
                    If ldMinQty > 0 Then
                        If WELSALIXAdmin3x.varMinimumQtyCond Then
                            For Each fields As Object In itemsOnXWGlb
                                If Trim(fields("itemuuid").ToString()) = itemuuid And fields("setid") = 0 Then
                                    fields("price") = Val(lsPriceBDiscount).ToString("0.00")
                                    fields("priceuuid") = lsPriceUUID
                                    fields("remark") = "Discount for minimum quantity"
                                    fields("discount") = lsDisctPerc
                                End If
                            Next
                        End If
                        lsPromoName = "Discount for minimum quntity"
                    End If
                Else
                    ' New format, where qtyto -1 marks an open-ended tier. Once the cart quantity
                    ' reaches qty, matching setid 0 lines get the unit original price. The
                    ' promotion name is set only if such a line exists and qty is above 1.
                    If ldPriceB = -1 Then
                        If itemQtyOnXW >= ldPriceA Then
                            For Each fields As Object In itemsOnXWGlb
                                If Trim(fields("itemuuid").ToString()) = itemuuid And ldPriceA > 1 And fields("setid") = 0 Then
                                    fields("price") = Val(lsPriceBDiscount).ToString("0.00")
                                    fields("priceuuid") = lsPriceUUID
                                    fields("remark") = "Discount for minimum quantity"
                                    fields("discount") = lsDisctPerc
                                    lsPromoName = "Discount for minimum quntity"

                                End If
                            Next
                        End If
                    ElseIf ldPriceA <= itemQtyOnXW And itemQtyOnXW <= ldPriceB And ldPriceA < ldPriceB Then
                        ' Bounded tier, where qty <= Q <= qtyto. lsPriceBDiscount is divided by
                        ' itemQtyOnXW on every pass of this loop, before the line is tested, and a
                        ' matching line takes the value reached at that point; the discount field
                        ' is not set here.
                        For Each xwItemQty As Object In itemsOnXWGlb
                            lsPriceBDiscount = lsPriceBDiscount / itemQtyOnXW
                            If Trim(xwItemQty("itemuuid").ToString()) = itemuuid And xwItemQty("setid") = 0 Then
                                xwItemQty("price") = lsPriceBDiscount
                                xwItemQty("priceuuid") = lsPriceUUID
                                xwItemQty("remark") = "Discount for minimum quantity"
                            End If
                        Next
                    ElseIf itemQtyOnXW Mod ldPriceB = 0 Then
                        ' Here Q is a whole multiple of qtyto. ldPriceB is a Double, so a qtyto of
                        ' 0 gives NaN instead of an error and this test fails. The offer rows
                        ' linked to the price row replace both unit prices, dividing by offerqty
                        ' when it is above 1, and reset the quantity to 1. With several offer
                        ' rows, the last one read wins.
                        bcmd = getCmd()
                        bcmd.Connection.Open()
                        bcmd.CommandText = "select CASE WHEN offerdiscounttype = 'Percentage' THEN offerprice - (offerprice * COALESCE(offerdiscount, 0) / 100) Else offerprice-COALESCE(offerdiscount, 0) end as price, offerprice as oriprice, * from offeritem where itempriceuuid = @itempriceuuid and (offline != '3' or offline is null);"
                        bcmd.Parameters.AddWithValue("@itempriceuuid", lsPriceUUID)
                        bdr = bcmd.ExecuteReader()
                        lbDataRecExist = False
                        While bdr.Read
                            lsDefaultQty = Val(bdr("offerqty"))
                            If lsDefaultQty > 1 Then
                                lsPriceADiscount = (bdr("price") / lsDefaultQty).ToString
                                lsPriceBDiscount = Val(bdr("oriprice") / lsDefaultQty)
                            Else
                                lsPriceADiscount = bdr("price").ToString
                                lsPriceBDiscount = Val(bdr("oriprice"))
                            End If
                            lsDefaultQty = 1
                            lsPromoName = "Discount for minimum quantity"
                            lsDisctAmt = CDbl(lsPriceBDiscount) - Val(lsPriceADiscount)
                            lsDisctPerc = If(lsDisctAmt <> 0, (CDbl(lsDisctAmt) / CDbl(lsPriceBDiscount)) * 100, 0)
                            lbDataRecExist = True
                        End While
                        bdr.Close()
                        bcmd.Connection.Close()
                        ' With no offer row, lines are repriced and, when detail grouping is off,
                        ' merged. bolMatch records whether a setid 0 line of this item already
                        ' carries this priceuuid. If it does, only lines carrying this priceuuid
                        ' are repriced; otherwise every setid 0 line of the item is repriced and
                        ' takes this priceuuid.
                        If Not lbDataRecExist Then
                            Dim firstPosition As Integer = -1
                            Dim bolMatch As Boolean = False
                            'DETAIL GROUP
                            Dim totalQty As Double = 0
                            Dim priceArr As New ArrayList
                            If WELSALIXAdmin3x.varDtlGroup = clsAdmin3x.dtlGroup.No Then
                                For Each fields As Object In itemsOnXWGlb

                                    If bolMatch = False And Trim(fields("itemuuid").ToString()) = itemuuid And Trim(fields("priceuuid").ToString()) = lsPriceUUID And fields("setid") = 0 Then
                                        bolMatch = True

                                    End If
                                Next
                            End If
                            Dim lastIndex As Double = itemsOnXWGlb.Count - 1
                            Dim intPosition As Integer = 0
                            ' firstPosition is overwritten on each repriced line, so it ends as
                            ' the last repriced index. A repriced line now carries lsPriceUUID, so
                            ' the grouping test on the same pass skips it. Only setid 0 lines of
                            ' this item with another priceuuid are summed and listed for removal.
                            For Each fields As Object In itemsOnXWGlb
                                If Trim(fields("itemuuid").ToString()) = itemuuid And (Trim(fields("priceuuid").ToString()) = lsPriceUUID Or (bolMatch = False And fields("setid") = 0)) Then
                                    firstPosition = intPosition
                                    fields("price") = lsPriceBDiscount
                                    fields("priceuuid") = lsPriceUUID
                                    fields("discount") = lsDisctPerc
                                    fields("remark") = "Discount for minimum quantity"
                                End If
                                If WELSALIXAdmin3x.varDtlGroup = clsAdmin3x.dtlGroup.No Then
                                    If Trim(fields("itemuuid").ToString()) = itemuuid And Trim(fields("priceuuid").ToString()) <> lsPriceUUID And fields("setid") = 0 Then
                                        totalQty = totalQty + fields("itemqty")
                                        priceArr.Add(intPosition)
                                    End If

                                End If
                                intPosition = intPosition + 1
                            Next

                            'Adjust qty
                            If WELSALIXAdmin3x.varDtlGroup = clsAdmin3x.dtlGroup.No Then
                                If firstPosition <> -1 Then
                                    itemsOnXWGlb.Item(firstPosition)("itemqty") = itemsOnXWGlb.Item(firstPosition)("itemqty") + totalQty
                                End If


                                priceArr.Reverse()
                                For Each delIdx As Object In priceArr
                                    itemsOnXWGlb.RemoveAt(delIdx)
                                Next
                            End If
                        End If
                    End If
                End If
                ldSellPrice = lsPriceADiscount
                lsUnitCost = ""
                ldNettPrice = CDbl(lsPriceADiscount) - CDbl(lsDisctAmt)
                ldDisctAmt = lsDisctAmt
                lsSerialField = ""
                ldPriceCost = lsDisctAmt
                ldDisctPerc = lsDisctPerc
                lsMemCatUUID = CStr(0)
                If lcItemTag.physicalcheck = 1 Then
                    Dim lsSoh As Double = inventory3x_cls.getOnHand(dr("itemuuid").ToString())
                    lsSoh.ToString()
                End If
                lsTaxType = lcItemTag.tax_type
                ldTaxAmount = lcItemTag.tax_amount
                ' A tax amount of -1 on the item means the global varTaxAmount applies.
                If ldTaxAmount = -1 Then
                    ldTaxAmount = WELSALIXAdmin3x.varTaxAmount
                End If
                lsTaxText = "0"
                lbTaxEnabled = lcItemTag.tax_enabled
                If lbTaxEnabled = True Then
                    If lsTaxType = "Percentage" Then
                        lsTaxText = ldTaxAmount & " %"
                    ElseIf lsTaxType = "Inclusive Percentage" Then
                        lsTaxText = ldTaxAmount & " % incl"
                    ElseIf lsTaxType = "Inclusive Percent" Then
                        ' Both spellings leave with the tax type "Inclusive Percentage", so the
                        ' record never carries "Inclusive Percent".
                        lsTaxType = "Inclusive Percentage"
                        lsTaxText = ldTaxAmount & " % incl"
                    ElseIf lsTaxType = "Inclusive Amount" Then
                        lsTaxText = ldTaxAmount & " incl"
                    Else
                        lsTaxText = ldTaxAmount.ToString
                    End If
                End If

                ' Fields are positional and "~~"-separated, so adding or reordering one shifts
                ' every later field for whoever splits the record. The price slot holds the unit
                ' original price and the discount slot the percentage. The recurring-item flag
                ' uses the priceuuid argument, not this row's priceuuid.
                strData = dr("itemuuid").ToString + "~~" + lsPriceBDiscount + "~~" +
                  dr("locuuid").ToString + "~~" + lsDefaultQty + "~~" +
                  dr("unituuid").ToString + "~~" + dr("unitname").ToString + "~~" +
                  lsTaxType + "~~" + CStr(ldTaxAmount) + "~~" +
                  CStr(lbTaxEnabled) + "~~" + lsPriceUUID + "~~" +
                  dr("itemdesc").ToString + "~~" + dr("mfgcode").ToString + "~~" +
                  dr("typename").ToString + "~~" + dr("pos_sequence").ToString + "~~" +
                  dr("cat").ToString + "~~" + lsPriceChangeable + "~~" + dr("cost").ToString + "~~" +
                  dr("costtype").ToString + "~~" + dr("barcode_set_name").ToString + "~~" +
                  lsMemCatUUID + "~~" + liItemQty.ToString + "~~" + dr("typenote").ToString + "~~" +
                  dr("standard_price").ToString + "~~" +
                  CStr(ldDisctPerc) + "~~" +
                  lsPromoName + "~~" + dr("pricechangeable").ToString + "~~" + dr("qty_change").ToString + "~~" +
                  dr("tax_code").ToString + "~~" + dr("physicalcheck").ToString + "~~" +
                  dr("serial_ctrl").ToString + "~~" + CStr(invItem_dll.isRecurrItem(dr("itemuuid").ToString(), priceuuid, pos_cls.dic_itemuuid_priceuuid_payment_type)) + "~~" +
                  CStr(invItem_dll.isGroupOption(dr("itemuuid").ToString())) + "~~" + dr("reorder_level").ToString + "~~" + dr("must_change_price").ToString() + "~~" + img64 + "~~" + dr("options_limit").ToString + "~~" + dr("qty_limit").ToString + "~~" + dr("price_type").ToString + "~~" + dr("price_type_amount").ToString()
                ' Each record is prefixed with its itemcode and joined with "(^v^)". str
                ' accumulates across all entries of itemuuids.
                If str = "" Then
                    str = dr("itemcode").ToString & "~~" & strData
                Else
                    str = str & "(^v^)" & dr("itemcode").ToString & "~~" & strData
                End If

                lntItemCounter = lntItemCounter + 1
            End While
            dr.Close()
            cmd.Connection.Close()
        Next

        ' Every cart line, changed or not, is serialized in a fixed positional layout with empty
        ' slots, stamped with the current company and location. Lines removed by the merge above
        ' are no longer present.
        For Each fields As Object In itemsOnXWGlb
            lsOptionName = ""
            lsOptionName = fields("posdtluuid").ToString + "~~" +
                        fields("unituuid") + "~~" +
                        fields("itemcode") + "~~" +
                        "~~" +
                        WELSALIX3x.companyid + "~~" +
                        "~~" +
                        fields("itemuuid") + "~~" +
                        fields("remark") + "~~" +
                        "~~" +
                        "~~" +
                        fields("setid") + "~~" +
                        "~~" +
                        "~~" +
                        fields("price").ToString + "~~" +
                        fields("itemqty").ToString + "~~" +
                        fields("discount") + "~~" +
                        "~~" +
                        "~~" +
                        "~~" +
                        "~~" +
                        WELSALIX3x.locuuid + "~~" +
                        "~~" +
                        "~~" +
                        fields("dateCreation") + "~~" +
                        fields("serviceBy") + "~~" +
                        fields("adminuuid") + "~~" +
                        "~~" +
                        fields("serial") + "~~" +
                        fields("itemCost").ToString + "~~" +
                        fields("priceuuid") + "~~" +
                        "~~" +
                        fields("parentuuid") + "~~" +
                        fields("tax_type") + "~~" +
                        fields("tax_amount").ToString + "~~" +
                        fields("option_name") + "~~" +
                        fields("option_uuid") + "~~" +
                        "~~" +
                        fields("physicalcheck") + "~~" +
                        fields("serial_ctrl") + "~~" +
                        "~~" +
                        fields("isGroupOption") + "~~" +
                        "~~" +
                        fields("must_change_price").ToString + "~~" +
                        "~~" +
                        "~~" +
                        fields("tax_enabled") + "~~" +
                        fields("options_limit") + "~~" +
                        fields("qty_limit") + "~~" +
                        fields("price_type") + "~~" +
                        fields("price_type_amount")

            If optionstr = "" Then
                optionstr = lsOptionName
            Else
                optionstr = optionstr & "(^v^)" & lsOptionName
            End If
        Next
        ' Clearing also empties the caller's list, because only the reference was passed ByVal.
        ' The "(^h^)" marker separates the item records from the cart-line records.
        itemsOnXWGlb.Clear()
        populateItemInfos = str & "(^h^)" & optionstr
    End Function


End Class
