' Database helpers for inventory items: they read an item's selling price, price row id and cached
' on-hand quantity; maintain the on-hand cache table; and write offer items, item-set rows and
' price rows. Most methods get a command from getCmd, open its connection, run parameterized SQL
' and close it again. Rows carry an offline flag: inserts write 1, updates write 2 and removals
' write 3. Reads filter out rows flagged 3. Company and location come from WELSALIX3x, except in
' the item-set methods, which use the class's own companyid. The two price-format checks first
' consult dic_itemuuid_price_format and query the database only when the item is not in it.
Imports System.Data.SqlClient

Partial Public Class clsInventory3x


    ''' <summary>
    ''' Returns the priceuuid of an active price row for the item at the current company and
    ''' location, or one marked allbranch. ExecuteScalar yields Nothing when no row matches. When
    ''' several rows match, the query has no ORDER BY, so which priceuuid comes back is not fixed.
    ''' </summary>
    Public Function getSelllingPriceUUID(ByVal itemuuid As String) As String
        Dim cmd As SqlCommand = getCmd()
        cmd.Connection.Open()
        Dim sql As String
        Dim priceuuid As String

        ' The WHERE tests on p columns reject rows where the left join found no price, so an item
        ' without a matching price row gives no result at all.
        sql = "Select p.priceuuid From inventoryitem i Left Join itemprice p On i.itemuuid = p.itemuuid  where i.companyid=@companyid and i.itemuuid = @itemuuid and (p.locuuid=@locuuid or p.allbranch=1) and (p.offline <> '3' or p.offline is null);"

        cmd.CommandText = sql
        cmd.Parameters.AddWithValue("@companyid", WELSALIX3x.companyid)
        cmd.Parameters.AddWithValue("@itemuuid", itemuuid)
        cmd.Parameters.AddWithValue("@locuuid", WELSALIX3x.locuuid)
        priceuuid = cmd.ExecuteScalar()
        cmd.Connection.Close()

        Return priceuuid
    End Function

    Public Function getSellingPrice(ByVal itemuuid As String) As Double
        ' An empty item id returns 0 without touching the database.
        If itemuuid = "" Then Return 0
        Dim cmd As SqlCommand = getCmd()
        cmd.Connection.Open()
        Dim sql As String
        Dim price As Double

        ' The aggregate always returns one row. The largest nonzero up_net wins; otherwise the
        ' largest price is used; with no matching rows it falls back to 0. For example, up_net
        ' values 0 and 0 with prices 10 and 12 give 12, while up_net values 8 and 0 give 8. The
        ' two maxima are taken independently, so they may come from different price rows.
        sql = "Select coalesce((case when max(up_net) = 0 or max(up_net) is null then max(p.price) else max(up_net) end), 0) as price From inventoryitem i Left Join itemprice p On i.itemuuid = p.itemuuid  where i.companyid=@companyid and i.itemuuid = @itemuuid and (p.locuuid=@locuuid or p.allbranch=1) and (p.offline <> '3' or p.offline is null);"

        cmd.CommandText = sql
        cmd.Parameters.AddWithValue("@companyid", WELSALIX3x.companyid)
        cmd.Parameters.AddWithValue("@itemuuid", itemuuid)
        cmd.Parameters.AddWithValue("@locuuid", WELSALIX3x.locuuid)
        ' ExecuteScalar returns an Object, which is converted implicitly to Double here.
        price = cmd.ExecuteScalar()
        cmd.Connection.Close()

        Return price
    End Function

    ''' <summary>
    ''' No WHERE clause, so every cached on-hand row is removed, for all companies and items.
    ''' </summary>
    Public Sub OnHandCache_Clear_ALL()
        Dim cmd As SqlCommand = getCmd()
        cmd.Connection.Open()

        cmd.CommandText = "Delete from inventoryitem_onhand_cache"
        cmd.ExecuteNonQuery()

        cmd.Connection.Close()

    End Sub

    Public Sub OnHandCache_Clear_Item(ByVal itemuuid As String)
        Dim cmd As SqlCommand = getCmd()
        cmd.Connection.Open()

        cmd.CommandText = "Delete from inventoryitem_onhand_cache where itemuuid=@itemuuid"
        cmd.Parameters.AddWithValue("@itemuuid", itemuuid)
        cmd.ExecuteNonQuery()

        cmd.Connection.Close()
    End Sub

    ''' <summary>
    ''' Replaces the item's cache row: the delete and then the insert leave one row written by this
    ''' call.
    ''' </summary>
    Public Sub OnHandCache_insert_Item(ByVal itemuuid As String, ByVal onhand As Double)
        Dim cmd As SqlCommand = getCmd()
        cmd.Connection.Open()

        cmd.CommandText = "delete from inventoryitem_onhand_cache where itemuuid=@itemuuid"
        cmd.Parameters.AddWithValue("@itemuuid", itemuuid)
        cmd.ExecuteNonQuery()

        cmd.CommandText = "INSERT INTO inventoryitem_onhand_cache (itemuuid, onhand) values (@itemuuid,@onhand)"
        ' The Parameters collection is not cleared between the two statements, so @itemuuid added
        ' for the delete is reused by the INSERT and only @onhand is new.
        cmd.Parameters.AddWithValue("@onhand", onhand.ToString)
        cmd.ExecuteNonQuery()
        cmd.Connection.Close()
    End Sub

    ''' <summary>
    ''' Returns the cached on-hand quantity for the item at the current location, but only when the
    ''' item has an active price row for this company and location. If no such price row exists, the
    ''' outer query returns no rows. ExecuteScalar then yields Nothing, which passes the IsDBNull
    ''' test and converts to 0 for a Double.
    ''' </summary>
    Public Function getOnHand(ByVal itemuuid As String) As Double
        Dim cmd As SqlCommand = getCmd()
        cmd.Connection.Open()
        Dim onhand As Double = 0
        Dim transdate As String = ""

        ' Inner query: sums every cache row for this item and location, giving 0 when there are
        ' none.
        Dim sql As String = "Select @itemuuid " & transdate & " as itemuuid, COALESCE(Sum(oh.onhand), 0) as onhand From inventoryitem_onhand_cache oh Where oh.itemuuid=@itemuuid and oh.locuuid = @locuuid "
        ' Several qualifying price rows repeat the joined on-hand row. Grouping by item and taking
        ' max collapses them back to the single sum, so multiple prices do not inflate the
        ' quantity.
        Dim sql2 As String = "Select COALESCE(max(on_q.onhand), 0) as onhand  From inventoryitem i left join (" & sql & ") as on_q on on_q.itemuuid= i.itemuuid  Left Join itemprice p On i.itemuuid = p.itemuuid  where i.companyid=@companyid and (p.locuuid=@locuuid or p.allbranch=1) and (p.offline <> '3' or p.offline is null) and i.itemuuid=@itemuuid group by i.itemuuid;"


        cmd.CommandText = sql2
        cmd.Parameters.AddWithValue("@itemuuid", itemuuid)
        cmd.Parameters.AddWithValue("@locuuid", WELSALIX3x.locuuid)
        cmd.Parameters.AddWithValue("@companyid", WELSALIX3x.companyid)
        Dim converter As Object = cmd.ExecuteScalar()
        ' Guards against a database null before the implicit conversion to Double.
        If Not IsDBNull(converter) Then : onhand = converter : End If
        cmd.Connection.Close()

        Return onhand
    End Function

    ''' <summary>
    ''' Inserts an offer line with offline 1 and returns its new GUID, or Nothing when no row was
    ''' inserted or any exception occurs. The net unit price is computed here. "Percentage" takes
    ''' that percent off price: price 200 with discount 10 gives 180. Any other discounttype
    ''' subtracts the amount, so the same figures give 190.
    ''' </summary>
    Public Function addOfferItem(ByVal itemuuid As String, ByVal qty As Double, ByVal price As Double, ByVal discount As Double, ByVal discounttype As String, ByVal priceuuid As String) As String
        Try

            Dim cmd As SqlCommand = getCmd()
            cmd.Connection.Open()
            Dim rst As String
            ' The key is generated on the client so it can be returned to the caller without a
            ' second query.
            Dim offeritemuuid As String = Guid.NewGuid.ToString
            Dim up_net As Double

            If discounttype = "Percentage" Then
                up_net = price - ((price * discount) / 100)
            Else
                up_net = price - discount
            End If

            cmd.CommandText = "Insert into offeritem ( offeritemuuid,itemuuid, offerqty, offerprice, offerdiscount, offerdiscounttype, up_net, itempriceuuid, offline) values(@offeritemuuid,@itemuuid,@qty,@price,@discount,@discounttype,@up_net,@priceuuid, '1')"
            cmd.Parameters.AddWithValue("@offeritemuuid", offeritemuuid)
            cmd.Parameters.AddWithValue("@itemuuid", itemuuid)
            cmd.Parameters.AddWithValue("@qty", CStr(qty))
            cmd.Parameters.AddWithValue("@price", CStr(price))
            cmd.Parameters.AddWithValue("@discount", CStr(discount))
            cmd.Parameters.AddWithValue("@discounttype", discounttype)
            cmd.Parameters.AddWithValue("@up_net", CStr(up_net))
            cmd.Parameters.AddWithValue("@priceuuid", priceuuid)
            rst = cmd.ExecuteNonQuery

            ' rst is a String holding the affected-row count. The comparison converts it back to a
            ' number.
            If rst > 0 Then
                cmd.Connection.Close()
                Return offeritemuuid.ToString
            Else

                cmd.Connection.Close()
                Return Nothing
            End If
        Catch ex As Exception
            Return Nothing
        End Try
    End Function

    ''' <summary>
    ''' Rewrites an offer line with a freshly computed up_net (same rule as addOfferItem) and flags
    ''' it offline 2. It returns the number of rows changed, or 0 on any exception. itempriceuuid is
    ''' left as it was.
    ''' </summary>
    Public Function updateOfferItem(ByVal offeritemuuid As String, ByVal itemuuid As String, ByVal qty As Double, ByVal price As Double, ByVal discount As Double, ByVal discounttype As String) As Integer
        Try

            Dim cmd As SqlCommand = getCmd()
            cmd.Connection.Open()
            Dim rst As String
            Dim up_net As Double


            If discounttype = "Percentage" Then
                up_net = price - ((price * discount) / 100)
            Else
                up_net = price - discount
            End If


            cmd.CommandText = "update offeritem set itemuuid = @itemuuid, offerqty = @qty, offerprice = @price, offerdiscount = @discount, offerdiscounttype = @discounttype, up_net = @up_net, offline = '2' where offeritemuuid =@offeritemuuid"
            cmd.Parameters.AddWithValue("@itemuuid", itemuuid)
            cmd.Parameters.AddWithValue("@qty", CStr(qty))
            cmd.Parameters.AddWithValue("@price", CStr(price))
            cmd.Parameters.AddWithValue("@discount", CStr(discount))
            cmd.Parameters.AddWithValue("@discounttype", discounttype)
            cmd.Parameters.AddWithValue("@up_net", CStr(up_net))
            cmd.Parameters.AddWithValue("@offeritemuuid", offeritemuuid)
            rst = cmd.ExecuteNonQuery
            cmd.Connection.Close()

            Return rst

        Catch ex As Exception
            Return 0
        End Try

    End Function
    ''' <summary>
    ''' Soft delete: the row stays and is flagged offline 3. It returns the number of rows affected,
    ''' so 0 means the id was not found.
    ''' </summary>
    Public Function delOfferItem(ByVal offeritemuuid As String) As Integer
        Dim cmd As SqlCommand = getCmd()
        cmd.Connection.Open()
        Dim rst As Integer
        cmd.CommandText = "update offeritem set offline = '3' where offeritemuuid =  @offeritemuuid;"
        cmd.Parameters.AddWithValue("@offeritemuuid", offeritemuuid)
        rst = cmd.ExecuteNonQuery

        cmd.Connection.Close()
        Return rst
    End Function

#Region "Item Set"
    ''' <summary>
    ''' Always returns 0, and the generated isetuuid is not handed back to the caller.
    ''' </summary>
    Public Function addItemSet(ByVal itemuuid As String, ByVal itemsetuuid As String, ByVal qty As Integer) As Integer
        Dim cmd As SqlCommand = getCmd()
        cmd.Connection.Open()
        Dim isetuuid As String = Guid.NewGuid.ToString
        ' companyid here comes from this class's field, not from WELSALIX3x. The new row is
        ' written with offline 1.
        cmd.CommandText = "Insert into item_set_item (isetuuid, companyid, itemsetuuid, itemuuid, qty, offline) values(@isetuuid,@companyid,@itemsetuuid,@itemuuid,@qty,1)"
        cmd.Parameters.AddWithValue("@isetuuid", isetuuid)
        cmd.Parameters.AddWithValue("@companyid", companyid)
        cmd.Parameters.AddWithValue("@itemsetuuid", itemsetuuid)
        cmd.Parameters.AddWithValue("@itemuuid", itemuuid)
        cmd.Parameters.AddWithValue("@qty", qty.ToString)
        cmd.ExecuteNonQuery()

        cmd.Connection.Close()
        Return 0
    End Function

    ''' <summary>
    ''' Soft-deletes one item-set row by flagging it offline 3, scoped to this class's companyid. It
    ''' always returns 0.
    ''' </summary>
    Public Function removeItemSet(ByVal isetuuid As String) As Integer
        Dim cmd As SqlCommand = getCmd()
        cmd.Connection.Open()
        cmd.CommandText = "update item_set_item set offline =3 where companyid = @companyid and isetuuid=@isetuuid"
        cmd.Parameters.AddWithValue("@companyid", companyid)
        cmd.Parameters.AddWithValue("@isetuuid", isetuuid)
        cmd.ExecuteNonQuery()

        cmd.Connection.Close()
        Return 0
    End Function


    ''' <summary>
    ''' Inserts a new price row for the item and marks the item itself offline 2. It then inserts a
    ''' schedule_pay_date row tied to the new priceuuid. It always returns 0.
    ''' </summary>
    Public Function addMemDisc(ByVal itemuuid As String, ByVal price As String, ByVal membership_category_uuid As String, ByVal discount As String, ByVal discounttype As String, ByVal unituuid As String, ByVal promoFrom As Date, ByVal promoto As Date, ByVal minqty As Double, ByVal costtype As String, ByVal cost As String, ByVal qtyChangable As String, ByVal timeFrom As Date, ByVal timeTo As Date, ByVal timeType As String, ByVal membershipFixPrice As String, ByVal membershipFixPriceEnable As Boolean, ByVal minPrice As String, ByVal priceTitle As String, ByVal allBranch As Boolean, ByVal allCat As Boolean, ByVal itemQty As Double, ByVal itemQtyTo As Double, ByVal promoWeek As String, ByVal recurPaymentType As String, ByVal recurInitiateAction As String, ByVal recurExpiredAction As String, ByVal recurDay As String, ByVal recurMonth As String, ByVal priceCode As String, ByVal pricechangeable As Boolean) As Integer
        Dim cmd As SqlCommand = getCmd()
        cmd.Connection.Open()


        Dim priceuuid As String = Guid.NewGuid.ToString
        ' Val reads the leading number of the string, so non-numeric text becomes 0. up_net stays
        ' equal to price unless discounttype is exactly "Percentage" or "Amount". For example,
        ' price "80" with discount "25" gives 60 as a percentage and 55 as an amount.
        Dim up_net As Double = Val(price)
        Dim effectiveWeekDaysStr As String
        Dim miniPriceEnable As Integer
        If discounttype = "Percentage" Then
            up_net = Val(price) - ((Val(price) * Val(discount)) / 100)

        ElseIf discounttype = "Amount" Then
            up_net = Val(price) - Val(discount)
        End If

        ' Maps the text choice to codes 1, 2 or 3. Any other text leaves 0. The quoted digits
        ' convert implicitly to Integer.
        Dim qtyChange As Integer = 0
        If qtyChangable = "Increase Only" Then
            qtyChange = "1"
        ElseIf qtyChangable = "Decrease Only" Then
            qtyChange = "2"
        ElseIf qtyChangable = "None" Then
            qtyChange = "3"
        End If

        miniPriceEnable = 0
        If membershipFixPriceEnable = True Then
            miniPriceEnable = 1
        End If


        Dim latestCost As String = ""

        ' With the cost permission, the caller's cost is stored. Otherwise the cost is looked up
        ' for the item at the current location. An empty result becomes "0.00" below.
        If WELSALIX3x.getPermission(WELSALIX3x.perm_Cost) = True Then
            latestCost = cost
        Else
            latestCost = WELSALIX3x.getItemCost(itemuuid, WELSALIX3x.locuuid)
        End If

        If latestCost = "" Then : latestCost = "0.00" : End If


        effectiveWeekDaysStr = promoWeek
        ''Update Item Price
        cmd.CommandText = "Insert into itemprice (itemuuid, locuuid, companyid, price, membership_category_uuid, allcategory, discount, discount1, discount2, discounttype, up_net, currency, priceuuid, qty, qtyto, selling_unit, effective_fr, effective_to, min_qty, costtype, qty_change, time_from, time_to, promo_time_type, membership_fixprice, membership_fixprice_enable, min_price, price_title, allbranch, offline, cost, effective_weekdays, payment_type_id, pricecode, pricechangeable) values (@itemuuid,@locuuid,@companyid,@price,@membership_category_uuid, @allcategory, @discount,'0','0',@discounttype,@up_net,'',@priceuuid,@qty,@qtyto, @selling_unit, @effective_fr, @effective_to, @min_qty, @costtype, @qty_change, @time_from, @time_to, @promo_time_type, @membership_fixprice, @membership_fixprice_enable, @min_price, @price_title, @allbranch, 1, @cost, @effective_weekdays, @payment_type_id, @pricecode, @pricechangeable)"
        cmd.Parameters.AddWithValue("@itemuuid", itemuuid)
        cmd.Parameters.AddWithValue("@locuuid", WELSALIX3x.locuuid)
        cmd.Parameters.AddWithValue("@companyid", WELSALIX3x.companyid)
        cmd.Parameters.AddWithValue("@price", price)
        cmd.Parameters.AddWithValue("@membership_category_uuid", membership_category_uuid)
        cmd.Parameters.AddWithValue("@allcategory", CStr(IIf(allCat = True, 1, 0)))
        cmd.Parameters.AddWithValue("@discount", discount)
        cmd.Parameters.AddWithValue("@discounttype", discounttype)
        cmd.Parameters.AddWithValue("@up_net", up_net.ToString)
        cmd.Parameters.AddWithValue("@priceuuid", priceuuid)
        cmd.Parameters.AddWithValue("@qty", CStr(itemQty))
        cmd.Parameters.AddWithValue("@qtyto", CStr(itemQtyTo))
        cmd.Parameters.AddWithValue("@selling_unit", unituuid)
        ' The start is stamped at second 00 and the end at second 59, so the whole final minute
        ' falls inside the range.
        cmd.Parameters.AddWithValue("@effective_fr", promoFrom.ToString("yyyy-MM-dd HH:mm:00"))
        cmd.Parameters.AddWithValue("@effective_to", promoto.ToString("yyyy-MM-dd HH:mm:59"))
        cmd.Parameters.AddWithValue("@min_qty", CStr(minqty))
        cmd.Parameters.AddWithValue("@costtype", costtype)
        cmd.Parameters.AddWithValue("@qty_change", CStr(qtyChange))
        ' Times are stored on a fixed base day, so only the clock part matters. A timeTo of 17:30
        ' is sent with seconds 59, for the same inclusive minute.
        cmd.Parameters.AddWithValue("@time_from", "1900-01-01 " & timeFrom.ToString("HH:mm:00"))
        cmd.Parameters.AddWithValue("@time_to", "1900-01-01 " & timeTo.ToString("HH:mm:59"))
        cmd.Parameters.AddWithValue("@promo_time_type", timeType)
        cmd.Parameters.AddWithValue("@membership_fixprice", membershipFixPrice)
        cmd.Parameters.AddWithValue("@membership_fixprice_enable", CStr(miniPriceEnable))
        cmd.Parameters.AddWithValue("@min_price", minPrice)
        cmd.Parameters.AddWithValue("@price_title", priceTitle)
        cmd.Parameters.AddWithValue("@allbranch", CStr(IIf(allBranch = True, 1, 0)))
        cmd.Parameters.AddWithValue("@cost", latestCost)
        cmd.Parameters.AddWithValue("@effective_weekdays", effectiveWeekDaysStr)
        cmd.Parameters.AddWithValue("@payment_type_id", recurPaymentType)
        cmd.Parameters.AddWithValue("@pricecode", priceCode)
        cmd.Parameters.AddWithValue("@pricechangeable", IIf(pricechangeable = True, "1", "0"))

        cmd.ExecuteNonQuery()
        ' Reuses the @itemuuid parameter already on the command.
        cmd.CommandText = "update inventoryitem set offline=2 where itemuuid=@itemuuid"
        cmd.ExecuteNonQuery()


        ' This insert runs on every call, whatever recurPaymentType holds. It reuses the
        ' parameters added above (@payment_type_id, @itemuuid, @companyid, @priceuuid,
        ' @membership_category_uuid), so only the four recurrence values are added below.
        cmd.CommandText = "INSERT INTO schedule_pay_date(payment_type_id, itemuuid, companyid, priceuuid, pay_alert_type_id, initiate_actuuid,expired_actuuid, membercat_uuid, [day], [month], offline) values (@payment_type_id,@itemuuid,@companyid,@priceuuid,'1',@initiate_actuuid,@expired_actuuid,@membership_category_uuid, @day, @month, '1')"
        ' The statement text is replaced by what t_my_select returns. The parameters are added
        ' afterwards, so their names must still appear in that returned text.
        cmd.CommandText = ixlavel.tsql_mysql.t_my_select(cmd.CommandText)
        cmd.Parameters.AddWithValue("@initiate_actuuid", recurInitiateAction)
        cmd.Parameters.AddWithValue("@expired_actuuid", recurExpiredAction)
        cmd.Parameters.AddWithValue("@day", recurDay)
        cmd.Parameters.AddWithValue("@month", recurMonth)
        cmd.ExecuteNonQuery()

        cmd.Connection.Close()
        Return 0
    End Function

    ''' <summary>
    ''' Old format means active price rows whose min_qty is not -1. A cached entry decides the
    ''' answer at once, true when its min_qty is at least 0, and the database is then not queried.
    ''' Otherwise the method counts active rows. Rows whose offline is 3 are excluded, while empty
    ''' or null offline counts as active.
    ''' </summary>
    Public Function isOldPriceFormatExist(ByVal itemuuid As String) As Boolean
        ' Linear scan of the dictionary. The first key equal to the item returns immediately.
        For Each ap As KeyValuePair(Of String, Hashtable) In dic_itemuuid_price_format
            If ap.Key = itemuuid Then
                If ap.Value("min_qty") >= 0 Then : Return True : Else : Return False : End If
            End If
        Next

        Dim cmd As SqlCommand = getCmd()
        cmd.Connection.Open()
        Dim rst As String

        cmd.CommandText = "Select count(min_qty) From itemprice where itemuuid=@itemuuid And min_qty!=-1 and (offline!=3 or offline ='' or offline is null) "
        cmd.Parameters.AddWithValue("@itemuuid", itemuuid)
        rst = cmd.ExecuteScalar
        cmd.Connection.Close()


        If rst > 0 Then
            Return True
        End If

        Return False
    End Function

    ''' <summary>
    ''' New format means active price rows whose min_qty is exactly -1. The cache is checked first
    ''' and, on a hit, decides the answer without a query.
    ''' </summary>
    Public Function isNewPriceFormatExist(ByVal itemuuid As String) As Boolean
        For Each ap As KeyValuePair(Of String, Hashtable) In dic_itemuuid_price_format
            If ap.Key = itemuuid Then
                If ap.Value("min_qty") = -1 Then : Return True : Else : Return False : End If
            End If
        Next

        Dim cmd As SqlCommand = getCmd()
        cmd.Connection.Open()
        Dim rst As String

        cmd.CommandText = "Select count(min_qty) From itemprice where itemuuid=@itemuuid And min_qty = -1 and (offline!=3 or offline ='' or offline is null) "
        cmd.Parameters.AddWithValue("@itemuuid", itemuuid)
        rst = cmd.ExecuteScalar
        cmd.Connection.Close()


        If rst > 0 Then
            Return True
        End If

        Return False
    End Function

    ''' <summary>
    ''' Loads the item into frmItem3x, locks the name field, applies the cost permissions and shows
    ''' the form modally. Any exception is shown in a message box instead of propagating.
    ''' </summary>
    Public Sub editItem(ByVal itemuuid As String)
        Try
            frmItem3x.cboColour.SelectedIndex = -1

            frmItem3x.loaditem(Nothing, itemuuid, "", Nothing)


            frmItem3x.txtItemName.Enabled = False
            frmItem3x.txtItemName.ReadOnly = True

            ' The disable permissions only ever turn controls off. Nothing here turns them back
            ' on.
            If WELSALIX3x.getPermission(WELSALIX3x.perm_Disable_Edit_Cost) = True Then : frmItem3x.txtcost.Enabled = False : End If
            If WELSALIX3x.getPermission(WELSALIX3x.perm_Disable_Edit_Cost_Type) = True Then : frmItem3x.cbocosttype.Enabled = False : End If

            ' Visibility is set both ways because frmItem3x refers to the same form object on
            ' every call. A hidden state from an earlier call would otherwise persist.
            If WELSALIX3x.getPermission(WELSALIX3x.perm_Disable_View_Cost_Type) = True Then : frmItem3x.cbocosttype.Visible = False : frmItem3x.lblCostType.Visible = False : Else : frmItem3x.cbocosttype.Visible = True : frmItem3x.lblCostType.Visible = True : End If

            frmItem3x.tsBtnSave.Enabled = True
            frmItem3x.txtonHand.ReadOnly = True
            frmItem3x.ShowDialog()

        Catch ex As Exception
            MsgBox(ex.Message)
        End Try

    End Sub

    ''' <summary>
    ''' Soft-deletes every active price row of the item in one format, flagging them offline 3 and
    ''' stamping dateupdate with the local time. "new" selects rows with min_qty -1. Any other value
    ''' selects the rest. The update is not limited by company. There is no Return, so the caller
    ''' receives Nothing.
    ''' </summary>
    Public Function forceRemoveMemPrice(ByVal itemuuid As String, ByVal format As String) As String
        Dim cmd As SqlCommand = getCmd()
        cmd.Connection.Open()

        Dim sqlWheel As String = ""
        If format = "new" Then
            sqlWheel += " and min_qty = -1"
        Else
            sqlWheel += " and min_qty != -1"
        End If

        ' Rows already flagged 3 are skipped, so their existing dateupdate is kept.
        sqlWheel += " and (offline <> 3 or offline is null)"

        cmd.CommandText = "update itemprice set offline =3, dateupdate=@dateupdate where itemuuid=@itemuuid " & sqlWheel
        cmd.Parameters.AddWithValue("@dateupdate", Now.ToString("yyyy-MM-dd HH:mm:ss"))
        cmd.Parameters.AddWithValue("@itemuuid", itemuuid)
        cmd.ExecuteNonQuery()
        cmd.Connection.Close()
    End Function
#End Region


End Class
