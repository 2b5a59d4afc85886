' Looks up the active selling prices for one or more items at the current company and location,
' and returns them as a delimited text payload. A single SQL query applies filters for item,
' manufacturer code, price row, customer membership category, effective date or time window, and a
' quantity-tier subquery. Each price row is then converted to a per-unit price and discount. When
' the caller passes its current list of line rows (itemsOnXWGlb), matching lines have their price,
' priceuuid, discount and remark rewritten, and may be merged, according to minimum-quantity,
' price-break or offer rules. The line list is then serialized and cleared. The result is the
' price records, then "(^h^)", then the line records, so callers must split on that marker first.
Imports ixlavel
Imports System.IO
Partial Public Class clsTcpAPI3x

    ''' <summary>
    ''' itemuuid may hold several uuids separated by commas. Whatever is passed as itemQtyOnXW is
    ''' replaced before use by the result of xwItemCount.
    ''' </summary>
    Private Function populateItemInfo(ByVal itemuuid As String, ByVal mfgcode As String, Optional qty As String = "", Optional custuuid As String = "", Optional ByVal forceNoAutoMemberPrice As Boolean = False, Optional ByVal priceuuid As String = "", Optional ByVal itemoptionlist As String = "", Optional itemsOnXWGlb As ArrayList = Nothing, Optional itemQtyOnXW As Integer = 0) As String
        Dim itm As item_tag
        ' The item tag is read once and its reorderlevel, tax and physicalcheck values are reused
        ' for every returned row, even when itemuuid lists several items.
        itm = modGlobals.invItem_dll.getItemTag(itemuuid, False, "", False, "")

        If qty = "" Then
            If itm.qty > 0 Then
                qty = itm.qty.ToString
            Else
                qty = "1"
            End If

        End If

        Dim cmdqr As SqlClient.SqlCommand = getCmd()
        cmdqr.Connection.Open()


        Dim dr As SqlClient.SqlDataReader
        Dim temp As String
        Dim picResult As String
        Dim filterItemUUID As String = ""
        cmdqr.Parameters.AddWithValue("@companyid", If(WELSALIX3x.companyid, ""))
        cmdqr.Parameters.AddWithValue("@locuuid", If(WELSALIX3x.locuuid, ""))
        ' Each uuid gets its own parameter, and the array slot is replaced by that parameter's
        ' name. For example, "a,b" becomes " AND i.itemuuid in (@itemuuid0,@itemuuid1) ", so no
        ' uuid text enters the SQL.
        If itemuuid <> "" Then
            Dim itemuuidParams As String() = itemuuid.Split(","c)
            For idxParam As Integer = 0 To itemuuidParams.Length - 1
                cmdqr.Parameters.AddWithValue("@itemuuid" & idxParam, itemuuidParams(idxParam))
                itemuuidParams(idxParam) = "@itemuuid" & idxParam
            Next
            filterItemUUID = " AND i.itemuuid in (" + String.Join(",", itemuuidParams) + ") "
        End If
        If mfgcode <> "" Then
            cmdqr.Parameters.AddWithValue("@mfgcode", mfgcode)
            filterItemUUID = filterItemUUID & " AND i.mfgcode=@mfgcode "
        End If
        If priceuuid <> "" Then
            cmdqr.Parameters.AddWithValue("@priceuuid", priceuuid)
            filterItemUUID = filterItemUUID & " AND itemprice.priceuuid=@priceuuid "
        End If

        ' forceNoAutoMemberPrice only limits the result to the first row in pos_sequence, itemcode
        ' order. It does not change the membership filter below.
        Dim topWorX As String = ""
        If forceNoAutoMemberPrice Then topWorX = " TOP(1) "

        Dim cust_membership_categoryuuid As String = ""
        ' A customer with a membership category sees prices for that category plus rows marked
        ' allcategory. With no customer, or a customer without a category, only uncategorised or
        ' allcategory rows qualify.
        If custuuid <> "" Then
            cust_membership_categoryuuid = contact_dll.getMemCatuuidViaCustomeruuid(custuuid)
            If cust_membership_categoryuuid <> "" Then
                cmdqr.Parameters.AddWithValue("@memcat", cust_membership_categoryuuid)
                filterItemUUID = filterItemUUID & " AND (itemprice.membership_category_uuid = @memcat or itemprice.allcategory=1) "
            Else
                filterItemUUID = filterItemUUID & " and ((itemprice.membership_category_uuid='' or itemprice.membership_category_uuid is null) or itemprice.allcategory = '1')"
            End If
        Else
            filterItemUUID = filterItemUUID & " and ((itemprice.membership_category_uuid='' or itemprice.membership_category_uuid is null) or itemprice.allcategory = '1')"
        End If

        ' The format decides which column the tier subquery divides by: itemprice.qty in the new
        ' format, or itemprice.min_qty in the old one.
        Dim isNewPricingFormat As Boolean = inventory3x_cls.isNewPriceFormatExist(itemuuid)

        Dim strQty As String = ""
        Dim minQtyFilter As String = ""

        itemQtyOnXW = xwItemCount(itemuuid, itemsOnXWGlb, qty)

        If isNewPricingFormat Then
            ' The derived table min_qty_unit yields closingQty, the smallest Q-qty over price rows
            ' with qty<=Q, where Q is itemQtyOnXW. A row counts only when the remainder it leaves
            ' (Q mod qty, or Q itself when that remainder is 0) is at least qty. Example with
            ' tiers of 1 and 3: for Q=5, tier 3 leaves 2, which is below 3, so closingQty=5-1=4.
            ' For Q=6, tier 3 leaves 6, so closingQty=3.
            strQty = ", (select min(case when ((case when (" & itemQtyOnXW & ">itemprice.qty AND itemprice.qty = itemprice.qtyto and (" & itemQtyOnXW & "-CAST((floor(" & itemQtyOnXW & " / itemprice.qty)) as int )*itemprice.qty) > 0) then (" & itemQtyOnXW & "-CAST((floor(" & itemQtyOnXW & " / itemprice.qty)) as int )*itemprice.qty) else  " & itemQtyOnXW & " end)-itemprice.qty) >= 0 then (" & itemQtyOnXW & "-itemprice.qty) end) as closingQty" & _
        " From inventoryitem i" & _
        " Left Join itemprice On i.itemuuid = itemprice.itemuuid" & _
        " Left Join inventorylocation L On itemprice.locuuid = L.locuuid" & _
        " Left Join unit on unit.unituuid=itemprice.selling_unit" & _
        " Left Join itemtype t On i.inventory = t.typeuuid" & _
        " Left Join itemcategory c On i.categoryuuid = c.categoryuuid" & _
        " Left Join a_barcode_setting abs On abs.barcodeuuid = i.usage5unituuid " & _
        " Where i.companyid = @companyid" & _
        filterItemUUID & _
        " And (itemprice.locuuid = @locuuid or itemprice.allbranch=1 ) and (( CONVERT(nvarchar(50), COALESCE(itemprice.effective_fr,'" & Date.Now.ToString("yyyy-MM-dd HH:mm:ss") & "'), 20)<= '" & Date.Now.ToString("yyyy-MM-dd HH:mm:ss") & "' and CONVERT(nvarchar(50),  COALESCE(itemprice.effective_to,'" & Date.Now.ToString("yyyy-MM-dd HH:mm:ss") & "'), 20) >='" & Date.Now.ToString("yyyy-MM-dd HH:mm:ss") & "') or ((itemprice.effective_fr='' or itemprice.effective_fr is null) and (itemprice.effective_to='' or itemprice.effective_to is null)) or (DATEPART(year,itemprice.effective_fr) < '2010' and DATEPART(year,itemprice.effective_to) < '2010')  or (CONVERT(nvarchar(50), COALESCE(itemprice.time_from,'" & Date.Now.ToString("HH:mm:ss") & "'), 108)<= '" & Date.Now.ToString("HH:mm:ss") & "' and CONVERT(nvarchar(50), COALESCE(itemprice.time_to,'" & Date.Now.ToString("HH:mm:ss") & "'), 108)>= '" & Date.Now.ToString("HH:mm:ss") & "' and itemprice.time_to is not null))  and i.pos_sequence !='-2' and (min_qty >= -1 or min_qty is null) and qty <= " & itemQtyOnXW & " and (itemprice.offline !=3 or itemprice.offline='' or itemprice.offline is null) )  min_qty_unit "

            strQty = tsql_mysql.t_my_select(strQty)

            ' Q-closingQty equals the largest qualifying tier qty, so only that tier's price rows
            ' survive. If no tier qualifies, closingQty is NULL, the comparison is never true, and
            ' the query returns no rows.
            minQtyFilter = " and (cast((" & itemQtyOnXW & "-min_qty_unit.closingQty) AS DEC(12,3))) = itemprice.qty "

        Else
            ' The old format applies the same arithmetic to min_qty, and the remainder test
            ' requires min_qty>0. Example: for Q=6, min_qty 3 gives remainder 0, so r=6 and
            ' closingQty=3, which selects the min_qty 3 row. For Q=7, the remainder 1 is below 3,
            ' so that row does not qualify.
            strQty = ", (select min(case when ((case when (" & itemQtyOnXW & ">itemprice.min_qty AND itemprice.min_qty > 0 and (" & itemQtyOnXW & "-CAST((floor(" & itemQtyOnXW & " / itemprice.min_qty)) as int )*itemprice.min_qty) > 0) then (" & itemQtyOnXW & "-CAST((floor(" & itemQtyOnXW & " / itemprice.min_qty)) as int )*itemprice.min_qty) else  " & itemQtyOnXW & " end)-itemprice.min_qty) >= 0 then (" & itemQtyOnXW & "-itemprice.min_qty) end) as closingQty" & _
            " From inventoryitem i" & _
            " Left Join itemprice On i.itemuuid = itemprice.itemuuid" & _
            " Left Join inventorylocation L On itemprice.locuuid = L.locuuid" & _
            " Left Join unit on unit.unituuid=itemprice.selling_unit" & _
            " Left Join itemtype t On i.inventory = t.typeuuid" & _
            " Left Join itemcategory c On i.categoryuuid = c.categoryuuid" & _
            " Left Join a_barcode_setting abs On abs.barcodeuuid = i.usage5unituuid " & _
            " Where i.companyid = @companyid" & _
            filterItemUUID & _
            " And (itemprice.locuuid = @locuuid or itemprice.allbranch=1 ) and (( CONVERT(nvarchar(50), COALESCE(itemprice.effective_fr,'" & Date.Now.ToString("yyyy-MM-dd HH:mm:ss") & "'), 20)<= '" & Date.Now.ToString("yyyy-MM-dd HH:mm:ss") & "' and CONVERT(nvarchar(50),  COALESCE(itemprice.effective_to,'" & Date.Now.ToString("yyyy-MM-dd HH:mm:ss") & "'), 20) >='" & Date.Now.ToString("yyyy-MM-dd HH:mm:ss") & "') or ((itemprice.effective_fr='' or itemprice.effective_fr is null) and (itemprice.effective_to='' or itemprice.effective_to is null)) or (DATEPART(year,itemprice.effective_fr) < '2010' and DATEPART(year,itemprice.effective_to) < '2010')  or (CONVERT(nvarchar(50), COALESCE(itemprice.time_from,'" & Date.Now.ToString("HH:mm:ss") & "'), 108)<= '" & Date.Now.ToString("HH:mm:ss") & "' and CONVERT(nvarchar(50), COALESCE(itemprice.time_to,'" & Date.Now.ToString("HH:mm:ss") & "'), 108)>= '" & Date.Now.ToString("HH:mm:ss") & "' and itemprice.time_to is not null))  and i.pos_sequence !='-2' and (min_qty >= -1 or min_qty is null) and qty <= " & itemQtyOnXW & " and (itemprice.offline !=3 or itemprice.offline='' or itemprice.offline is null) )  min_qty_unit "

            strQty = tsql_mysql.t_my_select(strQty)

            minQtyFilter = " and (cast((" & itemQtyOnXW & "-min_qty_unit.closingQty) AS DEC(12,3))) = itemprice.min_qty "
        End If

        ' price is the selling price after a percentage or fixed discount, and oriprice is the
        ' undiscounted price. A row is active when the current moment lies between effective_fr
        ' and effective_to (a missing bound counts as now), when both bounds are empty, when both
        ' years are before 2010, or when the current time of day lies between time_from and
        ' time_to with time_to set. The date checks compare "yyyy-MM-dd HH:mm:ss" text, which
        ' sorts chronologically.
        cmdqr.CommandText = "Select " & topWorX & " i.itemcode, (i.itemdesc) as itemdesc, (i.mfgcode) as mfgcode, i.itemuuid, COALESCE(i.options_limit,0) AS options_limit, case when (discounttype) = 'Percentage' then (itemprice.price) - ((itemprice.price)*COALESCE((itemprice.discount), 0)/100) else (itemprice.price) - COALESCE((itemprice.discount), 0) end as price,itemprice.min_qty, (itemprice.price) as oriprice,(itemprice.locuuid) as locuuid,(itemprice.qty) as qty,itemprice.qtyto,(unit.unituuid) as unituuid,(unit.unitname) as unitname ,CONVERT(nvarchar(50), COALESCE((itemprice.effective_fr),''), 20) as fr," & vbCrLf & "CONVERT(nvarchar(50), COALESCE((itemprice.effective_to),''), 20) as to2, " & vbCrLf & "(i.tax_type) as tax_type,(i.tax_enabled) as tax_enabled,(i.tax_amount) as tax_amount,(itemprice.priceuuid) as priceuuid,DATEPART(year, (itemprice.effective_fr)) as fr_year, (i.inv_imagepath) as inv_imagepath,(t.typename) as typename, i.pos_sequence, COALESCE((c.category),'') as cat, (itemprice.price_title) as price_title, (itemprice.cost) as cost, (itemprice.costtype) as costtype, (abs.barcode_set_name) as barcode_set_name, (i.typenote) as typenote, (i.standard_price) as standard_price, (itemprice.pricechangeable) as pricechangeable, (itemprice.qty_change) as qty_change, (i.tax_code) as tax_code, itemprice.membership_category_uuid, (i.physicalcheck) as physicalcheck, (i.serial_ctrl) as serial_ctrl, (itemprice.reorder_level) as reorder_level, must_change_price,coalesce(i.qty_limit, '-1') as qty_limit, coalesce(i.price_type, '') as price_type, coalesce(i.price_type_amount, 0) as price_type_amount From inventoryitem i Left Join itemprice On i.itemuuid = itemprice.itemuuid Left Join inventorylocation L On itemprice.locuuid = L.locuuid Left Join unit on unit.unituuid=itemprice.selling_unit Left Join itemtype t On i.inventory = t.typeuuid Left Join itemcategory c On i.categoryuuid = c.categoryuuid Left Join a_barcode_setting abs On abs.barcodeuuid = i.usage5unituuid " & strQty & " Where i.companyid = @companyid" & filterItemUUID & " And (itemprice.locuuid = @locuuid or itemprice.allbranch=1 ) and (( CONVERT(nvarchar(50), COALESCE(itemprice.effective_fr,'" & Date.Now.ToString("yyyy-MM-dd HH:mm:ss") & "'), 20)<= '" & Date.Now.ToString("yyyy-MM-dd HH:mm:ss") & "' and CONVERT(nvarchar(50),  COALESCE(itemprice.effective_to,'" & Date.Now.ToString("yyyy-MM-dd HH:mm:ss") & "'), 20) >='" & Date.Now.ToString("yyyy-MM-dd HH:mm:ss") & "') or ((itemprice.effective_fr='' or itemprice.effective_fr is null) and (itemprice.effective_to='' or itemprice.effective_to is null)) or (DATEPART(year,itemprice.effective_fr) < '2010' and DATEPART(year,itemprice.effective_to) < '2010')  or (CONVERT(nvarchar(50), COALESCE(itemprice.time_from,'" & Date.Now.ToString("HH:mm:ss") & "'), 108)<= '" & Date.Now.ToString("HH:mm:ss") & "' and CONVERT(nvarchar(50), COALESCE(itemprice.time_to,'" & Date.Now.ToString("HH:mm:ss") & "'), 108)>= '" & Date.Now.ToString("HH:mm:ss") & "' and itemprice.time_to is not null))  and i.pos_sequence !='-2' and (min_qty >= -1 or min_qty is null) and (itemprice.offline !=3 or itemprice.offline='' or itemprice.offline is null) " & minQtyFilter & "order by i.pos_sequence, i.itemcode "

        cmdqr.CommandText = tsql_mysql.t_my_select(cmdqr.CommandText)

        dr = cmdqr.ExecuteReader
        temp = "" : picResult = ""
        Dim rowPriceuuid As String
        Dim i As Integer = 0
        While dr.Read
            ' These three columns are converted to Double, so every returned row needs non-null
            ' qty, qtyto and min_qty.
            Dim dblqty As Double = dr("qty")
            Dim dbl_qty_to As Double = dr("qtyto")
            Dim dblminqty As Double = dr("min_qty")

            ' i counts records already appended, so at most 999 rows are emitted.
            If i = 999 Then Exit While
            Dim qty1 As String
            Dim price_title As String
            qty1 = dr("qty").ToString
            If qty <> "" Then
                qty1 = qty
            End If

            Dim picByte() As Byte = Nothing

            Dim path As String = dr("inv_imagepath").ToString

            ' An image is read and Base64-encoded only when its path contains "\img\". Otherwise
            ' the picture field of the record is empty.
            If path.Contains("\img\") Then
                picByte = ConvertImageFiletoBytes(path)
            End If

            Dim picBase64 As String = ""

            If picByte IsNot Nothing Then
                picBase64 = Convert.ToBase64String(picByte)
            End If

            Dim reorderlevel As Integer
            reorderlevel = itm.reorderlevel

            Dim price As String = dr("price")
            Dim oriprice As String = dr("oriprice")

            ' Tier prices cover the tier's whole quantity, so they are reduced to a per-unit
            ' price. Example: price 10, oriprice 12 and qty 4 become 2.5 and 3. When the tier qty
            ' is 1 or less and the original price is 0, both prices become "1".
            If dblqty > 1 Then
                oriprice = oriprice / dblqty
                price = price / dblqty
            Else
                If Val(dr("oriprice")) = 0 Then
                    oriprice = "1"
                    price = "1"
                End If
            End If

            Dim discountRemark As String = ""
            rowPriceuuid = dr("priceuuid").ToString
            price_title = dr("price_title").ToString
            ' Example: oriprice 3 and price 2.5 give discountAmt 0.5 and discountPercentage about
            ' 16.67. A zero discount gives 0, so no division takes place.
            Dim discountAmt As String = Val(oriprice) - Val(price)
            Dim discountPercentage As String = If(discountAmt <> 0, discountAmt / CDbl(oriprice) * 100, 0)

            ' Lines are rewritten only when the caller supplies its list. Lines are matched
            ' against the whole itemuuid argument, so a comma-separated list matches no line.
            ' Lines with a non-zero setid are never touched.
            If Not itemsOnXWGlb Is Nothing Then
                If Not isNewPricingFormat Then
                    ' In the old format, any positive min_qty sets the remark. The lines
                    ' themselves are repriced to the two-decimal unit oriprice only when
                    ' varMinimumQtyCond is on.
                    If dblminqty > 0 Then
                        If WELSALIXAdmin3x.varMinimumQtyCond = True Then
                            For Each drr In itemsOnXWGlb

                                If Trim(drr("itemuuid").ToString) = itemuuid And drr("setid") = 0 Then
                                    drr("price") = Val(oriprice).ToString("0.00")
                                    drr("priceuuid") = rowPriceuuid
                                    drr("remark") = "Discount for minimum quantity"
                                    drr("discount") = discountPercentage
                                End If
                            Next
                        End If

                        discountRemark = "Discount for minimum quntity"
                    End If
                Else
                    ' A qtyto of -1 marks an open-ended tier. It applies once the total quantity
                    ' reaches the tier qty, and only tiers with qty above 1 reprice the lines.
                    If dbl_qty_to = -1 Then
                        If itemQtyOnXW >= dblqty Then
                            For Each drr In itemsOnXWGlb

                                If Trim(drr("itemuuid").ToString) = itemuuid And dblqty > 1 And drr("setid") = 0 Then  'update all list price to 1 if above min qty condition satisfied n discounted price set already
                                    drr("price") = Val(oriprice).ToString("0.00")
                                    drr("priceuuid") = rowPriceuuid
                                    drr("remark") = "Discount for minimum quantity"
                                    drr("discount") = discountPercentage
                                    discountRemark = "Discount for minimum quntity"
                                End If
                            Next
                        End If

                    ElseIf dblqty <= itemQtyOnXW And itemQtyOnXW <= dbl_qty_to And dblqty < dbl_qty_to Then 'price breaks in x-y range
                        For Each drr In itemsOnXWGlb
                            oriprice = (oriprice / itemQtyOnXW)
                            If Trim(drr("itemuuid").ToString) = itemuuid And drr("setid") = 0 Then
                                drr("price") = oriprice

                                drr("priceuuid") = rowPriceuuid
                                drr("remark") = "Discount for minimum quantity"
                            End If
                        Next
                    ElseIf itemQtyOnXW Mod dbl_qty_to = 0 Then


                        Dim cngetofferprice As SqlClient.SqlCommand = getCmd()
                        cngetofferprice.Connection.Open()
                        cngetofferprice.CommandText = "select CASE WHEN offerdiscounttype = 'Percentage' THEN offerprice - (offerprice * COALESCE(offerdiscount, 0) / 100) Else offerprice-COALESCE(offerdiscount, 0) end as price, offerprice as oriprice, offerqty from offeritem where itempriceuuid = @itempriceuuid and (offline != '3' or offline is null);"
                        cngetofferprice.Parameters.AddWithValue("@itempriceuuid", rowPriceuuid)
                        Dim drOfferPrice As SqlClient.SqlDataReader = cngetofferprice.ExecuteReader

                        Dim offerfilled As Boolean = False

                        ' Each offer row overwrites price and oriprice with per-unit values
                        ' computed from offerqty, so the last row read wins. qty1 becomes 1, so
                        ' the emitted record reports a quantity of 1.
                        While drOfferPrice.Read
                            qty1 = Val(drOfferPrice("offerqty"))
                            If qty1 > 1 Then
                                price = (drOfferPrice("price") / qty1).ToString
                                oriprice = Val(drOfferPrice("oriprice") / qty1)
                            Else
                                price = drOfferPrice("price").ToString
                                oriprice = Val(drOfferPrice("oriprice"))
                            End If


                            qty1 = 1
                            discountRemark = "Discount for minimum quantity"

                            discountAmt = oriprice - Val(price)
                            discountPercentage = If(discountAmt <> 0, discountAmt / CDbl(oriprice) * 100, 0)
                            offerfilled = True


                        End While

                        drOfferPrice.Close()
                        cngetofferprice.Connection.Close()

                        ' Without an offer, lines are repriced to this tier. When detail grouping
                        ' is disabled, duplicate lines of the item are merged.
                        If Not offerfilled Then
                            Dim existingitemcount As Integer = -1
                            Dim hassameitem As Boolean = False

                            Dim setitemqty As Double = 0
                            Dim removeidxlist As ArrayList = New ArrayList

                            ' hassameitem records whether some non-set line of this item already
                            ' carries this price row's priceuuid. When grouping is not disabled it
                            ' stays False.
                            If WELSALIXAdmin3x.varDtlGroup = clsAdmin3x.dtlGroup.disabled Then
                                For Each drr In itemsOnXWGlb

                                    If hassameitem = False And Trim(drr("itemuuid").ToString) = itemuuid And Trim(drr("priceuuid").ToString) = rowPriceuuid And drr("setid") = 0 Then
                                        hassameitem = True
                                    End If
                                Next

                            End If

                            Dim maxindexXW As Double = itemsOnXWGlb.Count - 1
                            Dim idx As Integer = 0
                            For Each drr In itemsOnXWGlb
                                ' And binds tighter than Or here. A line matches when it already
                                ' has this priceuuid, or when hassameitem is False and its setid
                                ' is 0. existingitemcount ends as the index of the last match.
                                If Trim(drr("itemuuid").ToString) = itemuuid And (Trim(drr("priceuuid").ToString) = rowPriceuuid Or hassameitem = False And drr("setid") = 0) Then 'update all list price to 1 if above min qty condition satisfied n discounted price set already

                                    existingitemcount = idx

                                    drr("price") = oriprice

                                    drr("priceuuid") = rowPriceuuid
                                    drr("discount") = discountPercentage
                                    drr("remark") = "Discount for minimum quantity"

                                End If

                                If WELSALIXAdmin3x.varDtlGroup = clsAdmin3x.dtlGroup.disabled Then   'add item to first instance

                                    ' A line rewritten just above now carries rowPriceuuid, so it
                                    ' is never collected. Lines are collected only when
                                    ' hassameitem is True, and those are the item's other non-set
                                    ' lines with a different priceuuid.
                                    If Trim(drr("itemuuid").ToString) = itemuuid And Not Trim(drr("priceuuid").ToString) = rowPriceuuid And drr("setid") = 0 Then

                                        setitemqty += drr("itemqty")
                                        removeidxlist.Add(idx)


                                    End If

                                End If

                                idx = idx + 1

                            Next

                            If WELSALIXAdmin3x.varDtlGroup = clsAdmin3x.dtlGroup.disabled Then

                                ' Quantities of the collected lines are added to the last matched
                                ' line before those lines are removed.
                                If existingitemcount <> -1 Then
                                    'need to add and remove duplicates

                                    itemsOnXWGlb(existingitemcount)("itemqty") = itemsOnXWGlb(existingitemcount)("itemqty") + setitemqty

                                End If

                                ' Removing from the highest index down keeps the remaining stored
                                ' indexes valid. Ascending removal would shift later lines and
                                ' remove the wrong ones.
                                removeidxlist.Reverse()

                                For Each idxqr In removeidxlist
                                    itemsOnXWGlb.RemoveAt(idxqr)
                                Next
                            End If

                        End If
                    End If
                End If
            End If

            Dim oripriceUuid As Decimal
            Dim itemrmrk As String = ""

            Dim itemprice As Decimal = CDec(price)

            Dim itemdiscamt As Decimal = price - discountAmt

            oripriceUuid = CDec(discountAmt)

            Dim itemdiscname As String = ""
            'disc amount
            Dim itemdiscamtvalue As Decimal = CDec(discountAmt)

            'dis percentage
            Dim itemdiscdisctvalue As Decimal = CDec(discountPercentage)

            ' The serial field of every record is the fixed text "0".
            Dim itemserialuuid As String = "0"
            If itm.physicalcheck = 1 Then
                Dim dblStockOnHand As Double = modGlobals.inventory3x_cls.getOnHand(dr("itemuuid").ToString)
                Dim strStockOnhand As String = dblStockOnHand.ToString
            End If

            ' Tax values come from the item tag, not from the query row. Only tax_type and
            ' tax_amount reach the record.
            Dim tax_type As String = itm.tax_type

            ' A tax amount of -1 on the item falls back to the global varTaxAmount.
            Dim tax_amount As Decimal = CDec(itm.tax_amount)
            If tax_amount = -1 Then
                tax_amount = WELSALIXAdmin3x.varTaxAmount
            End If

            Dim tax_amount1 As String = "0"
            Dim tax_enabled As Boolean = itm.tax_enabled
            If tax_enabled Then
                If tax_type = "Percentage" Then
                    tax_amount1 = tax_amount & " %"
                ElseIf tax_type = "Inclusive Percentage" Then
                    tax_amount1 = tax_amount & " % incl"
                ElseIf tax_type = "Inclusive Percent" Then 'legacy value, do not change this piece of code
                    tax_type = "Inclusive Percentage"
                    tax_amount1 = tax_amount & " % incl"
                ElseIf tax_type = "Inclusive Amount" Then
                    tax_amount1 = tax_amount & " incl"
                Else
                    tax_amount1 = tax_amount.ToString
                End If

            End If
            ' Fields are positional and separated by "~~". Consumers read them by index, so
            ' adding, removing or reordering a field shifts every later one. oriprice and
            ' discountRemark here reflect any tier or offer adjustments made above. isRecurrItem
            ' receives the priceuuid argument, not this row's priceuuid.
            Dim xx As String = dr("itemuuid").ToString & "~~" & oriprice & "~~" & dr("locuuid").ToString & "~~" & qty1 & "~~" & dr("unituuid").ToString & "~~" & dr("unitname").ToString & "~~" & tax_type & "~~" & tax_amount & "~~" & itm.tax_enabled & "~~" & rowPriceuuid & "~~" & dr("itemdesc").ToString & "~~" & dr("mfgcode").ToString & "~~" & dr("typename").ToString & "~~" & dr("pos_sequence").ToString & "~~" & dr("cat").ToString & "~~" & price_title & "~~" & dr("cost").ToString & "~~" & dr("costtype").ToString & "~~" & dr("barcode_set_name").ToString & "~~" & itemserialuuid & "~~" & reorderlevel & "~~" & dr("typenote").ToString & "~~" & dr("standard_price").ToString & "~~" & itemdiscdisctvalue & "~~" & discountRemark & "~~" & dr("pricechangeable").ToString & "~~" & dr("qty_change").ToString & "~~" & dr("tax_code").ToString & "~~" & dr("physicalcheck").ToString & "~~" & dr("serial_ctrl").ToString & "~~" & modGlobals.invItem_dll.isRecurrItem(dr("itemuuid").ToString, priceuuid, modGlobals.pos_cls.dic_itemuuid_priceuuid_payment_type) & "~~" & modGlobals.invItem_dll.isGroupOption(dr("itemuuid").ToString) & "~~" & dr("reorder_level").ToString & "~~" & dr("must_change_price").ToString & "~~" & picBase64 & "~~" & dr("options_limit").ToString & "~~" & dr("qty_limit").ToString & "~~" & dr("price_type").ToString & "~~" & dr("price_type_amount").ToString

            ' Records are joined with "(^v^)", and itemcode is placed before the fields built
            ' above.
            If temp = "" Then
                temp = dr("itemcode").ToString & "~~" & xx
            Else
                temp = temp + "(^v^)" + dr("itemcode").ToString + "~~" + xx
            End If
            i = i + 1

        End While
        ' All database work ends here. The line list is only read from this point on.
        dr.Close()
        cmdqr.Connection.Close()

        If Not itemsOnXWGlb Is Nothing Then
            For Each drr In itemsOnXWGlb
                Dim dtlRow As String = ""
                ' Each line becomes a fixed positional layout in which consecutive "~~" mark empty
                ' slots. Company and location come from the global settings, not from the line.
                dtlRow = drr("posdtluuid").ToString + "~~" + drr("unituuid") + "~~" + drr("itemcode") + "~~" + "~~" + modGlobals.WELSALIX3x.companyid + "~~" + "~~" + drr("itemuuid") + "~~" + drr("remark") + "~~" + "~~" + "~~" + drr("setid") + "~~" + "~~" + "~~" + drr("price").ToString + "~~" + drr("itemqty").ToString + "~~" + drr("discount") + "~~" + "~~" + "~~" + "~~" + "~~" + modGlobals.WELSALIX3x.locuuid + "~~" + "~~" + drr("serialuuid") + "~~" + drr("dateCreation") + "~~" + drr("serviceBy") + "~~" + drr("adminuuid") + "~~" + "~~" + drr("serial") + "~~" + drr("itemCost").ToString + "~~" + drr("priceuuid") + "~~" + "~~" + drr("parentuuid") + "~~" + drr("tax_type") + "~~" + drr("tax_amount").ToString + "~~" + drr("option_name") + "~~" + drr("option_uuid") + "~~" + "~~" + drr("physicalcheck") + "~~" + drr("serial_ctrl") + "~~" + "~~" + drr("isGroupOption") + "~~" + "~~" + drr("must_change_price").ToString + "~~" + "~~" + "~~" + drr("tax_enabled") + "~~" + drr("options_limit") + "~~" + drr("qty_limit") + "~~" + drr("price_type") + "~~" + drr("price_type_amount")
                If picResult = "" Then
                    picResult = dtlRow
                Else
                    picResult = picResult + "(^v^)" + dtlRow
                End If
            Next
            ' The caller's list is emptied after serialization, so the rewritten lines survive
            ' only in the returned text.
            itemsOnXWGlb.Clear()
        End If

        ' With no line list the text after "(^h^)" is empty. With no matching price rows the text
        ' before it is empty.
        Return temp + "(^h^)" + picResult


    End Function

End Class
